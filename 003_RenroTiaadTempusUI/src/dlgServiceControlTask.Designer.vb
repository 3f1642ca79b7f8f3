Partial Class dlgServiceControlTask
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

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents stepDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents stepName As System.Windows.Forms.TextBox
    Friend WithEvents conditions As tabConditions
    Friend WithEvents responses As tabResponses
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents sctStartService As System.Windows.Forms.RadioButton
    Friend WithEvents sctStopService As System.Windows.Forms.RadioButton
    Friend WithEvents serviceSelector As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents startupParameters As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents scoMonitor As System.Windows.Forms.CheckBox
    Friend WithEvents scoTerminateOnJobAbort As System.Windows.Forms.CheckBox
    Friend WithEvents TabOptions As System.Windows.Forms.TabPage
    Friend WithEvents TabConditions As System.Windows.Forms.TabPage
    Friend WithEvents TabResponses As System.Windows.Forms.TabPage
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents stepEnabled As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabOptions = New System.Windows.Forms.TabPage
        Me.stepEnabled = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.scoTerminateOnJobAbort = New System.Windows.Forms.CheckBox
        Me.scoMonitor = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.serviceSelector = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.sctStopService = New System.Windows.Forms.RadioButton
        Me.sctStartService = New System.Windows.Forms.RadioButton
        Me.startupParameters = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.stepDescription = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.stepName = New System.Windows.Forms.TextBox
        Me.TabConditions = New System.Windows.Forms.TabPage
        Me.conditions = New tabConditions
        Me.TabResponses = New System.Windows.Forms.TabPage
        Me.responses = New tabResponses
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.TabControl1.SuspendLayout()
        Me.TabOptions.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabConditions.SuspendLayout()
        Me.TabResponses.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabOptions)
        Me.TabControl1.Controls.Add(Me.TabConditions)
        Me.TabControl1.Controls.Add(Me.TabResponses)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(576, 368)
        Me.TabControl1.TabIndex = 0
        '
        'TabOptions
        '
        Me.TabOptions.Controls.Add(Me.stepEnabled)
        Me.TabOptions.Controls.Add(Me.GroupBox2)
        Me.TabOptions.Controls.Add(Me.Label1)
        Me.TabOptions.Controls.Add(Me.serviceSelector)
        Me.TabOptions.Controls.Add(Me.GroupBox1)
        Me.TabOptions.Controls.Add(Me.Label10)
        Me.TabOptions.Controls.Add(Me.stepDescription)
        Me.TabOptions.Controls.Add(Me.Label9)
        Me.TabOptions.Controls.Add(Me.stepName)
        Me.TabOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabOptions.Name = "TabOptions"
        Me.TabOptions.Size = New System.Drawing.Size(568, 342)
        Me.TabOptions.TabIndex = 0
        Me.TabOptions.Text = "Options"
        '
        'stepEnabled
        '
        Me.stepEnabled.Location = New System.Drawing.Point(8, 48)
        Me.stepEnabled.Name = "stepEnabled"
        Me.stepEnabled.Size = New System.Drawing.Size(168, 16)
        Me.stepEnabled.TabIndex = 2
        Me.stepEnabled.Text = "Enable this step"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.scoTerminateOnJobAbort)
        Me.GroupBox2.Controls.Add(Me.scoMonitor)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 240)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(288, 80)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        '
        'scoTerminateOnJobAbort
        '
        Me.scoTerminateOnJobAbort.Location = New System.Drawing.Point(8, 48)
        Me.scoTerminateOnJobAbort.Name = "scoTerminateOnJobAbort"
        Me.scoTerminateOnJobAbort.Size = New System.Drawing.Size(240, 16)
        Me.scoTerminateOnJobAbort.TabIndex = 1
        Me.scoTerminateOnJobAbort.Text = "Stop the service if the job is terminated"
        '
        'scoMonitor
        '
        Me.scoMonitor.Location = New System.Drawing.Point(8, 24)
        Me.scoMonitor.Name = "scoMonitor"
        Me.scoMonitor.Size = New System.Drawing.Size(208, 16)
        Me.scoMonitor.TabIndex = 0
        Me.scoMonitor.Text = "Monitor the service"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Service"
        '
        'serviceSelector
        '
        Me.serviceSelector.Location = New System.Drawing.Point(8, 96)
        Me.serviceSelector.Name = "serviceSelector"
        Me.serviceSelector.Size = New System.Drawing.Size(232, 21)
        Me.serviceSelector.Sorted = True
        Me.serviceSelector.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.sctStopService)
        Me.GroupBox1.Controls.Add(Me.sctStartService)
        Me.GroupBox1.Controls.Add(Me.startupParameters)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 128)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 104)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Control Type"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(40, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Startup Parameters:"
        '
        'sctStopService
        '
        Me.sctStopService.Location = New System.Drawing.Point(16, 80)
        Me.sctStopService.Name = "sctStopService"
        Me.sctStopService.Size = New System.Drawing.Size(136, 16)
        Me.sctStopService.TabIndex = 3
        Me.sctStopService.Text = "Stop the service"
        '
        'sctStartService
        '
        Me.sctStartService.Location = New System.Drawing.Point(16, 24)
        Me.sctStartService.Name = "sctStartService"
        Me.sctStartService.Size = New System.Drawing.Size(136, 16)
        Me.sctStartService.TabIndex = 0
        Me.sctStartService.Text = "Start the service"
        '
        'startupParameters
        '
        Me.startupParameters.Location = New System.Drawing.Point(160, 49)
        Me.startupParameters.MaxLength = 255
        Me.startupParameters.Name = "startupParameters"
        Me.startupParameters.Size = New System.Drawing.Size(208, 20)
        Me.startupParameters.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(280, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 16)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Description/Notes"
        '
        'stepDescription
        '
        Me.stepDescription.AcceptsReturn = True
        Me.stepDescription.Location = New System.Drawing.Point(280, 24)
        Me.stepDescription.Multiline = True
        Me.stepDescription.Name = "stepDescription"
        Me.stepDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.stepDescription.Size = New System.Drawing.Size(224, 64)
        Me.stepDescription.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(152, 16)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Name for this step (optional)"
        '
        'stepName
        '
        Me.stepName.Location = New System.Drawing.Point(8, 24)
        Me.stepName.MaxLength = 255
        Me.stepName.Name = "stepName"
        Me.stepName.Size = New System.Drawing.Size(224, 20)
        Me.stepName.TabIndex = 1
        '
        'TabConditions
        '
        Me.TabConditions.Controls.Add(Me.conditions)
        Me.TabConditions.Location = New System.Drawing.Point(4, 22)
        Me.TabConditions.Name = "TabConditions"
        Me.TabConditions.Size = New System.Drawing.Size(568, 342)
        Me.TabConditions.TabIndex = 1
        Me.TabConditions.Text = "Conditions"
        Me.TabConditions.Visible = False
        '
        'conditions
        '
        Me.conditions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.conditions.IsReadOnly = False
        Me.conditions.Location = New System.Drawing.Point(0, 0)
        Me.conditions.Name = "conditions"
        Me.conditions.Size = New System.Drawing.Size(568, 342)
        Me.conditions.TabIndex = 11
        '
        'TabResponses
        '
        Me.TabResponses.Controls.Add(Me.responses)
        Me.TabResponses.Location = New System.Drawing.Point(4, 22)
        Me.TabResponses.Name = "TabResponses"
        Me.TabResponses.Size = New System.Drawing.Size(568, 342)
        Me.TabResponses.TabIndex = 2
        Me.TabResponses.Text = "Responses"
        Me.TabResponses.Visible = False
        '
        'responses
        '
        Me.responses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.responses.IsReadOnly = False
        Me.responses.Location = New System.Drawing.Point(0, 0)
        Me.responses.Name = "responses"
        Me.responses.Size = New System.Drawing.Size(568, 342)
        Me.responses.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(448, 384)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(376, 384)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(520, 384)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "Help"
        '
        'dlgServiceControlTask
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(594, 422)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgServiceControlTask"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Service Control Task Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.TabOptions.ResumeLayout(False)
        Me.TabOptions.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabConditions.ResumeLayout(False)
        Me.TabResponses.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
