Partial Class consoleGenericObjectList
    Inherits ConsolePanel

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.genericListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.cmObjectList = New System.Windows.Forms.ContextMenu()
        Me.mnuEditObject = New System.Windows.Forms.MenuItem()
        Me.mnuDeleteObject = New System.Windows.Forms.MenuItem()
        Me.mnuNewObject = New System.Windows.Forms.MenuItem()
        Me.cmDuplicate = New System.Windows.Forms.MenuItem()
        Me.mnuFindReferences = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        '
        'genericListView
        '
        Me.genericListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7})
        Me.genericListView.ContextMenu = Me.cmObjectList
        Me.genericListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.genericListView.HideSelection = False
        Me.genericListView.Location = New System.Drawing.Point(0, 0)
        Me.genericListView.MultiSelect = False
        Me.genericListView.Name = "genericListView"
        Me.genericListView.Size = New System.Drawing.Size(712, 472)
        Me.genericListView.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.genericListView.TabIndex = 10
        Me.genericListView.UseCompatibleStateImageBehavior = False
        Me.genericListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Name"
        Me.ColumnHeader7.Width = 197
        '
        'cmObjectList
        '
        Me.cmObjectList.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditObject, Me.mnuDeleteObject, Me.mnuNewObject, Me.cmDuplicate, Me.mnuFindReferences})
        '
        'mnuEditObject
        '
        Me.mnuEditObject.Index = 0
        Me.mnuEditObject.Text = "Edit..."
        '
        'mnuDeleteObject
        '
        Me.mnuDeleteObject.Index = 1
        Me.mnuDeleteObject.Text = "Delete"
        '
        'mnuNewObject
        '
        Me.mnuNewObject.Index = 2
        Me.mnuNewObject.Text = "New..."
        '
        'cmDuplicate
        '
        Me.cmDuplicate.Index = 3
        Me.cmDuplicate.Text = "&Duplicate..."
        '
        'mnuFindReferences
        '
        Me.mnuFindReferences.Index = 4
        Me.mnuFindReferences.Text = "Find References..."
        '
        'consoleGenericObjectList
        '
        Me.Controls.Add(Me.genericListView)
        Me.Name = "consoleGenericObjectList"
        Me.Size = New System.Drawing.Size(712, 472)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents genericListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmObjectList As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuEditObject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteObject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewObject As System.Windows.Forms.MenuItem
    Friend WithEvents cmDuplicate As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFindReferences As System.Windows.Forms.MenuItem
End Class
