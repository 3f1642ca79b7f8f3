<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgCredentialProfile
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgCredentialProfile))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.domain = New System.Windows.Forms.TextBox
        Me.userID = New System.Windows.Forms.TextBox
        Me.password = New System.Windows.Forms.TextBox
        Me.passwordConfirm = New System.Windows.Forms.TextBox
        Me.lblAuthorize = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabCredentials = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.credentialDescription = New System.Windows.Forms.TextBox
        Me.lblCreateCredentials = New System.Windows.Forms.Label
        Me.lblEditCredentials = New System.Windows.Forms.Label
        Me.lblSetPassword = New System.Windows.Forms.Label
        Me.lblChangePassword = New System.Windows.Forms.Label
        Me.lblOldPassword = New System.Windows.Forms.Label
        Me.oldPassword = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tabSecurity = New System.Windows.Forms.TabPage
        Me.SecurityTab1 = New RenroTia.adTempus.UI.SecurityTab
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tabCredentials.SuspendLayout()
        Me.tabSecurity.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnHelp, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(244, 414)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(192, 29)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(57, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(67, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(57, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(131, 3)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(58, 23)
        Me.btnHelp.TabIndex = 2
        Me.btnHelp.Text = "Help"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'domain
        '
        Me.domain.Location = New System.Drawing.Point(113, 101)
        Me.domain.MaxLength = 50
        Me.domain.Name = "domain"
        Me.domain.Size = New System.Drawing.Size(162, 20)
        Me.domain.TabIndex = 2
        '
        'userID
        '
        Me.userID.Location = New System.Drawing.Point(113, 126)
        Me.userID.MaxLength = 50
        Me.userID.Name = "userID"
        Me.userID.Size = New System.Drawing.Size(162, 20)
        Me.userID.TabIndex = 4
        '
        'password
        '
        Me.password.Location = New System.Drawing.Point(113, 178)
        Me.password.MaxLength = 50
        Me.password.Name = "password"
        Me.password.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.password.Size = New System.Drawing.Size(162, 20)
        Me.password.TabIndex = 8
        '
        'passwordConfirm
        '
        Me.passwordConfirm.Location = New System.Drawing.Point(113, 204)
        Me.passwordConfirm.MaxLength = 50
        Me.passwordConfirm.Name = "passwordConfirm"
        Me.passwordConfirm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.passwordConfirm.Size = New System.Drawing.Size(162, 20)
        Me.passwordConfirm.TabIndex = 10
        '
        'lblAuthorize
        '
        Me.lblAuthorize.Location = New System.Drawing.Point(10, 13)
        Me.lblAuthorize.Name = "lblAuthorize"
        Me.lblAuthorize.Size = New System.Drawing.Size(404, 54)
        Me.lblAuthorize.TabIndex = 5
        Me.lblAuthorize.Text = resources.GetString("lblAuthorize.Text")
        Me.lblAuthorize.Visible = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabCredentials)
        Me.TabControl1.Controls.Add(Me.tabSecurity)
        Me.TabControl1.Location = New System.Drawing.Point(8, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(428, 396)
        Me.TabControl1.TabIndex = 0
        '
        'tabCredentials
        '
        Me.tabCredentials.Controls.Add(Me.Label3)
        Me.tabCredentials.Controls.Add(Me.credentialDescription)
        Me.tabCredentials.Controls.Add(Me.lblCreateCredentials)
        Me.tabCredentials.Controls.Add(Me.lblEditCredentials)
        Me.tabCredentials.Controls.Add(Me.lblSetPassword)
        Me.tabCredentials.Controls.Add(Me.lblChangePassword)
        Me.tabCredentials.Controls.Add(Me.lblOldPassword)
        Me.tabCredentials.Controls.Add(Me.oldPassword)
        Me.tabCredentials.Controls.Add(Me.Label4)
        Me.tabCredentials.Controls.Add(Me.lblPassword)
        Me.tabCredentials.Controls.Add(Me.Label2)
        Me.tabCredentials.Controls.Add(Me.Label1)
        Me.tabCredentials.Controls.Add(Me.domain)
        Me.tabCredentials.Controls.Add(Me.lblAuthorize)
        Me.tabCredentials.Controls.Add(Me.userID)
        Me.tabCredentials.Controls.Add(Me.passwordConfirm)
        Me.tabCredentials.Controls.Add(Me.password)
        Me.tabCredentials.Location = New System.Drawing.Point(4, 22)
        Me.tabCredentials.Name = "tabCredentials"
        Me.tabCredentials.Padding = New System.Windows.Forms.Padding(3)
        Me.tabCredentials.Size = New System.Drawing.Size(420, 370)
        Me.tabCredentials.TabIndex = 0
        Me.tabCredentials.Text = "Credentials"
        Me.tabCredentials.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 234)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Comments:"
        '
        'credentialDescription
        '
        Me.credentialDescription.Location = New System.Drawing.Point(113, 230)
        Me.credentialDescription.Multiline = True
        Me.credentialDescription.Name = "credentialDescription"
        Me.credentialDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.credentialDescription.Size = New System.Drawing.Size(301, 83)
        Me.credentialDescription.TabIndex = 12
        '
        'lblCreateCredentials
        '
        Me.lblCreateCredentials.Location = New System.Drawing.Point(10, 13)
        Me.lblCreateCredentials.Name = "lblCreateCredentials"
        Me.lblCreateCredentials.Size = New System.Drawing.Size(404, 54)
        Me.lblCreateCredentials.TabIndex = 0
        Me.lblCreateCredentials.Text = resources.GetString("lblCreateCredentials.Text")
        Me.lblCreateCredentials.Visible = False
        '
        'lblEditCredentials
        '
        Me.lblEditCredentials.Location = New System.Drawing.Point(10, 13)
        Me.lblEditCredentials.Name = "lblEditCredentials"
        Me.lblEditCredentials.Size = New System.Drawing.Size(404, 54)
        Me.lblEditCredentials.TabIndex = 14
        Me.lblEditCredentials.Text = resources.GetString("lblEditCredentials.Text")
        Me.lblEditCredentials.Visible = False
        '
        'lblSetPassword
        '
        Me.lblSetPassword.Location = New System.Drawing.Point(10, 13)
        Me.lblSetPassword.Name = "lblSetPassword"
        Me.lblSetPassword.Size = New System.Drawing.Size(404, 54)
        Me.lblSetPassword.TabIndex = 13
        Me.lblSetPassword.Text = "To set the password for this profile, enter and confirm the new password below. T" & _
            "his action will immediately affect all jobs that use these credentials."
        Me.lblSetPassword.Visible = False
        '
        'lblChangePassword
        '
        Me.lblChangePassword.Location = New System.Drawing.Point(10, 13)
        Me.lblChangePassword.Name = "lblChangePassword"
        Me.lblChangePassword.Size = New System.Drawing.Size(404, 54)
        Me.lblChangePassword.TabIndex = 12
        Me.lblChangePassword.Text = "To change the password for this profile, enter both the old and new passwords bel" & _
            "ow. This action will immediately affect all jobs that use these credentials."
        Me.lblChangePassword.Visible = False
        '
        'lblOldPassword
        '
        Me.lblOldPassword.AutoSize = True
        Me.lblOldPassword.Location = New System.Drawing.Point(10, 152)
        Me.lblOldPassword.Name = "lblOldPassword"
        Me.lblOldPassword.Size = New System.Drawing.Size(75, 13)
        Me.lblOldPassword.TabIndex = 5
        Me.lblOldPassword.Text = "Old Password:"
        Me.lblOldPassword.Visible = False
        '
        'oldPassword
        '
        Me.oldPassword.Location = New System.Drawing.Point(113, 152)
        Me.oldPassword.MaxLength = 50
        Me.oldPassword.Name = "oldPassword"
        Me.oldPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.oldPassword.Size = New System.Drawing.Size(162, 20)
        Me.oldPassword.TabIndex = 6
        Me.oldPassword.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 204)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Confirm Password::"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(10, 178)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPassword.TabIndex = 7
        Me.lblPassword.Text = "Password:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 126)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "User ID:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 101)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Domain:"
        '
        'tabSecurity
        '
        Me.tabSecurity.Controls.Add(Me.SecurityTab1)
        Me.tabSecurity.Location = New System.Drawing.Point(4, 22)
        Me.tabSecurity.Name = "tabSecurity"
        Me.tabSecurity.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSecurity.Size = New System.Drawing.Size(420, 370)
        Me.tabSecurity.TabIndex = 1
        Me.tabSecurity.Text = "Security"
        Me.tabSecurity.UseVisualStyleBackColor = True
        '
        'SecurityTab1
        '
        Me.SecurityTab1.AllowChanges = True
        Me.SecurityTab1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SecurityTab1.Location = New System.Drawing.Point(3, 3)
        Me.SecurityTab1.Name = "SecurityTab1"
        Me.SecurityTab1.ReplaceChildPermissions = False
        Me.SecurityTab1.ShowReplaceChildPermissions = False
        Me.SecurityTab1.Size = New System.Drawing.Size(414, 364)
        Me.SecurityTab1.TabIndex = 42
        '
        'dlgCredentialProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(448, 455)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgCredentialProfile"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "User Credentials"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tabCredentials.ResumeLayout(False)
        Me.tabCredentials.PerformLayout()
        Me.tabSecurity.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents domain As System.Windows.Forms.TextBox
    Friend WithEvents userID As System.Windows.Forms.TextBox
    Friend WithEvents password As System.Windows.Forms.TextBox
    Friend WithEvents passwordConfirm As System.Windows.Forms.TextBox
    Friend WithEvents lblAuthorize As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabCredentials As System.Windows.Forms.TabPage
    Friend WithEvents tabSecurity As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SecurityTab1 As RenroTia.adTempus.UI.SecurityTab
    Friend WithEvents lblOldPassword As System.Windows.Forms.Label
    Friend WithEvents oldPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblChangePassword As System.Windows.Forms.Label
    Friend WithEvents lblSetPassword As System.Windows.Forms.Label
    Friend WithEvents lblEditCredentials As System.Windows.Forms.Label
    Friend WithEvents lblCreateCredentials As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents credentialDescription As System.Windows.Forms.TextBox
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider

End Class
