Partial Class dlgMSNProvider
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabSecurity As System.Windows.Forms.TabPage
    Friend WithEvents SecurityTab1 As RenroTia.adTempus.UI.SecurityTab
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

    Friend WithEvents TabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents providerName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents userID As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents serverAddress As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents serverPort As RenroTia.adTempus.UI.NumericTextBox
    Friend WithEvents userPassword As System.Windows.Forms.TextBox
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabGeneral = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.serverPort = New RenroTia.adTempus.UI.NumericTextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.serverAddress = New System.Windows.Forms.TextBox
        Me.userPassword = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.userID = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.providerName = New System.Windows.Forms.TextBox
        Me.TabSecurity = New System.Windows.Forms.TabPage
        Me.SecurityTab1 = New RenroTia.adTempus.UI.SecurityTab
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.TabControl1.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabSecurity.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabGeneral, Me.TabSecurity})
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(384, 392)
        Me.TabControl1.TabIndex = 0
        '
        'TabGeneral
        '
        Me.TabGeneral.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.userPassword, Me.Label3, Me.userID, Me.Label2, Me.Label1, Me.providerName})
        Me.TabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Size = New System.Drawing.Size(376, 366)
        Me.TabGeneral.TabIndex = 0
        Me.TabGeneral.Text = "Provider"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label5, Me.serverPort, Me.Label4, Me.serverAddress})
        Me.GroupBox1.Location = New System.Drawing.Point(8, 112)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(360, 144)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Messenger Server"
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
        Me.serverPort.Location = New System.Drawing.Point(160, 48)
        Me.serverPort.MaxLength = 12
        Me.serverPort.Name = "serverPort"
        Me.serverPort.Size = New System.Drawing.Size(48, 20)
        Me.serverPort.TabIndex = 3
        Me.serverPort.Text = ""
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
        Me.serverAddress.Text = ""
        '
        'userPassword
        '
        Me.userPassword.Location = New System.Drawing.Point(120, 64)
        Me.userPassword.MaxLength = 50
        Me.userPassword.Name = "userPassword"
        Me.userPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.userPassword.Size = New System.Drawing.Size(208, 20)
        Me.userPassword.TabIndex = 5
        Me.userPassword.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 16)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Password:"
        '
        'userID
        '
        Me.userID.Location = New System.Drawing.Point(120, 40)
        Me.userID.MaxLength = 50
        Me.userID.Name = "userID"
        Me.userID.Size = New System.Drawing.Size(208, 20)
        Me.userID.TabIndex = 3
        Me.userID.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 2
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
        Me.providerName.Text = ""
        '
        'TabSecurity
        '
        Me.TabSecurity.Controls.AddRange(New System.Windows.Forms.Control() {Me.SecurityTab1})
        Me.TabSecurity.Location = New System.Drawing.Point(4, 22)
        Me.TabSecurity.Name = "TabSecurity"
        Me.TabSecurity.Size = New System.Drawing.Size(376, 366)
        Me.TabSecurity.TabIndex = 1
        Me.TabSecurity.Text = "Security"
        Me.TabSecurity.Visible = False
        '
        'SecurityTab1
        '
        Me.SecurityTab1.Location = New System.Drawing.Point(8, 8)
        Me.SecurityTab1.Name = "SecurityTab1"
        Me.SecurityTab1.Size = New System.Drawing.Size(360, 352)
        Me.SecurityTab1.TabIndex = 16
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(256, 408)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(184, 408)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(328, 408)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "Help"
        '
        'dlgMSNProvider
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(402, 440)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCancel, Me.btnOK, Me.btnHelp, Me.TabControl1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgMSNProvider"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "MSN Messenger Service Provider Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabSecurity.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
