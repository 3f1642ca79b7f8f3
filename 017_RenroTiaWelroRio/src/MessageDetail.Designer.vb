Partial Class MessageDetail
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MessageDetail))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.additionalInfo = New System.Windows.Forms.RichTextBox()
        Me.messageNumber = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.messageText = New System.Windows.Forms.RichTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.messageSource = New System.Windows.Forms.RichTextBox()
        Me.copyToClipboard = New System.Windows.Forms.Button()
        Me.errorLookupLink = New System.Windows.Forms.LinkLabel()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Button1.Location = New System.Drawing.Point(325, 367)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Close"
        '
        'additionalInfo
        '
        Me.additionalInfo.BackColor = System.Drawing.SystemColors.Control
        Me.additionalInfo.Location = New System.Drawing.Point(7, 175)
        Me.additionalInfo.Name = "additionalInfo"
        Me.additionalInfo.ReadOnly = True
        Me.additionalInfo.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.additionalInfo.Size = New System.Drawing.Size(392, 80)
        Me.additionalInfo.TabIndex = 2
        Me.additionalInfo.Text = ""
        '
        'messageNumber
        '
        Me.messageNumber.Location = New System.Drawing.Point(120, 8)
        Me.messageNumber.Name = "messageNumber"
        Me.messageNumber.ReadOnly = True
        Me.messageNumber.Size = New System.Drawing.Size(128, 20)
        Me.messageNumber.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Message Number:"
        '
        'messageText
        '
        Me.messageText.BackColor = System.Drawing.SystemColors.Control
        Me.messageText.Location = New System.Drawing.Point(8, 48)
        Me.messageText.Name = "messageText"
        Me.messageText.ReadOnly = True
        Me.messageText.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.messageText.Size = New System.Drawing.Size(392, 95)
        Me.messageText.TabIndex = 5
        Me.messageText.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Message"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(7, 159)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Additional Information"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(7, 263)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Source"
        '
        'messageSource
        '
        Me.messageSource.BackColor = System.Drawing.SystemColors.Control
        Me.messageSource.Location = New System.Drawing.Point(7, 279)
        Me.messageSource.Name = "messageSource"
        Me.messageSource.ReadOnly = True
        Me.messageSource.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.messageSource.Size = New System.Drawing.Size(392, 40)
        Me.messageSource.TabIndex = 8
        Me.messageSource.Text = ""
        '
        'copyToClipboard
        '
        Me.copyToClipboard.Location = New System.Drawing.Point(126, 367)
        Me.copyToClipboard.Name = "copyToClipboard"
        Me.copyToClipboard.Size = New System.Drawing.Size(112, 23)
        Me.copyToClipboard.TabIndex = 10
        Me.copyToClipboard.Text = "Copy to Clipboard"
        '
        'errorLookupLink
        '
        Me.errorLookupLink.AutoSize = True
        Me.errorLookupLink.Location = New System.Drawing.Point(4, 335)
        Me.errorLookupLink.Name = "errorLookupLink"
        Me.errorLookupLink.Size = New System.Drawing.Size(251, 13)
        Me.errorLookupLink.TabIndex = 13
        Me.errorLookupLink.TabStop = True
        Me.errorLookupLink.Text = "Look online for more information about this message"
        Me.errorLookupLink.Visible = False
        '
        'btnHelp
        '
        Me.btnHelp.Enabled = False
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnHelp.Location = New System.Drawing.Point(244, 367)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(75, 23)
        Me.btnHelp.TabIndex = 14
        Me.btnHelp.Text = "Help"
        '
        'MessageDetail
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button1
        Me.ClientSize = New System.Drawing.Size(410, 402)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.errorLookupLink)
        Me.Controls.Add(Me.copyToClipboard)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.messageSource)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.messageText)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.messageNumber)
        Me.Controls.Add(Me.additionalInfo)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MessageDetail"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Message Details"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents additionalInfo As System.Windows.Forms.RichTextBox
    Friend WithEvents messageNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents messageText As System.Windows.Forms.RichTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents messageSource As System.Windows.Forms.RichTextBox
    Friend WithEvents copyToClipboard As System.Windows.Forms.Button
    Friend WithEvents errorLookupLink As System.Windows.Forms.LinkLabel
End Class
