' Stand-in for the scheduler service's client library: a job's execution instance. The instance's record in
' the store is written by the run (JobRunner) and by adtchkpt (the Server stand-in's EngineClass); each
' fetch reads it as it stands.

Public Class ExecutionHistoryItem
    Inherits ADTObject

    Public ReadOnly Property Job As Job
        Get
            Return CType(GetReference("Job"), Job)
        End Get
    End Property

    Public ReadOnly Property instanceID As Integer
        Get
            Return GetValue("instanceID", 0)
        End Get
    End Property

    Public ReadOnly Property Status As JobStatusEnum
        Get
            Return GetValue("Status", JobStatusEnum.ADT_STATUS_UNKNOWN)
        End Get
    End Property

    Public ReadOnly Property IsRunning As Boolean
        Get
            Return Status = JobStatusEnum.ADT_STATUS_STARTING OrElse Status = JobStatusEnum.ADT_STATUS_RUNNING
        End Get
    End Property

    ''' <summary>A Date, or DBNull.</summary>
    Public ReadOnly Property ExecutionStart As Object
        Get
            Return GetDate("ExecutionStart")
        End Get
    End Property

    ''' <summary>A Date, or DBNull while the instance runs.</summary>
    Public ReadOnly Property ExecutionFinish As Object
        Get
            Return GetDate("ExecutionFinish")
        End Get
    End Property

    Public ReadOnly Property LastCheckpoint As String
        Get
            Return GetValue("LastCheckpoint", "")
        End Get
    End Property

    Public Overrides Function GetDescription() As String
        Return ClassName & " " & instanceID
    End Function
End Class
