' Stand-in for the scheduler service's client library: a job's execution instances and the scheduler's log.
' The records are written by the run (JobRunner) and by adtchkpt (the Server stand-in's EngineClass); each
' fetch reads them as they stand, and the client's changes (acknowledge, override) go straight to the store.

Public Interface IExecutionHistoryItem
    Inherits IADTObject
    ReadOnly Property Job As Job
    Property instanceID As Integer
    Property AgentOID As String
    Property Status As JobStatusEnum
    Property StatusAcknowledged As Boolean
    ReadOnly Property IsRunning As Boolean
    ReadOnly Property IsWaiting As Boolean
    Property ExecutionStart As Object
    Property ExecutionFinish As Object
    Property ComputerName As String
    ReadOnly Property LastStep As Integer
    Property LastStepNumber As Integer
    Property LastCheckpoint As String
    Sub AcknowledgeStatus(flags As Integer)
    Sub OverrideStatus(status As JobStatusEnum)
    Sub ReleaseWaitingInstance(flags As Integer, Optional a1 As String = Nothing)
End Interface

Public Class ExecutionHistoryItem
    Inherits ADTObject
    Implements IExecutionHistoryItem

    Public ReadOnly Property Job As Job Implements IExecutionHistoryItem.Job
        Get
            Return CType(GetReference("Job"), Job)
        End Get
    End Property

    Public Property instanceID As Integer Implements IExecutionHistoryItem.instanceID
        Get
            Return GetValue("instanceID", 0)
        End Get
        Set(value As Integer)
            SetValue("instanceID", value)
        End Set
    End Property

    Public Property AgentOID As String Implements IExecutionHistoryItem.AgentOID
        Get
            Return GetValue("AgentOID", "")
        End Get
        Set(value As String)
            SetValue("AgentOID", value)
        End Set
    End Property

    Public Property Status As JobStatusEnum Implements IExecutionHistoryItem.Status
        Get
            Return GetValue("Status", CType(0, JobStatusEnum))
        End Get
        Set(value As JobStatusEnum)
            SetValue("Status", value)
        End Set
    End Property

    Public Property StatusAcknowledged As Boolean Implements IExecutionHistoryItem.StatusAcknowledged
        Get
            Return GetValue("StatusAcknowledged", False)
        End Get
        Set(value As Boolean)
            SetValue("StatusAcknowledged", value)
        End Set
    End Property

    ''' <summary>Whether the run is under way: starting, running, waiting (for a condition...) or aborting.</summary>
    Public ReadOnly Property IsRunning As Boolean Implements IExecutionHistoryItem.IsRunning
        Get
            Return Status >= JobStatusEnum.ADT_STATUS_STARTING AndAlso Status <= JobStatusEnum.ADT_STATUS_ABORTING
        End Get
    End Property

    Public ReadOnly Property IsWaiting As Boolean Implements IExecutionHistoryItem.IsWaiting
        Get
            Return Status >= JobStatusEnum.ADT_STATUS_WAITING_FOR_CONDITION AndAlso Status <= JobStatusEnum.ADT_STATUS_WAITING_FOR_TRIGGER
        End Get
    End Property

    Public Property ExecutionStart As Object Implements IExecutionHistoryItem.ExecutionStart
        Get
            Return GetDate("ExecutionStart")
        End Get
        Set(value As Object)
            SetValue("ExecutionStart", value)
        End Set
    End Property

    Public Property ExecutionFinish As Object Implements IExecutionHistoryItem.ExecutionFinish
        Get
            Return GetDate("ExecutionFinish")
        End Get
        Set(value As Object)
            SetValue("ExecutionFinish", value)
        End Set
    End Property

    Public Property ComputerName As String Implements IExecutionHistoryItem.ComputerName
        Get
            Return GetValue("ComputerName", Environment.MachineName)
        End Get
        Set(value As String)
            SetValue("ComputerName", value)
        End Set
    End Property

    Public ReadOnly Property LastStep As Integer Implements IExecutionHistoryItem.LastStep
        Get
            Return LastStepNumber
        End Get
    End Property

    Public Property LastStepNumber As Integer Implements IExecutionHistoryItem.LastStepNumber
        Get
            Return GetValue("LastStepNumber", 0)
        End Get
        Set(value As Integer)
            SetValue("LastStepNumber", value)
        End Set
    End Property

    Public Property LastCheckpoint As String Implements IExecutionHistoryItem.LastCheckpoint
        Get
            Return GetValue("LastCheckpoint", "")
        End Get
        Set(value As String)
            SetValue("LastCheckpoint", value)
        End Set
    End Property

    Public Sub AcknowledgeStatus(flags As Integer) Implements IExecutionHistoryItem.AcknowledgeStatus
        UpdateRecord("StatusAcknowledged", True)
    End Sub

    Public Sub OverrideStatus(status As JobStatusEnum) Implements IExecutionHistoryItem.OverrideStatus
        UpdateRecord("Status", status)
    End Sub

    Public Sub ReleaseWaitingInstance(flags As Integer, Optional a1 As String = Nothing) Implements IExecutionHistoryItem.ReleaseWaitingInstance
        If Not IsWaiting Then Throw New COMException("Instance " & instanceID & " is not waiting.")
        UpdateRecord("Status", JobStatusEnum.ADT_STATUS_RUNNING, "Released", True)
    End Sub

    ''' <summary>The run's history of each step that it ran (ExecutionHistoryStep).</summary>
    Public ReadOnly Property Steps As ADTObjects
        Get
            Return GetChildren(Of ADTObjects)("Steps")
        End Get
    End Property

        ''' <summary>The files captured during the run: a program step's console output, what an add-in's task captured.</summary>
    Public ReadOnly Property CapturedFiles As ADTObjects
        Get
            Return GetChildren(Of ADTObjects)("CapturedFiles")
        End Get
    End Property

    Public Overrides Function GetDescription() As String
        Return ClassName & " " & instanceID
    End Function
End Class

Public Class ExecutionHistoryStep
    Inherits ADTObject

    Public ReadOnly Property StepNumber As Integer
        Get
            Return GetValue("StepNumber", 0)
        End Get
    End Property

    Public Property StepDescription As String
        Get
            Return GetValue("StepDescription", "")
        End Get
        Set(value As String)
            SetValue("StepDescription", value)
        End Set
    End Property

    Public Property Status As JobStatusEnum
        Get
            Return GetValue("Status", CType(0, JobStatusEnum))
        End Get
        Set(value As JobStatusEnum)
            SetValue("Status", value)
        End Set
    End Property

    Public Property Result As Integer
        Get
            Return GetValue("Result", 0)
        End Get
        Set(value As Integer)
            SetValue("Result", value)
        End Set
    End Property

    Public Property Checkpoint As String
        Get
            Return GetValue("Checkpoint", "")
        End Get
        Set(value As String)
            SetValue("Checkpoint", value)
        End Set
    End Property

    Public Property ExecutionStart As Object
        Get
            Return GetDate("ExecutionStart")
        End Get
        Set(value As Object)
            SetValue("ExecutionStart", value)
        End Set
    End Property

    Public Property ExecutionFinish As Object
        Get
            Return GetDate("ExecutionFinish")
        End Get
        Set(value As Object)
            SetValue("ExecutionFinish", value)
        End Set
    End Property
End Class

Public Interface ILogEvent
    Inherits IADTObject
    Property MessageType As MessageTypeEnum
    Property JobOID As String
    ReadOnly Property MachineName As String
    Property ComputerName As String
    Property MessageTimestamp As Date
    Property RecordID As Integer
    Property IsAlert As Boolean
    Property MessageID As Integer
    Property instanceID As Integer
    ReadOnly Property StepNumber As Integer
    Property Message As String
    Sub Acknowledge(flags As Integer)
    Property MessageClass As Integer
End Interface

Public Class LogEvent
    Inherits ADTObject
    Implements ILogEvent

    Public Property MessageType As MessageTypeEnum Implements ILogEvent.MessageType
        Get
            Return GetValue("MessageType", CType(0, MessageTypeEnum))
        End Get
        Set(value As MessageTypeEnum)
            SetValue("MessageType", value)
        End Set
    End Property

    Public Property JobOID As String Implements ILogEvent.JobOID
        Get
            Return GetValue("JobOID", "")
        End Get
        Set(value As String)
            SetValue("JobOID", value)
        End Set
    End Property

    Public ReadOnly Property MachineName As String Implements ILogEvent.MachineName
        Get
            Return ComputerName
        End Get
    End Property

    Public Property ComputerName As String Implements ILogEvent.ComputerName
        Get
            Return GetValue("ComputerName", Environment.MachineName)
        End Get
        Set(value As String)
            SetValue("ComputerName", value)
        End Set
    End Property

    Public Property MessageTimestamp As Date Implements ILogEvent.MessageTimestamp
        Get
            Return GetValue("MessageTimestamp", Date.MinValue)
        End Get
        Set(value As Date)
            SetValue("MessageTimestamp", value)
        End Set
    End Property

    Public Property RecordID As Integer Implements ILogEvent.RecordID
        Get
            Return GetValue("RecordID", 0)
        End Get
        Set(value As Integer)
            SetValue("RecordID", value)
        End Set
    End Property

    Public Property IsAlert As Boolean Implements ILogEvent.IsAlert
        Get
            Return GetValue("IsAlert", False)
        End Get
        Set(value As Boolean)
            SetValue("IsAlert", value)
        End Set
    End Property

    Public Property MessageID As Integer Implements ILogEvent.MessageID
        Get
            Return GetValue("MessageID", 0)
        End Get
        Set(value As Integer)
            SetValue("MessageID", value)
        End Set
    End Property

    Public Property instanceID As Integer Implements ILogEvent.instanceID
        Get
            Return GetValue("instanceID", 0)
        End Get
        Set(value As Integer)
            SetValue("instanceID", value)
        End Set
    End Property

    Public ReadOnly Property StepNumber As Integer Implements ILogEvent.StepNumber
        Get
            Return GetValue("StepNumber", 0)
        End Get
    End Property

    Public Property Message As String Implements ILogEvent.Message
        Get
            Return GetValue("Message", "")
        End Get
        Set(value As String)
            SetValue("Message", value)
        End Set
    End Property

    Public Sub Acknowledge(flags As Integer) Implements ILogEvent.Acknowledge
        UpdateRecord("Acknowledged", True)
    End Sub

    Public ReadOnly Property Acknowledged As Boolean
        Get
            Return GetValue("Acknowledged", False)
        End Get
    End Property

    Public Property MessageClass As Integer Implements ILogEvent.MessageClass
        Get
            Return GetValue("MessageClass", 0)
        End Get
        Set(value As Integer)
            SetValue("MessageClass", value)
        End Set
    End Property
End Class
