<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class dlgProcessTerminateTask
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
    Friend WithEvents conditions As RenroTia.adTempus.UI.tabConditions
    Friend WithEvents responses As RenroTia.adTempus.UI.tabResponses
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents processName As System.Windows.Forms.TextBox
    Friend WithEvents TabOptions As System.Windows.Forms.TabPage
    Friend WithEvents TabConditions As System.Windows.Forms.TabPage
    Friend WithEvents TabResponses As System.Windows.Forms.TabPage
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents stepEnabled As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabOptions = New System.Windows.Forms.TabPage
        Me.stepEnabled = New System.Windows.Forms.CheckBox
        Me.processName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.stepDescription = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.stepName = New System.Windows.Forms.TextBox
        Me.TabConditions = New System.Windows.Forms.TabPage
        Me.conditions = New RenroTia.adTempus.UI.tabConditions
        Me.TabResponses = New System.Windows.Forms.TabPage
        Me.responses = New RenroTia.adTempus.UI.tabResponses
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.TabControl1.SuspendLayout()
        Me.TabOptions.SuspendLayout()
        Me.TabConditions.SuspendLayout()
        Me.TabResponses.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabOptions, Me.TabConditions, Me.TabResponses})
        Me.TabControl1.Location = New System.Drawing.Point(8, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(568, 368)
        Me.TabControl1.TabIndex = 0
        '
        'TabOptions
        '
        Me.TabOptions.Controls.AddRange(New System.Windows.Forms.Control() {Me.stepEnabled, Me.processName, Me.Label1, Me.Label10, Me.stepDescription, Me.Label9, Me.stepName})
        Me.TabOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabOptions.Name = "TabOptions"
        Me.TabOptions.Size = New System.Drawing.Size(560, 342)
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
        'processName
        '
        Me.processName.Location = New System.Drawing.Point(8, 96)
        Me.processName.MaxLength = 50
        Me.processName.Name = "processName"
        Me.processName.Size = New System.Drawing.Size(224, 20)
        Me.processName.TabIndex = 4
        Me.processName.Text = ""
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 16)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Process to terminate"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 248)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 16)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Description/Notes"
        '
        'stepDescription
        '
        Me.stepDescription.AcceptsReturn = True
        Me.stepDescription.Location = New System.Drawing.Point(8, 272)
        Me.stepDescription.Multiline = True
        Me.stepDescription.Name = "stepDescription"
        Me.stepDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.stepDescription.Size = New System.Drawing.Size(224, 64)
        Me.stepDescription.TabIndex = 6
        Me.stepDescription.Text = ""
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
        Me.stepName.Text = ""
        '
        'TabConditions
        '
        Me.TabConditions.Controls.AddRange(New System.Windows.Forms.Control() {Me.conditions})
        Me.TabConditions.Location = New System.Drawing.Point(4, 22)
        Me.TabConditions.Name = "TabConditions"
        Me.TabConditions.Size = New System.Drawing.Size(560, 342)
        Me.TabConditions.TabIndex = 1
        Me.TabConditions.Text = "Conditions"
        Me.TabConditions.Visible = False
        '
        'conditions
        '
        Me.conditions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.conditions.IsReadOnly = False
        Me.conditions.Name = "conditions"
        Me.conditions.Size = New System.Drawing.Size(560, 342)
        Me.conditions.TabIndex = 1
        '
        'TabResponses
        '
        Me.TabResponses.Controls.AddRange(New System.Windows.Forms.Control() {Me.responses})
        Me.TabResponses.Location = New System.Drawing.Point(4, 22)
        Me.TabResponses.Name = "TabResponses"
        Me.TabResponses.Size = New System.Drawing.Size(560, 342)
        Me.TabResponses.TabIndex = 2
        Me.TabResponses.Text = "Responses"
        Me.TabResponses.Visible = False
        '
        'responses
        '
        Me.responses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.responses.IsReadOnly = False
        Me.responses.Name = "responses"
        Me.responses.Size = New System.Drawing.Size(560, 342)
        Me.responses.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(440, 400)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(368, 400)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(512, 400)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "Help"
        '
        'dlgProcessTerminateTask
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(586, 440)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCancel, Me.btnOK, Me.btnHelp, Me.TabControl1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgProcessTerminateTask"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Process Termination Task  Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.TabOptions.ResumeLayout(False)
        Me.TabConditions.ResumeLayout(False)
        Me.TabResponses.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
