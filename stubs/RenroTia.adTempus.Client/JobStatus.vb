' Stand-in for the scheduler service's client library: a job's status, and what ExecuteJob is asked to do.

Public Interface IJobStatus
    ReadOnly Property Status As JobStatusEnum
    ReadOnly Property ActiveInstances As Integer
    ReadOnly Property TotalExecutions As Integer
    ReadOnly Property TotalTime As Double
    ReadOnly Property KernelModeTime As Double
    ReadOnly Property UserModeTime As Double
    ReadOnly Property ExecutionStart As Object
    ReadOnly Property ExecutionFinish As Object
    ReadOnly Property NextStart As Object
    ReadOnly Property ErrorCount As Integer
    ReadOnly Property WarningCount As Integer
End Interface

''' <summary>A job's status, as its recorded instances and log events give it.</summary>
Public Class JobStatus
    Implements IJobStatus
    Friend Sub New(job As Job)
        NextStart = ScheduleEngine.NextStart(job, Date.Now)
        Dim history As ExecutionHistoryItems = job.Instances()
        Status = JobStatusEnum.ADT_STATUS_UNKNOWN
        ExecutionStart = DBNull.Value
        ExecutionFinish = DBNull.Value
        If history.Count > 0 Then
            Dim latest As ExecutionHistoryItem = CType(history(0), ExecutionHistoryItem)
            Status = latest.Status
            ExecutionStart = latest.ExecutionStart
            ExecutionFinish = latest.ExecutionFinish
        End If
        For Each instance As ExecutionHistoryItem In history
            If instance.IsRunning Then
                ActiveInstances += 1
            ElseIf Not IsDBNull(instance.ExecutionFinish) Then
                TotalExecutions += 1
                TotalTime += (CDate(instance.ExecutionFinish) - CDate(instance.ExecutionStart)).TotalSeconds
            End If
        Next
        For Each record As XElement In job.m_Scheduler.Store.Read().Elements("Object")
            If record.@Class = "LogEvent" AndAlso record.@JobOID = job.OID Then
                If record.@MessageType = ADTObject.FormatValue(MessageTypeEnum.Error) Then ErrorCount += 1
                If record.@MessageType = ADTObject.FormatValue(MessageTypeEnum.Warning) Then WarningCount += 1
            End If
        Next
    End Sub

    Public ReadOnly Property Status As JobStatusEnum Implements IJobStatus.Status
    Public ReadOnly Property ActiveInstances As Integer Implements IJobStatus.ActiveInstances
    Public ReadOnly Property TotalExecutions As Integer Implements IJobStatus.TotalExecutions
    ''' <summary>Seconds.</summary>
    Public ReadOnly Property TotalTime As Double Implements IJobStatus.TotalTime
    Public ReadOnly Property ExecutionStart As Object Implements IJobStatus.ExecutionStart
    Public ReadOnly Property ExecutionFinish As Object Implements IJobStatus.ExecutionFinish
    ''' <summary>When the schedule engine will start the job next (DBNull when no schedule trigger will).</summary>
    Public ReadOnly Property NextStart As Object Implements IJobStatus.NextStart
    ''' <summary>Seconds; the stand-in does not measure a run's processor time apart from its length.</summary>
    Public ReadOnly Property KernelModeTime As Double Implements IJobStatus.KernelModeTime
    Public ReadOnly Property UserModeTime As Double Implements IJobStatus.UserModeTime
    Public ReadOnly Property ErrorCount As Integer Implements IJobStatus.ErrorCount
    Public ReadOnly Property WarningCount As Integer Implements IJobStatus.WarningCount
End Class

''' <summary>What ExecuteJob is asked to do.</summary>
Public Class JobExecutionOptions
    Private m_ExecutionRequestID As String

    ''' <summary>The checkpoint the instance starts with.</summary>
    Public Property checkpoint As String = ""
    ''' <summary>ADTJobExecutionOptionsType flags.</summary>
    Public Property options As Integer
    ''' <summary>Overrides of job variables (JobVariable objects).</summary>
    Public ReadOnly Property JobVariables As New ADTObjects
    ''' <summary>The steps to run instead of the enabled ones.</summary>
    Public ReadOnly Property StepsToExecute As New ADTObjects

    ''' <summary>Set by ExecuteJob: the request that GetInstancesForRequest finds the instances of.</summary>
    Public Property ExecutionRequestID As String
        Get
            Return m_ExecutionRequestID
        End Get
        Friend Set(value As String)
            m_ExecutionRequestID = value
        End Set
    End Property
End Class
