' Stand-in for the scheduler's shared library (RenroTia.adTempus.Shared): the identity of a scheduler object,
' the permissions asked of it, the states of jobs and runs, and the messages (with their severity) that the
' console shows in its message viewer.

''' <summary>What a template or object is asked to allow.</summary>
Public Enum SecurityPermission
    ViewObject = 1
    Read
    Acknowledge
    ScheduleRun
    PerformUserJobStatusQuery
End Enum

''' <summary>A scheduler object's identity: its class and its own GUID, written "{class-guid}:{object-guid}"
''' as the client library writes OIDs.</summary>
<Serializable>
Public Class OID
    Private Sub New(classGuid As Guid, objectID As Guid)
        Me.ClassGuid = classGuid
        Me.ObjectID = objectID
    End Sub

    ''' <summary>The OID of the object with this GUID in the class.</summary>
    Public Sub New(classID As ClassID, objectID As Guid)
        Me.New(ClassGuidOf(classID), objectID)
    End Sub

    Public ReadOnly Property ClassGuid As Guid
    Public ReadOnly Property ObjectID As Guid

    Public ReadOnly Property ClassID As ClassID
        Get
            For Each id As ClassID In [Enum].GetValues(GetType(ClassID))
                If ClassGuidOf(id) = ClassGuid Then Return id
            Next
            Return Global.RenroTia.adTempus.Shared.ClassID.Unknown
        End Get
    End Property

    ''' <summary>The class part of a class's OIDs, as the client library makes it: a well-known GUID, or one made
    ''' from the class's name.</summary>
    Private Shared Function ClassGuidOf(classID As ClassID) As Guid
        If classID = Global.RenroTia.adTempus.Shared.ClassID.JobGroup Then Return New Guid("{2C13CBB7-57D7-44A7-A74C-92B9F92A2A01}")
        Using md5 As Security.Cryptography.MD5 = Security.Cryptography.MD5.Create()
            Return New Guid(md5.ComputeHash(Text.Encoding.UTF8.GetBytes("RenroTia.adTempus.Client." & classID.ToString())))
        End Using
    End Function

    ''' <summary>The OID that the text writes, or Nothing when it writes none.</summary>
    Public Shared Function ParseOID(text As String) As OID
        Dim parts As String() = If(text, "").Split(":"c)
        Dim classGuid, objectID As Guid
        If parts.Length <> 2 OrElse Not Guid.TryParse(parts(0), classGuid) OrElse Not Guid.TryParse(parts(1), objectID) Then Return Nothing
        Return New OID(classGuid, objectID)
    End Function

    Public Overrides Function ToString() As String
        Return ClassGuid.ToString("B").ToUpperInvariant() & ":" & ObjectID.ToString("B").ToUpperInvariant()
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Return obj IsNot Nothing AndAlso String.Equals(ToString(), obj.ToString(), StringComparison.OrdinalIgnoreCase)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return ToString().ToUpperInvariant().GetHashCode()
    End Function

    Public Shared Widening Operator CType(oid As OID) As String
        Return If(oid Is Nothing, Nothing, oid.ToString())
    End Operator

    Public Shared Widening Operator CType(text As String) As OID
        Return If(String.IsNullOrEmpty(text), Nothing, ParseOID(text))
    End Operator
End Class

''' <summary>The classes whose OIDs the web console makes or tells apart.</summary>
Public Enum ClassID
    Unknown = 0
    JobGroup
    CapturedFile
End Enum

''' <summary>The OIDs of the objects that every scheduler has.</summary>
Public NotInheritable Class WellKnownOIDs
    Public Shared ReadOnly Property RootGroup As OID = OID.ParseOID("{2C13CBB7-57D7-44A7-A74C-92B9F92A2A01}:{9A3EA996-9137-4EA7-8CAC-55E70695B473}")
End Class

''' <summary>How much of an object a fetch reads; the stand-in always reads it whole.</summary>
Public Enum ObjectFetchOptions
    PartialObject
    FullObject
End Enum

''' <summary>Why a job does not start: held itself, or in its group or queue.</summary>
<Flags>
Public Enum HoldType
    None = 0
    QueueExplicit = 1
End Enum

''' <summary>How a job variable is handed to the job's programs: as a job variable only, or in their environment too.</summary>
Public Enum JobVariableType
    Standard
    Environment
End Enum

''' <summary>The state of a job or of one of its runs. The values are those of the client library's
''' JobStatusEnum for the same states (the number that the store keeps); a failure has bit 30 set.</summary>
Public Enum JobState
    Unknown = 0
    Ready = 1
    Queued = 2
    Starting = 3
    Running = 4
    ExternalConditionWaiting = 5
    Waiting = 6
    SystemHold = 7
    Resubmitted = 8
    TimeTriggerWaiting = 9
    StopRequested = 10
    Scheduled = 11
    ExplicitHold = 12
    JobGroupHold = 13
    RunningInDoubt = 14
    Complete = 16
    Stopped = 17
    Blocked = 18
    FailedNonCritical = 19
    TimedOut = 25
    CompleteInDoubt = 29
    InDoubt = 30
    Interrupted = 31
    NotResponding = 39
    Failed = &H40000001
    Terminated = &H40000002
    Aborted = &H40000003
    StartFailed = &H40000005
    CompleteWithErrors = &H4000000A
End Enum

''' <summary>What a JobState means.</summary>
Public NotInheritable Class JobStatusHelpers
    Public Shared Function IsFailure(status As JobState) As Boolean
        Return (status And &H40000000) <> 0
    End Function

    Public Shared Function IsWarning(status As JobState) As Boolean
        Select Case status
            Case JobState.FailedNonCritical, JobState.TimedOut, JobState.CompleteInDoubt, JobState.InDoubt, JobState.Interrupted, JobState.NotResponding
                Return True
        End Select
        Return False
    End Function

    Public Shared Function IsRunning(status As JobState) As Boolean
        Return status = JobState.Starting OrElse status = JobState.Running OrElse status = JobState.StopRequested OrElse status = JobState.RunningInDoubt
    End Function

    Public Shared Function IsWaiting(status As JobState) As Boolean
        Return status >= JobState.ExternalConditionWaiting AndAlso status <= JobState.TimeTriggerWaiting OrElse status = JobState.ExplicitHold OrElse status = JobState.JobGroupHold
    End Function

    Public Shared Function IsQueued(status As JobState) As Boolean
        Return status = JobState.Ready OrElse status = JobState.Queued
    End Function

    ''' <summary>The state's name in words: "StartFailed" is "Start failed".</summary>
    Public Shared Function GetJobStatusDescription(status As JobState) As String
        Dim words As String = Text.RegularExpressions.Regex.Replace(status.ToString(), "(?<=[a-z])([A-Z])", " $1")
        Return words.Substring(0, 1) & words.Substring(1).ToLowerInvariant()
    End Function
End Class

''' <summary>How grave a message is, from the least.</summary>
Public Enum MessageType
    Debug = 0
    Trace = 1
    Information = 2
    Warning = 3
    UserError = 4
    [Error] = 5
    ApplicationError = 6
    Critical = 7
End Enum

''' <summary>A message to the user: its text, its number, how grave it is, and what belongs with it.</summary>
Public Class Message
    Public Property Text As String = ""
    ''' <summary>The message number, such as "ADT000068"; empty when the message has none.</summary>
    Public Property MessageCode As String = ""
    Public Property MessageType As MessageType
    ''' <summary>The help topic that explains the message, if any.</summary>
    Public Property HelpContext As String = ""
    ''' <summary>Whether the user has asked not to see the message again; Hideable says whether that may be asked.</summary>
    Public Property Hidden As Boolean
    Public Property Hideable As Boolean
    Public ReadOnly Property AdditionalMessages As New MessageCollection
    Public ReadOnly Property AdditionalProperties As New Dictionary(Of String, String)

    ''' <summary>The message number as it is shown.</summary>
    Public ReadOnly Property FormattedMessageCode As String
        Get
            Return MessageCode
        End Get
    End Property

    ''' <summary>The additional properties, one "name: value" a line.</summary>
    Public Function AdditionalPropertiesList() As String
        Return String.Join(Environment.NewLine, AdditionalProperties.Select(Function(p) p.Key & ": " & p.Value))
    End Function
End Class

Public Class MessageCollection
    Inherits List(Of Message)

    ''' <summary>The gravest type among the messages (Debug when there are none).</summary>
    Public Function HighestSeverity() As MessageType
        Return If(Count = 0, MessageType.Debug, Me.Max(Function(m) m.MessageType))
    End Function
End Class
