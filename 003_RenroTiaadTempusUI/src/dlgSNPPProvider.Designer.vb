Partial Class dlgSNPPProvider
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabSecurity As System.Windows.Forms.TabPage
    Friend WithEvents SecurityTab1 As SecurityTab
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents TabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents providerName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents userID As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents serverAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents serverPort As RenroTia.adTempus.UI.NumericTextBox
    Friend WithEvents btnImportSettings As System.Windows.Forms.Button
    Friend WithEvents autoSplit As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents maxMessageLength As RenroTia.adTempus.UI.NumericTextBox
    Friend WithEvents TabFirewall As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents firewallPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents firewallUserID As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents firewallPort As RenroTia.adTempus.UI.NumericTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents firewallAddress As System.Windows.Forms.TextBox
    Friend WithEvents firewallType As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents useFirewall As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents useSNPP As System.Windows.Forms.RadioButton
    Friend WithEvents UseSMPP As System.Windows.Forms.RadioButton
    Friend WithEvents servicePassword As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents systemType As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabGeneral = New System.Windows.Forms.TabPage
        Me.Label11 = New System.Windows.Forms.Label
        Me.servicePassword = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.UseSMPP = New System.Windows.Forms.RadioButton
        Me.useSNPP = New System.Windows.Forms.RadioButton
        Me.autoSplit = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.maxMessageLength = New RenroTia.adTempus.UI.NumericTextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.systemType = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.serverPort = New RenroTia.adTempus.UI.NumericTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.serverAddress = New System.Windows.Forms.TextBox
        Me.userID = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.providerName = New System.Windows.Forms.TextBox
        Me.TabFirewall = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.firewallPassword = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.firewallUserID = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.firewallPort = New RenroTia.adTempus.UI.NumericTextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.firewallAddress = New System.Windows.Forms.TextBox
        Me.firewallType = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.useFirewall = New System.Windows.Forms.CheckBox
        Me.TabSecurity = New System.Windows.Forms.TabPage
        Me.SecurityTab1 = New RenroTia.adTempus.UI.SecurityTab
        Me.btnImportSettings = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.TabControl1.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabFirewall.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabSecurity.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabGeneral)
        Me.TabControl1.Controls.Add(Me.TabFirewall)
        Me.TabControl1.Controls.Add(Me.TabSecurity)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(448, 392)
        Me.TabControl1.TabIndex = 0
        '
        'TabGeneral
        '
        Me.TabGeneral.Controls.Add(Me.Label11)
        Me.TabGeneral.Controls.Add(Me.servicePassword)
        Me.TabGeneral.Controls.Add(Me.GroupBox3)
        Me.TabGeneral.Controls.Add(Me.autoSplit)
        Me.TabGeneral.Controls.Add(Me.Label10)
        Me.TabGeneral.Controls.Add(Me.maxMessageLength)
        Me.TabGeneral.Controls.Add(Me.GroupBox1)
        Me.TabGeneral.Controls.Add(Me.userID)
        Me.TabGeneral.Controls.Add(Me.Label2)
        Me.TabGeneral.Controls.Add(Me.Label1)
        Me.TabGeneral.Controls.Add(Me.providerName)
        Me.TabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Size = New System.Drawing.Size(440, 366)
        Me.TabGeneral.TabIndex = 0
        Me.TabGeneral.Text = "Provider"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 162)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 16)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Password:"
        '
        'servicePassword
        '
        Me.servicePassword.Location = New System.Drawing.Point(120, 160)
        Me.servicePassword.MaxLength = 50
        Me.servicePassword.Name = "servicePassword"
        Me.servicePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.servicePassword.Size = New System.Drawing.Size(112, 20)
        Me.servicePassword.TabIndex = 6
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.UseSMPP)
        Me.GroupBox3.Controls.Add(Me.useSNPP)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 48)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(240, 80)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Protocol"
        '
        'UseSMPP
        '
        Me.UseSMPP.Location = New System.Drawing.Point(8, 48)
        Me.UseSMPP.Name = "UseSMPP"
        Me.UseSMPP.Size = New System.Drawing.Size(128, 16)
        Me.UseSMPP.TabIndex = 1
        Me.UseSMPP.Text = "SMPP"
        '
        'useSNPP
        '
        Me.useSNPP.Checked = True
        Me.useSNPP.Location = New System.Drawing.Point(8, 24)
        Me.useSNPP.Name = "useSNPP"
        Me.useSNPP.Size = New System.Drawing.Size(128, 16)
        Me.useSNPP.TabIndex = 0
        Me.useSNPP.TabStop = True
        Me.useSNPP.Text = "SNPP"
        '
        'autoSplit
        '
        Me.autoSplit.AutoSize = True
        Me.autoSplit.Location = New System.Drawing.Point(8, 344)
        Me.autoSplit.Name = "autoSplit"
        Me.autoSplit.Size = New System.Drawing.Size(264, 17)
        Me.autoSplit.TabIndex = 10
        Me.autoSplit.Text = "Automatically split messages that exceed maximum"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 322)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(144, 16)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Maximum Message Length:"
        '
        'maxMessageLength
        '
        Me.maxMessageLength.AllowNegativeValues = True
        Me.maxMessageLength.Location = New System.Drawing.Point(160, 320)
        Me.maxMessageLength.MaxLength = 12
        Me.maxMessageLength.Name = "maxMessageLength"
        Me.maxMessageLength.Size = New System.Drawing.Size(48, 20)
        Me.maxMessageLength.TabIndex = 9
        Me.maxMessageLength.Value = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.systemType)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.serverPort)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.serverAddress)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 200)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(360, 112)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Server"
        '
        'systemType
        '
        Me.systemType.Enabled = False
        Me.systemType.Location = New System.Drawing.Point(160, 72)
        Me.systemType.MaxLength = 50
        Me.systemType.Name = "systemType"
        Me.systemType.Size = New System.Drawing.Size(144, 20)
        Me.systemType.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 74)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(136, 16)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "System Type:"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 50)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(136, 16)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Server Port:"
        '
        'serverPort
        '
        Me.serverPort.AllowNegativeValues = True
        Me.serverPort.Location = New System.Drawing.Point(160, 48)
        Me.serverPort.MaxLength = 12
        Me.serverPort.Name = "serverPort"
        Me.serverPort.Size = New System.Drawing.Size(48, 20)
        Me.serverPort.TabIndex = 3
        Me.serverPort.Value = 0
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Server Name or Address:"
        '
        'serverAddress
        '
        Me.serverAddress.Location = New System.Drawing.Point(160, 24)
        Me.serverAddress.MaxLength = 50
        Me.serverAddress.Name = "serverAddress"
        Me.serverAddress.Size = New System.Drawing.Size(192, 20)
        Me.serverAddress.TabIndex = 1
        '
        'userID
        '
        Me.userID.Location = New System.Drawing.Point(120, 136)
        Me.userID.MaxLength = 50
        Me.userID.Name = "userID"
        Me.userID.Size = New System.Drawing.Size(112, 20)
        Me.userID.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 138)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "User ID:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Provider Name:"
        '
        'providerName
        '
        Me.providerName.Location = New System.Drawing.Point(120, 16)
        Me.providerName.MaxLength = 255
        Me.providerName.Name = "providerName"
        Me.providerName.Size = New System.Drawing.Size(208, 20)
        Me.providerName.TabIndex = 1
        '
        'TabFirewall
        '
        Me.TabFirewall.Controls.Add(Me.GroupBox2)
        Me.TabFirewall.Location = New System.Drawing.Point(4, 22)
        Me.TabFirewall.Name = "TabFirewall"
        Me.TabFirewall.Size = New System.Drawing.Size(440, 366)
        Me.TabFirewall.TabIndex = 2
        Me.TabFirewall.Text = "Firewall"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.firewallPassword)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.firewallUserID)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.firewallPort)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.firewallAddress)
        Me.GroupBox2.Controls.Add(Me.firewallType)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.useFirewall)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(424, 136)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Firewall/Proxy Server"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(232, 98)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 16)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Password:"
        '
        'firewallPassword
        '
        Me.firewallPassword.Enabled = False
        Me.firewallPassword.Location = New System.Drawing.Point(304, 96)
        Me.firewallPassword.MaxLength = 50
        Me.firewallPassword.Name = "firewallPassword"
        Me.firewallPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.firewallPassword.Size = New System.Drawing.Size(112, 20)
        Me.firewallPassword.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 98)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 16)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "User ID:"
        '
        'firewallUserID
        '
        Me.firewallUserID.Enabled = False
        Me.firewallUserID.Location = New System.Drawing.Point(96, 96)
        Me.firewallUserID.MaxLength = 50
        Me.firewallUserID.Name = "firewallUserID"
        Me.firewallUserID.Size = New System.Drawing.Size(128, 20)
        Me.firewallUserID.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(264, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 16)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Port:"
        '
        'firewallPort
        '
        Me.firewallPort.AllowNegativeValues = True
        Me.firewallPort.Enabled = False
        Me.firewallPort.Location = New System.Drawing.Point(304, 72)
        Me.firewallPort.MaxLength = 12
        Me.firewallPort.Name = "firewallPort"
        Me.firewallPort.Size = New System.Drawing.Size(48, 20)
        Me.firewallPort.TabIndex = 6
        Me.firewallPort.Value = 0
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 74)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 16)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Address:"
        '
        'firewallAddress
        '
        Me.firewallAddress.Enabled = False
        Me.firewallAddress.Location = New System.Drawing.Point(96, 72)
        Me.firewallAddress.MaxLength = 255
        Me.firewallAddress.Name = "firewallAddress"
        Me.firewallAddress.Size = New System.Drawing.Size(160, 20)
        Me.firewallAddress.TabIndex = 4
        '
        'firewallType
        '
        Me.firewallType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.firewallType.Enabled = False
        Me.firewallType.Items.AddRange(New Object() {"Tunneling", "SOCKS4", "SOCKS5"})
        Me.firewallType.Location = New System.Drawing.Point(96, 48)
        Me.firewallType.Name = "firewallType"
        Me.firewallType.Size = New System.Drawing.Size(160, 21)
        Me.firewallType.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Firewall Type:"
        '
        'useFirewall
        '
        Me.useFirewall.Location = New System.Drawing.Point(8, 24)
        Me.useFirewall.Name = "useFirewall"
        Me.useFirewall.Size = New System.Drawing.Size(176, 16)
        Me.useFirewall.TabIndex = 0
        Me.useFirewall.Text = "Connect through a firewall"
        '
        'TabSecurity
        '
        Me.TabSecurity.Controls.Add(Me.SecurityTab1)
        Me.TabSecurity.Location = New System.Drawing.Point(4, 22)
        Me.TabSecurity.Name = "TabSecurity"
        Me.TabSecurity.Size = New System.Drawing.Size(440, 366)
        Me.TabSecurity.TabIndex = 1
        Me.TabSecurity.Text = "Security"
        Me.TabSecurity.Visible = False
        '
        'SecurityTab1
        '
        Me.SecurityTab1.AllowChanges = True
        Me.SecurityTab1.Location = New System.Drawing.Point(8, 8)
        Me.SecurityTab1.Name = "SecurityTab1"
        Me.SecurityTab1.ReplaceChildPermissions = False
        Me.SecurityTab1.ShowReplaceChildPermissions = False
        Me.SecurityTab1.Size = New System.Drawing.Size(360, 352)
        Me.SecurityTab1.TabIndex = 16
        '
        'btnImportSettings
        '
        Me.btnImportSettings.Location = New System.Drawing.Point(8, 408)
        Me.btnImportSettings.Name = "btnImportSettings"
        Me.btnImportSettings.Size = New System.Drawing.Size(104, 24)
        Me.btnImportSettings.TabIndex = 1
        Me.btnImportSettings.Text = "Import Settings..."
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(320, 408)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(248, 408)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(392, 408)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 4
        Me.btnHelp.Text = "Help"
        '
        'dlgSNPPProvider
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(466, 440)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnImportSettings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSNPPProvider"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SMS Service Provider Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.TabGeneral.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabFirewall.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabSecurity.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
