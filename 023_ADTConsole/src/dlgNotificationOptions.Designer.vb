<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgNotificationOptions
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents primaryServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents primaryPort As RenroTia.adTempus.UI.NumericTextBox
    Friend WithEvents primaryReturnAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents primaryAuthenticationType As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents primaryUserID As System.Windows.Forms.TextBox
    Friend WithEvents primaryPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents testPrimaryServer As System.Windows.Forms.Button
    Friend WithEvents TestBackupServer As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents backupPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents backupUserID As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents backupAuthenticationType As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents backupReturnAddress As System.Windows.Forms.TextBox
    Friend WithEvents backupPort As RenroTia.adTempus.UI.NumericTextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents backupServerName As System.Windows.Forms.TextBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents TabPrimary As System.Windows.Forms.TabPage
    Friend WithEvents TabSecondary As System.Windows.Forms.TabPage
    Friend WithEvents agentDisabledMessage As System.Windows.Forms.Label
    Friend WithEvents TabProviders As System.Windows.Forms.TabPage
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents providerList As RenroTia.adTempus.UI.ObjectListBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmListItems As System.Windows.Forms.ContextMenu
    Friend WithEvents cmAddItem As System.Windows.Forms.MenuItem
    Friend WithEvents cmEditItem As System.Windows.Forms.MenuItem
    Friend WithEvents cmDeleteItem As System.Windows.Forms.MenuItem
    Friend WithEvents cmDuplicateItem As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPrimary = New System.Windows.Forms.TabPage
        Me.testPrimaryServer = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.primaryPassword = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.primaryUserID = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.primaryAuthenticationType = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.primaryReturnAddress = New System.Windows.Forms.TextBox
        Me.primaryPort = New RenroTia.adTempus.UI.NumericTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.primaryServerName = New System.Windows.Forms.TextBox
        Me.TabSecondary = New System.Windows.Forms.TabPage
        Me.TestBackupServer = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.backupPassword = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.backupUserID = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.backupAuthenticationType = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.backupReturnAddress = New System.Windows.Forms.TextBox
        Me.backupPort = New RenroTia.adTempus.UI.NumericTextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.backupServerName = New System.Windows.Forms.TextBox
        Me.TabProviders = New System.Windows.Forms.TabPage
        Me.Label15 = New System.Windows.Forms.Label
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.providerList = New RenroTia.adTempus.UI.ObjectListBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.agentDisabledMessage = New System.Windows.Forms.Label
        Me.cmListItems = New System.Windows.Forms.ContextMenu
        Me.cmAddItem = New System.Windows.Forms.MenuItem
        Me.cmEditItem = New System.Windows.Forms.MenuItem
        Me.cmDeleteItem = New System.Windows.Forms.MenuItem
        Me.cmDuplicateItem = New System.Windows.Forms.MenuItem
        Me.TabControl1.SuspendLayout()
        Me.TabPrimary.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabSecondary.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabProviders.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPrimary)
        Me.TabControl1.Controls.Add(Me.TabSecondary)
        Me.TabControl1.Controls.Add(Me.TabProviders)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(400, 328)
        Me.TabControl1.TabIndex = 0
        '
        'TabPrimary
        '
        Me.TabPrimary.Controls.Add(Me.testPrimaryServer)
        Me.TabPrimary.Controls.Add(Me.GroupBox1)
        Me.TabPrimary.Controls.Add(Me.Label3)
        Me.TabPrimary.Controls.Add(Me.primaryReturnAddress)
        Me.TabPrimary.Controls.Add(Me.primaryPort)
        Me.TabPrimary.Controls.Add(Me.Label2)
        Me.TabPrimary.Controls.Add(Me.Label1)
        Me.TabPrimary.Controls.Add(Me.primaryServerName)
        Me.TabPrimary.Location = New System.Drawing.Point(4, 22)
        Me.TabPrimary.Name = "TabPrimary"
        Me.TabPrimary.Size = New System.Drawing.Size(392, 302)
        Me.TabPrimary.TabIndex = 0
        Me.TabPrimary.Text = "Primary SMTP Server"
        Me.TabPrimary.UseVisualStyleBackColor = True
        '
        'testPrimaryServer
        '
        Me.testPrimaryServer.Location = New System.Drawing.Point(336, 264)
        Me.testPrimaryServer.Name = "testPrimaryServer"
        Me.testPrimaryServer.Size = New System.Drawing.Size(48, 24)
        Me.testPrimaryServer.TabIndex = 7
        Me.testPrimaryServer.Text = "Test..."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.primaryPassword)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.primaryUserID)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.primaryAuthenticationType)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 104)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 152)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Authentication"
        '
        'primaryPassword
        '
        Me.primaryPassword.Enabled = False
        Me.primaryPassword.Location = New System.Drawing.Point(136, 120)
        Me.primaryPassword.Name = "primaryPassword"
        Me.primaryPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.primaryPassword.Size = New System.Drawing.Size(136, 20)
        Me.primaryPassword.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 120)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(120, 16)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Password:"
        '
        'primaryUserID
        '
        Me.primaryUserID.Enabled = False
        Me.primaryUserID.Location = New System.Drawing.Point(136, 96)
        Me.primaryUserID.Name = "primaryUserID"
        Me.primaryUserID.Size = New System.Drawing.Size(136, 20)
        Me.primaryUserID.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 98)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(120, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "User (Account) Name:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 16)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Authentication Type:"
        '
        'primaryAuthenticationType
        '
        Me.primaryAuthenticationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.primaryAuthenticationType.Location = New System.Drawing.Point(136, 72)
        Me.primaryAuthenticationType.Name = "primaryAuthenticationType"
        Me.primaryAuthenticationType.Size = New System.Drawing.Size(208, 21)
        Me.primaryAuthenticationType.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(360, 40)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Most SMTP servers do not require authentication. If yours does, enter the necessa" & _
            "ry information here (contact your mail system administrator if you are unsure)."
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Return Address for Messages:"
        '
        'primaryReturnAddress
        '
        Me.primaryReturnAddress.Location = New System.Drawing.Point(208, 64)
        Me.primaryReturnAddress.Name = "primaryReturnAddress"
        Me.primaryReturnAddress.Size = New System.Drawing.Size(176, 20)
        Me.primaryReturnAddress.TabIndex = 5
        '
        'primaryPort
        '
        Me.primaryPort.AllowNegativeValues = True
        Me.primaryPort.Location = New System.Drawing.Point(208, 38)
        Me.primaryPort.MaxLength = 12
        Me.primaryPort.Name = "primaryPort"
        Me.primaryPort.Size = New System.Drawing.Size(32, 20)
        Me.primaryPort.TabIndex = 3
        Me.primaryPort.Text = "0"
        Me.primaryPort.Value = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Port (optional; leave blank for default):"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Server Name or Address:"
        '
        'primaryServerName
        '
        Me.primaryServerName.Location = New System.Drawing.Point(208, 14)
        Me.primaryServerName.Name = "primaryServerName"
        Me.primaryServerName.Size = New System.Drawing.Size(176, 20)
        Me.primaryServerName.TabIndex = 1
        '
        'TabSecondary
        '
        Me.TabSecondary.Controls.Add(Me.TestBackupServer)
        Me.TabSecondary.Controls.Add(Me.GroupBox2)
        Me.TabSecondary.Controls.Add(Me.Label12)
        Me.TabSecondary.Controls.Add(Me.backupReturnAddress)
        Me.TabSecondary.Controls.Add(Me.backupPort)
        Me.TabSecondary.Controls.Add(Me.Label13)
        Me.TabSecondary.Controls.Add(Me.Label14)
        Me.TabSecondary.Controls.Add(Me.backupServerName)
        Me.TabSecondary.Location = New System.Drawing.Point(4, 22)
        Me.TabSecondary.Name = "TabSecondary"
        Me.TabSecondary.Size = New System.Drawing.Size(392, 302)
        Me.TabSecondary.TabIndex = 1
        Me.TabSecondary.Text = "Backup SMTP Server"
        Me.TabSecondary.UseVisualStyleBackColor = True
        '
        'TestBackupServer
        '
        Me.TestBackupServer.Location = New System.Drawing.Point(336, 264)
        Me.TestBackupServer.Name = "TestBackupServer"
        Me.TestBackupServer.Size = New System.Drawing.Size(48, 24)
        Me.TestBackupServer.TabIndex = 6
        Me.TestBackupServer.Text = "Test..."
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.backupPassword)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.backupUserID)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.backupAuthenticationType)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 104)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(376, 152)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Authentication"
        '
        'backupPassword
        '
        Me.backupPassword.Enabled = False
        Me.backupPassword.Location = New System.Drawing.Point(136, 120)
        Me.backupPassword.Name = "backupPassword"
        Me.backupPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.backupPassword.Size = New System.Drawing.Size(136, 20)
        Me.backupPassword.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 120)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(120, 16)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Password:"
        '
        'backupUserID
        '
        Me.backupUserID.Enabled = False
        Me.backupUserID.Location = New System.Drawing.Point(136, 96)
        Me.backupUserID.Name = "backupUserID"
        Me.backupUserID.Size = New System.Drawing.Size(136, 20)
        Me.backupUserID.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 98)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 16)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "User (Account) Name:"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 74)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(112, 16)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Authentication Type:"
        '
        'backupAuthenticationType
        '
        Me.backupAuthenticationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.backupAuthenticationType.Location = New System.Drawing.Point(136, 72)
        Me.backupAuthenticationType.Name = "backupAuthenticationType"
        Me.backupAuthenticationType.Size = New System.Drawing.Size(208, 21)
        Me.backupAuthenticationType.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(360, 40)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Most SMTP servers do not require authentication. If yours does, enter the necessa" & _
            "ry information here (contact your mail system administrator if you are unsure)."
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 66)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(160, 16)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Return Address for Messages:"
        '
        'backupReturnAddress
        '
        Me.backupReturnAddress.Location = New System.Drawing.Point(208, 64)
        Me.backupReturnAddress.Name = "backupReturnAddress"
        Me.backupReturnAddress.Size = New System.Drawing.Size(176, 20)
        Me.backupReturnAddress.TabIndex = 13
        '
        'backupPort
        '
        Me.backupPort.AllowNegativeValues = True
        Me.backupPort.Location = New System.Drawing.Point(208, 38)
        Me.backupPort.MaxLength = 12
        Me.backupPort.Name = "backupPort"
        Me.backupPort.Size = New System.Drawing.Size(32, 20)
        Me.backupPort.TabIndex = 3
        Me.backupPort.Text = "0"
        Me.backupPort.Value = 0
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 40)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(200, 16)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Port (optional; leave blank for default):"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(136, 16)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Server Name or Address:"
        '
        'backupServerName
        '
        Me.backupServerName.Location = New System.Drawing.Point(208, 14)
        Me.backupServerName.Name = "backupServerName"
        Me.backupServerName.Size = New System.Drawing.Size(176, 20)
        Me.backupServerName.TabIndex = 1
        '
        'TabProviders
        '
        Me.TabProviders.Controls.Add(Me.Label15)
        Me.TabProviders.Controls.Add(Me.btnDelete)
        Me.TabProviders.Controls.Add(Me.btnEdit)
        Me.TabProviders.Controls.Add(Me.btnAdd)
        Me.TabProviders.Controls.Add(Me.providerList)
        Me.TabProviders.Location = New System.Drawing.Point(4, 22)
        Me.TabProviders.Name = "TabProviders"
        Me.TabProviders.Size = New System.Drawing.Size(392, 302)
        Me.TabProviders.TabIndex = 2
        Me.TabProviders.Text = "Notification Service Providers"
        Me.TabProviders.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(7, 4)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(381, 35)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "Notification Service Providers are used to send notification messages by SMS or i" & _
            "nstant messaging."
        '
        'btnDelete
        '
        Me.btnDelete.Enabled = False
        Me.btnDelete.Location = New System.Drawing.Point(169, 269)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.Enabled = False
        Me.btnEdit.Location = New System.Drawing.Point(88, 269)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(75, 23)
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.Text = "Edit..."
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(7, 270)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add..."
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'providerList
        '
        Me.providerList.FormattingEnabled = True
        Me.providerList.Location = New System.Drawing.Point(7, 51)
        Me.providerList.Name = "providerList"
        Me.providerList.SelectedItem = Nothing
        Me.providerList.Size = New System.Drawing.Size(381, 212)
        Me.providerList.Sorted = True
        Me.providerList.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(272, 392)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(200, 392)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(344, 392)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 4
        Me.btnHelp.Text = "Help"
        '
        'agentDisabledMessage
        '
        Me.agentDisabledMessage.Location = New System.Drawing.Point(16, 344)
        Me.agentDisabledMessage.Name = "agentDisabledMessage"
        Me.agentDisabledMessage.Size = New System.Drawing.Size(384, 40)
        Me.agentDisabledMessage.TabIndex = 1
        Me.agentDisabledMessage.Text = "These options cannot be changed because adTempus is running as an Agent. Changes " & _
            "must be made on the Master server."
        Me.agentDisabledMessage.Visible = False
        '
        'cmListItems
        '
        Me.cmListItems.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmAddItem, Me.cmEditItem, Me.cmDeleteItem, Me.cmDuplicateItem})
        '
        'cmAddItem
        '
        Me.cmAddItem.Index = 0
        Me.cmAddItem.Text = "&Add..."
        '
        'cmEditItem
        '
        Me.cmEditItem.Index = 1
        Me.cmEditItem.Text = "&Edit..."
        '
        'cmDeleteItem
        '
        Me.cmDeleteItem.Index = 2
        Me.cmDeleteItem.Text = "&Delete"
        '
        'cmDuplicateItem
        '
        Me.cmDuplicateItem.Index = 3
        Me.cmDuplicateItem.Text = "D&uplicate..."
        '
        'dlgNotificationOptions
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(418, 424)
        Me.Controls.Add(Me.agentDisabledMessage)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgNotificationOptions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Notification Setup"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPrimary.ResumeLayout(False)
        Me.TabPrimary.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabSecondary.ResumeLayout(False)
        Me.TabSecondary.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabProviders.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
