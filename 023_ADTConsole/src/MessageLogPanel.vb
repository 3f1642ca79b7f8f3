' Provides a console panel that searches the scheduler's message log and can print the results as
' a report. The user sets criteria (jobs, date range, message ID/class, message types). DoQuery
' and RefreshQuery both call GetResults, which builds a LogFilter, fetches matching events and
' drops those for jobs the user may not access. A simple flag guarded by a mutex keeps the two
' refresh paths from overlapping. The last DoQuery result is kept in messages, and the report link
' copies it into a DataSet built from an XSD schema, then shows it through a cached
' ReportDocument.
Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.Client
Imports System.Threading
Imports System.IO
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class MessageLogPanel
    Inherits ConsolePanel

    Private hasSearched As Boolean
    ''' <summary>
    ''' Created once in the constructor so RefreshPanel can marshal RefreshQuery onto the panel's
    ''' own thread through Invoke.
    ''' </summary>
    Dim RefreshPanelDelegate As RefreshDelegate
    Delegate Sub RefreshDelegate()
    ''' <summary>
    ''' Set only when both the .rpt and .xsd files exist at construction; otherwise the report link
    ''' is never enabled by DoQuery.
    ''' </summary>
    Private reportAvailable As Boolean = False
    Private reportFileName As String = ""
    Private reportSchemaFileName As String = ""
    Private rpt As ReportDocument = Nothing
    ''' <summary>
    ''' Result of the most recent DoQuery and the data the report prints; RefreshQuery does not
    ''' update it.
    ''' </summary>
    Private messages As IADTObjects
    ''' <summary>
    ''' True while a query is running; it is read and written only while holding updateMutex.
    ''' </summary>
    Private inUpdate As Boolean
    Private updateMutex As New Mutex

    ''' <summary>
    ''' Try-lock: returns False at once if an update is already running, so callers skip their work
    ''' rather than wait. The mutex is held only around the flag test-and-set, never for the whole
    ''' query.
    ''' </summary>
    Private Function LockUpdate() As Boolean
        updateMutex.WaitOne()
        If inUpdate Then
            updateMutex.ReleaseMutex()
            Return False
        End If
        inUpdate = True
        updateMutex.ReleaseMutex()
        Return True
    End Function

    Private Sub UnlockUpdate()
        updateMutex.WaitOne()
        inUpdate = False
        updateMutex.ReleaseMutex()
    End Sub

    ''' <summary>
    ''' The report link starts visible but disabled when the report files exist, and is enabled only
    ''' after the first query.
    ''' </summary>
    Public Sub New(ByVal connection As RenroTia.adTempus.UI.ServerConnection)
        MyBase.New(connection)
        InitializeComponent()
        inUpdate = False
        hasSearched = False
        RefreshPanelDelegate = New RefreshDelegate(AddressOf RefreshQuery)
        ConsoleJobEventlog1.showJobName = True
        ConsoleJobEventlog1.ShowQueryButton = False
        ConsoleJobEventlog1.Initialize(Me.ServerConnection.Context, "MessageLogQueryPanel")
        reportFileName = Path.Combine(TheConsole.ApplicationPath("Reports"), "messagequery.rpt")
        reportSchemaFileName = Path.Combine(TheConsole.ApplicationPath("Reports"), "messagequery.xsd")
        If File.Exists(reportFileName) AndAlso File.Exists(reportSchemaFileName) Then
            reportAvailable = True
            lnkProduceReport.Visible = True
            lnkProduceReport.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Invoke runs RefreshQuery synchronously on the control's thread, whichever thread calls this.
    ''' </summary>
    Public Overrides Sub RefreshPanel(ByVal forceRefresh As Boolean)
        Me.Invoke(RefreshPanelDelegate)
    End Sub

    ''' <summary>
    ''' Only the first activation sets default dates. Later activations either re-query without the
    ''' count confirmation (auto-refresh on) or just make sure the job list is loaded.
    ''' </summary>
    Protected Overrides Sub OnActivate(ByVal firstActivation As Boolean)
        'Called when the tab is activated due to a click

        If (firstActivation) Then
            Initialize()
            ShowHistorySearch()

        ElseIf (autorefresh.Checked) Then
            DoQuery(False)
        Else
            ShowHistorySearch()
        End If

    End Sub

    ''' <summary>
    ''' Defaults the range to today, e.g. 00:00 through the end of the current day.
    ''' </summary>
    Private Sub Initialize()
        'initialize date selection fields
        hqExAfterDate.Value = DateTimeFunctions.StartOfDay(Date.Now)
        hqExBeforeDate.Value = DateTimeFunctions.EndOfDay(Date.Now)
    End Sub

    Private Sub hqExAfterCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles hqExAfterCheck.CheckedChanged
        hqExAfterDate.Enabled = hqExAfterCheck.Checked
    End Sub

    Private Sub hqExBeforeCheck_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles hqExBeforeCheck.CheckedChanged
        hqExBeforeDate.Enabled = hqExBeforeCheck.Checked
    End Sub

    ''' <summary>
    ''' Reloads the job tree when nothing is selected or a specific job is passed in. This keeps the
    ''' user's existing selections on ordinary reactivation. With a job given, the tree is reloaded
    ''' and that job selected.
    ''' </summary>
    Public Sub ShowHistorySearch(Optional ByVal selectedJob As IJob = Nothing)
        'Update the historical search area
        If Not jobSelector.HasSelections() Or Not selectedJob Is Nothing Then
            jobSelector.Load(Me.ServerConnection.Context, SecurityActionsEnum.Access)
            If Not selectedJob Is Nothing Then jobSelector.SelectJob(selectedJob, True)
        End If

    End Sub

    Private Sub hqQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hqQuery.Click
        DoQuery()
        ' Set after the first manual search whether or not it returned rows; RefreshQuery does
        ' nothing until this is True.
        hasSearched = True
    End Sub

    ''' <summary>
    ''' Returns the accessible matching events, or Nothing if the user declines the size warning or
    ''' any error occurs. A non-numeric message ID or class makes CInt throw, and the outer handler
    ''' then reports it and returns Nothing.
    ''' </summary>
    Private Function GetResults(ByVal showWarning As Boolean) As IADTObjects
        Dim criteria As New LogFilter
        Dim job As IJob
        Dim i As Integer
        Dim events As IADTObjects
        Dim newEvents As ADTObjects
        Dim ev As LogEvent
        Dim max As Integer
        Dim totalCount As Integer

        Try
            'Job selections
            'Handle all jobs specially for speed
            If jobSelector.AllJobsSelected() Then
                criteria.IncludeAllJobs = True
            Else
                For Each job In jobSelector.GetSelectedJobs()
                    criteria.AddJobOID(job.OID)
                Next
            End If
            criteria.IncludeNonJobEvents = includeNonjobEvents.Checked

            'Date/Time Selections
            If hqExAfterCheck.Checked Then
                criteria.StartDate = hqExAfterDate.Value
            End If

            If hqExBeforeCheck.Checked Then
                criteria.EndDate = hqExBeforeDate.Value
            End If

            If messageID.Text.Length > 0 Then
                criteria.AddMessageID(CInt(messageID.Text))
            End If
            If messageClass.Text.Length > 0 Then
                criteria.AddMessageClass(CInt(messageClass.Text))
            End If
            'Selected Message Types
            If cbInformational.Checked Then
                criteria.AddMessageType(MessageTypeEnum.Information)
            End If
            If cbWarning.Checked Then
                criteria.AddMessageType(MessageTypeEnum.Warning)
            End If
            ' The Error checkbox covers two message types, so checking it adds both Fault and
            ' ChildFailed to the filter.
            If cbError.Checked Then
                criteria.AddMessageType(MessageTypeEnum.Fault)
                criteria.AddMessageType(MessageTypeEnum.ChildFailed)
            End If
            criteria.AdditionalFilterClause = ConsoleJobEventlog1.SelectionFilterClause

            'now get the number of items found
            If showWarning Then
                max = Me.ServerConnection.Scheduler.CountObjectsWhere(criteria)
                If max > TheConsole.options.logLimit Then
                    'warn if more items than the configured limit were found
                    If MsgBox(max & " items found. Retrieving these items may be time consuming. Continue?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Confirm") <> MsgBoxResult.Yes Then
                        UI_Utilities.ShowHourglass(CType(Me, Control), False)
                        Return Nothing
                    End If
                End If
            End If

            newEvents = New ADTObjects
            i = 0

            events = Me.ServerConnection.Scheduler.GetObjectsWhere(criteria, 0, False, totalCount)

            'Go through the list and filter out events for jobs the user may not access
            For i = 0 To events.Count - 1
                ev = CType(events(i), LogEvent)
                Try
                    'Check Access for the job (if job is found)
                    If ev.JobOID.Length > 0 Then
                        job = CType(Me.ServerConnection.Scheduler.GetObject(ev.JobOID), IJob)
                        If Not job.CanPerform(SecurityActionsEnum.Access) Then GoTo Skip
                        newEvents.Add(ev)
                    Else
                        newEvents.Add(ev)
skip:               End If
                Catch ex As Exception
                    'error may be thrown if the job no longer exists.
                End Try
            Next
            Return newEvents

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
            Return Nothing
        Finally
            UI_Utilities.ShowHourglass(CType(Me, Control), False)
        End Try

    End Function

    ''' <summary>
    ''' Manual queries pass showWarning True, so large results ask for confirmation. Auto-refresh on
    ''' activation passes False. If another update holds the lock, the call returns without
    ''' querying.
    ''' </summary>
    Private Sub DoQuery(Optional ByVal showWarning As Boolean = True)
        'Query the Database for events
        ' Update the Console

        If Not LockUpdate() Then Exit Sub

        Try
            TheConsole.ShowHourglass(True)

            ' Stored even when Nothing, so the report link then exits without printing.
            messages = GetResults(showWarning)
            ConsoleJobEventlog1.ShowList(messages, False, 0)

            If (reportAvailable) Then
                lnkProduceReport.Visible = True
                lnkProduceReport.Enabled = True
            End If
        Catch ex As Exception
            ' Dont kill the GUI on an error due to no item
        Finally
            TheConsole.ShowHourglass(False)
            UnlockUpdate()
        End Try
    End Sub

    Private Sub hqSelectAllJobs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hqSelectAllJobs.Click
        jobSelector.SelectAllNodes(True)
    End Sub

    Private Sub hqClearAllJobs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hqClearAllJobs.Click
        jobSelector.SelectAllNodes(False)
    End Sub

    ''' <summary>
    ''' Skips silently if a query is already running, auto-refresh is off, or no manual search has
    ''' been done yet. Results go only to the list, not to messages, so the report still reflects
    ''' the last DoQuery.
    ''' </summary>
    Public Sub RefreshQuery()
        'Update the Refreshes
        ' If the Query was not performed, then ignore
        If Not LockUpdate() Then Exit Sub

        Try
            If autorefresh.Checked And hasSearched Then
                Dim results As IADTObjects = GetResults(False)
                ConsoleJobEventlog1.ShowList(results, False, 0)
            End If
        Catch ex As Exception
            ' Dont kill the GUI on an error due to no item
        Finally
            UnlockUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Errors from loading or showing the report are reported here, and the hourglass is cleared in
    ''' every case.
    ''' </summary>
    Private Sub lnkProduceReport_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkProduceReport.LinkClicked
        Try
            ' Dont print if no messages were found
            If (messages Is Nothing) Then
                Exit Sub
            End If

            UI_Utilities.ShowHourglass(True)
            ShowReport()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        Finally
            UI_Utilities.ShowHourglass(False)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the report file once and reuses the cached document afterwards. A load failure throws
    ''' to the caller instead of returning False.
    ''' </summary>
    Private Function LoadReport() As Boolean
        If Not (rpt Is Nothing) Then
            Return True
        End If

        rpt = New ReportDocument
        rpt.Load(reportFileName, OpenReportMethod.OpenReportByDefault)
        Return True
    End Function

    ''' <summary>
    ''' The data source is rebuilt from messages on every print, while the report definition itself
    ''' is reused.
    ''' </summary>
    Private Sub ShowReport()
        If Not LoadReport() Then Exit Sub

        ' Set the data source
        If Not SetData(rpt) Then Exit Sub

        'Show the Report
        Using rptView As New dlgReportViewer(rpt)
            rptView.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' The schema must define a "message" table whose columns match the order of the values added
    ''' below. Any failure, such as a missing table or a type mismatch, is shown in a message box,
    ''' and False stops ShowReport from opening the viewer.
    ''' </summary>
    Private Function SetData(ByVal report As ReportDocument) As Boolean
        Try
            Dim reportDS As New DataSet
            reportDS.ReadXmlSchema(reportSchemaFileName)

            Dim [event] As ILogEvent
            For Each [event] In messages
                reportDS.Tables("message").Rows.Add(New Object() {[event].OID, GetJobDescription([event].JobOID), _
                    GlobalResources.GetMessageTypeDescription([event].MessageType), _
                    [event].MessageClass, [event].MessageID, [event].MessageTimestamp, [event].ComputerName, _
                    [event].instanceID, [event].StepNumber, [event].Message})

            Next
            report.SetDataSource(reportDS)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Any exception during lookup or path building yields "Unknown Job" instead of failing the
    ''' whole report.
    ''' </summary>
    Private Function GetJobDescription(ByVal jobOID As String) As String
        Try
            Dim job As IJob = CType(Me.ServerConnection.Scheduler.GetObject(jobOID), IJob)
            Return GetJobDescription(job)
        Catch ex As Exception

            Return "Unknown Job"
        End Try
    End Function

    ''' <summary>
    ''' Builds a backslash path of group names ending with the job name. For example, job Nightly in
    ''' group Backups under root group Ops gives "Ops\Backups\Nightly".
    ''' </summary>
    Private Function GetJobDescription(ByVal job As IJob) As String
        Return GetGroupDescription(job.Group) & "\" & job.Name
    End Function

    ''' <summary>
    ''' Recurses up the parent chain until it reaches a group with no parent. The root's name comes
    ''' first in the result.
    ''' </summary>
    Private Function GetGroupDescription(ByVal group As IJobGroup) As String
        If group.ParentGroup Is Nothing Then
            Return group.Name
        End If
        Return GetGroupDescription(group.ParentGroup) & "\" & group.Name
    End Function

End Class
