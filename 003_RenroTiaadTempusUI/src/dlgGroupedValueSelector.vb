''' <summary>
''' Asks the user to pick one item from a tree of categories; the selected item's description is
''' shown below the tree. After OK, SelectedValue is the item chosen.
''' </summary>
Public Class dlgGroupedValueSelector
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When True, the first top-level node after sorting is expanded on load.
    ''' </summary>
    Public ExpandFirstNode As Boolean = False
    Public ReadOnly Items As New List(Of ValueSelectorItem)
    ''' <summary>
    ''' Parallel to Items: categories(i) is the category of Items(i), so both lists must grow
    ''' together, which AddItem ensures.
    ''' </summary>
    Private categories As New List(Of String)
    Private m_SelectedValue As ValueSelectorItem

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>An empty category lists the item at the top level.</summary>
    Public Sub AddItem(ByVal item As ValueSelectorItem, ByVal category As String)
        Items.Add(item)
        ' A Nothing category is stored as empty, which Load treats as top level.
        categories.Add(If(category, ""))
    End Sub

    Public ReadOnly Property SelectedValue() As ValueSelectorItem
        Get
            Return m_SelectedValue
        End Get
    End Property

    Private Sub dlgGroupedValueSelector_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        itemTree.BeginUpdate()
        For i As Integer = 0 To Items.Count - 1
            Dim nodes As TreeNodeCollection = itemTree.Nodes
            If categories(i).Length > 0 Then
                ' Category nodes are keyed by their name, so items sharing a category go under one
                ' node. For example, two items in "Files" create that node once and both are added
                ' under it.
                Dim found() As TreeNode = itemTree.Nodes.Find(categories(i), False)
                Dim categoryNode As TreeNode
                If found.Length = 0 Then
                    categoryNode = itemTree.Nodes.Add(categories(i), categories(i))
                Else
                    categoryNode = found(0)
                End If
                nodes = categoryNode.Nodes
            End If
            Dim node As TreeNode = nodes.Add(Items(i).Text)
            node.Tag = Items(i)
        Next
        ' Sorting after filling orders categories and items alphabetically at every level.
        itemTree.Sort()
        If ExpandFirstNode AndAlso itemTree.Nodes.Count > 0 Then itemTree.Nodes(0).Expand()
        itemTree.EndUpdate()
    End Sub

    Private Sub itemTree_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles itemTree.AfterSelect
        Dim item As ValueSelectorItem = TryCast(e.Node.Tag, ValueSelectorItem)
        description.Text = If(item Is Nothing, "", item.Description)
        ' Category nodes have no Tag, so selecting one clears the description and disables OK.
        btnOK.Enabled = item IsNot Nothing
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click, itemTree.DoubleClick
        ' Also runs on double-click. Double-clicking a category has no Tag to pick, so it returns
        ' here without choosing.
        If itemTree.SelectedNode Is Nothing OrElse itemTree.SelectedNode.Tag Is Nothing Then Exit Sub
        m_SelectedValue = CType(itemTree.SelectedNode.Tag, ValueSelectorItem)
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Friend WithEvents itemTree As TreeView
    Friend WithEvents description As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Private Sub InitializeComponent()
        itemTree = New TreeView
        description = New Label
        btnOK = New Button
        btnCancel = New Button
        Name = "dlgGroupedValueSelector"
        itemTree.HideSelection = False
        description.AutoSize = True
        description.MaximumSize = New Size(420, 0)
        btnOK.Enabled = False
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Select", New Size(450, 360), btnOK, btnCancel, Nothing)
        DialogLayout.AddField(t, "", itemTree, 230)
        DialogLayout.AddField(t, "", description)
    End Sub

End Class
