' Stand-in for the scheduler service's client library: job groups, job queues and security templates.

Public Interface IJobGroup
    Inherits IADTIndependentObject
    Property Name As String
    Property ParentGroup As JobGroup
    ReadOnly Property Groups As JobGroups
    ReadOnly Property Jobs As Jobs
    ReadOnly Property IsRootGroup As Boolean
    ReadOnly Property JobVariables As ADTObjects
End Interface

Public Class JobGroup
    Inherits ADTObject
    Implements IJobGroup

    Friend Overrides Sub InitializeNew()
        SetValue("ParentGroup", Scheduler.RootGroupOID)
    End Sub

    Public Property Name As String Implements IJobGroup.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public Property ParentGroup As JobGroup Implements IJobGroup.ParentGroup
        Get
            Return CType(GetLinked("ParentGroup"), JobGroup)
        End Get
        Set(value As JobGroup)
            SetLinked("ParentGroup", value)
        End Set
    End Property

    Public ReadOnly Property Groups As JobGroups Implements IJobGroup.Groups
        Get
            Dim found As JobGroups = m_Scheduler.Query(Of JobGroups)("JobGroup", Function(record) record.@ParentGroup = OID)
            found.Owner = Me
            Return found
        End Get
    End Property

    Public ReadOnly Property Jobs As Jobs Implements IJobGroup.Jobs
        Get
            Dim found As Jobs = m_Scheduler.Query(Of Jobs)("Job", Function(record) record.@Group = OID)
            found.Owner = Me
            Return found
        End Get
    End Property

    Public ReadOnly Property IsRootGroup As Boolean Implements IJobGroup.IsRootGroup
        Get
            Return OID = Scheduler.RootGroupOID
        End Get
    End Property

    Public ReadOnly Property JobVariables As ADTObjects Implements IJobGroup.JobVariables
        Get
            Return GetChildren(Of ADTObjects)("JobVariables")
        End Get
    End Property
End Class

Public Interface IJobQueue
    Inherits IADTIndependentObject
    Property Name As String
    ReadOnly Property Jobs As ObjectCollection
    Property Enabled As Boolean
    Property AgentOptions As Integer
    Property RunOnMaster As Boolean
    ReadOnly Property Agents As ADTObjects
End Interface

Public Class JobQueue
    Inherits ADTObject
    Implements IJobQueue

    Public Property Name As String Implements IJobQueue.Name
        Get
            Return GetValue("Name", "")
        End Get
        Set(value As String)
            SetValue("Name", value)
        End Set
    End Property

    Public ReadOnly Property Jobs As ObjectCollection Implements IJobQueue.Jobs
        Get
            Return m_Scheduler.Query(Of ObjectCollection)("Job", Function(record) record.@JobQueue = OID)
        End Get
    End Property

    Public Property Enabled As Boolean Implements IJobQueue.Enabled
        Get
            Return GetValue("Enabled", True)
        End Get
        Set(value As Boolean)
            SetValue("Enabled", value)
        End Set
    End Property

    Public Property AgentOptions As Integer Implements IJobQueue.AgentOptions
        Get
            Return GetValue("AgentOptions", 0)
        End Get
        Set(value As Integer)
            SetValue("AgentOptions", value)
        End Set
    End Property

    Public Property RunOnMaster As Boolean Implements IJobQueue.RunOnMaster
        Get
            Return GetValue("RunOnMaster", False)
        End Get
        Set(value As Boolean)
            SetValue("RunOnMaster", value)
        End Set
    End Property

    Public ReadOnly Property Agents As ADTObjects Implements IJobQueue.Agents
        Get
            Return GetChildren(Of ADTObjects)("Agents")
        End Get
    End Property
End Class

Public Class QueueAgentJoin
    Inherits ADTObject

    Public Property Agent As RemoteAgent
        Get
            Return CType(GetLinked("Agent"), RemoteAgent)
        End Get
        Set(value As RemoteAgent)
            SetLinked("Agent", value)
        End Set
    End Property
End Class

Public Class SecurityTemplate
    Inherits ADTObject
    Implements IADTIndependentObject
End Class
