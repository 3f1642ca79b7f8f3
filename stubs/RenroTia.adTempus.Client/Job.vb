' Stand-in for the scheduler service's client library: jobs, the agents they run on, and their runs (see JobRunner).

Public Interface IJob
    Inherits IADTIndependentObject
    Property Name As String
    Property Description As String
    Property Group As JobGroup
    Property JobQueue As JobQueue
    Property Held As Boolean
    ReadOnly Property Steps As JobSteps
    ReadOnly Property Triggers As Triggers
    ReadOnly Property Conditions As IConditions
    ReadOnly Property Responses As IResponses
    ReadOnly Property RemoteAgents As JobAgents
    ReadOnly Property JobVariables As ADTObjects
    Property Credentials As CredentialProfile
    Property StepExecutionRule As Integer
    Property AllowJobTrigger As Boolean
    Property AlreadyRunningBehavior As Integer
    Property ConditionFailureAction As Integer
    Property ConditionRule As Integer
    Property HistoryRetentionLimit As Integer
    Property HistoryRetentionOptions As Integer
    Property ResourceFailureAction As Integer
    Property ResourceWaitLimit As Integer
    Property RestartOptions As Integer
    Property UseLocalSystemAccount As Boolean
    Property WaitStartLimit As Integer
    Property AgentType As Integer
    Function GetStatus(refresh As Boolean) As JobStatus
    Sub ExecuteJob(options As JobExecutionOptions)
    Sub HoldJob()
    Sub ReleaseJob()
    Sub Terminate(options As Integer, Optional instanceID As Integer = Nothing)
    Sub ClearHistory(options As Integer)
    Function GetExecutionHistory(limit As Integer, ByRef found As Integer) As ExecutionHistoryItems
    Property ConditionScript As Script
    ReadOnly Property FullyQualifiedName As String
    Property RunElevated As Boolean
    Property LogonSessionOptions As Integer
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

    Public Property Description As String Implements IJob.Description
        Get
            Return GetValue("Description", "")
        End Get
        Set(value As String)
            SetValue("Description", value)
        End Set
    End Property

    Public Property Group As JobGroup Implements IJob.Group
        Get
            Return CType(GetLinked("Group"), JobGroup)
        End Get
        Set(value As JobGroup)
            SetLinked("Group", value)
        End Set
    End Property

    Public Property JobQueue As JobQueue Implements IJob.JobQueue
        Get
            Return CType(GetLinked("JobQueue"), JobQueue)
        End Get
        Set(value As JobQueue)
            SetLinked("JobQueue", value)
        End Set
    End Property

    Public Property Held As Boolean Implements IJob.Held
        Get
            Return GetValue("Held", False)
        End Get
        Set(value As Boolean)
            SetValue("Held", value)
        End Set
    End Property

    Public ReadOnly Property Steps As JobSteps Implements IJob.Steps
        Get
            Return GetChildren(Of JobSteps)("Steps")
        End Get
    End Property

    Public ReadOnly Property Triggers As Triggers Implements IJob.Triggers
        Get
            Return GetChildren(Of Triggers)("Triggers")
        End Get
    End Property

    Public ReadOnly Property Conditions As IConditions Implements IJob.Conditions
        Get
            Return GetChildren(Of Conditions)("Conditions")
        End Get
    End Property

    Public ReadOnly Property Responses As IResponses Implements IJob.Responses
        Get
            Return GetChildren(Of Responses)("Responses")
        End Get
    End Property

    Public ReadOnly Property RemoteAgents As JobAgents Implements IJob.RemoteAgents
        Get
            Return GetChildren(Of JobAgents)("RemoteAgents")
        End Get
    End Property

    ''' <summary>The job's own variables (JobVariable objects), saved with it.</summary>
    Public ReadOnly Property JobVariables As ADTObjects Implements IJob.JobVariables
        Get
            Return GetChildren(Of ADTObjects)("JobVariables")
        End Get
    End Property

    Public Property Credentials As CredentialProfile Implements IJob.Credentials
        Get
            Return CType(GetLinked("Credentials"), CredentialProfile)
        End Get
        Set(value As CredentialProfile)
            SetLinked("Credentials", value)
        End Set
    End Property

    Public Property StepExecutionRule As Integer Implements IJob.StepExecutionRule
        Get
            Return GetValue("StepExecutionRule", 0)
        End Get
        Set(value As Integer)
            SetValue("StepExecutionRule", value)
        End Set
    End Property

    Public Property AllowJobTrigger As Boolean Implements IJob.AllowJobTrigger
        Get
            Return GetValue("AllowJobTrigger", False)
        End Get
        Set(value As Boolean)
            SetValue("AllowJobTrigger", value)
        End Set
    End Property

    Public Property AlreadyRunningBehavior As Integer Implements IJob.AlreadyRunningBehavior
        Get
            Return GetValue("AlreadyRunningBehavior", 0)
        End Get
        Set(value As Integer)
            SetValue("AlreadyRunningBehavior", value)
        End Set
    End Property

    Public Property ConditionFailureAction As Integer Implements IJob.ConditionFailureAction
        Get
            Return GetValue("ConditionFailureAction", 0)
        End Get
        Set(value As Integer)
            SetValue("ConditionFailureAction", value)
        End Set
    End Property

    Public Property ConditionRule As Integer Implements IJob.ConditionRule
        Get
            Return GetValue("ConditionRule", 0)
        End Get
        Set(value As Integer)
            SetValue("ConditionRule", value)
        End Set
    End Property

    Public Property HistoryRetentionLimit As Integer Implements IJob.HistoryRetentionLimit
        Get
            Return GetValue("HistoryRetentionLimit", 0)
        End Get
        Set(value As Integer)
            SetValue("HistoryRetentionLimit", value)
        End Set
    End Property

    Public Property HistoryRetentionOptions As Integer Implements IJob.HistoryRetentionOptions
        Get
            Return GetValue("HistoryRetentionOptions", 0)
        End Get
        Set(value As Integer)
            SetValue("HistoryRetentionOptions", value)
        End Set
    End Property

    Public Property ResourceFailureAction As Integer Implements IJob.ResourceFailureAction
        Get
            Return GetValue("ResourceFailureAction", 0)
        End Get
        Set(value As Integer)
            SetValue("ResourceFailureAction", value)
        End Set
    End Property

    Public Property ResourceWaitLimit As Integer Implements IJob.ResourceWaitLimit
        Get
            Return GetValue("ResourceWaitLimit", 0)
        End Get
        Set(value As Integer)
            SetValue("ResourceWaitLimit", value)
        End Set
    End Property

    Public Property RestartOptions As Integer Implements IJob.RestartOptions
        Get
            Return GetValue("RestartOptions", 0)
        End Get
        Set(value As Integer)
            SetValue("RestartOptions", value)
        End Set
    End Property

    Public Property UseLocalSystemAccount As Boolean Implements IJob.UseLocalSystemAccount
        Get
            Return GetValue("UseLocalSystemAccount", False)
        End Get
        Set(value As Boolean)
            SetValue("UseLocalSystemAccount", value)
        End Set
    End Property

    Public Property WaitStartLimit As Integer Implements IJob.WaitStartLimit
        Get
            Return GetValue("WaitStartLimit", 0)
        End Get
        Set(value As Integer)
            SetValue("WaitStartLimit", value)
        End Set
    End Property

    Public Property AgentType As Integer Implements IJob.AgentType
        Get
            Return GetValue("AgentType", 0)
        End Get
        Set(value As Integer)
            SetValue("AgentType", value)
        End Set
    End Property

    Public Function GetStatus(refresh As Boolean) As JobStatus Implements IJob.GetStatus
        Return New JobStatus(Me)
    End Function

    Public Sub ExecuteJob(options As JobExecutionOptions) Implements IJob.ExecuteJob
        JobRunner.Start(m_Scheduler, OID, options)
    End Sub

    Public Sub HoldJob() Implements IJob.HoldJob
        Held = True
        Save()
    End Sub

    Public Sub ReleaseJob() Implements IJob.ReleaseJob
        Held = False
        Save()
    End Sub

    Public Sub Terminate(options As Integer, Optional instanceID As Integer = Nothing) Implements IJob.Terminate
        For Each instance As ExecutionHistoryItem In Instances()
            If instance.IsRunning AndAlso (instanceID = 0 OrElse instance.instanceID = instanceID) Then
                m_Scheduler.Store.Update(Sub(root) m_Scheduler.Store.Find(instance.OID).SetAttributeValue("TerminateRequested", True))
            End If
        Next
    End Sub

    Public Sub ClearHistory(options As Integer) Implements IJob.ClearHistory
        m_Scheduler.Store.Update(
            Sub(root)
                For Each record As XElement In root.Elements("Object").Where(Function(r) (r.@Class = "ExecutionHistoryItem" AndAlso r.@Job = OID AndAlso r.@ExecutionFinish IsNot Nothing) OrElse (r.@Class = "LogEvent" AndAlso r.@JobOID = OID)).ToList()
                    record.Remove()
                Next
            End Sub)
    End Sub

    Public Function GetExecutionHistory(limit As Integer, ByRef found As Integer) As ExecutionHistoryItems Implements IJob.GetExecutionHistory
        Dim history As ExecutionHistoryItems = Instances()
        found = history.Count
        If limit > 0 AndAlso history.Count > limit Then history.Items.RemoveRange(limit, history.Count - limit)
        Return history
    End Function

    Public Property ConditionScript As Script Implements IJob.ConditionScript
        Get
            Return CType(GetLinked("ConditionScript"), Script)
        End Get
        Set(value As Script)
            SetLinked("ConditionScript", value)
        End Set
    End Property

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

    Public Property RunElevated As Boolean Implements IJob.RunElevated
        Get
            Return GetValue("RunElevated", False)
        End Get
        Set(value As Boolean)
            SetValue("RunElevated", value)
        End Set
    End Property

    Public Property LogonSessionOptions As Integer Implements IJob.LogonSessionOptions
        Get
            Return GetValue("LogonSessionOptions", 0)
        End Get
        Set(value As Integer)
            SetValue("LogonSessionOptions", value)
        End Set
    End Property

    Friend Function Instances() As ExecutionHistoryItems
        Dim history As ExecutionHistoryItems = m_Scheduler.Query(Of ExecutionHistoryItems)("ExecutionHistoryItem", Function(record) record.@Job = OID)
        history.Items.Reverse()
        Return history
    End Function
End Class

Public Interface IJobAgentJoin
    Inherits IADTObject
    Property Agent As RemoteAgent
    Property Status As JobStatusEnum
    Property ActiveInstances As Integer
    Property Enabled As Boolean
    Property NextStart As Object
    Property ExecutionStart As Object
    Property ExecutionFinish As Object
    Sub ExecuteJob(options As JobExecutionOptions)
    Sub Terminate(options As Integer, Optional instanceID As Integer = Nothing)
End Interface

Public Class JobAgentJoin
    Inherits ADTObject
    Implements IJobAgentJoin

    Public Property Agent As RemoteAgent Implements IJobAgentJoin.Agent
        Get
            Return CType(GetLinked("Agent"), RemoteAgent)
        End Get
        Set(value As RemoteAgent)
            SetLinked("Agent", value)
        End Set
    End Property

    Public Property Status As JobStatusEnum Implements IJobAgentJoin.Status
        Get
            Return GetValue("Status", CType(0, JobStatusEnum))
        End Get
        Set(value As JobStatusEnum)
            SetValue("Status", value)
        End Set
    End Property

    Public Property ActiveInstances As Integer Implements IJobAgentJoin.ActiveInstances
        Get
            Return GetValue("ActiveInstances", 0)
        End Get
        Set(value As Integer)
            SetValue("ActiveInstances", value)
        End Set
    End Property

    Public Property Enabled As Boolean Implements IJobAgentJoin.Enabled
        Get
            Return GetValue("Enabled", True)
        End Get
        Set(value As Boolean)
            SetValue("Enabled", value)
        End Set
    End Property

    Public Property NextStart As Object Implements IJobAgentJoin.NextStart
        Get
            Return GetDate("NextStart")
        End Get
        Set(value As Object)
            SetValue("NextStart", value)
        End Set
    End Property

    Public Property ExecutionStart As Object Implements IJobAgentJoin.ExecutionStart
        Get
            Return GetDate("ExecutionStart")
        End Get
        Set(value As Object)
            SetValue("ExecutionStart", value)
        End Set
    End Property

    Public Property ExecutionFinish As Object Implements IJobAgentJoin.ExecutionFinish
        Get
            Return GetDate("ExecutionFinish")
        End Get
        Set(value As Object)
            SetValue("ExecutionFinish", value)
        End Set
    End Property

    Public Sub ExecuteJob(options As JobExecutionOptions) Implements IJobAgentJoin.ExecuteJob
        ' The agents are this machine: the job runs here.
        CType(ParentObject, Job).ExecuteJob(options)
    End Sub

    Public Sub Terminate(options As Integer, Optional instanceID As Integer = Nothing) Implements IJobAgentJoin.Terminate
        ' A non-zero options ends all of the job's instances.
        CType(ParentObject, Job).Terminate(0, If(options <> 0, 0, instanceID))
    End Sub
End Class

Public Interface IRemoteAgent
    Inherits IADTIndependentObject
    Property Name As String
    Property Enabled As Boolean
    Property IsConnected As Boolean
    Property LastErrorMessage As String
End Interface

Public Class RemoteAgent
    Inherits ADTObject
    Implements IRemoteAgent

    Public Property Name As String Implements IRemoteAgent.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public Property Enabled As Boolean Implements IRemoteAgent.Enabled
        Get
            Return GetValue("Enabled", True)
        End Get
        Set(value As Boolean)
            SetValue("Enabled", value)
        End Set
    End Property

    Public Property IsConnected As Boolean Implements IRemoteAgent.IsConnected
        Get
            Return GetValue("IsConnected", False)
        End Get
        Set(value As Boolean)
            SetValue("IsConnected", value)
        End Set
    End Property

    Public Property LastErrorMessage As String Implements IRemoteAgent.LastErrorMessage
        Get
            Return GetValue("LastErrorMessage", "")
        End Get
        Set(value As String)
            SetValue("LastErrorMessage", value)
        End Set
    End Property
End Class
