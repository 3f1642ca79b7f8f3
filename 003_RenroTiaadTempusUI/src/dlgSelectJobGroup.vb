''' <summary>
''' Picks a job group from the server's group tree. excludeGroup, when set, is left out together
''' with the groups below it, so a group cannot be moved into itself. With allowNoSelection the
''' user may press OK with no group chosen, and selectedGroup is then Nothing.
''' </summary>
Public Class dlgSelectJobGroup
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private allowNoSelection As Boolean
    Public excludeGroup As JobGroup
    Public selectedGroup As JobGroup

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal allowNone As Boolean)
        MyBase.New()
        InitializeComponent()
        Connection = s
        allowNoSelection = allowNone
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgSelectJobGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            UI_Utilities.ShowHourglass(Me, True)
            ' All groups are fetched once; AddGroup then finds children by scanning this list,
            ' with no further calls to the server.
            Dim groups As New List(Of JobGroup)
            For Each g As JobGroup In Connection.Scheduler.GetObjectsForClass(ClassIDEnum.JobGroup)
                groups.Add(g)
            Next
            groupTree.BeginUpdate()
            For Each g As JobGroup In groups
                ' Top-level groups are those without a parent; each starts a branch of the tree.
                If g.ParentGroup Is Nothing Then AddGroup(groupTree.Nodes, g, groups)
            Next
            groupTree.ExpandAll()
            groupTree.EndUpdate()
        Catch ex As Exception
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    Private Sub AddGroup(ByVal nodes As TreeNodeCollection, ByVal group As JobGroup, ByVal groups As List(Of JobGroup))
        ' The excluded group is dropped before its node is made, and since children are only added
        ' through their parent's recursion, its whole subtree is left out too.
        If excludeGroup IsNot Nothing AndAlso group.OID = excludeGroup.OID Then Exit Sub
        ' A top-level group is captioned "Jobs" instead of its own name.
        Dim node As TreeNode = nodes.Add(If(group.ParentGroup Is Nothing, "Jobs", group.Name))
        node.Tag = group
        For Each child As JobGroup In groups
            ' Children are matched by parent OID; every group scans the whole list, so the work
            ' grows with the square of the group count.
            If child.ParentGroup IsNot Nothing AndAlso child.ParentGroup.OID = group.OID Then AddGroup(node.Nodes, child, groups)
        Next
    End Sub

    ''' <summary>
    ''' Double-clicking the tree confirms the same way as OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click, groupTree.DoubleClick
        If groupTree.SelectedNode Is Nothing Then
            ' Without allowNoSelection, OK with no group chosen only shows a message and keeps the
            ' dialog open.
            If Not allowNoSelection Then
                ErrorHandling.ShowError("Select a group.", Me)
                Exit Sub
            End If
            selectedGroup = Nothing
        Else
            ' The tag holds the group set in AddGroup, so the selected node maps straight back to
            ' it.
            selectedGroup = CType(groupTree.SelectedNode.Tag, JobGroup)
        End If
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents groupTree As TreeView
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        groupTree = New TreeView
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgSelectJobGroup"
        groupTree.HideSelection = False
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Select Job Group", New Size(340, 360), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "", groupTree, 300)
    End Sub

End Class
