' Represents one job group as a console tree node whose children are its viewable subgroups and
' whose jobs feed the job list pane. Construction recurses, because each node's constructor builds
' child nodes for its own subgroups. InsertNode keeps siblings in label order, and RefreshTree
' later reconciles them against the server's current subgroups. Option Compare Text makes every
' string comparison here case-insensitive, including the sort and the OID check.
Option Compare Text

Imports RenroTia

Public Class JobListNode
    Inherits JobListPanelNode

    Public Group As adTempus.Client.JobGroup

    Public Sub New( _
        ByVal parent As ConsoleTreeNode, _
        ByVal _panel As consoleJoblistPane, _
        ByVal _group As adTempus.Client.JobGroup)

        MyBase.New(parent, _panel)

        ' Without a group, the node takes the server connection's root group and the fixed label
        ' "Jobs"; otherwise the label is the group's description.
        If _group Is Nothing Then
            Me.Text = "Jobs"
            Me.Group = Me.GetServerConnection().GetRootGroup()
        Else
            Me.Group = _group
            Me.Text = Me.Group.GetDescription()
        End If

        Me.ContextMenu = TheConsole.cmJobGroupNode

        ' This recurses: each child's constructor does the same for its own subgroups, so the
        ' whole visible tree exists once the top node returns. A group the user cannot view yields
        ' an empty collection here, so its node gets no children.
        Me.AddChildGroups(Me.GetGroups(False))
        Me.SetImage()

    End Sub

    ''' <summary>
    ''' Picks icons by first match in the order errors, warnings, active instances, plain. Groups
    ''' with subgroups get expanded and collapsed indices, while leaf groups get normal and selected
    ''' indices. A group the user cannot view gets index 2 for both and returns early.
    ''' </summary>
    Private Sub SetImage()

        If Not Me.Group.CanPerform(adTempus.Client.SecurityActionsEnum.ADTSEC_VIEW) Then
            Me.ImageIndex = 2
            Me.SelectedImageIndex = 2
            Return
        Else
            If adTempus.UI.GroupHelpers.GroupHasErrors(Me.Group) Then
                If Me.Group.Groups.Count > 0 Then
                    Me.ExpandedImageIndex = 24
                    Me.CollapsedImageIndex = 26
                Else
                    Me.ImageIndex = 26
                    Me.SelectedImageIndex = 24
                End If
            ElseIf adTempus.UI.GroupHelpers.GroupHasWarnings(Me.Group) Then
                If Me.Group.Groups.Count > 0 Then
                    Me.ExpandedImageIndex = 23
                    Me.CollapsedImageIndex = 25
                Else
                    Me.ImageIndex = 25
                    Me.SelectedImageIndex = 23
                End If
            ElseIf adTempus.UI.GroupHelpers.GroupHasActiveInstances(Me.Group) Then
                If Me.Group.Groups.Count > 0 Then
                    Me.ExpandedImageIndex = 27
                    Me.CollapsedImageIndex = 28
                Else
                    Me.ImageIndex = 28
                    Me.SelectedImageIndex = 27
                End If
            ElseIf Me.Group.Groups.Count > 0 Then
                Me.ExpandedImageIndex = 3
                Me.CollapsedImageIndex = 2
            Else
                Me.ImageIndex = 2
                Me.SelectedImageIndex = 3
            End If

        End If

        Me.UpdateImage()

    End Sub

    Private Sub SetText()
        Dim newText As String
        ' One fixed OID keeps the label "Jobs" and every other group shows its description; the
        ' label is assigned only when it differs.
        If Me.Group.OID = "{2C13CBB7-57D7-44A7-A74C-92B9F92A2A01}:{9A3EA996-9137-4EA7-8CAC-55E70695B473}" Then
            newText = "Jobs"
        Else
            newText = Me.Group.GetDescription()
        End If

        If Text <> newText Then
            Text = newText
        End If
    End Sub

    Private Sub AddChildGroups(ByVal groups As adTempus.Client.IADTObjectCollection)
        If groups Is Nothing Then Return
        For Each group As adTempus.Client.JobGroup In groups
            If group.CanPerform(adTempus.Client.SecurityActionsEnum.ADTSEC_VIEW) Then
                Dim newNode As New JobListNode(Me, MyPanel, group)
                InsertNode(newNode)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Inserts before the first sibling whose label sorts after the new one, or appends. Example:
    ''' with siblings "alpha" and "Delta", a new "charlie" goes in at index 1. Because the test is
    ''' strictly greater, ties land after the existing equal label.
    ''' </summary>
    Private Sub InsertNode(ByVal newNode As JobListNode)
        Dim existingNode As JobListNode
        For Each existingNode In Nodes
            If existingNode.Text > newNode.Text Then
                Nodes.Insert(existingNode.Index, newNode)
                Return
            End If
        Next
        Nodes.Add(newNode)
    End Sub

    ''' <summary>
    ''' Both arguments are ignored. The node returns its group's Jobs when the user may view the
    ''' group, and its empty collection otherwise.
    ''' </summary>
    Public Overrides Function GetJobs( _
        ByVal forceRefresh As Boolean, _
        ByVal waitTime As Integer _
        ) As adTempus.Client.IADTObjectCollection

        If Me.Group.CanPerform(adTempus.Client.SecurityActionsEnum.ADTSEC_VIEW) Then
            Return Me.Group.Jobs
        Else
            Return Me.emptyCollection
        End If

    End Function

    Private emptyCollection As adTempus.Client.ADTObjects = New adTempus.Client.ADTObjectsClass()

    Public Overrides Function GetGroups( _
        ByVal forceRefresh As Boolean _
        ) As adTempus.Client.IADTObjectCollection

        If Me.Group.CanPerform(adTempus.Client.SecurityActionsEnum.ADTSEC_VIEW) Then
            Return Me.Group.Groups
        Else
            Return Me.emptyCollection
        End If

    End Function

    ''' <summary>
    ''' Searches only direct children and matches by object reference, so a group deeper in the tree
    ''' is not found from here.
    ''' </summary>
    Public Overrides Sub SelectGroupNode(ByVal group As adTempus.Client.JobGroup)
        For Each child As TreeNode In Nodes
            If TypeOf(child) Is JobListNode AndAlso CType(child, JobListNode).Group Is group Then
                CType(child, JobListNode).SelectNode()
            End If
        Next
    End Sub

    Public Overrides Sub Refresh(ByVal forceRefresh As Boolean)
        MyBase.Refresh(forceRefresh)
        Me.SetText()
        Me.SetImage()
    End Sub

    Public Overridable Sub RefreshTree(ByVal forceRefresh As Boolean)
        Me.SetText()
        Me.SetImage()
        Dim children As adTempus.Client.IADTObjectCollection = Me.GetGroups(forceRefresh)
        If children Is Nothing Then Return
        Dim existing As adTempus.UI.ObjectSet = New adTempus.UI.ObjectSet()
        Dim i As Integer
        ' Walks backwards so that Remove does not shift the indices still to be visited. Each
        ' child's group is recorded first, so the second loop skips it whether it was kept or
        ' removed.
        For i = Nodes.Count - 1 To 0 Step -1
            Dim child As JobListNode = CType(Nodes.Item(i), JobListNode)
            existing.Add(child.Group)
            ' A child is kept and refreshed recursively only while its group is still listed and
            ' still viewable.
            If (children.Contains(child.Group.OID) And child.Group.CanPerform(adTempus.Client.SecurityActionsEnum.ADTSEC_VIEW)) Then
                child.RefreshTree(forceRefresh)
            Else
                child.Remove()
            End If
        Next
        ' Adds nodes only for unseen, viewable groups not flagged IsNew.
        For Each g As adTempus.Client.JobGroup In children
            If Not g.IsNew AndAlso Not existing.Contains(g.OID) AndAlso g.CanPerform(adTempus.Client.SecurityActionsEnum.ADTSEC_VIEW) Then
                Me.InsertNode(New JobListNode(Me, MyPanel, g))
            End If
        Next

    End Sub

    Public Overrides Function GetGroup() As adTempus.Client.JobGroup
        Return Group
    End Function
End Class
