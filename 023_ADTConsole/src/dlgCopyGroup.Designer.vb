Partial Class dlgCopyGroup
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents cbPrefixNames As System.Windows.Forms.CheckBox
    Friend WithEvents jobnamePrefix As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.newGroupName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.oldGroupName = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnCopy = New System.Windows.Forms.Button
        Me.outputWindow = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.holdNewJobs = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.cbPrefixNames = New System.Windows.Forms.CheckBox
        Me.jobnamePrefix = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'newGroupName
        '
        Me.newGroupName.Location = New System.Drawing.Point(128, 32)
        Me.newGroupName.Name = "newGroupName"
        Me.newGroupName.Size = New System.Drawing.Size(192, 20)
        Me.newGroupName.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Group to Copy:"
        '
        'oldGroupName
        '
        Me.oldGroupName.Location = New System.Drawing.Point(128, 8)
        Me.oldGroupName.Name = "oldGroupName"
        Me.oldGroupName.Size = New System.Drawing.Size(184, 16)
        Me.oldGroupName.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(116, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Name for New Group:"
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(8, 95)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(88, 24)
        Me.btnCopy.TabIndex = 4
        Me.btnCopy.Text = "Copy"
        '
        'outputWindow
        '
        Me.outputWindow.Location = New System.Drawing.Point(8, 125)
        Me.outputWindow.Multiline = True
        Me.outputWindow.Name = "outputWindow"
        Me.outputWindow.ReadOnly = True
        Me.outputWindow.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.outputWindow.Size = New System.Drawing.Size(496, 171)
        Me.outputWindow.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(370, 306)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        '
        'holdNewJobs
        '
        Me.holdNewJobs.Location = New System.Drawing.Point(328, 34)
        Me.holdNewJobs.Name = "holdNewJobs"
        Me.holdNewJobs.Size = New System.Drawing.Size(160, 16)
        Me.holdNewJobs.TabIndex = 8
        Me.holdNewJobs.Text = "Hold all jobs in new group"
        '
        'btnOK
        '
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(298, 306)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(440, 306)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 10
        Me.btnHelp.Text = "Help"
        '
        'cbPrefixNames
        '
        Me.cbPrefixNames.AutoSize = True
        Me.cbPrefixNames.Location = New System.Drawing.Point(11, 61)
        Me.cbPrefixNames.Name = "cbPrefixNames"
        Me.cbPrefixNames.Size = New System.Drawing.Size(151, 17)
        Me.cbPrefixNames.TabIndex = 11
        Me.cbPrefixNames.Text = "Prefix new job names with:"
        Me.cbPrefixNames.UseVisualStyleBackColor = True
        '
        'jobnamePrefix
        '
        Me.jobnamePrefix.Enabled = False
        Me.jobnamePrefix.Location = New System.Drawing.Point(168, 59)
        Me.jobnamePrefix.Name = "jobnamePrefix"
        Me.jobnamePrefix.Size = New System.Drawing.Size(152, 20)
        Me.jobnamePrefix.TabIndex = 12
        '
        'dlgCopyGroup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(512, 342)
        Me.Controls.Add(Me.jobnamePrefix)
        Me.Controls.Add(Me.cbPrefixNames)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.holdNewJobs)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.outputWindow)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.oldGroupName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.newGroupName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgCopyGroup"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Duplicate Job Group"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents newGroupName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents oldGroupName As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents outputWindow As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents holdNewJobs As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
