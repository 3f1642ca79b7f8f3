' Stand-in for the scheduler service's client library: job groups and job queues.

Public Interface IJobGroup
    Inherits IADTIndependentObject
    Property Name As String
    Property ParentGroup As JobGroup
    ReadOnly Property IsRootGroup As Boolean
    ReadOnly Property Groups As ADTObjects
    ReadOnly Property Jobs As ADTObjects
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

    ''' <summary>Nothing for the root group.</summary>
    Public Property ParentGroup As JobGroup Implements IJobGroup.ParentGroup
        Get
            Return CType(GetReference("ParentGroup"), JobGroup)
        End Get
        Set(value As JobGroup)
            SetReference("ParentGroup", value)
        End Set
    End Property

    Public ReadOnly Property IsRootGroup As Boolean Implements IJobGroup.IsRootGroup
        Get
            Return OID = Scheduler.RootGroupOID
        End Get
    End Property

    Public ReadOnly Property Groups As ADTObjects Implements IJobGroup.Groups
        Get
            Return m_Scheduler.Query(Of ADTObjects)("JobGroup", Function(record) record.@ParentGroup = OID)
        End Get
    End Property

    Public ReadOnly Property Jobs As ADTObjects Implements IJobGroup.Jobs
        Get
            Return m_Scheduler.Query(Of ADTObjects)("Job", Function(record) record.@Group = OID)
        End Get
    End Property

    ''' <summary>The variables that the group's jobs (and those of its subgroups) run with.</summary>
    Public ReadOnly Property JobVariables As ADTObjects Implements IJobGroup.JobVariables
        Get
            Return GetChildren(Of ADTObjects)("JobVariables")
        End Get
    End Property
End Class

Public Class JobQueue
    Inherits ADTObject
    Implements IADTIndependentObject

    Public ReadOnly Property Name As String
        Get
            Return GetValue("Name", "")
        End Get
    End Property

    ''' <summary>A queue that is not enabled is held: its jobs do not run unless the execution options say so.</summary>
    Public Property Enabled As Boolean
        Get
            Return GetValue("Enabled", True)
        End Get
        Set(value As Boolean)
            SetValue("Enabled", value)
        End Set
    End Property

    Public ReadOnly Property Jobs As ADTObjects
        Get
            Return m_Scheduler.Query(Of ADTObjects)("Job", Function(record) record.@JobQueue = OID)
        End Get
    End Property
End Class

Public Class SecurityTemplate
    Inherits ADTObject
    Implements IADTIndependentObject
End Class
