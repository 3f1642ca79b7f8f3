' Stand-in for the scheduler service's client library: jobs, their status and their runs (see JobRunner).

Public Interface IJob
    Inherits IADTIndependentObject
    Property Name As String
    Property Group As JobGroup
    Property JobQueue As JobQueue
    Property Held As Boolean
    Property StepExecutionRule As Integer
    ReadOnly Property FullyQualifiedName As String
    ReadOnly Property Steps As JobSteps
    ReadOnly Property Triggers As ADTObjects
    ReadOnly Property Conditions As ADTObjects
    ReadOnly Property Responses As ADTObjects
    Function GetStatus(refresh As Boolean) As JobStatus
    Sub ExecuteJob(options As JobExecutionOptions)
    Sub Terminate(options As Integer, Optional instanceID As Integer = 0)
    Function GetExecutionHistory(limit As Integer, ByRef found As Integer) As ExecutionHistoryItems
End Interface

Public Class Job
    Inherits ADTObject
    Implements IJob

    Friend Overrides Sub InitializeNew()
        SetValue("Group", Scheduler.RootGroupOID)
        SetValue("JobQueue", Scheduler.DefaultQueueOID)
    End Sub

    Public Property Name As String Implements IJob.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public Property Group As JobGroup Implements IJob.Group
        Get
            Return CType(GetReference("Group"), JobGroup)
        End Get
        Set(value As JobGroup)
            SetReference("Group", value)
        End Set
    End Property

    Public Property JobQueue As JobQueue Implements IJob.JobQueue
        Get
            Return CType(GetReference("JobQueue"), JobQueue)
        End Get
        Set(value As JobQueue)
            SetReference("JobQueue", value)
        End Set
    End Property

    ''' <summary>A held job does not run unless the execution options force it.</summary>
    Public Property Held As Boolean Implements IJob.Held
        Get
            Return GetValue("Held", False)
        End Get
        Set(value As Boolean)
            SetValue("Held", value)
        End Set
    End Property

    ''' <summary>A StepExecutionSequenceEnum value.</summary>
    Public Property StepExecutionRule As Integer Implements IJob.StepExecutionRule
        Get
            Return GetValue("StepExecutionRule", StepExecutionSequenceEnum.seqStopOnFailure)
        End Get
        Set(value As Integer)
            SetValue("StepExecutionRule", value)
        End Set
    End Property

    ''' <summary>The group path and name, "\Group\Job" (the root group adds nothing).</summary>
    Public ReadOnly Property FullyQualifiedName As String Implements IJob.FullyQualifiedName
        Get
            Dim path As String = "\" & Name
            Dim parent As JobGroup = Group
            Do While parent IsNot Nothing AndAlso Not parent.IsRootGroup
                path = "\" & parent.Name & path
                parent = parent.ParentGroup
            Loop
            Return path
        End Get
    End Property

    Public ReadOnly Property Steps As JobSteps Implements IJob.Steps
        Get
            Return GetChildren(Of JobSteps)("Steps")
        End Get
    End Property

    Public ReadOnly Property Triggers As ADTObjects Implements IJob.Triggers
        Get
            Return GetChildren(Of ADTObjects)("Triggers")
        End Get
    End Property

    Public ReadOnly Property Conditions As ADTObjects Implements IJob.Conditions
        Get
            Return GetChildren(Of ADTObjects)("Conditions")
        End Get
    End Property

    Public ReadOnly Property Responses As ADTObjects Implements IJob.Responses
        Get
            Return GetChildren(Of ADTObjects)("Responses")
        End Get
    End Property

    Public Function GetStatus(refresh As Boolean) As JobStatus Implements IJob.GetStatus
        Return New JobStatus(Me)
    End Function

    ''' <summary>Starts an instance of the saved job; options.ExecutionRequestID names the request.</summary>
    Public Sub ExecuteJob(options As JobExecutionOptions) Implements IJob.ExecuteJob
        JobRunner.Start(m_Scheduler, OID, options)
    End Sub

    ''' <summary>Ends the running instance with the ID, or all of them (instanceID 0), and their programs.</summary>
    Public Sub Terminate(options As Integer, Optional instanceID As Integer = 0) Implements IJob.Terminate
        For Each instance As ExecutionHistoryItem In Instances()
            If instance.IsRunning AndAlso (instanceID = 0 OrElse instance.instanceID = instanceID) Then
                m_Scheduler.Store.Update(Sub(root) m_Scheduler.Store.Find(instance.OID).SetAttributeValue("TerminateRequested", True))
            End If
        Next
    End Sub

    ''' <summary>The job's instances, newest first: limit of them (0 = all); found gives how many there are.</summary>
    Public Function GetExecutionHistory(limit As Integer, ByRef found As Integer) As ExecutionHistoryItems Implements IJob.GetExecutionHistory
        Dim history As ExecutionHistoryItems = Instances()
        found = history.Count
        If limit > 0 AndAlso history.Count > limit Then history.Items.RemoveRange(limit, history.Count - limit)
        Return history
    End Function

    Friend Function Instances() As ExecutionHistoryItems
        Dim history As ExecutionHistoryItems = m_Scheduler.Query(Of ExecutionHistoryItems)("ExecutionHistoryItem", Function(record) record.@Job = OID)
        history.Items.Reverse()
        Return history
    End Function
End Class

''' <summary>A job's status, as its recorded instances and log events give it.</summary>
Public Class JobStatus
    Friend Sub New(job As Job)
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

    Public ReadOnly Property Status As JobStatusEnum
    Public ReadOnly Property ActiveInstances As Integer
    Public ReadOnly Property TotalExecutions As Integer
    ''' <summary>Seconds.</summary>
    Public ReadOnly Property TotalTime As Double
    Public ReadOnly Property ExecutionStart As Object
    Public ReadOnly Property ExecutionFinish As Object
    Public ReadOnly Property ErrorCount As Integer
    Public ReadOnly Property WarningCount As Integer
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
