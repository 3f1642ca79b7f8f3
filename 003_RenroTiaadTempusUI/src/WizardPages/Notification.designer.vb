Namespace WizardPages
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Notification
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
      Me.cbSendNotification = New System.Windows.Forms.CheckBox
      Me.Panel1 = New System.Windows.Forms.Panel
      Me.recipientList = New RenroTia.adTempus.UI.notificationRecipientList
      Me.Label1 = New System.Windows.Forms.Label
      Me.Label2 = New System.Windows.Forms.Label
      Me.Panel1.SuspendLayout()
      Me.SuspendLayout()
      '
      'cbSendNotification
      '
      Me.cbSendNotification.AutoSize = True
      Me.cbSendNotification.Location = New System.Drawing.Point(4, 4)
      Me.cbSendNotification.Name = "cbSendNotification"
      Me.cbSendNotification.Size = New System.Drawing.Size(199, 17)
      Me.cbSendNotification.TabIndex = 0
      Me.cbSendNotification.Text = "Send e-mail notification if the job fails"
      Me.cbSendNotification.UseVisualStyleBackColor = True
      '
      'Panel1
      '
      Me.Panel1.Controls.Add(Me.Label2)
      Me.Panel1.Controls.Add(Me.Label1)
      Me.Panel1.Controls.Add(Me.recipientList)
      Me.Panel1.Enabled = False
      Me.Panel1.Location = New System.Drawing.Point(4, 27)
      Me.Panel1.Name = "Panel1"
      Me.Panel1.Size = New System.Drawing.Size(548, 234)
      Me.Panel1.TabIndex = 1
      '
      'recipientList
      '
      Me.recipientList.IsReadOnly = False
      Me.recipientList.Location = New System.Drawing.Point(3, 31)
      Me.recipientList.Name = "recipientList"
      Me.recipientList.Size = New System.Drawing.Size(312, 104)
      Me.recipientList.TabIndex = 1
      '
      'Label1
      '
      Me.Label1.AutoSize = True
      Me.Label1.Location = New System.Drawing.Point(3, 15)
      Me.Label1.Name = "Label1"
      Me.Label1.Size = New System.Drawing.Size(240, 13)
      Me.Label1.TabIndex = 2
      Me.Label1.Text = "Notification will be sent to the following recipients:"
      '
      'Label2
      '
      Me.Label2.Location = New System.Drawing.Point(3, 154)
      Me.Label2.Name = "Label2"
      Me.Label2.Size = New System.Drawing.Size(542, 38)
      Me.Label2.TabIndex = 3
      Me.Label2.Text = "A system-generated default message will be sent, informing the recipients that th" & _
          "e job has failed. You may define your own message instead by editing the job's p" & _
          "roperties."
      '
      'Notification
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.Controls.Add(Me.Panel1)
      Me.Controls.Add(Me.cbSendNotification)
      Me.Name = "Notification"
      Me.Panel1.ResumeLayout(False)
      Me.Panel1.PerformLayout()
      Me.ResumeLayout(False)
      Me.PerformLayout()

   End Sub
   Friend WithEvents cbSendNotification As System.Windows.Forms.CheckBox
   Friend WithEvents Panel1 As System.Windows.Forms.Panel
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents recipientList As notificationRecipientList
   Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
End Namespace
