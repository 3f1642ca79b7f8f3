Partial Public Class dlgRestartTask
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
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

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents conditions As RenroTia.adTempus.UI.tabConditions
    Friend WithEvents responses As RenroTia.adTempus.UI.tabResponses
    Friend WithEvents roForceAppsClosed As System.Windows.Forms.CheckBox
    Friend WithEvents roRestart As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents stepDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents stepName As System.Windows.Forms.TextBox
    Friend WithEvents delay As System.Windows.Forms.NumericUpDown
    Friend WithEvents warningMessage As System.Windows.Forms.TextBox
    Friend WithEvents TabOptions As System.Windows.Forms.TabPage
    Friend WithEvents TabConditions As System.Windows.Forms.TabPage
    Friend WithEvents TabResponses As System.Windows.Forms.TabPage
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents stepEnabled As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabOptions = New System.Windows.Forms.TabPage
        Me.stepEnabled = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.stepDescription = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.stepName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.delay = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.warningMessage = New System.Windows.Forms.TextBox
        Me.roForceAppsClosed = New System.Windows.Forms.CheckBox
        Me.roRestart = New System.Windows.Forms.CheckBox
        Me.TabConditions = New System.Windows.Forms.TabPage
        Me.conditions = New RenroTia.adTempus.UI.tabConditions
        Me.TabResponses = New System.Windows.Forms.TabPage
        Me.responses = New RenroTia.adTempus.UI.tabResponses
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.TabControl1.SuspendLayout()
        Me.TabOptions.SuspendLayout()
        CType(Me.delay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabConditions.SuspendLayout()
        Me.TabResponses.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(440, 384)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(368, 384)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(512, 384)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "Help"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabOptions)
        Me.TabControl1.Controls.Add(Me.TabConditions)
        Me.TabControl1.Controls.Add(Me.TabResponses)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(568, 368)
        Me.TabControl1.TabIndex = 0
        '
        'TabOptions
        '
        Me.TabOptions.Controls.Add(Me.stepEnabled)
        Me.TabOptions.Controls.Add(Me.Label10)
        Me.TabOptions.Controls.Add(Me.stepDescription)
        Me.TabOptions.Controls.Add(Me.Label9)
        Me.TabOptions.Controls.Add(Me.stepName)
        Me.TabOptions.Controls.Add(Me.Label3)
        Me.TabOptions.Controls.Add(Me.Label2)
        Me.TabOptions.Controls.Add(Me.delay)
        Me.TabOptions.Controls.Add(Me.Label1)
        Me.TabOptions.Controls.Add(Me.warningMessage)
        Me.TabOptions.Controls.Add(Me.roForceAppsClosed)
        Me.TabOptions.Controls.Add(Me.roRestart)
        Me.TabOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabOptions.Name = "TabOptions"
        Me.TabOptions.Size = New System.Drawing.Size(560, 342)
        Me.TabOptions.TabIndex = 0
        Me.TabOptions.Text = "General"
        '
        'stepEnabled
        '
        Me.stepEnabled.AutoSize = True
        Me.stepEnabled.Location = New System.Drawing.Point(8, 48)
        Me.stepEnabled.Name = "stepEnabled"
        Me.stepEnabled.Size = New System.Drawing.Size(101, 17)
        Me.stepEnabled.TabIndex = 2
        Me.stepEnabled.Text = "Enable this step"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(280, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(93, 13)
        Me.Label10.TabIndex = 10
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
        Me.stepDescription.TabIndex = 11
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(138, 13)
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
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 16)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "seconds before shutting down"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(200, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "After displaying warning message, wait"
        '
        'delay
        '
        Me.delay.Location = New System.Drawing.Point(216, 80)
        Me.delay.Maximum = New Decimal(New Integer() {10800, 0, 0, 0})
        Me.delay.Name = "delay"
        Me.delay.Size = New System.Drawing.Size(48, 20)
        Me.delay.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 184)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(320, 32)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Display the following additional information in the warning message:"
        '
        'warningMessage
        '
        Me.warningMessage.AcceptsReturn = True
        Me.warningMessage.Location = New System.Drawing.Point(8, 224)
        Me.warningMessage.MaxLength = 255
        Me.warningMessage.Multiline = True
        Me.warningMessage.Name = "warningMessage"
        Me.warningMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.warningMessage.Size = New System.Drawing.Size(320, 112)
        Me.warningMessage.TabIndex = 9
        '
        'roForceAppsClosed
        '
        Me.roForceAppsClosed.AutoSize = True
        Me.roForceAppsClosed.Location = New System.Drawing.Point(8, 160)
        Me.roForceAppsClosed.Name = "roForceAppsClosed"
        Me.roForceAppsClosed.Size = New System.Drawing.Size(165, 17)
        Me.roForceAppsClosed.TabIndex = 7
        Me.roForceAppsClosed.Text = "Force all applications to close"
        '
        'roRestart
        '
        Me.roRestart.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.roRestart.Location = New System.Drawing.Point(8, 120)
        Me.roRestart.Name = "roRestart"
        Me.roRestart.Size = New System.Drawing.Size(280, 32)
        Me.roRestart.TabIndex = 6
        Me.roRestart.Text = "Restart the computer (otherwise computer will be shut down)"
        '
        'TabConditions
        '
        Me.TabConditions.Controls.Add(Me.conditions)
        Me.TabConditions.Location = New System.Drawing.Point(4, 22)
        Me.TabConditions.Name = "TabConditions"
        Me.TabConditions.Size = New System.Drawing.Size(560, 342)
        Me.TabConditions.TabIndex = 1
        Me.TabConditions.Text = "Conditions"
        '
        'conditions
        '
        Me.conditions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.conditions.IsReadOnly = False
        Me.conditions.Location = New System.Drawing.Point(0, 0)
        Me.conditions.Name = "conditions"
        Me.conditions.Size = New System.Drawing.Size(560, 342)
        Me.conditions.TabIndex = 11
        '
        'TabResponses
        '
        Me.TabResponses.Controls.Add(Me.responses)
        Me.TabResponses.Location = New System.Drawing.Point(4, 22)
        Me.TabResponses.Name = "TabResponses"
        Me.TabResponses.Size = New System.Drawing.Size(560, 342)
        Me.TabResponses.TabIndex = 2
        Me.TabResponses.Text = "Responses"
        '
        'responses
        '
        Me.responses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.responses.IsReadOnly = False
        Me.responses.Location = New System.Drawing.Point(0, 0)
        Me.responses.Name = "responses"
        Me.responses.Size = New System.Drawing.Size(560, 342)
        Me.responses.TabIndex = 12
        '
        'dlgRestartTask
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(586, 416)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRestartTask"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Computer Shutdown Task Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.TabOptions.ResumeLayout(False)
        Me.TabOptions.PerformLayout()
        CType(Me.delay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabConditions.ResumeLayout(False)
        Me.TabResponses.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
