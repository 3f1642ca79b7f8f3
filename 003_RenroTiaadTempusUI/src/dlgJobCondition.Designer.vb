Partial Class dlgJobCondition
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
    Friend WithEvents ConditionWaitSelector1 As RenroTia.adTempus.UI.ConditionWaitSelector
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents JobSelector As RenroTia.adTempus.UI.JobSelector
    Friend WithEvents remoteJobSelector As RenroTia.adTempus.UI.RemoteJobSelector
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents jciMostRecent As System.Windows.Forms.RadioButton
    Friend WithEvents jciMostRecentSinceLastExecution As System.Windows.Forms.RadioButton
    Friend WithEvents jciAnySinceLastExecution As System.Windows.Forms.RadioButton
    Friend WithEvents rule As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents jcoStaysTriggered As System.Windows.Forms.CheckBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents instanceGroup As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents localJob As System.Windows.Forms.RadioButton
    Friend WithEvents remoteComputer As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.instanceGroup = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.jciAnySinceLastExecution = New System.Windows.Forms.RadioButton
        Me.jciMostRecentSinceLastExecution = New System.Windows.Forms.RadioButton
        Me.jciMostRecent = New System.Windows.Forms.RadioButton
        Me.rule = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.jcoStaysTriggered = New System.Windows.Forms.CheckBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.remoteJobSelector = New RenroTia.adTempus.UI.RemoteJobSelector
        Me.JobSelector = New RenroTia.adTempus.UI.JobSelector
        Me.remoteComputer = New System.Windows.Forms.RadioButton
        Me.localJob = New System.Windows.Forms.RadioButton
        Me.ConditionWaitSelector1 = New RenroTia.adTempus.UI.ConditionWaitSelector
        Me.instanceGroup.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(414, 430)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(342, 430)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(486, 430)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 10
        Me.btnHelp.Text = "Help"
        '
        'instanceGroup
        '
        Me.instanceGroup.Controls.Add(Me.Label3)
        Me.instanceGroup.Controls.Add(Me.Label1)
        Me.instanceGroup.Controls.Add(Me.jciAnySinceLastExecution)
        Me.instanceGroup.Controls.Add(Me.jciMostRecentSinceLastExecution)
        Me.instanceGroup.Controls.Add(Me.jciMostRecent)
        Me.instanceGroup.Location = New System.Drawing.Point(8, 160)
        Me.instanceGroup.Name = "instanceGroup"
        Me.instanceGroup.Size = New System.Drawing.Size(536, 132)
        Me.instanceGroup.TabIndex = 3
        Me.instanceGroup.TabStop = False
        Me.instanceGroup.Text = "Instance"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Special Scenarios:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Recommended Setting:"
        '
        'jciAnySinceLastExecution
        '
        Me.jciAnySinceLastExecution.AutoSize = True
        Me.jciAnySinceLastExecution.Location = New System.Drawing.Point(8, 106)
        Me.jciAnySinceLastExecution.Name = "jciAnySinceLastExecution"
        Me.jciAnySinceLastExecution.Size = New System.Drawing.Size(280, 17)
        Me.jciAnySinceLastExecution.TabIndex = 2
        Me.jciAnySinceLastExecution.Text = "Any instance since the previous execution of job ""%1"""
        '
        'jciMostRecentSinceLastExecution
        '
        Me.jciMostRecentSinceLastExecution.AutoSize = True
        Me.jciMostRecentSinceLastExecution.Location = New System.Drawing.Point(8, 36)
        Me.jciMostRecentSinceLastExecution.Name = "jciMostRecentSinceLastExecution"
        Me.jciMostRecentSinceLastExecution.Size = New System.Drawing.Size(339, 17)
        Me.jciMostRecentSinceLastExecution.TabIndex = 1
        Me.jciMostRecentSinceLastExecution.Text = "The most recent instance since the previous execution of job ""%1"""
        '
        'jciMostRecent
        '
        Me.jciMostRecent.Location = New System.Drawing.Point(8, 88)
        Me.jciMostRecent.Name = "jciMostRecent"
        Me.jciMostRecent.Size = New System.Drawing.Size(192, 16)
        Me.jciMostRecent.TabIndex = 0
        Me.jciMostRecent.Text = "The most recent instance"
        '
        'rule
        '
        Me.rule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.rule.Location = New System.Drawing.Point(8, 128)
        Me.rule.Name = "rule"
        Me.rule.Size = New System.Drawing.Size(392, 21)
        Me.rule.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Rule"
        '
        'jcoStaysTriggered
        '
        Me.jcoStaysTriggered.Location = New System.Drawing.Point(8, 397)
        Me.jcoStaysTriggered.Name = "jcoStaysTriggered"
        Me.jcoStaysTriggered.Size = New System.Drawing.Size(328, 16)
        Me.jcoStaysTriggered.TabIndex = 7
        Me.jcoStaysTriggered.Text = "Once satisfied, do not re-evaluate for this instance"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.remoteJobSelector)
        Me.GroupBox1.Controls.Add(Me.JobSelector)
        Me.GroupBox1.Controls.Add(Me.remoteComputer)
        Me.GroupBox1.Controls.Add(Me.localJob)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(480, 80)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Depend on job"
        '
        'remoteJobSelector
        '
        Me.remoteJobSelector.Location = New System.Drawing.Point(216, 51)
        Me.remoteJobSelector.MaximumSize = New System.Drawing.Size(400, 25)
        Me.remoteJobSelector.MinimumSize = New System.Drawing.Size(100, 25)
        Me.remoteJobSelector.Name = "remoteJobSelector"
        Me.remoteJobSelector.SelectedJobOID = ""
        Me.remoteJobSelector.SelectedServerName = ""
        Me.remoteJobSelector.Size = New System.Drawing.Size(254, 25)
        Me.remoteJobSelector.TabIndex = 6
        '
        'JobSelector
        '
        Me.JobSelector.Location = New System.Drawing.Point(216, 24)
        Me.JobSelector.MaximumSize = New System.Drawing.Size(400, 25)
        Me.JobSelector.MinimumSize = New System.Drawing.Size(100, 25)
        Me.JobSelector.Name = "JobSelector"
        Me.JobSelector.SelectedJobOID = ""
        Me.JobSelector.Size = New System.Drawing.Size(254, 25)
        Me.JobSelector.TabIndex = 5
        '
        'remoteComputer
        '
        Me.remoteComputer.Location = New System.Drawing.Point(8, 52)
        Me.remoteComputer.Name = "remoteComputer"
        Me.remoteComputer.Size = New System.Drawing.Size(176, 16)
        Me.remoteComputer.TabIndex = 2
        Me.remoteComputer.Text = "A job on a different computer:"
        '
        'localJob
        '
        Me.localJob.Checked = True
        Me.localJob.Location = New System.Drawing.Point(8, 24)
        Me.localJob.Name = "localJob"
        Me.localJob.Size = New System.Drawing.Size(200, 16)
        Me.localJob.TabIndex = 0
        Me.localJob.TabStop = True
        Me.localJob.Text = "Another job on the same computer:"
        '
        'ConditionWaitSelector1
        '
        Me.ConditionWaitSelector1.Location = New System.Drawing.Point(8, 298)
        Me.ConditionWaitSelector1.Name = "ConditionWaitSelector1"
        Me.ConditionWaitSelector1.Size = New System.Drawing.Size(419, 93)
        Me.ConditionWaitSelector1.TabIndex = 15
        Me.ConditionWaitSelector1.WaitLimit = 0
        '
        'dlgJobCondition
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(556, 462)
        Me.Controls.Add(Me.ConditionWaitSelector1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.jcoStaysTriggered)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.rule)
        Me.Controls.Add(Me.instanceGroup)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgJobCondition"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Job Condition Properties"
        Me.instanceGroup.ResumeLayout(False)
        Me.instanceGroup.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
