<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomTaskStep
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
		Me.TabControl1 = New System.Windows.Forms.TabControl()
		Me.TabGeneral = New System.Windows.Forms.TabPage()
		Me.stepEnabled = New System.Windows.Forms.CheckBox()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.stepDescription = New System.Windows.Forms.TextBox()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.stepName = New System.Windows.Forms.TextBox()
		Me.TabConditions = New System.Windows.Forms.TabPage()
		Me.conditions = New RenroTia.adTempus.UI.tabConditions()
		Me.TabEnvironment = New System.Windows.Forms.TabPage()
		Me.JobVariableList1 = New RenroTia.adTempus.UI.JobVariableList()
		Me.TabResponses = New System.Windows.Forms.TabPage()
		Me.responses = New RenroTia.adTempus.UI.tabResponses()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.btnOK = New System.Windows.Forms.Button()
		Me.btnHelp = New System.Windows.Forms.Button()
		Me.standardHelpProvider = New System.Windows.Forms.HelpProvider()
		Me.TabControl1.SuspendLayout()
		Me.TabGeneral.SuspendLayout()
		Me.TabConditions.SuspendLayout()
		Me.TabEnvironment.SuspendLayout()
		Me.TabResponses.SuspendLayout()
		Me.SuspendLayout()
		'
		'TabControl1
		'
		Me.TabControl1.Controls.Add(Me.TabGeneral)
		Me.TabControl1.Controls.Add(Me.TabConditions)
		Me.TabControl1.Controls.Add(Me.TabEnvironment)
		Me.TabControl1.Controls.Add(Me.TabResponses)
		Me.TabControl1.Location = New System.Drawing.Point(2, 1)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(608, 326)
		Me.TabControl1.TabIndex = 1
		'
		'TabGeneral
		'
		Me.TabGeneral.Controls.Add(Me.stepEnabled)
		Me.TabGeneral.Controls.Add(Me.Label10)
		Me.TabGeneral.Controls.Add(Me.stepDescription)
		Me.TabGeneral.Controls.Add(Me.stepName)
		Me.TabGeneral.Controls.Add(Me.Label9)
		Me.TabGeneral.Location = New System.Drawing.Point(4, 22)
		Me.TabGeneral.Name = "TabGeneral"
		Me.TabGeneral.Size = New System.Drawing.Size(600, 300)
		Me.TabGeneral.TabIndex = 0
		Me.TabGeneral.Text = "General"
		Me.TabGeneral.UseVisualStyleBackColor = True
		'
		'stepEnabled
		'
		Me.stepEnabled.AutoSize = True
		Me.stepEnabled.Location = New System.Drawing.Point(3, 50)
		Me.stepEnabled.Name = "stepEnabled"
		Me.stepEnabled.Size = New System.Drawing.Size(101, 17)
		Me.stepEnabled.TabIndex = 13
		Me.stepEnabled.Text = "Enable this step"
		'
		'Label10
		'
		Me.Label10.Location = New System.Drawing.Point(3, 76)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(96, 16)
		Me.Label10.TabIndex = 14
		Me.Label10.Text = "Description/Notes"
		'
		'stepDescription
		'
		Me.stepDescription.AcceptsReturn = True
		Me.stepDescription.Location = New System.Drawing.Point(3, 92)
		Me.stepDescription.Multiline = True
		Me.stepDescription.Name = "stepDescription"
		Me.stepDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.stepDescription.Size = New System.Drawing.Size(406, 178)
		Me.stepDescription.TabIndex = 15
		'
		'Label9
		'
		Me.Label9.AutoSize = True
		Me.Label9.Location = New System.Drawing.Point(3, 8)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(138, 13)
		Me.Label9.TabIndex = 11
		Me.Label9.Text = "Name for this step (optional)"
		'
		'stepName
		'
		Me.stepName.Location = New System.Drawing.Point(3, 25)
		Me.stepName.MaxLength = 255
		Me.stepName.Name = "stepName"
		Me.stepName.Size = New System.Drawing.Size(406, 20)
		Me.stepName.TabIndex = 12
		'
		'TabConditions
		'
		Me.TabConditions.Controls.Add(Me.conditions)
		Me.TabConditions.Location = New System.Drawing.Point(4, 22)
		Me.TabConditions.Name = "TabConditions"
		Me.TabConditions.Size = New System.Drawing.Size(600, 300)
		Me.TabConditions.TabIndex = 4
		Me.TabConditions.Text = "Conditions"
		Me.TabConditions.UseVisualStyleBackColor = True
		'
		'conditions
		'
		Me.conditions.Dock = System.Windows.Forms.DockStyle.Fill
		Me.conditions.IsReadOnly = False
		Me.conditions.Location = New System.Drawing.Point(0, 0)
		Me.conditions.Name = "conditions"
		Me.conditions.Size = New System.Drawing.Size(600, 300)
		Me.conditions.TabIndex = 17
		'
		'TabEnvironment
		'
		Me.TabEnvironment.Controls.Add(Me.JobVariableList1)
		Me.TabEnvironment.Location = New System.Drawing.Point(4, 22)
		Me.TabEnvironment.Name = "TabEnvironment"
		Me.TabEnvironment.Size = New System.Drawing.Size(600, 300)
		Me.TabEnvironment.TabIndex = 2
		Me.TabEnvironment.Text = "Variables"
		Me.TabEnvironment.UseVisualStyleBackColor = True
		'
		'JobVariableList1
		'
		Me.JobVariableList1.Location = New System.Drawing.Point(0, 0)
		Me.JobVariableList1.Name = "JobVariableList1"
		Me.JobVariableList1.Size = New System.Drawing.Size(568, 288)
		Me.JobVariableList1.TabIndex = 0
		'
		'TabResponses
		'
		Me.TabResponses.Controls.Add(Me.responses)
		Me.TabResponses.Location = New System.Drawing.Point(4, 22)
		Me.TabResponses.Name = "TabResponses"
		Me.TabResponses.Size = New System.Drawing.Size(600, 300)
		Me.TabResponses.TabIndex = 3
		Me.TabResponses.Text = "Responses"
		Me.TabResponses.UseVisualStyleBackColor = True
		'
		'responses
		'
		Me.responses.Dock = System.Windows.Forms.DockStyle.Fill
		Me.responses.IsReadOnly = False
		Me.responses.Location = New System.Drawing.Point(0, 0)
		Me.responses.Name = "responses"
		Me.responses.Size = New System.Drawing.Size(600, 300)
		Me.responses.TabIndex = 32
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(474, 333)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(64, 24)
		Me.btnCancel.TabIndex = 5
		Me.btnCancel.Text = "Cancel"
		'
		'btnOK
		'
		Me.btnOK.Location = New System.Drawing.Point(402, 333)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(64, 24)
		Me.btnOK.TabIndex = 4
		Me.btnOK.Text = "OK"
		'
		'btnHelp
		'
		Me.btnHelp.Location = New System.Drawing.Point(546, 333)
		Me.btnHelp.Name = "btnHelp"
		Me.btnHelp.Size = New System.Drawing.Size(64, 24)
		Me.btnHelp.TabIndex = 6
		Me.btnHelp.Text = "Help"
		'
		'standardHelpProvider
		'
		Me.standardHelpProvider.HelpNamespace = ""
		'
		'CustomTaskStep
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(615, 365)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.btnHelp)
		Me.Controls.Add(Me.TabControl1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.HelpButton = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "CustomTaskStep"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Task"
		Me.TabControl1.ResumeLayout(False)
		Me.TabGeneral.ResumeLayout(False)
		Me.TabGeneral.PerformLayout()
		Me.TabConditions.ResumeLayout(False)
		Me.TabEnvironment.ResumeLayout(False)
		Me.TabResponses.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents TabGeneral As System.Windows.Forms.TabPage
	Friend WithEvents stepEnabled As System.Windows.Forms.CheckBox
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents stepDescription As System.Windows.Forms.TextBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents stepName As System.Windows.Forms.TextBox
	Friend WithEvents TabConditions As System.Windows.Forms.TabPage
	Friend WithEvents conditions As RenroTia.adTempus.UI.tabConditions
    Friend WithEvents TabEnvironment As System.Windows.Forms.TabPage
    Friend WithEvents JobVariableList1 As RenroTia.adTempus.UI.JobVariableList
	Friend WithEvents TabResponses As System.Windows.Forms.TabPage
	Friend WithEvents responses As RenroTia.adTempus.UI.tabResponses
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents standardHelpProvider As System.Windows.Forms.HelpProvider
End Class
