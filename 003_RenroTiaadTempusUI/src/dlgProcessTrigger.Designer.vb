Partial Class dlgProcessTrigger
    Inherits System.Windows.Forms.Form

    Friend WithEvents minimumInterval As System.Windows.Forms.NumericUpDown

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents triggerDescription As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents EditFile As System.Windows.Forms.Button
    Friend WithEvents DeleteFile As System.Windows.Forms.Button
    Friend WithEvents AddFile As System.Windows.Forms.Button
    Friend WithEvents fileList As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ScriptSelector1 As scriptSelector
    Friend WithEvents useSelectionScript As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents triggerName As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents ptoTriggerProcessStarted As System.Windows.Forms.CheckBox
    Friend WithEvents ptoTriggerProcessEnded As System.Windows.Forms.CheckBox
    Friend WithEvents ptoTriggerProcessMemExceeds As System.Windows.Forms.CheckBox
    Friend WithEvents memoryLimit As NumericTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents triggerEnabled As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.triggerDescription = New System.Windows.Forms.TextBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.EditFile = New System.Windows.Forms.Button
        Me.DeleteFile = New System.Windows.Forms.Button
        Me.AddFile = New System.Windows.Forms.Button
        Me.fileList = New System.Windows.Forms.ListBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ScriptSelector1 = New scriptSelector
        Me.useSelectionScript = New System.Windows.Forms.CheckBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.memoryLimit = New NumericTextBox
        Me.ptoTriggerProcessMemExceeds = New System.Windows.Forms.CheckBox
        Me.ptoTriggerProcessEnded = New System.Windows.Forms.CheckBox
        Me.ptoTriggerProcessStarted = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.triggerName = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.triggerEnabled = New System.Windows.Forms.CheckBox
        Me.minimumInterval = New System.Windows.Forms.NumericUpDown
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.minimumInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(288, 248)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Description/Notes"
        '
        'triggerDescription
        '
        Me.triggerDescription.AcceptsReturn = True
        Me.triggerDescription.Location = New System.Drawing.Point(288, 264)
        Me.triggerDescription.Multiline = True
        Me.triggerDescription.Name = "triggerDescription"
        Me.triggerDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.triggerDescription.Size = New System.Drawing.Size(240, 80)
        Me.triggerDescription.TabIndex = 10
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.EditFile)
        Me.GroupBox4.Controls.Add(Me.DeleteFile)
        Me.GroupBox4.Controls.Add(Me.AddFile)
        Me.GroupBox4.Controls.Add(Me.fileList)
        Me.GroupBox4.Location = New System.Drawing.Point(288, 56)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(248, 176)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Processes"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(216, 32)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "If no processes are listed, all processes will be tested against the criteria"
        '
        'EditFile
        '
        Me.EditFile.Location = New System.Drawing.Point(80, 136)
        Me.EditFile.Name = "EditFile"
        Me.EditFile.Size = New System.Drawing.Size(64, 24)
        Me.EditFile.TabIndex = 3
        Me.EditFile.Text = "Edit..."
        '
        'DeleteFile
        '
        Me.DeleteFile.Location = New System.Drawing.Point(152, 136)
        Me.DeleteFile.Name = "DeleteFile"
        Me.DeleteFile.Size = New System.Drawing.Size(64, 24)
        Me.DeleteFile.TabIndex = 4
        Me.DeleteFile.Text = "Delete"
        '
        'AddFile
        '
        Me.AddFile.Location = New System.Drawing.Point(8, 136)
        Me.AddFile.Name = "AddFile"
        Me.AddFile.Size = New System.Drawing.Size(64, 24)
        Me.AddFile.TabIndex = 2
        Me.AddFile.Text = "New..."
        '
        'fileList
        '
        Me.fileList.HorizontalScrollbar = True
        Me.fileList.Location = New System.Drawing.Point(8, 48)
        Me.fileList.Name = "fileList"
        Me.fileList.Size = New System.Drawing.Size(232, 82)
        Me.fileList.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ScriptSelector1)
        Me.GroupBox3.Controls.Add(Me.useSelectionScript)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 224)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(216, 104)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Selection Script"
        '
        'ScriptSelector1
        '
        Me.ScriptSelector1.Enabled = False
        Me.ScriptSelector1.IsReadOnly = False
        Me.ScriptSelector1.Location = New System.Drawing.Point(8, 48)
        Me.ScriptSelector1.Name = "ScriptSelector1"
        Me.ScriptSelector1.Script = Nothing
        Me.ScriptSelector1.Size = New System.Drawing.Size(184, 48)
        Me.ScriptSelector1.TabIndex = 21
        '
        'useSelectionScript
        '
        Me.useSelectionScript.Location = New System.Drawing.Point(8, 24)
        Me.useSelectionScript.Name = "useSelectionScript"
        Me.useSelectionScript.Size = New System.Drawing.Size(192, 16)
        Me.useSelectionScript.TabIndex = 20
        Me.useSelectionScript.Text = "Use a script to select processes"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.memoryLimit)
        Me.GroupBox1.Controls.Add(Me.ptoTriggerProcessMemExceeds)
        Me.GroupBox1.Controls.Add(Me.ptoTriggerProcessEnded)
        Me.GroupBox1.Controls.Add(Me.ptoTriggerProcessStarted)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(272, 104)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Trigger Conditions"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(176, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "bytes"
        '
        'memoryLimit
        '
        Me.memoryLimit.AllowNegativeValues = True
        Me.memoryLimit.Location = New System.Drawing.Point(32, 72)
        Me.memoryLimit.MaxLength = 36
        Me.memoryLimit.Name = "memoryLimit"
        Me.memoryLimit.Size = New System.Drawing.Size(136, 20)
        Me.memoryLimit.TabIndex = 3
        Me.memoryLimit.Value = CType(0, Long)
        '
        'ptoTriggerProcessMemExceeds
        '
        Me.ptoTriggerProcessMemExceeds.AutoSize = True
        Me.ptoTriggerProcessMemExceeds.Location = New System.Drawing.Point(8, 48)
        Me.ptoTriggerProcessMemExceeds.Name = "ptoTriggerProcessMemExceeds"
        Me.ptoTriggerProcessMemExceeds.Size = New System.Drawing.Size(242, 17)
        Me.ptoTriggerProcessMemExceeds.TabIndex = 2
        Me.ptoTriggerProcessMemExceeds.Text = "Trigger when process memory usage exceeds"
        '
        'ptoTriggerProcessEnded
        '
        Me.ptoTriggerProcessEnded.AutoSize = True
        Me.ptoTriggerProcessEnded.Location = New System.Drawing.Point(8, 32)
        Me.ptoTriggerProcessEnded.Name = "ptoTriggerProcessEnded"
        Me.ptoTriggerProcessEnded.Size = New System.Drawing.Size(154, 17)
        Me.ptoTriggerProcessEnded.TabIndex = 1
        Me.ptoTriggerProcessEnded.Text = "Trigger when process ends"
        '
        'ptoTriggerProcessStarted
        '
        Me.ptoTriggerProcessStarted.AutoSize = True
        Me.ptoTriggerProcessStarted.Location = New System.Drawing.Point(8, 16)
        Me.ptoTriggerProcessStarted.Name = "ptoTriggerProcessStarted"
        Me.ptoTriggerProcessStarted.Size = New System.Drawing.Size(156, 17)
        Me.ptoTriggerProcessStarted.TabIndex = 0
        Me.ptoTriggerProcessStarted.Text = "Trigger when process starts"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Optional Descriptive Name:"
        '
        'triggerName
        '
        Me.triggerName.Location = New System.Drawing.Point(160, 8)
        Me.triggerName.MaxLength = 255
        Me.triggerName.Name = "triggerName"
        Me.triggerName.Size = New System.Drawing.Size(368, 20)
        Me.triggerName.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(400, 360)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(328, 360)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(472, 360)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 13
        Me.btnHelp.Text = "Help"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(83, 187)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "seconds"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 168)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(168, 16)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Minimum time between triggers:"
        '
        'triggerEnabled
        '
        Me.triggerEnabled.AutoSize = True
        Me.triggerEnabled.Location = New System.Drawing.Point(160, 32)
        Me.triggerEnabled.Name = "triggerEnabled"
        Me.triggerEnabled.Size = New System.Drawing.Size(110, 17)
        Me.triggerEnabled.TabIndex = 2
        Me.triggerEnabled.Text = "Enable this trigger"
        '
        'minimumInterval
        '
        Me.minimumInterval.Enabled = True
        Me.minimumInterval.Location = New System.Drawing.Point(12, 185)
        Me.minimumInterval.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.minimumInterval.Name = "minimumInterval"
        Me.minimumInterval.Size = New System.Drawing.Size(63, 20)
        Me.minimumInterval.TabIndex = 27
        '
        'dlgProcessTrigger
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(546, 390)
        Me.Controls.Add(Me.minimumInterval)
        Me.Controls.Add(Me.triggerEnabled)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.triggerDescription)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.triggerName)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgProcessTrigger"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Process Trigger Properties"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.minimumInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
