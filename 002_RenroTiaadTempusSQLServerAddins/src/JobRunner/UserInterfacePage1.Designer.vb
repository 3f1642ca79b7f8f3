Namespace JobRunner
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserInterfacePage1))
        Me.Label1 = New System.Windows.Forms.Label
        Me.serverName = New System.Windows.Forms.TextBox
        Me.jobName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbMonitorJob = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CredentialProfileSelector1 = New RenroTia.adTempus.UI.CredentialProfileSelector
        Me.rbUseCredentials = New System.Windows.Forms.RadioButton
        Me.rbNoCredentials = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Server Name:"
        '
        'serverName
        '
        Me.serverName.Location = New System.Drawing.Point(85, 18)
        Me.serverName.Name = "serverName"
        Me.serverName.Size = New System.Drawing.Size(148, 20)
        Me.serverName.TabIndex = 1
        '
        'jobName
        '
        Me.jobName.Location = New System.Drawing.Point(85, 44)
        Me.jobName.Name = "jobName"
        Me.jobName.Size = New System.Drawing.Size(148, 20)
        Me.jobName.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Job Name:"
        '
        'cbMonitorJob
        '
        Me.cbMonitorJob.AutoSize = True
        Me.cbMonitorJob.Location = New System.Drawing.Point(13, 70)
        Me.cbMonitorJob.Name = "cbMonitorJob"
        Me.cbMonitorJob.Size = New System.Drawing.Size(96, 17)
        Me.cbMonitorJob.TabIndex = 4
        Me.cbMonitorJob.Text = "Monitor the job"
        Me.cbMonitorJob.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(31, 90)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(566, 69)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CredentialProfileSelector1)
        Me.GroupBox1.Controls.Add(Me.rbUseCredentials)
        Me.GroupBox1.Controls.Add(Me.rbNoCredentials)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 162)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(453, 77)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Credentials"
        '
        'CredentialProfileSelector1
        '
        Me.CredentialProfileSelector1.Location = New System.Drawing.Point(309, 42)
        Me.CredentialProfileSelector1.MaximumSize = New System.Drawing.Size(200, 20)
        Me.CredentialProfileSelector1.MinimumSize = New System.Drawing.Size(134, 20)
        Me.CredentialProfileSelector1.Name = "CredentialProfileSelector1"
        Me.CredentialProfileSelector1.Size = New System.Drawing.Size(134, 20)
        Me.CredentialProfileSelector1.TabIndex = 3
        '
        'rbUseCredentials
        '
        Me.rbUseCredentials.AutoSize = True
        Me.rbUseCredentials.Location = New System.Drawing.Point(7, 44)
        Me.rbUseCredentials.Name = "rbUseCredentials"
        Me.rbUseCredentials.Size = New System.Drawing.Size(295, 17)
        Me.rbUseCredentials.TabIndex = 1
        Me.rbUseCredentials.TabStop = True
        Me.rbUseCredentials.Text = "Use the following SQL Server login (SQL Server security):"
        Me.rbUseCredentials.UseVisualStyleBackColor = True
        '
        'rbNoCredentials
        '
        Me.rbNoCredentials.AutoSize = True
        Me.rbNoCredentials.Checked = True
        Me.rbNoCredentials.Location = New System.Drawing.Point(7, 20)
        Me.rbNoCredentials.Name = "rbNoCredentials"
        Me.rbNoCredentials.Size = New System.Drawing.Size(235, 17)
        Me.rbNoCredentials.TabIndex = 0
        Me.rbNoCredentials.TabStop = True
        Me.rbNoCredentials.Text = "Use the job's credentials (integrated security)"
        Me.rbNoCredentials.UseVisualStyleBackColor = True
        '
        'UserInterfacePage1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cbMonitorJob)
        Me.Controls.Add(Me.jobName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.serverName)
        Me.Controls.Add(Me.Label1)
        Me.Name = "UserInterfacePage1"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents serverName As System.Windows.Forms.TextBox
    Friend WithEvents jobName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbMonitorJob As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbUseCredentials As System.Windows.Forms.RadioButton
    Friend WithEvents rbNoCredentials As System.Windows.Forms.RadioButton
    Friend WithEvents CredentialProfileSelector1 As RenroTia.adTempus.UI.CredentialProfileSelector
End Class
End Namespace
