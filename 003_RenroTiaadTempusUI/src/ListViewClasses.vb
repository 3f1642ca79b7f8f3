' Defines list rows that each wrap one scheduler object: a generic object, a security entity, a
' log event, a job, an execution history instance or a history step. Each constructor stores its
' source object and any client context, then calls RefreshColumns. RefreshColumns clears the
' subitems and rebuilds the text, subitems and icon from the object's current state, so callers
' can call it again after the object changes. Subitems fill list columns in the order they are
' appended, so optional columns shift every later column. Rows that look up their owning job fall
' back to placeholder text when the lookup fails.
Imports RenroTia.adTempus.Client

Public Class ListViewObject
  Inherits System.Windows.Forms.ListViewItem

  Public obj As IADTObject

  Public Sub New(ByVal o As IADTObject)
    obj = o
    RefreshColumns()
  End Sub

  ''' <summary>
  ''' Overridable so derived rows can add columns. It sets only Text and leaves existing subitems
  ''' untouched.
  ''' </summary>
  Public Overridable Sub RefreshColumns()
    Me.Text = obj.GetDescription
  End Sub
End Class

Public Class ListViewSecEntity
  Inherits System.Windows.Forms.ListViewItem

  Public obj As SecEntity

  Public Sub New(ByVal o As SecEntity)
    obj = o
    ' The icon is set once here, not in RefreshColumns, so a refresh never changes it: 0 for users
    ' and 1 for every other entity type.
    RefreshColumns()

    If obj.Type = SecEntityType.User Then
      MyBase.ImageIndex = 0
    Else
      MyBase.ImageIndex = 1
    End If
  End Sub

  Public Sub RefreshColumns()
    ' The cast to ISecEntity is what exposes Name; only the item text is set.
    MyBase.Text = CType(obj, ISecEntity).Name
  End Sub
End Class

Public Class ListViewJobEventItem
  Inherits ListViewItem

  Public ev As LogEvent
  Public showJobName As Boolean
  Public Connection As RenroTia.adTempus.UIShared.ClientContext
  Public agentName As String = ""
  Public showJobDetails As Boolean = True

  Public Sub New(ByVal sc As RenroTia.adTempus.UIShared.ClientContext, _
                 ByVal e As LogEvent, _
                 ByVal _showJobName As Boolean, _
                 ByVal _showJobDetails As Boolean)
    ev = e
    showJobName = _showJobName
    showJobDetails = _showJobDetails
    Connection = sc
    Me.RefreshColumns()
  End Sub

  Public Sub RefreshColumns()
    Dim _sourceJob As IJob = Nothing
    Dim ts As Date

    ' Clearing first keeps repeated refreshes from appending a second set of columns.
    MyBase.SubItems.Clear()

    agentName = ev.ComputerName

    ' A failed job lookup is swallowed, leaving _sourceJob as Nothing so the job and step columns
    ' fall back to placeholders.
    If ev.JobOID.Length > 0 Then
      Try
        _sourceJob = Connection.Scheduler.GetObject(ev.JobOID)
      Catch ex As Exception
      End Try
    End If

    ts = ev.MessageTimestamp

    Me.Text = GetMessageTypeDescription(ev.MessageType)
    Me.ImageIndex = GetMessageTypeIconIndex(ev.MessageType)


    ' The job name column exists only when requested. It is blank for events with no job OID, and
    ' shows the "<Unknown Job>" resource when the lookup failed.
    If showJobName Then
      If ev.JobOID.Length = 0 Then
        Me.SubItems.Add("")
      ElseIf _sourceJob Is Nothing Then
        Me.SubItems.Add(GetStringResource("<Unknown Job>"))
      Else
        Me.SubItems.Add(_sourceJob.Name)
      End If
    End If

    MyBase.SubItems.Add(ev.MessageID)
    ' Joins the short date and short time patterns of the current culture into one column.
    MyBase.SubItems.Add(ts.ToString("d") & " " & ts.ToString("t"))
    MyBase.SubItems.Add(agentName)

    ' Details add two columns, instance and step, where zero or negative values mean none and give
    ' a blank cell. Step 3 of a job whose step is named Copy shows "3 (Copy)", or just "3" if no
    ' name is found.
    If showJobDetails Then
      If ev.instanceID <= 0 Then
        MyBase.SubItems.Add("")
      Else
        MyBase.SubItems.Add(ev.instanceID)
      End If

      If ev.StepNumber <= 0 Then
        MyBase.SubItems.Add("")
      Else

        Dim stepName As String = ""

        If Not _sourceJob Is Nothing Then
          stepName = utils.GetJobStepName(_sourceJob, ev.StepNumber)
        End If

        If stepName.Length = 0 Then
          MyBase.SubItems.Add(ev.StepNumber.ToString)
        Else
          MyBase.SubItems.Add(ev.StepNumber.ToString & " (" & stepName & ")")
        End If
      End If
    End If

    ' The message is the last column whichever optional columns are on.
    MyBase.SubItems.Add(ev.Message)
  End Sub
End Class

Public Class ListViewJobItem
  Inherits System.Windows.Forms.ListViewItem

  Public job As Job
  Public context As RenroTia.adTempus.UIShared.ClientContext

  Public Sub New(ByVal theContext As RenroTia.adTempus.UIShared.ClientContext, ByVal j As Job)
    job = j
    Me.context = theContext
    Me.RefreshColumns()
  End Sub

  Public Sub RefreshColumns()
    MyBase.SubItems.Clear()

    ' Any failure while reading job status is swallowed, leaving only the columns added before the
    ' failure.
    Try
      Me.Text = job.GetDescription

      Dim st As JobStatus = job.GetStatus(False)
      Dim NextStart As Object = st.NextStart
      Dim activeInstances As Integer = st.ActiveInstances

      ' Active instances override both status text and icon: 1 gives "1 active instance" and 2
      ' gives "2 active instances".
      If activeInstances > 0 Then
        If activeInstances = 1 Then
          MyBase.SubItems.Add(activeInstances & " active instance")
        Else
          MyBase.SubItems.Add(activeInstances & " active instances")
        End If
        MyBase.ImageIndex = ActiveJobIconIndex
      Else
        MyBase.SubItems.Add(GetJobStatusDescription(st.Status))

        ' Errors outrank warnings, which outrank the status-based icon. Completed statuses and
        ' unlisted statuses both end up with icon 0.
        If st.ErrorCount > 0 Then
          MyBase.ImageIndex = FailedJobIconIndex
        ElseIf st.WarningCount > 0 Then
          MyBase.ImageIndex = WarningJobIconIndex
        Else
          Select Case st.Status
            Case JobStatusEnum.Running, JobStatusEnum.Retry_Scheduled, _
                JobStatusEnum.Scheduled
              MyBase.ImageIndex = ActiveJobIconIndex

            Case JobStatusEnum.Completed_InactivityTimeout, _
                JobStatusEnum.Completed_LifetimeTimeout, _
                JobStatusEnum.Completed_OK, _
                JobStatusEnum.Completed_RetriesExhausted, _
                JobStatusEnum.Completed_TimeExpired, _
                JobStatusEnum.Completed_NeverRun
              MyBase.ImageIndex = 0

            Case Else
              MyBase.ImageIndex = 0
          End Select
        End If
      End If

      ' The next-start column reports a held job first, then a disabled job queue, and only
      ' otherwise the next start date.
      If job.Held Then
        MyBase.SubItems.Add("Held")
      ElseIf Not job.JobQueue.Enabled Then
        MyBase.SubItems.Add("Queue Held")
      Else
        MyBase.SubItems.Add(DateString(NextStart, context))
      End If

      MyBase.SubItems.Add(DateString(st.ExecutionStart, context))

      ' The finish column stays blank while any instance is active.
      If st.ActiveInstances = 0 Then
        MyBase.SubItems.Add(DateString(st.ExecutionFinish, context))
      Else
        MyBase.SubItems.Add("")
      End If

      st = Nothing
    Catch ex As Exception

    End Try
  End Sub
End Class

Public Class ListViewJobHistoryItem
  Inherits System.Windows.Forms.ListViewItem

  Public instance As ExecutionHistoryItem
  Public showJobName As Boolean
  Private Connection As RenroTia.adTempus.UIShared.ClientContext
  Public agentName As String = ""
  Private sourceJob As IJob = Nothing

  Public Sub New(ByVal j As ExecutionHistoryItem, ByVal sj As Boolean, ByVal s As RenroTia.adTempus.UIShared.ClientContext)
    instance = j
    showJobName = sj
    Connection = s

    ' Reading Job can throw; on failure sourceJob stays Nothing. It is fetched once here, and
    ' every later refresh reuses it.
    Try
      sourceJob = instance.Job
    Catch ex As Exception

    End Try

    RefreshColumns()
  End Sub

  Public Sub RefreshColumns()


    MyBase.SubItems.Clear()

    ' With no agent OID on the item, or when the connection is to an agent, the connected host
    ' computer is shown; never-run instances show a blank name instead. Otherwise the item's
    ' recorded computer name is used.
    If CType(instance, IExecutionHistoryItem).AgentOID.Length = 0 OrElse _
        IsAgent(Connection.Scheduler) Then
      If instance.Status = JobStatusEnum.Completed_NeverRun Then
        agentName = ""
      Else
        agentName = CType(Connection.Scheduler, IScheduler).HostComputer
      End If
    Else
      agentName = instance.ComputerName
    End If

    ' With the job name shown, the agent becomes the first subitem. Without it, the agent is the
    ' item text, so every following column moves left by one.
    If showJobName Then
      If sourceJob Is Nothing Then
        MyBase.Text = "<Unknown Job>"
      Else
        MyBase.Text = sourceJob.Name
      End If

      MyBase.SubItems.Add(agentName)
    Else
      MyBase.Text = agentName
    End If



    MyBase.SubItems.Add(instance.instanceID.ToString)

    MyBase.ImageIndex = GetJobStatusIconIndex(instance.Status)
    MyBase.SubItems.Add(GetJobStatusDescription(instance.Status))

    Dim sb As New System.Text.StringBuilder

    ' Progress is shown only while running. LastStep 2 in a five-step job whose step is named Load
    ' gives "2 of 5 (Load)"; with no job available it gives just "2".
    If instance.IsRunning Then
      Dim stepName As String

      sb.Append(instance.LastStep.ToString)
      If Not sourceJob Is Nothing Then
        sb.Append(" of " & sourceJob.Steps.Count)
        stepName = GetJobStepName(sourceJob, instance.LastStep)

        If stepName.Length > 0 Then
          sb.Append(" (" & stepName & ")")
        End If
      End If
      MyBase.SubItems.Add(sb.ToString)
    Else
      MyBase.SubItems.Add("")
    End If

    Me.SubItems.Add(DateString(instance.ExecutionStart, Connection))
    Me.SubItems.Add(DateString(instance.ExecutionFinish, Connection))
  End Sub
End Class

Public Class ListViewStepItem
  Inherits System.Windows.Forms.ListViewItem

  Private theStep As ExecutionHistoryStep
  Private context As RenroTia.adTempus.UIShared.ClientContext

  Public Sub New(ByVal theContext As RenroTia.adTempus.UIShared.ClientContext, ByVal f As ExecutionHistoryStep)
    Me.theStep = f
    Me.context = theContext
    Me.RefreshColumns()
  End Sub

  Public ReadOnly Property ExecutionHistoryStep() As ExecutionHistoryStep
    Get
      Return Me.theStep
    End Get
  End Property

  Public Sub RefreshColumns()
    MyBase.SubItems.Clear()

    ' An empty description leaves only the number; otherwise it is appended in parentheses.
    If theStep.StepDescription.Length = 0 Then
      MyBase.Text = Me.theStep.StepNumber.ToString
    Else
      MyBase.Text = theStep.StepNumber.ToString & " (" & theStep.StepDescription & ")"
    End If


    MyBase.SubItems.Add(GetJobStatusDescription(Me.theStep.Status))
    MyBase.SubItems.Add(CStr(Me.theStep.result))
    MyBase.SubItems.Add(DateString(Me.theStep.ExecutionStart, Me.context))
    MyBase.SubItems.Add(DateString(Me.theStep.ExecutionFinish, Me.context))
  End Sub
End Class
