' Wraps jobs, execution steps, execution history records, scheduled runs and captured files as row
' objects for grid display. Each row's read-only properties supply column text, times and icon
' markup. JobListItem, InstanceStepListItem and InstanceListExecutionHistoryItem copy their start
' and finish times in the constructor, and most other columns read the wrapped object again on
' each access. InstanceListItem gives history rows and scheduled rows one shared set of columns,
' so both kinds can sit in one list sorted by start time. Option Compare Text makes string =
' comparisons in this file ignore case.
Option Compare Text

Imports System.Web
Imports RenroTia.adTempus.Shared
Imports RenroTia.adTempus.Client
Imports System.Text

''' <summary>
''' One row of the job list. Status, start and finish times, status text and next start are captured
''' once in the constructor, so the row shows the job as it stood when the row was built; build a
''' new item to see later changes.
''' </summary>
Public Class JobListItem
    Private m_Job As Job
    Private m_Status As JobStatus
    Private m_LastStart As DateTimeOffset?
    Private m_LastFinish As DateTimeOffset?
    Private m_NextStart As DateTimeOffset?
    Private m_StatusDisplay As String

    Public Sub New(ByVal source As Job)
        m_Job = source
        ' Job here is the property, which returns m_Job set on the line above. The status must be
        ' fetched before LoadColumnData runs, because LoadColumnData reads it through JobStatus.
        m_Status = Job.GetStatus(False)
        LoadColumnData()
    End Sub

    Private Sub LoadColumnData()
        m_LastStart = JobStatus.ExecutionStart
        m_LastFinish = JobStatus.ExecutionFinish

        ' Running instances take priority over the state description: a count of 1 gives "1 active
        ' instance" and 3 gives "3 active instances". Only a count of zero or less falls back to
        ' the status description.
        If JobStatus.ActiveInstances > 0 Then
            If JobStatus.ActiveInstances = 1 Then
                m_StatusDisplay = "1 active instance"
            Else
                m_StatusDisplay = JobStatus.ActiveInstances & " active instances"
            End If
        Else
            m_StatusDisplay = JobStatusHelpers.GetJobStatusDescription(JobStatus.Status)
        End If

        ' A next start is kept only when no level carries the QueueExplicit hold flag: not the
        ' job's queue, not the group's effective hold, and not the job itself. If any one of them
        ' has the flag, NextStart is left as Nothing.
        If Job.JobQueue.HoldType.HasFlag(HoldType.QueueExplicit) Then
            m_NextStart = Nothing
        ElseIf Job.Group.GetEffectiveHoldType().HasFlag(HoldType.QueueExplicit) Then
            m_NextStart = Nothing
        ElseIf Job.HoldType.HasFlag(HoldType.QueueExplicit) Then
            m_NextStart = Nothing
        Else
            m_NextStart = JobStatus.NextStart
        End If
    End Sub

    Public ReadOnly Property OID As OID
        Get
            Return Job.OID
        End Get
    End Property

    Public ReadOnly Property Job As Job
        Get
            Return m_Job
        End Get
    End Property

    Public ReadOnly Property JobStatus As JobStatus
        Get
            Return m_Status
        End Get
    End Property

    Public ReadOnly Property Name As String
        Get
            Return Job.Name
        End Get
    End Property

    Public ReadOnly Property Status As String
        Get
            Return m_StatusDisplay
        End Get
    End Property

    Public ReadOnly Property LastStart As DateTimeOffset?
        Get
            Return m_LastStart
        End Get
    End Property

    Public ReadOnly Property LastFinish As DateTimeOffset?
        Get
            Return m_LastFinish
        End Get
    End Property

    Public ReadOnly Property NextStart As DateTimeOffset?
        Get
            Return m_NextStart
        End Get
    End Property

    ''' <summary>
    ''' Built again on each read from the captured status. It is an empty string when the state maps
    ''' to an index whose value is zero.
    ''' </summary>
    Public ReadOnly Property Icon As String
        Get
            Return IconManager.GetImageMarkup(IconManager.GetJobStatusIconIndex(JobStatus.Status))
        End Get
    End Property
End Class

''' <summary>
''' One row of an instance's step list. Start and finish times are copied at construction, while
''' status text, checkpoint, step number, result and icon read the wrapped step on each access.
''' </summary>
Public Class InstanceStepListItem
    Private m_InstanceStep As ExecutionHistoryStep
    Private m_LastStart As DateTimeOffset?
    Private m_LastFinish As DateTimeOffset?
    Private m_StatusDisplay As String

    Public Sub New(ByVal source As ExecutionHistoryStep)
        m_InstanceStep = source
        LoadColumnData()
    End Sub

    Private Sub LoadColumnData()
        m_LastStart = InstanceStep.ExecutionStart
        m_LastFinish = InstanceStep.ExecutionFinish
    End Sub

    Public ReadOnly Property OID As OID
        Get
            Return InstanceStep.OID
        End Get
    End Property

    Public ReadOnly Property InstanceStep As ExecutionHistoryStep
        Get
            Return m_InstanceStep
        End Get
    End Property

    Public ReadOnly Property StatusDescription As String
        Get
            Return JobStatusHelpers.GetJobStatusDescription(InstanceStep.Status)
        End Get
    End Property

    Public ReadOnly Property ExecutionStart As DateTimeOffset?
        Get
            Return m_LastStart
        End Get
    End Property

    Public ReadOnly Property ExecutionFinish As DateTimeOffset?
        Get
            Return m_LastFinish
        End Get
    End Property

    Public ReadOnly Property LastCheckpoint As String
        Get
            Return InstanceStep.Checkpoint
        End Get
    End Property

    Public ReadOnly Property StepNumber As Integer
        Get
            Return InstanceStep.StepNumber
        End Get
    End Property

    Public ReadOnly Property Result As String
        Get
            Return InstanceStep.Result.ToString
        End Get
    End Property

    Public ReadOnly Property Icon As String
        Get
            Return IconManager.GetImageMarkup(IconManager.GetJobStatusIconIndex(InstanceStep.Status))
        End Get
    End Property
End Class

''' <summary>
''' The column set shared by recorded executions and scheduled future runs, so that rows of both
''' kinds can be sorted together through CompareTo.
''' </summary>
Public MustInherit Class InstanceListItem
    Implements IComparable(Of InstanceListItem)

    Public MustOverride ReadOnly Property Identity As String

    Public MustOverride ReadOnly Property Status As String
    Public MustOverride ReadOnly Property JobName As String
    Public MustOverride ReadOnly Property StartTime As DateTimeOffset?
    Public MustOverride ReadOnly Property FinishTime As DateTimeOffset?
    Public MustOverride ReadOnly Property ComputerName As String
    Public MustOverride ReadOnly Property InstanceID As String
    Public MustOverride ReadOnly Property LastStep As String
    Public MustOverride ReadOnly Property LastCheckpoint As String
    Public MustOverride ReadOnly Property Icon As String



    ''' <summary>
    ''' Orders by start time, earliest first. An item without a StartTime comes before those
    ''' that have one.
    ''' </summary>
    Public Function CompareTo(other As InstanceListItem) As Integer Implements IComparable(Of InstanceListItem).CompareTo
        ' Nullable.Compare treats Nothing as smaller than any value. other must not be Nothing,
        ' because its StartTime is read directly.
        Return Nullable.Compare(Me.StartTime, other.StartTime)
    End Function
End Class

Public Class InstanceListExecutionHistoryItem
    Inherits InstanceListItem
    Private Instance As ExecutionHistoryItem
    Private m_LastStart As DateTimeOffset?
    Private m_LastFinish As DateTimeOffset?
    Private m_StatusDisplay As String

    Public Sub New(ByVal source As ExecutionHistoryItem)
        Instance = source
        LoadColumnData()
    End Sub

    Private Sub LoadColumnData()
        m_LastStart = Instance.ExecutionStart
        m_LastFinish = Instance.ExecutionFinish
    End Sub

    Public ReadOnly Property OID As OID
        Get
            Return Instance.OID
        End Get
    End Property

    Public Overrides ReadOnly Property Identity As String
        Get
            Return OID.ToString()
        End Get
    End Property

    Public Overrides ReadOnly Property Status As String
        Get
            Return JobStatusHelpers.GetJobStatusDescription(Instance.Status)
        End Get
    End Property

    Public Overrides ReadOnly Property JobName As String
        Get
            ' When the history record has no job object, a placeholder name is returned instead of
            ' dereferencing Nothing.
            If Instance.Job Is Nothing Then Return "<Unknown Job>"
            Return Instance.Job.FullyQualifiedName
        End Get
    End Property

    Public Overrides ReadOnly Property StartTime As DateTimeOffset?
        Get
            Return m_LastStart
        End Get
    End Property

    Public Overrides ReadOnly Property FinishTime As DateTimeOffset?
        Get
            Return m_LastFinish
        End Get
    End Property

    Public Overrides ReadOnly Property ComputerName As String
        Get
            Return Instance.ComputerNameOrAgentName
        End Get
    End Property

    Public Overrides ReadOnly Property InstanceID As String
        Get
            Return Instance.InstanceID.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property LastStep As String
        Get
            ' A step number of zero or less shows as blank; 3 shows as "3".
            If Instance.LastStepNumber <= 0 Then
                Return ""
            Else
                Return Instance.LastStepNumber.ToString()
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property LastCheckpoint As String
        Get
            Return Instance.LastCheckpoint
        End Get
    End Property

    Public Overrides ReadOnly Property Icon As String
        Get
            ' Acknowledged failures and warnings switch to dimmed icons. An acknowledged state
            ' that is neither a failure nor a warning falls through to the normal status icon, as
            ' does every unacknowledged state.
            If Instance.StatusAcknowledged Then
                If JobStatusHelpers.IsFailure(Instance.Status) Then
                    Return IconManager.GetImageMarkup(IconIndex.ErrorDimmed)
                ElseIf JobStatusHelpers.IsWarning(Instance.Status) Then
                    Return IconManager.GetImageMarkup(IconIndex.WarningDimmed)
                End If
            End If

            Return IconManager.GetImageMarkup(IconManager.GetJobStatusIconIndex(Instance.Status))
        End Get
    End Property
End Class

''' <summary>
''' Row for a run that has not happened yet. It holds the job's execution info and one scheduled
''' start, reports the Scheduled state, and leaves finish, computer, instance ID, step and
''' checkpoint empty.
''' </summary>
Public Class InstanceListScheduledItem
    Inherits InstanceListItem
    Private ExecutionInfo As JobExecutionTimes
    Private scheduledStart As Date

    Public Sub New(ByVal source As JobExecutionTimes, ByVal runtime As Date)
        ExecutionInfo = source
        scheduledStart = runtime
    End Sub

    Public Overrides ReadOnly Property ComputerName As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property FinishTime As Nullable(Of DateTimeOffset)
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property Icon As String
        Get
            Return IconManager.GetImageMarkup(IconIndex.Scheduled)
        End Get
    End Property

    Public Overrides ReadOnly Property Identity As String
        Get
            ' The start is cut to the minute, so two scheduled starts of the same job within one
            ' minute produce the same Identity.
            Return ExecutionInfo.JobOID.ToString & scheduledStart.ToString("yyyyMMddHHmm")
        End Get
    End Property

    Public Overrides ReadOnly Property InstanceID As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property JobName As String
        Get
            Return ExecutionInfo.FullyQualifiedJobName
        End Get
    End Property

    Public Overrides ReadOnly Property LastCheckpoint As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property LastStep As String
        Get
            Return ""
        End Get
    End Property

    Public Overrides ReadOnly Property StartTime As Nullable(Of DateTimeOffset)
        Get
            ' The Date is widened to DateTimeOffset implicitly. For a local or unspecified Date,
            ' that conversion uses the machine's local offset.
            Return scheduledStart
        End Get
    End Property

    Public Overrides ReadOnly Property Status As String
        Get
            Return JobStatusHelpers.GetJobStatusDescription(JobState.Scheduled)
        End Get
    End Property
End Class

''' <summary>
''' Row for a captured file. Sorting groups files by step number, then by file name ignoring case.
''' Files whose parent is not an execution step keep step 0, so they sort ahead of any positive step
''' number.
''' </summary>
Public Class CapturedFileListItem
    Implements IComparable(Of CapturedFileListItem)
    Private m_File As CapturedFile
    Private m_StepDescription As String = ""
    Private stepNumber As Integer = 0

    Public Sub New(source As CapturedFile)
        m_File = source
        ' File here is the property returning m_File, set on the line above. Only files whose
        ' parent object is an ExecutionHistoryStep get a step number and description.
        Dim nh As ExecutionHistoryStep = TryCast(File.ParentObject, ExecutionHistoryStep)

        If nh IsNot Nothing Then
            stepNumber = nh.StepNumber
            Dim sb As New StringBuilder
            ' AppendLine ends each part with a line break. Step 2 described as "Copy" yields "2",
            ' a break, " (Copy)" and a final break; with no description the result is "2" followed
            ' by a break.
            sb.AppendLine(nh.StepNumber.ToString())

            If Not String.IsNullOrEmpty(nh.StepDescription) Then
                sb.AppendLine(" (" + nh.StepDescription + ")")
            End If

            m_StepDescription = sb.ToString()
        End If
    End Sub

    Public ReadOnly Property File As CapturedFile
        Get
            Return m_File
        End Get
    End Property

    Public ReadOnly Property OID As OID
        Get
            Return File.OID
        End Get
    End Property

    Public ReadOnly Property FileName As String
        Get
            Return File.OriginalFileName
        End Get
    End Property

    Public ReadOnly Property StepDescription As String
        Get
            Return m_StepDescription
        End Get
    End Property

    Public ReadOnly Property LastModified As DateTime
        Get
            Return File.LastModified
        End Get
    End Property

    Public ReadOnly Property OriginalLocation As String
        Get
            Return File.OriginalPath
        End Get
    End Property

    Public ReadOnly Property FileSize As String
        Get
            Return util.FormatFileSize(File.FileSize)
        End Get
    End Property

    Public Function CompareTo(other As CapturedFileListItem) As Integer Implements IComparable(Of CapturedFileListItem).CompareTo
        Dim stepComparison As Integer = stepNumber.CompareTo(other.stepNumber)
        If stepComparison <> 0 Then Return stepComparison
        Return String.Compare(Me.FileName, other.FileName, True)
    End Function

    Public ReadOnly Property FileNameWithLink As String
        Get
            Dim fileName As String

            ' A DebugLog XML file is served converted to HTML, so the link shows and requests the
            ' .htm name; capturedfileserver makes the same test when it serves the file. Option
            ' Compare Text makes the extension check match ".XML" as well.
            If IO.Path.GetExtension(File.OriginalFileName) = ".xml" AndAlso (Not String.IsNullOrEmpty(File.CaptureType)) AndAlso File.CaptureType.EndsWith("DebugLog") Then
                fileName = IO.Path.GetFileNameWithoutExtension(File.OriginalFileName) & ".htm"
            Else
                fileName = File.OriginalFileName
            End If

            ' ~ resolves to the application root, and the file is identified by the OID's ObjectID
            ' GUID. The file name is URL-encoded so characters such as spaces or ampersands cannot
            ' break the query string. Placeholder 2 carries the server name and placeholder 1 the
            ' file name.
            Dim href As String = VirtualPathUtility.ToAbsolute(String.Format("~/capturedfileserver.ashx?oid={0}&server={2}&filename={1}", File.OID.ObjectID.ToString(), HttpContext.Current.Server.UrlEncode(fileName), SessionManagement.ServerName))

            ' The href is attribute-encoded and the visible name HTML-encoded, because both end up
            ' inside markup.
            Return String.Format("<a href=""{0}"">{1}</a>", HttpUtility.HtmlAttributeEncode(href), HttpUtility.HtmlEncode(fileName))
        End Get
    End Property
End Class
