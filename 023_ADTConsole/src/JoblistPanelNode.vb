' Base for tree nodes whose contents are shown in the job list pane. The pane asks the node for
' its group, queue, jobs and subgroups, and subclasses override only the parts that apply to them.
' The defaults return Nothing, or a newly created empty collection on each call.
Imports RenroTia
Imports RenroTia.adTempus.Client

Public MustInherit Class JobListPanelNode
    Inherits PanelNode

    Public Sub New(ByVal parent As ConsoleTreeNode, ByVal _panel As consoleJoblistPane)
        MyBase.New(parent, "", _panel)
    End Sub

    Public Overridable Function GetGroup() As adTempus.Client.JobGroup
        Return Nothing
    End Function

    Public Overridable Function GetQueue() As adTempus.Client.JobQueue
        Return Nothing
    End Function

    Public Overridable Sub SelectGroupNode(ByVal group As adTempus.Client.JobGroup)
    End Sub

    Public Overridable Function GetJobs( _
        ByVal forceRefresh As Boolean, _
        ByVal waitTime As Integer _
        ) As adTempus.Client.IADTObjectCollection
        Dim objs As adTempus.Client.ADTObjects = New adTempus.Client.ADTObjectsClass()
        Return objs
    End Function

    Public Overridable Function GetGroups( _
        ByVal forceRefresh As Boolean _
        ) As adTempus.Client.IADTObjectCollection
        Dim objs As adTempus.Client.ADTObjects = New adTempus.Client.ADTObjectsClass()
        Return objs
    End Function

    ''' <summary>
    ''' Replaces the base panel activation. It changes the tree's selection only when it differs,
    ''' then tells the job list pane that this node is selected.
    ''' </summary>
    Public Overrides Sub SelectNode()
        If Not TreeView.SelectedNode Is Me Then
            TreeView.SelectedNode = Me
        End If
        CType(MyPanel, consoleJoblistPane).NodeSelected(Me)
    End Sub

    Public Overrides Sub DeselectNode()
        MyBase.DeselectNode()
        CType(MyPanel, consoleJoblistPane).ClearSelection()
    End Sub

End Class
