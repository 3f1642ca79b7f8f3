Partial Class AddSecEntity
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents Cancel As System.Windows.Forms.Button
    Public WithEvents OK As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(AddSecEntity))
        Me.Cancel = New System.Windows.Forms.Button
        Me.OK = New System.Windows.Forms.Button
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.lookupName = New System.Windows.Forms.TextBox
        Me.searchForName = New System.Windows.Forms.Button
        Me.listUsers = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Cancel
        '
        Me.Cancel.BackColor = System.Drawing.SystemColors.Control
        Me.Cancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cancel.Location = New System.Drawing.Point(296, 136)
        Me.Cancel.Name = "Cancel"
        Me.Cancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cancel.Size = New System.Drawing.Size(65, 25)
        Me.Cancel.TabIndex = 1
        Me.Cancel.Tag = "120"
        Me.Cancel.Text = "&Cancel"
        '
        'OK
        '
        Me.OK.BackColor = System.Drawing.SystemColors.Control
        Me.OK.Cursor = System.Windows.Forms.Cursors.Default
        Me.OK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OK.Location = New System.Drawing.Point(224, 136)
        Me.OK.Name = "OK"
        Me.OK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OK.Size = New System.Drawing.Size(65, 25)
        Me.OK.TabIndex = 0
        Me.OK.Tag = "119"
        Me.OK.Text = "&OK"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(248, 32)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Enter the Names to Add. Separate names with semicolons (;)"
        '
        'lookupName
        '
        Me.lookupName.Location = New System.Drawing.Point(8, 40)
        Me.lookupName.Multiline = True
        Me.lookupName.Name = "lookupName"
        Me.lookupName.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lookupName.Size = New System.Drawing.Size(256, 80)
        Me.lookupName.TabIndex = 3
        Me.lookupName.Text = ""
        '
        'searchForName
        '
        Me.searchForName.Location = New System.Drawing.Point(272, 24)
        Me.searchForName.Name = "searchForName"
        Me.searchForName.Size = New System.Drawing.Size(88, 24)
        Me.searchForName.TabIndex = 5
        Me.searchForName.Text = "Check Names"
        '
        'listUsers
        '
        Me.listUsers.Location = New System.Drawing.Point(8, 136)
        Me.listUsers.Name = "listUsers"
        Me.listUsers.Size = New System.Drawing.Size(88, 24)
        Me.listUsers.TabIndex = 4
        Me.listUsers.Text = "List Users..."
        '
        'AddSecEntity
        '
        Me.AcceptButton = Me.OK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Cancel
        Me.ClientSize = New System.Drawing.Size(370, 176)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.listUsers, Me.searchForName, Me.lookupName, Me.Label3, Me.Cancel, Me.OK})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddSecEntity"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add User or Group"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lookupName As System.Windows.Forms.TextBox
    Friend WithEvents searchForName As System.Windows.Forms.Button
    Friend WithEvents listUsers As System.Windows.Forms.Button
End Class
