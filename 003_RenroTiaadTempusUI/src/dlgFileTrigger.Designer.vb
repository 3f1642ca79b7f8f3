<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFileTrigger
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.triggerName = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ftoTriggerFileDeleted = New System.Windows.Forms.CheckBox
        Me.ftoTriggerFileModified = New System.Windows.Forms.CheckBox
        Me.ftoTriggerFileCreated = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ftoCaptureFile = New System.Windows.Forms.CheckBox
        Me.ftoRequireExclusiveAccess = New System.Windows.Forms.CheckBox
        Me.fileList = New System.Windows.Forms.ListBox
        Me.ScriptSelector1 = New RenroTia.adTempus.UI.scriptSelector
        Me.useSelectionScript = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.EditFile = New System.Windows.Forms.Button
        Me.DeleteFile = New System.Windows.Forms.Button
        Me.AddFile = New System.Windows.Forms.Button
        Me.triggerDescription = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.triggerEnabled = New System.Windows.Forms.CheckBox
        Me.triggerSeparately = New System.Windows.Forms.CheckBox
        Me.minimumInterval = New System.Windows.Forms.NumericUpDown
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.minimumInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(336, 406)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(264, 406)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(408, 406)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 14
        Me.btnHelp.Text = "Help"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Optional Descriptive Name:"
        '
        'triggerName
        '
        Me.triggerName.Location = New System.Drawing.Point(160, 16)
        Me.triggerName.MaxLength = 255
        Me.triggerName.Name = "triggerName"
        Me.triggerName.Size = New System.Drawing.Size(320, 20)
        Me.triggerName.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ftoTriggerFileDeleted)
        Me.GroupBox1.Controls.Add(Me.ftoTriggerFileModified)
        Me.GroupBox1.Controls.Add(Me.ftoTriggerFileCreated)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 72)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Trigger Conditions"
        '
        'ftoTriggerFileDeleted
        '
        Me.ftoTriggerFileDeleted.AutoSize = True
        Me.ftoTriggerFileDeleted.Location = New System.Drawing.Point(8, 52)
        Me.ftoTriggerFileDeleted.Name = "ftoTriggerFileDeleted"
        Me.ftoTriggerFileDeleted.Size = New System.Drawing.Size(152, 17)
        Me.ftoTriggerFileDeleted.TabIndex = 2
        Me.ftoTriggerFileDeleted.Text = "Trigger when file is deleted"
        '
        'ftoTriggerFileModified
        '
        Me.ftoTriggerFileModified.AutoSize = True
        Me.ftoTriggerFileModified.Location = New System.Drawing.Point(8, 34)
        Me.ftoTriggerFileModified.Name = "ftoTriggerFileModified"
        Me.ftoTriggerFileModified.Size = New System.Drawing.Size(156, 17)
        Me.ftoTriggerFileModified.TabIndex = 1
        Me.ftoTriggerFileModified.Text = "Trigger when file is modified"
        '
        'ftoTriggerFileCreated
        '
        Me.ftoTriggerFileCreated.AutoSize = True
        Me.ftoTriggerFileCreated.Location = New System.Drawing.Point(8, 16)
        Me.ftoTriggerFileCreated.Name = "ftoTriggerFileCreated"
        Me.ftoTriggerFileCreated.Size = New System.Drawing.Size(153, 17)
        Me.ftoTriggerFileCreated.TabIndex = 0
        Me.ftoTriggerFileCreated.Text = "Trigger when file is created"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ftoCaptureFile)
        Me.GroupBox2.Controls.Add(Me.ftoRequireExclusiveAccess)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 214)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(216, 64)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        '
        'ftoCaptureFile
        '
        Me.ftoCaptureFile.AutoSize = True
        Me.ftoCaptureFile.Location = New System.Drawing.Point(8, 36)
        Me.ftoCaptureFile.Name = "ftoCaptureFile"
        Me.ftoCaptureFile.Size = New System.Drawing.Size(97, 17)
        Me.ftoCaptureFile.TabIndex = 1
        Me.ftoCaptureFile.Text = "Capture the file"
        '
        'ftoRequireExclusiveAccess
        '
        Me.ftoRequireExclusiveAccess.AutoSize = True
        Me.ftoRequireExclusiveAccess.Location = New System.Drawing.Point(8, 16)
        Me.ftoRequireExclusiveAccess.Name = "ftoRequireExclusiveAccess"
        Me.ftoRequireExclusiveAccess.Size = New System.Drawing.Size(193, 17)
        Me.ftoRequireExclusiveAccess.TabIndex = 0
        Me.ftoRequireExclusiveAccess.Text = "Wait for exclusive access to the file"
        '
        'fileList
        '
        Me.fileList.HorizontalScrollbar = True
        Me.fileList.Location = New System.Drawing.Point(8, 24)
        Me.fileList.Name = "fileList"
        Me.fileList.Size = New System.Drawing.Size(232, 95)
        Me.fileList.TabIndex = 0
        '
        'ScriptSelector1
        '
        Me.ScriptSelector1.Enabled = False
        Me.ScriptSelector1.IsReadOnly = False
        Me.ScriptSelector1.Location = New System.Drawing.Point(8, 48)
        Me.ScriptSelector1.Name = "ScriptSelector1"
        Me.ScriptSelector1.Script = Nothing
        Me.ScriptSelector1.Size = New System.Drawing.Size(184, 48)
        Me.ScriptSelector1.TabIndex = 1
        '
        'useSelectionScript
        '
        Me.useSelectionScript.Location = New System.Drawing.Point(8, 24)
        Me.useSelectionScript.Name = "useSelectionScript"
        Me.useSelectionScript.Size = New System.Drawing.Size(152, 16)
        Me.useSelectionScript.TabIndex = 0
        Me.useSelectionScript.Text = "Use a script to select files"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ScriptSelector1)
        Me.GroupBox3.Controls.Add(Me.useSelectionScript)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 300)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(216, 107)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Selection Script"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.EditFile)
        Me.GroupBox4.Controls.Add(Me.DeleteFile)
        Me.GroupBox4.Controls.Add(Me.AddFile)
        Me.GroupBox4.Controls.Add(Me.fileList)
        Me.GroupBox4.Location = New System.Drawing.Point(232, 64)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(248, 160)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Files"
        '
        'EditFile
        '
        Me.EditFile.Location = New System.Drawing.Point(80, 128)
        Me.EditFile.Name = "EditFile"
        Me.EditFile.Size = New System.Drawing.Size(64, 24)
        Me.EditFile.TabIndex = 2
        Me.EditFile.Text = "Edit..."
        '
        'DeleteFile
        '
        Me.DeleteFile.Location = New System.Drawing.Point(152, 128)
        Me.DeleteFile.Name = "DeleteFile"
        Me.DeleteFile.Size = New System.Drawing.Size(64, 24)
        Me.DeleteFile.TabIndex = 3
        Me.DeleteFile.Text = "Delete"
        '
        'AddFile
        '
        Me.AddFile.Location = New System.Drawing.Point(8, 128)
        Me.AddFile.Name = "AddFile"
        Me.AddFile.Size = New System.Drawing.Size(64, 24)
        Me.AddFile.TabIndex = 1
        Me.AddFile.Text = "Add..."
        '
        'triggerDescription
        '
        Me.triggerDescription.AcceptsReturn = True
        Me.triggerDescription.Location = New System.Drawing.Point(232, 280)
        Me.triggerDescription.Multiline = True
        Me.triggerDescription.Name = "triggerDescription"
        Me.triggerDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.triggerDescription.Size = New System.Drawing.Size(240, 80)
        Me.triggerDescription.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(232, 264)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Description/Notes"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 166)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(168, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Minimum time between triggers:"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(80, 187)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "seconds"
        '
        'triggerEnabled
        '
        Me.triggerEnabled.Location = New System.Drawing.Point(160, 40)
        Me.triggerEnabled.Name = "triggerEnabled"
        Me.triggerEnabled.Size = New System.Drawing.Size(120, 16)
        Me.triggerEnabled.TabIndex = 2
        Me.triggerEnabled.Text = "Enable this trigger"
        '
        'triggerSeparately
        '
        Me.triggerSeparately.AutoSize = True
        Me.triggerSeparately.Location = New System.Drawing.Point(8, 141)
        Me.triggerSeparately.Name = "triggerSeparately"
        Me.triggerSeparately.Size = New System.Drawing.Size(202, 17)
        Me.triggerSeparately.TabIndex = 15
        Me.triggerSeparately.Text = "Start a separate instance for each file"
        Me.triggerSeparately.UseVisualStyleBackColor = True
        '
        'minimumInterval
        '
        Me.minimumInterval.Enabled = False
        Me.minimumInterval.Location = New System.Drawing.Point(11, 185)
        Me.minimumInterval.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.minimumInterval.Name = "minimumInterval"
        Me.minimumInterval.Size = New System.Drawing.Size(63, 20)
        Me.minimumInterval.TabIndex = 18
        '
        'dlgFileTrigger
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(488, 442)
        Me.Controls.Add(Me.minimumInterval)
        Me.Controls.Add(Me.triggerSeparately)
        Me.Controls.Add(Me.triggerEnabled)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.triggerDescription)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.triggerName)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgFileTrigger"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "File Trigger Properties"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.minimumInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents triggerSeparately As System.Windows.Forms.CheckBox
    Friend WithEvents minimumInterval As System.Windows.Forms.NumericUpDown

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region

    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents triggerName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ftoTriggerFileCreated As System.Windows.Forms.CheckBox
    Friend WithEvents ftoTriggerFileModified As System.Windows.Forms.CheckBox
    Friend WithEvents ftoTriggerFileDeleted As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ftoRequireExclusiveAccess As System.Windows.Forms.CheckBox
    Friend WithEvents ftoCaptureFile As System.Windows.Forms.CheckBox
    Friend WithEvents fileList As System.Windows.Forms.ListBox
    Friend WithEvents ScriptSelector1 As RenroTia.adTempus.UI.scriptSelector
    Friend WithEvents useSelectionScript As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents EditFile As System.Windows.Forms.Button
    Friend WithEvents DeleteFile As System.Windows.Forms.Button
    Friend WithEvents AddFile As System.Windows.Forms.Button
    Friend WithEvents triggerDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents triggerEnabled As System.Windows.Forms.CheckBox
End Class
