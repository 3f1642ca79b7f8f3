<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserInterfacePage1
    Inherits RenroTia.adTempus.AddinSupport.Client.CustomTaskTabPage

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
        Me.Label1 = New System.Windows.Forms.Label
        Me.targetURL = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CredentialProfileSelector1 = New RenroTia.adTempus.UI.CredentialProfileSelector
        Me.Label2 = New System.Windows.Forms.Label
        Me.rbUseCredentials = New System.Windows.Forms.RadioButton
        Me.rbNoCredentials = New System.Windows.Forms.RadioButton
        Me.cbCaptureResponse = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cbSaveToFile = New System.Windows.Forms.CheckBox
        Me.saveToFileName = New System.Windows.Forms.TextBox
        Me.btnSelectTarget = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(14, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "URL to Request"
        '
        'targetURL
        '
        Me.targetURL.Location = New System.Drawing.Point(17, 42)
        Me.targetURL.Name = "targetURL"
        Me.targetURL.Size = New System.Drawing.Size(567, 20)
        Me.targetURL.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CredentialProfileSelector1)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.rbUseCredentials)
        Me.GroupBox1.Controls.Add(Me.rbNoCredentials)
        Me.GroupBox1.Location = New System.Drawing.Point(17, 68)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(279, 115)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Credentials"
        '
        'CredentialProfileSelector1
        '
        Me.CredentialProfileSelector1.Enabled = False
        Me.CredentialProfileSelector1.Location = New System.Drawing.Point(79, 67)
        Me.CredentialProfileSelector1.MaximumSize = New System.Drawing.Size(200, 20)
        Me.CredentialProfileSelector1.MinimumSize = New System.Drawing.Size(134, 20)
        Me.CredentialProfileSelector1.Name = "CredentialProfileSelector1"
        Me.CredentialProfileSelector1.Size = New System.Drawing.Size(156, 20)
        Me.CredentialProfileSelector1.TabIndex = 17
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(27, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "User ID:"
        '
        'rbUseCredentials
        '
        Me.rbUseCredentials.AutoSize = True
        Me.rbUseCredentials.Location = New System.Drawing.Point(7, 44)
        Me.rbUseCredentials.Name = "rbUseCredentials"
        Me.rbUseCredentials.Size = New System.Drawing.Size(257, 17)
        Me.rbUseCredentials.TabIndex = 1
        Me.rbUseCredentials.TabStop = True
        Me.rbUseCredentials.Text = "Send the following credentials to the Web server:"
        Me.rbUseCredentials.UseVisualStyleBackColor = True
        '
        'rbNoCredentials
        '
        Me.rbNoCredentials.AutoSize = True
        Me.rbNoCredentials.Checked = True
        Me.rbNoCredentials.Location = New System.Drawing.Point(7, 20)
        Me.rbNoCredentials.Name = "rbNoCredentials"
        Me.rbNoCredentials.Size = New System.Drawing.Size(140, 17)
        Me.rbNoCredentials.TabIndex = 0
        Me.rbNoCredentials.TabStop = True
        Me.rbNoCredentials.Text = "Use the job's credentials"
        Me.rbNoCredentials.UseVisualStyleBackColor = True
        '
        'cbCaptureResponse
        '
        Me.cbCaptureResponse.AutoSize = True
        Me.cbCaptureResponse.Location = New System.Drawing.Point(17, 222)
        Me.cbCaptureResponse.Name = "cbCaptureResponse"
        Me.cbCaptureResponse.Size = New System.Drawing.Size(187, 17)
        Me.cbCaptureResponse.TabIndex = 4
        Me.cbCaptureResponse.Text = "As a captured file in the job history"
        Me.cbCaptureResponse.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 203)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(214, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Save the page or file returned by the server:"
        '
        'cbSaveToFile
        '
        Me.cbSaveToFile.AutoSize = True
        Me.cbSaveToFile.Location = New System.Drawing.Point(17, 247)
        Me.cbSaveToFile.Name = "cbSaveToFile"
        Me.cbSaveToFile.Size = New System.Drawing.Size(120, 17)
        Me.cbSaveToFile.TabIndex = 6
        Me.cbSaveToFile.Text = "To the following file:"
        Me.cbSaveToFile.UseVisualStyleBackColor = True
        '
        'saveToFileName
        '
        Me.saveToFileName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.saveToFileName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.saveToFileName.Enabled = False
        Me.saveToFileName.Location = New System.Drawing.Point(143, 245)
        Me.saveToFileName.Name = "saveToFileName"
        Me.saveToFileName.Size = New System.Drawing.Size(417, 20)
        Me.saveToFileName.TabIndex = 7
        '
        'btnSelectTarget
        '
        Me.btnSelectTarget.Location = New System.Drawing.Point(566, 243)
        Me.btnSelectTarget.Name = "btnSelectTarget"
        Me.btnSelectTarget.Size = New System.Drawing.Size(24, 23)
        Me.btnSelectTarget.TabIndex = 8
        Me.btnSelectTarget.Text = "..."
        Me.btnSelectTarget.UseVisualStyleBackColor = True
        '
        'UserInterfacePage1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnSelectTarget)
        Me.Controls.Add(Me.saveToFileName)
        Me.Controls.Add(Me.cbSaveToFile)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cbCaptureResponse)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.targetURL)
        Me.Controls.Add(Me.Label1)
        Me.Name = "UserInterfacePage1"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents targetURL As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rbUseCredentials As System.Windows.Forms.RadioButton
    Friend WithEvents rbNoCredentials As System.Windows.Forms.RadioButton
    Friend WithEvents cbCaptureResponse As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbSaveToFile As System.Windows.Forms.CheckBox
    Friend WithEvents saveToFileName As System.Windows.Forms.TextBox
    Friend WithEvents btnSelectTarget As System.Windows.Forms.Button
    Friend WithEvents CredentialProfileSelector1 As RenroTia.adTempus.UI.CredentialProfileSelector

End Class
