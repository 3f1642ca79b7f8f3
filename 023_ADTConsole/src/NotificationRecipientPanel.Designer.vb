<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NotificationRecipientPanel
    Inherits ConsolePanel

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.genericListView = New System.Windows.Forms.ListView
        Me.colName = New System.Windows.Forms.ColumnHeader
        Me.colType = New System.Windows.Forms.ColumnHeader
        Me.cmObjectList = New System.Windows.Forms.ContextMenu
        Me.mnuEditObject = New System.Windows.Forms.MenuItem
        Me.mnuDeleteObject = New System.Windows.Forms.MenuItem
        Me.mnuNewObject = New System.Windows.Forms.MenuItem
        Me.mnuNewIndividual = New System.Windows.Forms.MenuItem
        Me.mnuNewGroup = New System.Windows.Forms.MenuItem
        Me.cmDuplicate = New System.Windows.Forms.MenuItem
        Me.mnuFIndReferences = New System.Windows.Forms.MenuItem
        Me.cmNotificationRecipients = New System.Windows.Forms.ContextMenu
        Me.cmNewNotificationObject = New System.Windows.Forms.MenuItem
        Me.mnuNewNotificationRecipient = New System.Windows.Forms.MenuItem
        Me.mnuNewNotificationGroup = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.cmNotificationSecurity = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'genericListView
        '
        Me.genericListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colName, Me.colType})
        Me.genericListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.genericListView.FullRowSelect = True
        Me.genericListView.HideSelection = False
        Me.genericListView.Location = New System.Drawing.Point(0, 0)
        Me.genericListView.MultiSelect = False
        Me.genericListView.Name = "genericListView"
        Me.genericListView.Size = New System.Drawing.Size(715, 358)
        Me.genericListView.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.genericListView.TabIndex = 11
        Me.genericListView.UseCompatibleStateImageBehavior = False
        Me.genericListView.View = System.Windows.Forms.View.Details
        '
        'colName
        '
        Me.colName.Text = "Name"
        Me.colName.Width = 200
        '
        'colType
        '
        Me.colType.Text = "Type"
        Me.colType.Width = 100
        '
        'cmObjectList
        '
        Me.cmObjectList.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuEditObject, Me.mnuDeleteObject, Me.mnuNewObject, Me.cmDuplicate, Me.mnuFIndReferences})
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
        Me.mnuNewObject.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewIndividual, Me.mnuNewGroup})
        Me.mnuNewObject.Text = "New"
        '
        'mnuNewIndividual
        '
        Me.mnuNewIndividual.Index = 0
        Me.mnuNewIndividual.Text = "Individual..."
        '
        'mnuNewGroup
        '
        Me.mnuNewGroup.Index = 1
        Me.mnuNewGroup.Text = "Group..."
        '
        'cmDuplicate
        '
        Me.cmDuplicate.Index = 3
        Me.cmDuplicate.Text = "&Duplicate..."
        '
        'mnuFIndReferences
        '
        Me.mnuFIndReferences.Index = 4
        Me.mnuFIndReferences.Text = "Find References..."
        '
        'cmNotificationRecipients
        '
        Me.cmNotificationRecipients.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmNewNotificationObject, Me.MenuItem1, Me.cmNotificationSecurity})
        '
        'cmNewNotificationObject
        '
        Me.cmNewNotificationObject.Index = 0
        Me.cmNewNotificationObject.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNewNotificationRecipient, Me.mnuNewNotificationGroup})
        Me.cmNewNotificationObject.Text = "New"
        '
        'mnuNewNotificationRecipient
        '
        Me.mnuNewNotificationRecipient.Index = 0
        Me.mnuNewNotificationRecipient.Text = "Notification Individual..."
        '
        'mnuNewNotificationGroup
        '
        Me.mnuNewNotificationGroup.Index = 1
        Me.mnuNewNotificationGroup.Text = "Notification Group..."
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        Me.MenuItem1.Text = "-"
        '
        'cmNotificationSecurity
        '
        Me.cmNotificationSecurity.Index = 2
        Me.cmNotificationSecurity.Text = "Notification &Security..."
        '
        'NotificationRecipientPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.genericListView)
        Me.Name = "NotificationRecipientPanel"
        Me.Size = New System.Drawing.Size(715, 358)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents genericListView As System.Windows.Forms.ListView
    Friend WithEvents colName As System.Windows.Forms.ColumnHeader
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmObjectList As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuEditObject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDeleteObject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewObject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewIndividual As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewGroup As System.Windows.Forms.MenuItem
    Friend WithEvents cmDuplicate As System.Windows.Forms.MenuItem
    Friend WithEvents cmNotificationRecipients As System.Windows.Forms.ContextMenu
    Friend WithEvents cmNotificationSecurity As System.Windows.Forms.MenuItem
    Friend WithEvents cmNewNotificationObject As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewNotificationRecipient As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewNotificationGroup As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFIndReferences As System.Windows.Forms.MenuItem

End Class
