Partial Class MessageViewer
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents errorLookupLink As System.Windows.Forms.LinkLabel
    Friend WithEvents Severity As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Message As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents messageGrid As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents cbHideMessage As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnIgnore As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents severityicons As System.Windows.Forms.ImageList
    Friend WithEvents copyToClipboard As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MessageViewer))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cbHideMessage = New System.Windows.Forms.CheckBox()
        Me.errorLookupLink = New System.Windows.Forms.LinkLabel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnIgnore = New System.Windows.Forms.Button()
        Me.copyToClipboard = New System.Windows.Forms.Button()
        Me.severityicons = New System.Windows.Forms.ImageList(Me.components)
        Me.messageGrid = New System.Windows.Forms.DataGridView()
        Me.Severity = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Message = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.messageGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cbHideMessage)
        Me.Panel1.Controls.Add(Me.errorLookupLink)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 200)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(502, 51)
        Me.Panel1.TabIndex = 0
        '
        'cbHideMessage
        '
        Me.cbHideMessage.AutoSize = True
        Me.cbHideMessage.Dock = System.Windows.Forms.DockStyle.Right
        Me.cbHideMessage.Location = New System.Drawing.Point(323, 0)
        Me.cbHideMessage.Name = "cbHideMessage"
        Me.cbHideMessage.Size = New System.Drawing.Size(179, 21)
        Me.cbHideMessage.TabIndex = 13
        Me.cbHideMessage.Text = "Do not show this message again"
        Me.cbHideMessage.UseVisualStyleBackColor = True
        Me.cbHideMessage.Visible = False
        '
        'errorLookupLink
        '
        Me.errorLookupLink.AutoSize = True
        Me.errorLookupLink.Location = New System.Drawing.Point(3, 3)
        Me.errorLookupLink.Name = "errorLookupLink"
        Me.errorLookupLink.Size = New System.Drawing.Size(293, 13)
        Me.errorLookupLink.TabIndex = 12
        Me.errorLookupLink.TabStop = True
        Me.errorLookupLink.Text = "Look online for more information about the selected message"
        Me.errorLookupLink.Visible = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 21)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(502, 30)
        Me.Panel2.TabIndex = 3
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.btnClose)
        Me.Panel3.Controls.Add(Me.btnHelp)
        Me.Panel3.Controls.Add(Me.btnIgnore)
        Me.Panel3.Controls.Add(Me.copyToClipboard)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(104, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(398, 30)
        Me.Panel3.TabIndex = 13
        '
        'btnClose
        '
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnClose.Location = New System.Drawing.Point(317, 0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Text = "Close"
        '
        'btnHelp
        '
        Me.btnHelp.Enabled = False
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnHelp.Location = New System.Drawing.Point(157, 0)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 2
        Me.btnHelp.Text = "Help"
        '
        'btnIgnore
        '
        Me.btnIgnore.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnIgnore.Location = New System.Drawing.Point(237, 0)
        Me.btnIgnore.Name = "btnIgnore"
        Me.btnIgnore.Size = New System.Drawing.Size(75, 23)
        Me.btnIgnore.TabIndex = 1
        Me.btnIgnore.Text = "Ignore"
        '
        'copyToClipboard
        '
        Me.copyToClipboard.Location = New System.Drawing.Point(37, 0)
        Me.copyToClipboard.Name = "copyToClipboard"
        Me.copyToClipboard.Size = New System.Drawing.Size(112, 23)
        Me.copyToClipboard.TabIndex = 11
        Me.copyToClipboard.Text = "Copy to Clipboard"
        '
        'severityicons
        '
        Me.severityicons.ImageStream = CType(resources.GetObject("severityicons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.severityicons.TransparentColor = System.Drawing.Color.Transparent
        Me.severityicons.Images.SetKeyName(0, "")
        Me.severityicons.Images.SetKeyName(1, "")
        Me.severityicons.Images.SetKeyName(2, "")
        Me.severityicons.Images.SetKeyName(3, "")
        Me.severityicons.Images.SetKeyName(4, "")
        Me.severityicons.Images.SetKeyName(5, "")
        '
        'messageGrid
        '
        Me.messageGrid.AllowUserToAddRows = False
        Me.messageGrid.AllowUserToDeleteRows = False
        Me.messageGrid.AllowUserToOrderColumns = True
        Me.messageGrid.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.messageGrid.BackgroundColor = System.Drawing.SystemColors.Window
        Me.messageGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.messageGrid.ColumnHeadersVisible = False
        Me.messageGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Severity, Me.Message})
        Me.messageGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.messageGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.messageGrid.Location = New System.Drawing.Point(0, 0)
        Me.messageGrid.MultiSelect = False
        Me.messageGrid.Name = "messageGrid"
        Me.messageGrid.ReadOnly = True
        Me.messageGrid.RowHeadersVisible = False
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.messageGrid.RowsDefaultCellStyle = DataGridViewCellStyle1
        Me.messageGrid.Size = New System.Drawing.Size(502, 200)
        Me.messageGrid.TabIndex = 3
        '
        'Severity
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.NullValue = CType(resources.GetObject("DataGridViewCellStyle1.NullValue"), Object)
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        Me.Severity.DefaultCellStyle = DataGridViewCellStyle2
        Me.Severity.HeaderText = "Column1"
        Me.Severity.Name = "Severity"
        Me.Severity.ReadOnly = True
        Me.Severity.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Severity.Width = 18
        '
        'Message
        '
        Me.Message.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Message.HeaderText = "Column1"
        Me.Message.Name = "Message"
        Me.Message.ReadOnly = True
        '
        'MessageViewer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(502, 251)
        Me.Controls.Add(Me.messageGrid)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(510, 270)
        Me.Name = "MessageViewer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Messages"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.messageGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
