Namespace WizardPages
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NameAndCredentials
    Inherits JobWizardPage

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
      Me.cbNonInteractive = New System.Windows.Forms.CheckBox
      Me.Label5 = New System.Windows.Forms.Label
      Me.Label3 = New System.Windows.Forms.Label
      Me.jobName = New System.Windows.Forms.TextBox
      Me.cbRunHighestPrivilege = New System.Windows.Forms.CheckBox
      Me.CredentialProfileSelector1 = New CredentialProfileSelector
      Me.SuspendLayout()
      '
      'cbNonInteractive
      '
      Me.cbNonInteractive.AutoSize = True
      Me.cbNonInteractive.Location = New System.Drawing.Point(3, 145)
      Me.cbNonInteractive.Name = "cbNonInteractive"
      Me.cbNonInteractive.Size = New System.Drawing.Size(286, 17)
      Me.cbNonInteractive.TabIndex = 3
      Me.cbNonInteractive.Text = "Run job on ""hidden"" desktop so it is not visible to users"
      Me.cbNonInteractive.UseVisualStyleBackColor = True
      '
      'Label5
      '
      Me.Label5.AutoSize = True
      Me.Label5.Location = New System.Drawing.Point(0, 61)
      Me.Label5.Name = "Label5"
      Me.Label5.Size = New System.Drawing.Size(375, 13)
      Me.Label5.TabIndex = 32
      Me.Label5.Text = "Enter the User ID for the Windows account that should be used to run the job:"
      '
      'Label3
      '
      Me.Label3.AutoSize = True
      Me.Label3.Location = New System.Drawing.Point(0, 7)
      Me.Label3.Name = "Label3"
      Me.Label3.Size = New System.Drawing.Size(123, 13)
      Me.Label3.TabIndex = 31
      Me.Label3.Text = "Enter a name for the job:"
      '
      'jobName
      '
      Me.jobName.Location = New System.Drawing.Point(3, 23)
      Me.jobName.MaxLength = 255
      Me.jobName.Name = "jobName"
      Me.jobName.Size = New System.Drawing.Size(370, 20)
      Me.jobName.TabIndex = 0
      '
      'cbRunHighestPrivilege
      '
      Me.cbRunHighestPrivilege.AutoSize = True
      Me.cbRunHighestPrivilege.Location = New System.Drawing.Point(3, 103)
      Me.cbRunHighestPrivilege.Name = "cbRunHighestPrivilege"
      Me.cbRunHighestPrivilege.Size = New System.Drawing.Size(273, 17)
      Me.cbRunHighestPrivilege.TabIndex = 2
      Me.cbRunHighestPrivilege.Text = "For Administrator account, run with highest privileges"
      Me.cbRunHighestPrivilege.UseVisualStyleBackColor = True
      Me.cbRunHighestPrivilege.Visible = False
      '
      'CredentialProfileSelector1
      '
      Me.CredentialProfileSelector1.Location = New System.Drawing.Point(3, 77)
      Me.CredentialProfileSelector1.MaximumSize = New System.Drawing.Size(200, 20)
      Me.CredentialProfileSelector1.Name = "CredentialProfileSelector1"
      Me.CredentialProfileSelector1.Size = New System.Drawing.Size(120, 20)
      Me.CredentialProfileSelector1.TabIndex = 1
      '
      'NameAndCredentials
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.Controls.Add(Me.cbNonInteractive)
      Me.Controls.Add(Me.Label5)
      Me.Controls.Add(Me.Label3)
      Me.Controls.Add(Me.jobName)
      Me.Controls.Add(Me.cbRunHighestPrivilege)
      Me.Controls.Add(Me.CredentialProfileSelector1)
      Me.Name = "NameAndCredentials"
      Me.PageCaption = "Job Identity"
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents cbNonInteractive As System.Windows.Forms.CheckBox
   Friend WithEvents Label5 As System.Windows.Forms.Label
   Friend WithEvents Label3 As System.Windows.Forms.Label
   Friend WithEvents jobName As System.Windows.Forms.TextBox
   Friend WithEvents cbRunHighestPrivilege As System.Windows.Forms.CheckBox
   Friend WithEvents CredentialProfileSelector1 As CredentialProfileSelector
End Class
End Namespace
