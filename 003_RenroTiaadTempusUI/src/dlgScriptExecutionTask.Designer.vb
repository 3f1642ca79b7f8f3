Partial Class dlgScriptExecutionTask
    Inherits System.Windows.Forms.Form

    Friend WithEvents cbLimitExecution As System.Windows.Forms.CheckBox
    Friend WithEvents TabVariables As System.Windows.Forms.TabPage
    Friend WithEvents JobVariableList1 As RenroTia.adTempus.UI.JobVariableList
    Friend WithEvents maxExecutionTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lnkScriptResult As System.Windows.Forms.LinkLabel

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents stepDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents stepName As System.Windows.Forms.TextBox
    Friend WithEvents conditions As RenroTia.adTempus.UI.tabConditions
    Friend WithEvents responses As RenroTia.adTempus.UI.tabResponses
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents internalScript As System.Windows.Forms.RadioButton
    Friend WithEvents externalScript As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents scriptFileName As System.Windows.Forms.TextBox
    Friend WithEvents selectTarget As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents scriptLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents exitCodeMax As RenroTia.adTempus.UI.NumericTextBox
    Friend WithEvents exitCodeMin As RenroTia.adTempus.UI.NumericTextBox
    Friend WithEvents comparisonSelector As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents scDefaultFail As System.Windows.Forms.RadioButton
    Friend WithEvents scDefaultSucceed As System.Windows.Forms.RadioButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents scTestExitCode As System.Windows.Forms.RadioButton
    Friend WithEvents ScriptSelector1 As RenroTia.adTempus.UI.scriptSelector
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents TabScript As System.Windows.Forms.TabPage
    Friend WithEvents TabOptions As System.Windows.Forms.TabPage
    Friend WithEvents TabConditions As System.Windows.Forms.TabPage
    Friend WithEvents TabResponses As System.Windows.Forms.TabPage
    Friend WithEvents stepEnabled As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabScript = New System.Windows.Forms.TabPage
        Me.stepEnabled = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.maxExecutionTime = New System.Windows.Forms.NumericUpDown
        Me.cbLimitExecution = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ScriptSelector1 = New RenroTia.adTempus.UI.scriptSelector
        Me.Label3 = New System.Windows.Forms.Label
        Me.scriptLanguage = New System.Windows.Forms.ComboBox
        Me.selectTarget = New System.Windows.Forms.Button
        Me.scriptFileName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.externalScript = New System.Windows.Forms.RadioButton
        Me.internalScript = New System.Windows.Forms.RadioButton
        Me.Label10 = New System.Windows.Forms.Label
        Me.stepDescription = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.stepName = New System.Windows.Forms.TextBox
        Me.TabOptions = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lnkScriptResult = New System.Windows.Forms.LinkLabel
        Me.Label13 = New System.Windows.Forms.Label
        Me.exitCodeMax = New RenroTia.adTempus.UI.NumericTextBox
        Me.exitCodeMin = New RenroTia.adTempus.UI.NumericTextBox
        Me.comparisonSelector = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.scDefaultFail = New System.Windows.Forms.RadioButton
        Me.scDefaultSucceed = New System.Windows.Forms.RadioButton
        Me.Label11 = New System.Windows.Forms.Label
        Me.scTestExitCode = New System.Windows.Forms.RadioButton
        Me.TabConditions = New System.Windows.Forms.TabPage
        Me.conditions = New RenroTia.adTempus.UI.tabConditions
        Me.TabVariables = New System.Windows.Forms.TabPage
        Me.JobVariableList1 = New RenroTia.adTempus.UI.JobVariableList
        Me.TabResponses = New System.Windows.Forms.TabPage
        Me.responses = New RenroTia.adTempus.UI.tabResponses
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.TabControl1.SuspendLayout()
        Me.TabScript.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.maxExecutionTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.TabOptions.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabConditions.SuspendLayout()
        Me.TabVariables.SuspendLayout()
        Me.TabResponses.SuspendLayout()
        Me.SuspendLayout()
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
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabScript)
        Me.TabControl1.Controls.Add(Me.TabOptions)
        Me.TabControl1.Controls.Add(Me.TabConditions)
        Me.TabControl1.Controls.Add(Me.TabVariables)
        Me.TabControl1.Controls.Add(Me.TabResponses)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(576, 368)
        Me.TabControl1.TabIndex = 0
        '
        'TabScript
        '
        Me.TabScript.Controls.Add(Me.stepEnabled)
        Me.TabScript.Controls.Add(Me.GroupBox2)
        Me.TabScript.Controls.Add(Me.GroupBox1)
        Me.TabScript.Controls.Add(Me.stepDescription)
        Me.TabScript.Controls.Add(Me.Label9)
        Me.TabScript.Controls.Add(Me.stepName)
        Me.TabScript.Controls.Add(Me.Label10)
        Me.TabScript.Location = New System.Drawing.Point(4, 22)
        Me.TabScript.Name = "TabScript"
        Me.TabScript.Size = New System.Drawing.Size(568, 342)
        Me.TabScript.TabIndex = 0
        Me.TabScript.Text = "Script"
        Me.TabScript.UseVisualStyleBackColor = True
        '
        'stepEnabled
        '
        Me.stepEnabled.AutoSize = True
        Me.stepEnabled.Location = New System.Drawing.Point(240, 26)
        Me.stepEnabled.Name = "stepEnabled"
        Me.stepEnabled.Size = New System.Drawing.Size(101, 17)
        Me.stepEnabled.TabIndex = 2
        Me.stepEnabled.Text = "Enable this step"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.maxExecutionTime)
        Me.GroupBox2.Controls.Add(Me.cbLimitExecution)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 224)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(327, 112)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Options"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(310, 70)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "The script will be terminated if it is still running after the specified time. Yo" & _
            "u can use Responses to take a different action (such as sending notification) ba" & _
            "sed on the execution time."
        '
        'maxExecutionTime
        '
        Me.maxExecutionTime.DecimalPlaces = 2
        Me.maxExecutionTime.Enabled = False
        Me.maxExecutionTime.Location = New System.Drawing.Point(145, 17)
        Me.maxExecutionTime.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.maxExecutionTime.Name = "maxExecutionTime"
        Me.maxExecutionTime.Size = New System.Drawing.Size(69, 20)
        Me.maxExecutionTime.TabIndex = 19
        '
        'cbLimitExecution
        '
        Me.cbLimitExecution.AutoSize = True
        Me.cbLimitExecution.Location = New System.Drawing.Point(3, 19)
        Me.cbLimitExecution.Name = "cbLimitExecution"
        Me.cbLimitExecution.Size = New System.Drawing.Size(136, 17)
        Me.cbLimitExecution.TabIndex = 18
        Me.cbLimitExecution.Text = "Limit script execution to"
        Me.cbLimitExecution.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(220, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "minutes"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ScriptSelector1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.scriptLanguage)
        Me.GroupBox1.Controls.Add(Me.selectTarget)
        Me.GroupBox1.Controls.Add(Me.scriptFileName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.externalScript)
        Me.GroupBox1.Controls.Add(Me.internalScript)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(472, 160)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Script to Execute"
        '
        'ScriptSelector1
        '
        Me.ScriptSelector1.IsReadOnly = False
        Me.ScriptSelector1.Location = New System.Drawing.Point(224, 24)
        Me.ScriptSelector1.Name = "ScriptSelector1"
        Me.ScriptSelector1.Script = Nothing
        Me.ScriptSelector1.Size = New System.Drawing.Size(184, 48)
        Me.ScriptSelector1.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 130)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Script Language:"
        '
        'scriptLanguage
        '
        Me.scriptLanguage.Location = New System.Drawing.Point(128, 128)
        Me.scriptLanguage.Name = "scriptLanguage"
        Me.scriptLanguage.Size = New System.Drawing.Size(136, 21)
        Me.scriptLanguage.TabIndex = 7
        '
        'selectTarget
        '
        Me.selectTarget.AutoSize = True
        Me.selectTarget.Location = New System.Drawing.Point(376, 103)
        Me.selectTarget.Name = "selectTarget"
        Me.selectTarget.Size = New System.Drawing.Size(26, 23)
        Me.selectTarget.TabIndex = 5
        Me.selectTarget.Text = "..."
        '
        'scriptFileName
        '
        Me.scriptFileName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.scriptFileName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.scriptFileName.Enabled = False
        Me.scriptFileName.Location = New System.Drawing.Point(128, 104)
        Me.scriptFileName.MaxLength = 255
        Me.scriptFileName.Name = "scriptFileName"
        Me.scriptFileName.Size = New System.Drawing.Size(240, 20)
        Me.scriptFileName.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 106)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Script File:"
        '
        'externalScript
        '
        Me.externalScript.AutoSize = True
        Me.externalScript.Location = New System.Drawing.Point(8, 80)
        Me.externalScript.Name = "externalScript"
        Me.externalScript.Size = New System.Drawing.Size(215, 17)
        Me.externalScript.TabIndex = 2
        Me.externalScript.Text = "Execute a script stored in an external file"
        '
        'internalScript
        '
        Me.internalScript.AutoSize = True
        Me.internalScript.Checked = True
        Me.internalScript.Location = New System.Drawing.Point(8, 24)
        Me.internalScript.Name = "internalScript"
        Me.internalScript.Size = New System.Drawing.Size(200, 17)
        Me.internalScript.TabIndex = 0
        Me.internalScript.TabStop = True
        Me.internalScript.Text = "Execute a script stored in adTempus:"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(341, 256)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(96, 16)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Description/Notes"
        '
        'stepDescription
        '
        Me.stepDescription.AcceptsReturn = True
        Me.stepDescription.Location = New System.Drawing.Point(341, 272)
        Me.stepDescription.Multiline = True
        Me.stepDescription.Name = "stepDescription"
        Me.stepDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.stepDescription.Size = New System.Drawing.Size(224, 64)
        Me.stepDescription.TabIndex = 6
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
        'TabOptions
        '
        Me.TabOptions.Controls.Add(Me.GroupBox3)
        Me.TabOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabOptions.Name = "TabOptions"
        Me.TabOptions.Size = New System.Drawing.Size(568, 342)
        Me.TabOptions.TabIndex = 3
        Me.TabOptions.Text = "Options"
        Me.TabOptions.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lnkScriptResult)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.exitCodeMax)
        Me.GroupBox3.Controls.Add(Me.exitCodeMin)
        Me.GroupBox3.Controls.Add(Me.comparisonSelector)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.scDefaultFail)
        Me.GroupBox3.Controls.Add(Me.scDefaultSucceed)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.scTestExitCode)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(424, 176)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Success Criteria"
        '
        'lnkScriptResult
        '
        Me.lnkScriptResult.AutoSize = True
        Me.lnkScriptResult.LinkArea = New System.Windows.Forms.LinkArea(1, 16)
        Me.lnkScriptResult.Location = New System.Drawing.Point(259, 50)
        Me.lnkScriptResult.Name = "lnkScriptResult"
        Me.lnkScriptResult.Size = New System.Drawing.Size(97, 17)
        Me.lnkScriptResult.TabIndex = 9
        Me.lnkScriptResult.TabStop = True
        Me.lnkScriptResult.Text = "(More Information)"
        Me.lnkScriptResult.UseCompatibleTextRendering = True
        '
        'Label13
        '
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.[NoControl]
        Me.Label13.Location = New System.Drawing.Point(208, 98)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 16)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "and"
        '
        'exitCodeMax
        '
        Me.exitCodeMax.AllowNegativeValues = True
        Me.exitCodeMax.Enabled = False
        Me.exitCodeMax.Location = New System.Drawing.Point(240, 96)
        Me.exitCodeMax.MaxLength = 8
        Me.exitCodeMax.Name = "exitCodeMax"
        Me.exitCodeMax.Size = New System.Drawing.Size(32, 20)
        Me.exitCodeMax.TabIndex = 6
        Me.exitCodeMax.Text = "0"
        Me.exitCodeMax.Value = 0
        '
        'exitCodeMin
        '
        Me.exitCodeMin.AllowNegativeValues = True
        Me.exitCodeMin.Enabled = False
        Me.exitCodeMin.Location = New System.Drawing.Point(176, 96)
        Me.exitCodeMin.MaxLength = 8
        Me.exitCodeMin.Name = "exitCodeMin"
        Me.exitCodeMin.Size = New System.Drawing.Size(32, 20)
        Me.exitCodeMin.TabIndex = 4
        Me.exitCodeMin.Text = "0"
        Me.exitCodeMin.Value = 0
        '
        'comparisonSelector
        '
        Me.comparisonSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comparisonSelector.Enabled = False
        Me.comparisonSelector.ItemHeight = 13
        Me.comparisonSelector.Items.AddRange(New Object() {"<", "<=", "=", "<>", ">=", ">", "Between", "Odd", "Even", "HRESULT SUCCEEDED", "HRESULT FAILED"})
        Me.comparisonSelector.Location = New System.Drawing.Point(24, 96)
        Me.comparisonSelector.Name = "comparisonSelector"
        Me.comparisonSelector.Size = New System.Drawing.Size(144, 21)
        Me.comparisonSelector.TabIndex = 3
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(24, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(368, 32)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "The step will be reported as Successful only if the result code meets these crite" & _
            "ria:"
        '
        'scDefaultFail
        '
        Me.scDefaultFail.AutoSize = True
        Me.scDefaultFail.Location = New System.Drawing.Point(8, 152)
        Me.scDefaultFail.Name = "scDefaultFail"
        Me.scDefaultFail.Size = New System.Drawing.Size(347, 17)
        Me.scDefaultFail.TabIndex = 8
        Me.scDefaultFail.Text = "Report the step as Failed unless instructed otherwise by a Response"
        '
        'scDefaultSucceed
        '
        Me.scDefaultSucceed.AutoSize = True
        Me.scDefaultSucceed.Location = New System.Drawing.Point(8, 128)
        Me.scDefaultSucceed.Name = "scDefaultSucceed"
        Me.scDefaultSucceed.Size = New System.Drawing.Size(371, 17)
        Me.scDefaultSucceed.TabIndex = 7
        Me.scDefaultSucceed.Text = "Report the step as Successful unless instructed otherwise by a Response"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 16)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(352, 32)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "How should adTempus decide whether this step was successful?"
        '
        'scTestExitCode
        '
        Me.scTestExitCode.AutoSize = True
        Me.scTestExitCode.Location = New System.Drawing.Point(8, 48)
        Me.scTestExitCode.Name = "scTestExitCode"
        Me.scTestExitCode.Size = New System.Drawing.Size(223, 17)
        Me.scTestExitCode.TabIndex = 1
        Me.scTestExitCode.Text = "The script will return a numeric result code"
        '
        'TabConditions
        '
        Me.TabConditions.Controls.Add(Me.conditions)
        Me.TabConditions.Location = New System.Drawing.Point(4, 22)
        Me.TabConditions.Name = "TabConditions"
        Me.TabConditions.Size = New System.Drawing.Size(568, 342)
        Me.TabConditions.TabIndex = 1
        Me.TabConditions.Text = "Conditions"
        Me.TabConditions.UseVisualStyleBackColor = True
        Me.TabConditions.Visible = False
        '
        'conditions
        '
        Me.conditions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.conditions.IsReadOnly = False
        Me.conditions.Location = New System.Drawing.Point(0, 0)
        Me.conditions.Name = "conditions"
        Me.conditions.Size = New System.Drawing.Size(568, 342)
        Me.conditions.TabIndex = 21
        '
        'TabVariables
        '
        Me.TabVariables.Controls.Add(Me.JobVariableList1)
        Me.TabVariables.Location = New System.Drawing.Point(4, 22)
        Me.TabVariables.Name = "TabVariables"
        Me.TabVariables.Size = New System.Drawing.Size(568, 342)
        Me.TabVariables.TabIndex = 4
        Me.TabVariables.Text = "Variables"
        Me.TabVariables.UseVisualStyleBackColor = True
        '
        'JobVariableList1
        '
        Me.JobVariableList1.Location = New System.Drawing.Point(0, 27)
        Me.JobVariableList1.Name = "JobVariableList1"
        Me.JobVariableList1.Size = New System.Drawing.Size(568, 288)
        Me.JobVariableList1.TabIndex = 1
        '
        'TabResponses
        '
        Me.TabResponses.Controls.Add(Me.responses)
        Me.TabResponses.Location = New System.Drawing.Point(4, 22)
        Me.TabResponses.Name = "TabResponses"
        Me.TabResponses.Size = New System.Drawing.Size(568, 342)
        Me.TabResponses.TabIndex = 2
        Me.TabResponses.Text = "Responses"
        Me.TabResponses.UseVisualStyleBackColor = True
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
        'dlgScriptExecutionTask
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
        Me.Name = "dlgScriptExecutionTask"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Script Execution Task Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.TabScript.ResumeLayout(False)
        Me.TabScript.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.maxExecutionTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabOptions.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabConditions.ResumeLayout(False)
        Me.TabVariables.ResumeLayout(False)
        Me.TabResponses.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
