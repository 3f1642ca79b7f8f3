<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgCredentialProfiles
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
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
    Me.Cancel_Button = New System.Windows.Forms.Button
    Me.userList = New System.Windows.Forms.ListBox
    Me.EditStep = New System.Windows.Forms.Button
    Me.DeleteStep = New System.Windows.Forms.Button
    Me.AddStep = New System.Windows.Forms.Button
    Me.btnSecurity = New System.Windows.Forms.Button
    Me.btnHelp = New System.Windows.Forms.Button
    Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
    Me.TableLayoutPanel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TableLayoutPanel1.ColumnCount = 2
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.btnHelp, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 0, 0)
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(262, 373)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 1
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(128, 29)
    Me.TableLayoutPanel1.TabIndex = 0
    '
    'Cancel_Button
    '
    Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Cancel_Button.Location = New System.Drawing.Point(3, 3)
    Me.Cancel_Button.Name = "Cancel_Button"
    Me.Cancel_Button.Size = New System.Drawing.Size(58, 23)
    Me.Cancel_Button.TabIndex = 1
    Me.Cancel_Button.Text = "Close"
    '
    'userList
    '
    Me.userList.FormattingEnabled = True
    Me.userList.Location = New System.Drawing.Point(12, 12)
    Me.userList.Name = "userList"
    Me.userList.Size = New System.Drawing.Size(375, 290)
    Me.userList.Sorted = True
    Me.userList.TabIndex = 1
    '
    'EditStep
    '
    Me.EditStep.Enabled = False
    Me.EditStep.Location = New System.Drawing.Point(78, 309)
    Me.EditStep.Name = "EditStep"
    Me.EditStep.Size = New System.Drawing.Size(56, 24)
    Me.EditStep.TabIndex = 6
    Me.EditStep.Text = "Edit..."
    '
    'DeleteStep
    '
    Me.DeleteStep.Enabled = False
    Me.DeleteStep.Location = New System.Drawing.Point(142, 309)
    Me.DeleteStep.Name = "DeleteStep"
    Me.DeleteStep.Size = New System.Drawing.Size(56, 24)
    Me.DeleteStep.TabIndex = 7
    Me.DeleteStep.Text = "Delete"
    '
    'AddStep
    '
    Me.AddStep.Location = New System.Drawing.Point(14, 309)
    Me.AddStep.Name = "AddStep"
    Me.AddStep.Size = New System.Drawing.Size(56, 24)
    Me.AddStep.TabIndex = 5
    Me.AddStep.Text = "Add..."
    '
    'btnSecurity
    '
    Me.btnSecurity.Location = New System.Drawing.Point(312, 310)
    Me.btnSecurity.Name = "btnSecurity"
    Me.btnSecurity.Size = New System.Drawing.Size(75, 24)
    Me.btnSecurity.TabIndex = 8
    Me.btnSecurity.Text = "Security..."
    Me.btnSecurity.UseVisualStyleBackColor = True
    '
    'btnHelp
    '
    Me.btnHelp.Location = New System.Drawing.Point(67, 3)
    Me.btnHelp.Name = "btnHelp"
    Me.btnHelp.Size = New System.Drawing.Size(58, 23)
    Me.btnHelp.TabIndex = 9
    Me.btnHelp.Text = "Help"
    Me.btnHelp.UseVisualStyleBackColor = True
    '
    'dlgCredentialProfiles
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(402, 414)
    Me.Controls.Add(Me.btnSecurity)
    Me.Controls.Add(Me.EditStep)
    Me.Controls.Add(Me.userList)
    Me.Controls.Add(Me.DeleteStep)
    Me.Controls.Add(Me.AddStep)
    Me.Controls.Add(Me.TableLayoutPanel1)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "dlgCredentialProfiles"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Credential Profiles"
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents Cancel_Button As System.Windows.Forms.Button
  Friend WithEvents userList As System.Windows.Forms.ListBox
  Friend WithEvents EditStep As System.Windows.Forms.Button
  Friend WithEvents DeleteStep As System.Windows.Forms.Button
  Friend WithEvents AddStep As System.Windows.Forms.Button
  Friend WithEvents btnSecurity As System.Windows.Forms.Button
  Friend WithEvents btnHelp As System.Windows.Forms.Button
  Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
End Class
