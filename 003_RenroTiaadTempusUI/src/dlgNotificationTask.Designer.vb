Partial Class dlgNotificationTask
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabNotification As System.Windows.Forms.TabPage
    Friend WithEvents TabAttachments As System.Windows.Forms.TabPage
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents severitySelector As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents notificationSubject As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents notificationmessage As System.Windows.Forms.TextBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents EditFile As System.Windows.Forms.Button
    Friend WithEvents DeleteFile As System.Windows.Forms.Button
    Friend WithEvents AddFile As System.Windows.Forms.Button
    Friend WithEvents fileList As System.Windows.Forms.ListBox
    Friend WithEvents stepEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents stepName As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents stepDescription As System.Windows.Forms.TextBox
    Friend WithEvents captureFiles As System.Windows.Forms.CheckBox
    Friend WithEvents TabRecipients As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents recipientList As RenroTia.adTempus.UI.notificationRecipientList
    Friend WithEvents TabConditions As System.Windows.Forms.TabPage
    Friend WithEvents TabResponses As System.Windows.Forms.TabPage
    Friend WithEvents conditions As RenroTia.adTempus.UI.tabConditions
    Friend WithEvents responses As RenroTia.adTempus.UI.tabResponses
    Friend WithEvents includeConsoleOutput As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabNotification = New System.Windows.Forms.TabPage
        Me.Label10 = New System.Windows.Forms.Label
        Me.stepDescription = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.stepName = New System.Windows.Forms.TextBox
        Me.stepEnabled = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.severitySelector = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.notificationSubject = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.notificationmessage = New System.Windows.Forms.TextBox
        Me.TabRecipients = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.recipientList = New RenroTia.adTempus.UI.notificationRecipientList
        Me.TabAttachments = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.captureFiles = New System.Windows.Forms.CheckBox
        Me.EditFile = New System.Windows.Forms.Button
        Me.DeleteFile = New System.Windows.Forms.Button
        Me.AddFile = New System.Windows.Forms.Button
        Me.fileList = New System.Windows.Forms.ListBox
        Me.includeConsoleOutput = New System.Windows.Forms.CheckBox
        Me.TabConditions = New System.Windows.Forms.TabPage
        Me.conditions = New RenroTia.adTempus.UI.tabConditions
        Me.TabResponses = New System.Windows.Forms.TabPage
        Me.responses = New RenroTia.adTempus.UI.tabResponses
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.TabControl1.SuspendLayout()
        Me.TabNotification.SuspendLayout()
        Me.TabRecipients.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabAttachments.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabConditions.SuspendLayout()
        Me.TabResponses.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabNotification)
        Me.TabControl1.Controls.Add(Me.TabRecipients)
        Me.TabControl1.Controls.Add(Me.TabAttachments)
        Me.TabControl1.Controls.Add(Me.TabConditions)
        Me.TabControl1.Controls.Add(Me.TabResponses)
        Me.TabControl1.Location = New System.Drawing.Point(0, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(568, 336)
        Me.TabControl1.TabIndex = 0
        '
        'TabNotification
        '
        Me.TabNotification.Controls.Add(Me.Label10)
        Me.TabNotification.Controls.Add(Me.stepDescription)
        Me.TabNotification.Controls.Add(Me.Label9)
        Me.TabNotification.Controls.Add(Me.stepName)
        Me.TabNotification.Controls.Add(Me.stepEnabled)
        Me.TabNotification.Controls.Add(Me.Label3)
        Me.TabNotification.Controls.Add(Me.severitySelector)
        Me.TabNotification.Controls.Add(Me.Label2)
        Me.TabNotification.Controls.Add(Me.notificationSubject)
        Me.TabNotification.Controls.Add(Me.Label1)
        Me.TabNotification.Controls.Add(Me.notificationmessage)
        Me.TabNotification.Location = New System.Drawing.Point(4, 22)
        Me.TabNotification.Name = "TabNotification"
        Me.TabNotification.Size = New System.Drawing.Size(560, 310)
        Me.TabNotification.TabIndex = 0
        Me.TabNotification.Text = "Notification Message"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(323, 128)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(93, 13)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Description/Notes"
        '
        'stepDescription
        '
        Me.stepDescription.AcceptsReturn = True
        Me.stepDescription.Location = New System.Drawing.Point(326, 147)
        Me.stepDescription.Multiline = True
        Me.stepDescription.Name = "stepDescription"
        Me.stepDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.stepDescription.Size = New System.Drawing.Size(224, 85)
        Me.stepDescription.TabIndex = 10
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(138, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Name for this step (optional)"
        '
        'stepName
        '
        Me.stepName.Location = New System.Drawing.Point(8, 24)
        Me.stepName.MaxLength = 255
        Me.stepName.Name = "stepName"
        Me.stepName.Size = New System.Drawing.Size(224, 20)
        Me.stepName.TabIndex = 1
        '
        'stepEnabled
        '
        Me.stepEnabled.AutoSize = True
        Me.stepEnabled.Location = New System.Drawing.Point(8, 48)
        Me.stepEnabled.Name = "stepEnabled"
        Me.stepEnabled.Size = New System.Drawing.Size(101, 17)
        Me.stepEnabled.TabIndex = 2
        Me.stepEnabled.Text = "Enable this step"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 240)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Notification Severity:"
        '
        'severitySelector
        '
        Me.severitySelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.severitySelector.Items.AddRange(New Object() {"1  (lowest)", "2", "3", "4", "5  (normal)", "6", "7", "8", "9  (highest)"})
        Me.severitySelector.Location = New System.Drawing.Point(117, 238)
        Me.severitySelector.Name = "severitySelector"
        Me.severitySelector.Size = New System.Drawing.Size(104, 21)
        Me.severitySelector.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Subject of message"
        '
        'notificationSubject
        '
        Me.notificationSubject.Location = New System.Drawing.Point(8, 96)
        Me.notificationSubject.MaxLength = 255
        Me.notificationSubject.Name = "notificationSubject"
        Me.notificationSubject.Size = New System.Drawing.Size(232, 20)
        Me.notificationSubject.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 128)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Message to send"
        '
        'notificationmessage
        '
        Me.notificationmessage.AcceptsReturn = True
        Me.notificationmessage.Location = New System.Drawing.Point(8, 144)
        Me.notificationmessage.Multiline = True
        Me.notificationmessage.Name = "notificationmessage"
        Me.notificationmessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.notificationmessage.Size = New System.Drawing.Size(232, 88)
        Me.notificationmessage.TabIndex = 6
        '
        'TabRecipients
        '
        Me.TabRecipients.Controls.Add(Me.GroupBox1)
        Me.TabRecipients.Location = New System.Drawing.Point(4, 22)
        Me.TabRecipients.Name = "TabRecipients"
        Me.TabRecipients.Size = New System.Drawing.Size(560, 310)
        Me.TabRecipients.TabIndex = 2
        Me.TabRecipients.Text = "Recipients"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.recipientList)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(328, 152)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Recipients"
        '
        'recipientList
        '
        Me.recipientList.IsReadOnly = False
        Me.recipientList.Location = New System.Drawing.Point(8, 16)
        Me.recipientList.Name = "recipientList"
        Me.recipientList.Size = New System.Drawing.Size(312, 104)
        Me.recipientList.TabIndex = 0
        '
        'TabAttachments
        '
        Me.TabAttachments.Controls.Add(Me.GroupBox2)
        Me.TabAttachments.Controls.Add(Me.includeConsoleOutput)
        Me.TabAttachments.Location = New System.Drawing.Point(4, 22)
        Me.TabAttachments.Name = "TabAttachments"
        Me.TabAttachments.Size = New System.Drawing.Size(560, 310)
        Me.TabAttachments.TabIndex = 1
        Me.TabAttachments.Text = "Attachments"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.captureFiles)
        Me.GroupBox2.Controls.Add(Me.EditFile)
        Me.GroupBox2.Controls.Add(Me.DeleteFile)
        Me.GroupBox2.Controls.Add(Me.AddFile)
        Me.GroupBox2.Controls.Add(Me.fileList)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(328, 232)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Files to Attach"
        '
        'captureFiles
        '
        Me.captureFiles.AutoSize = True
        Me.captureFiles.Location = New System.Drawing.Point(8, 24)
        Me.captureFiles.Name = "captureFiles"
        Me.captureFiles.Size = New System.Drawing.Size(180, 17)
        Me.captureFiles.TabIndex = 0
        Me.captureFiles.Text = "Save these files in the job history"
        '
        'EditFile
        '
        Me.EditFile.Enabled = False
        Me.EditFile.Location = New System.Drawing.Point(80, 184)
        Me.EditFile.Name = "EditFile"
        Me.EditFile.Size = New System.Drawing.Size(64, 24)
        Me.EditFile.TabIndex = 3
        Me.EditFile.Text = "Edit..."
        '
        'DeleteFile
        '
        Me.DeleteFile.Enabled = False
        Me.DeleteFile.Location = New System.Drawing.Point(152, 184)
        Me.DeleteFile.Name = "DeleteFile"
        Me.DeleteFile.Size = New System.Drawing.Size(64, 24)
        Me.DeleteFile.TabIndex = 4
        Me.DeleteFile.Text = "Delete"
        '
        'AddFile
        '
        Me.AddFile.Location = New System.Drawing.Point(8, 184)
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
        Me.fileList.Size = New System.Drawing.Size(312, 121)
        Me.fileList.Sorted = True
        Me.fileList.TabIndex = 1
        '
        'includeConsoleOutput
        '
        Me.includeConsoleOutput.AutoSize = True
        Me.includeConsoleOutput.Location = New System.Drawing.Point(8, 256)
        Me.includeConsoleOutput.Name = "includeConsoleOutput"
        Me.includeConsoleOutput.Size = New System.Drawing.Size(179, 17)
        Me.includeConsoleOutput.TabIndex = 1
        Me.includeConsoleOutput.Text = "Include captured console output"
        '
        'TabConditions
        '
        Me.TabConditions.Controls.Add(Me.conditions)
        Me.TabConditions.Location = New System.Drawing.Point(4, 22)
        Me.TabConditions.Name = "TabConditions"
        Me.TabConditions.Size = New System.Drawing.Size(560, 310)
        Me.TabConditions.TabIndex = 3
        Me.TabConditions.Text = "Conditions"
        '
        'conditions
        '
        Me.conditions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.conditions.IsReadOnly = False
        Me.conditions.Location = New System.Drawing.Point(0, 0)
        Me.conditions.Name = "conditions"
        Me.conditions.Size = New System.Drawing.Size(560, 310)
        Me.conditions.TabIndex = 2
        '
        'TabResponses
        '
        Me.TabResponses.Controls.Add(Me.responses)
        Me.TabResponses.Location = New System.Drawing.Point(4, 22)
        Me.TabResponses.Name = "TabResponses"
        Me.TabResponses.Size = New System.Drawing.Size(560, 310)
        Me.TabResponses.TabIndex = 4
        Me.TabResponses.Text = "Responses"
        '
        'responses
        '
        Me.responses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.responses.IsReadOnly = False
        Me.responses.Location = New System.Drawing.Point(0, 0)
        Me.responses.Name = "responses"
        Me.responses.Size = New System.Drawing.Size(560, 310)
        Me.responses.TabIndex = 2
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(432, 360)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(360, 360)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(504, 360)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "Help"
        '
        'dlgNotificationTask
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(578, 400)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgNotificationTask"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Notification Task Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.TabNotification.ResumeLayout(False)
        Me.TabNotification.PerformLayout()
        Me.TabRecipients.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabAttachments.ResumeLayout(False)
        Me.TabAttachments.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabConditions.ResumeLayout(False)
        Me.TabResponses.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
