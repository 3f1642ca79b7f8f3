Partial Class dlgProgramExecutionTask
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabGeneral = New System.Windows.Forms.TabPage
        Me.stepEnabled = New System.Windows.Forms.CheckBox
        Me.skipIfAlreadyRunning = New System.Windows.Forms.CheckBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.btnEditCommandLine = New System.Windows.Forms.Button
        Me.ScriptSelector1 = New RenroTia.adTempus.UI.scriptSelector
        Me.commandLineParameters = New System.Windows.Forms.TextBox
        Me.useCommandlineScript = New System.Windows.Forms.CheckBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.stepDescription = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.stepName = New System.Windows.Forms.TextBox
        Me.selectStartup = New System.Windows.Forms.Button
        Me.selectTarget = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.executionPriority = New RenroTia.adTempus.UI.ListDataComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.windowMode = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.startupDirectory = New System.Windows.Forms.TextBox
        Me.target = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.TabAdvanced = New System.Windows.Forms.TabPage
        Me.Label3 = New System.Windows.Forms.Label
        Me.maxRunTime = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.limitRun = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.startupWaitSeconds = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.waitDelay = New System.Windows.Forms.RadioButton
        Me.waitInputIdle = New System.Windows.Forms.RadioButton
        Me.waitNone = New System.Windows.Forms.RadioButton
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.successScript = New RenroTia.adTempus.UI.scriptSelector
        Me.scScript = New System.Windows.Forms.RadioButton
        Me.Label13 = New System.Windows.Forms.Label
        Me.exitCodeMax = New RenroTia.adTempus.UI.NumericTextBox
        Me.exitCodeMin = New RenroTia.adTempus.UI.NumericTextBox
        Me.comparisonSelector = New System.Windows.Forms.ComboBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.scDefaultFail = New System.Windows.Forms.RadioButton
        Me.scDefaultSucceed = New System.Windows.Forms.RadioButton
        Me.scTestExitCode = New System.Windows.Forms.RadioButton
        Me.TabConditions = New System.Windows.Forms.TabPage
        Me.conditions = New RenroTia.adTempus.UI.tabConditions
        Me.TabEnvironment = New System.Windows.Forms.TabPage
        Me.JobVariableList1 = New RenroTia.adTempus.UI.JobVariableList
        Me.TabResponses = New System.Windows.Forms.TabPage
        Me.responses = New RenroTia.adTempus.UI.tabResponses
        Me.btnHelp = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.TabControl1.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabAdvanced.SuspendLayout()
        CType(Me.maxRunTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.startupWaitSeconds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.TabConditions.SuspendLayout()
        Me.TabEnvironment.SuspendLayout()
        Me.TabResponses.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabGeneral)
        Me.TabControl1.Controls.Add(Me.TabAdvanced)
        Me.TabControl1.Controls.Add(Me.TabConditions)
        Me.TabControl1.Controls.Add(Me.TabEnvironment)
        Me.TabControl1.Controls.Add(Me.TabResponses)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(608, 326)
        Me.TabControl1.TabIndex = 0
        '
        'TabGeneral
        '
        Me.TabGeneral.Controls.Add(Me.stepEnabled)
        Me.TabGeneral.Controls.Add(Me.skipIfAlreadyRunning)
        Me.TabGeneral.Controls.Add(Me.GroupBox3)
        Me.TabGeneral.Controls.Add(Me.Label10)
        Me.TabGeneral.Controls.Add(Me.stepDescription)
        Me.TabGeneral.Controls.Add(Me.Label9)
        Me.TabGeneral.Controls.Add(Me.stepName)
        Me.TabGeneral.Controls.Add(Me.selectStartup)
        Me.TabGeneral.Controls.Add(Me.selectTarget)
        Me.TabGeneral.Controls.Add(Me.Label6)
        Me.TabGeneral.Controls.Add(Me.executionPriority)
        Me.TabGeneral.Controls.Add(Me.Label5)
        Me.TabGeneral.Controls.Add(Me.windowMode)
        Me.TabGeneral.Controls.Add(Me.Label4)
        Me.TabGeneral.Controls.Add(Me.startupDirectory)
        Me.TabGeneral.Controls.Add(Me.target)
        Me.TabGeneral.Controls.Add(Me.Label1)
        Me.TabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Size = New System.Drawing.Size(600, 300)
        Me.TabGeneral.TabIndex = 0
        Me.TabGeneral.Text = "General"
        '
        'stepEnabled
        '
        Me.stepEnabled.AutoSize = True
        Me.stepEnabled.Location = New System.Drawing.Point(336, 176)
        Me.stepEnabled.Name = "stepEnabled"
        Me.stepEnabled.Size = New System.Drawing.Size(101, 17)
        Me.stepEnabled.TabIndex = 13
        Me.stepEnabled.Text = "Enable this step"
        '
        'skipIfAlreadyRunning
        '
        Me.skipIfAlreadyRunning.AutoSize = True
        Me.skipIfAlreadyRunning.Location = New System.Drawing.Point(8, 58)
        Me.skipIfAlreadyRunning.Name = "skipIfAlreadyRunning"
        Me.skipIfAlreadyRunning.Size = New System.Drawing.Size(240, 17)
        Me.skipIfAlreadyRunning.TabIndex = 3
        Me.skipIfAlreadyRunning.Text = "Skip this step if the process is already running"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnEditCommandLine)
        Me.GroupBox3.Controls.Add(Me.ScriptSelector1)
        Me.GroupBox3.Controls.Add(Me.commandLineParameters)
        Me.GroupBox3.Controls.Add(Me.useCommandlineScript)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 88)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(296, 128)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Command-Line Parameters"
        '
        'btnEditCommandLine
        '
        Me.btnEditCommandLine.Location = New System.Drawing.Point(266, 16)
        Me.btnEditCommandLine.Name = "btnEditCommandLine"
        Me.btnEditCommandLine.Size = New System.Drawing.Size(24, 20)
        Me.btnEditCommandLine.TabIndex = 3
        Me.btnEditCommandLine.Text = "..."
        '
        'ScriptSelector1
        '
        Me.ScriptSelector1.IsReadOnly = False
        Me.ScriptSelector1.Location = New System.Drawing.Point(24, 64)
        Me.ScriptSelector1.Name = "ScriptSelector1"
        Me.ScriptSelector1.Script = Nothing
        Me.ScriptSelector1.Size = New System.Drawing.Size(208, 56)
        Me.ScriptSelector1.TabIndex = 2
        '
        'commandLineParameters
        '
        Me.commandLineParameters.Location = New System.Drawing.Point(8, 16)
        Me.commandLineParameters.Name = "commandLineParameters"
        Me.commandLineParameters.Size = New System.Drawing.Size(252, 20)
        Me.commandLineParameters.TabIndex = 0
        '
        'useCommandlineScript
        '
        Me.useCommandlineScript.Location = New System.Drawing.Point(8, 48)
        Me.useCommandlineScript.Name = "useCommandlineScript"
        Me.useCommandlineScript.Size = New System.Drawing.Size(272, 16)
        Me.useCommandlineScript.TabIndex = 1
        Me.useCommandlineScript.Text = "Use a script to specify command-line parameters"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(336, 200)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(93, 13)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "Description/Notes"
        '
        'stepDescription
        '
        Me.stepDescription.AcceptsReturn = True
        Me.stepDescription.Location = New System.Drawing.Point(336, 216)
        Me.stepDescription.Multiline = True
        Me.stepDescription.Name = "stepDescription"
        Me.stepDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.stepDescription.Size = New System.Drawing.Size(224, 64)
        Me.stepDescription.TabIndex = 15
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(336, 136)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(138, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Name for this step (optional)"
        '
        'stepName
        '
        Me.HelpProvider1.SetHelpKeyword(Me.stepName, "")
        Me.HelpProvider1.SetHelpString(Me.stepName, "")
        Me.stepName.Location = New System.Drawing.Point(336, 152)
        Me.stepName.MaxLength = 255
        Me.stepName.Name = "stepName"
        Me.HelpProvider1.SetShowHelp(Me.stepName, True)
        Me.stepName.Size = New System.Drawing.Size(224, 20)
        Me.stepName.TabIndex = 12
        '
        'selectStartup
        '
        Me.selectStartup.Location = New System.Drawing.Point(280, 239)
        Me.selectStartup.Name = "selectStartup"
        Me.selectStartup.Size = New System.Drawing.Size(24, 20)
        Me.selectStartup.TabIndex = 8
        Me.selectStartup.Text = "..."
        '
        'selectTarget
        '
        Me.selectTarget.Location = New System.Drawing.Point(240, 24)
        Me.selectTarget.Name = "selectTarget"
        Me.selectTarget.Size = New System.Drawing.Size(24, 20)
        Me.selectTarget.TabIndex = 2
        Me.selectTarget.Text = "..."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(288, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(91, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Execution Priority:"
        '
        'executionPriority
        '
        Me.executionPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.executionPriority.Location = New System.Drawing.Point(384, 56)
        Me.executionPriority.Name = "executionPriority"
        Me.executionPriority.SelectedItem = Nothing
        Me.executionPriority.Size = New System.Drawing.Size(160, 21)
        Me.executionPriority.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(288, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Window Mode:"
        '
        'windowMode
        '
        Me.windowMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.windowMode.Location = New System.Drawing.Point(384, 24)
        Me.windowMode.Name = "windowMode"
        Me.windowMode.Size = New System.Drawing.Size(160, 21)
        Me.windowMode.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 224)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Startup Directory"
        '
        'startupDirectory
        '
        Me.startupDirectory.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.startupDirectory.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystemDirectories
        Me.startupDirectory.Location = New System.Drawing.Point(8, 240)
        Me.startupDirectory.MaxLength = 255
        Me.startupDirectory.Name = "startupDirectory"
        Me.startupDirectory.Size = New System.Drawing.Size(266, 20)
        Me.startupDirectory.TabIndex = 6
        '
        'target
        '
        Me.target.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.target.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.target.Location = New System.Drawing.Point(8, 24)
        Me.target.MaxLength = 255
        Me.target.Name = "target"
        Me.target.Size = New System.Drawing.Size(224, 20)
        Me.target.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Target"
        '
        'TabAdvanced
        '
        Me.TabAdvanced.Controls.Add(Me.Label3)
        Me.TabAdvanced.Controls.Add(Me.maxRunTime)
        Me.TabAdvanced.Controls.Add(Me.Label2)
        Me.TabAdvanced.Controls.Add(Me.limitRun)
        Me.TabAdvanced.Controls.Add(Me.GroupBox2)
        Me.TabAdvanced.Controls.Add(Me.GroupBox1)
        Me.TabAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.TabAdvanced.Name = "TabAdvanced"
        Me.TabAdvanced.Size = New System.Drawing.Size(568, 286)
        Me.TabAdvanced.TabIndex = 1
        Me.TabAdvanced.Text = "Advanced"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(248, 64)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "The program will be terminated if it is still running after the specified time. Y" & _
            "ou can use Responses to take a different action (such as sending notification) b" & _
            "ased on the execution time."
        '
        'maxRunTime
        '
        Me.maxRunTime.DecimalPlaces = 2
        Me.maxRunTime.Location = New System.Drawing.Point(120, 14)
        Me.maxRunTime.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.maxRunTime.Name = "maxRunTime"
        Me.maxRunTime.Size = New System.Drawing.Size(69, 20)
        Me.maxRunTime.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(194, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "minutes"
        '
        'limitRun
        '
        Me.limitRun.AutoSize = True
        Me.limitRun.Location = New System.Drawing.Point(5, 16)
        Me.limitRun.Name = "limitRun"
        Me.limitRun.Size = New System.Drawing.Size(108, 17)
        Me.limitRun.TabIndex = 0
        Me.limitRun.Text = "Limit execution to"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.startupWaitSeconds)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.waitDelay)
        Me.GroupBox2.Controls.Add(Me.waitInputIdle)
        Me.GroupBox2.Controls.Add(Me.waitNone)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 152)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(248, 128)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Startup Determination"
        '
        'startupWaitSeconds
        '
        Me.startupWaitSeconds.Location = New System.Drawing.Point(62, 94)
        Me.startupWaitSeconds.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.startupWaitSeconds.Name = "startupWaitSeconds"
        Me.startupWaitSeconds.Size = New System.Drawing.Size(56, 20)
        Me.startupWaitSeconds.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(124, 98)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "seconds"
        '
        'waitDelay
        '
        Me.waitDelay.AutoSize = True
        Me.waitDelay.Location = New System.Drawing.Point(8, 96)
        Me.waitDelay.Name = "waitDelay"
        Me.waitDelay.Size = New System.Drawing.Size(47, 17)
        Me.waitDelay.TabIndex = 3
        Me.waitDelay.Text = "After"
        '
        'waitInputIdle
        '
        Me.waitInputIdle.Location = New System.Drawing.Point(8, 72)
        Me.waitInputIdle.Name = "waitInputIdle"
        Me.waitInputIdle.Size = New System.Drawing.Size(232, 24)
        Me.waitInputIdle.TabIndex = 2
        Me.waitInputIdle.Text = "Once the program is waiting for user input"
        '
        'waitNone
        '
        Me.waitNone.Location = New System.Drawing.Point(8, 48)
        Me.waitNone.Name = "waitNone"
        Me.waitNone.Size = New System.Drawing.Size(152, 24)
        Me.waitNone.TabIndex = 1
        Me.waitNone.Text = "As soon as it is launched"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(192, 24)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Program is considered started:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.successScript)
        Me.GroupBox1.Controls.Add(Me.scScript)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.exitCodeMax)
        Me.GroupBox1.Controls.Add(Me.exitCodeMin)
        Me.GroupBox1.Controls.Add(Me.comparisonSelector)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.scDefaultFail)
        Me.GroupBox1.Controls.Add(Me.scDefaultSucceed)
        Me.GroupBox1.Controls.Add(Me.scTestExitCode)
        Me.GroupBox1.Location = New System.Drawing.Point(264, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(280, 272)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Success Criteria"
        '
        'successScript
        '
        Me.successScript.IsReadOnly = False
        Me.successScript.Location = New System.Drawing.Point(24, 200)
        Me.successScript.Name = "successScript"
        Me.successScript.Script = Nothing
        Me.successScript.Size = New System.Drawing.Size(192, 48)
        Me.successScript.TabIndex = 9
        '
        'scScript
        '
        Me.scScript.Location = New System.Drawing.Point(8, 176)
        Me.scScript.Name = "scScript"
        Me.scScript.Size = New System.Drawing.Size(248, 16)
        Me.scScript.TabIndex = 8
        Me.scScript.Text = "Use a script"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(208, 66)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(25, 13)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "and"
        '
        'exitCodeMax
        '
        Me.exitCodeMax.AllowNegativeValues = True
        Me.exitCodeMax.Enabled = False
        Me.exitCodeMax.Location = New System.Drawing.Point(240, 64)
        Me.exitCodeMax.MaxLength = 8
        Me.exitCodeMax.Name = "exitCodeMax"
        Me.exitCodeMax.Size = New System.Drawing.Size(32, 20)
        Me.exitCodeMax.TabIndex = 5
        Me.exitCodeMax.Text = "0"
        Me.exitCodeMax.Value = 0
        '
        'exitCodeMin
        '
        Me.exitCodeMin.AllowNegativeValues = True
        Me.exitCodeMin.Enabled = False
        Me.exitCodeMin.Location = New System.Drawing.Point(176, 64)
        Me.exitCodeMin.MaxLength = 8
        Me.exitCodeMin.Name = "exitCodeMin"
        Me.exitCodeMin.Size = New System.Drawing.Size(32, 20)
        Me.exitCodeMin.TabIndex = 3
        Me.exitCodeMin.Text = "0"
        Me.exitCodeMin.Value = 0
        '
        'comparisonSelector
        '
        Me.comparisonSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comparisonSelector.Enabled = False
        Me.comparisonSelector.ItemHeight = 13
        Me.comparisonSelector.Items.AddRange(New Object() {"<", "<=", "=", "<>", ">=", ">", "Between", "Odd", "Even", "HRESULT SUCCEEDED", "HRESULT FAILED"})
        Me.comparisonSelector.Location = New System.Drawing.Point(24, 64)
        Me.comparisonSelector.Name = "comparisonSelector"
        Me.comparisonSelector.Size = New System.Drawing.Size(144, 21)
        Me.comparisonSelector.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(24, 32)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(248, 32)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "The step will be reported as Successful only if the program's exit code meets the" & _
            "se criteria:"
        '
        'scDefaultFail
        '
        Me.scDefaultFail.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.scDefaultFail.Location = New System.Drawing.Point(8, 136)
        Me.scDefaultFail.Name = "scDefaultFail"
        Me.scDefaultFail.Size = New System.Drawing.Size(248, 32)
        Me.scDefaultFail.TabIndex = 7
        Me.scDefaultFail.Text = "Report the step as Failed unless instructed otherwise by a Response"
        '
        'scDefaultSucceed
        '
        Me.scDefaultSucceed.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.scDefaultSucceed.Location = New System.Drawing.Point(8, 96)
        Me.scDefaultSucceed.Name = "scDefaultSucceed"
        Me.scDefaultSucceed.Size = New System.Drawing.Size(256, 32)
        Me.scDefaultSucceed.TabIndex = 6
        Me.scDefaultSucceed.Text = "Report the step as Successful unless instructed otherwise by a Response"
        '
        'scTestExitCode
        '
        Me.scTestExitCode.Location = New System.Drawing.Point(8, 16)
        Me.scTestExitCode.Name = "scTestExitCode"
        Me.scTestExitCode.Size = New System.Drawing.Size(256, 16)
        Me.scTestExitCode.TabIndex = 0
        Me.scTestExitCode.Text = "Decide based on the program's exit code"
        '
        'TabConditions
        '
        Me.TabConditions.Controls.Add(Me.conditions)
        Me.TabConditions.Location = New System.Drawing.Point(4, 22)
        Me.TabConditions.Name = "TabConditions"
        Me.TabConditions.Size = New System.Drawing.Size(568, 286)
        Me.TabConditions.TabIndex = 4
        Me.TabConditions.Text = "Conditions"
        '
        'conditions
        '
        Me.conditions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.conditions.IsReadOnly = False
        Me.conditions.Location = New System.Drawing.Point(0, 0)
        Me.conditions.Name = "conditions"
        Me.conditions.Size = New System.Drawing.Size(568, 286)
        Me.conditions.TabIndex = 17
        '
        'TabEnvironment
        '
        Me.TabEnvironment.Controls.Add(Me.JobVariableList1)
        Me.TabEnvironment.Location = New System.Drawing.Point(4, 22)
        Me.TabEnvironment.Name = "TabEnvironment"
        Me.TabEnvironment.Size = New System.Drawing.Size(568, 286)
        Me.TabEnvironment.TabIndex = 2
        Me.TabEnvironment.Text = "Variables"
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
        Me.TabResponses.Size = New System.Drawing.Size(568, 286)
        Me.TabResponses.TabIndex = 3
        Me.TabResponses.Text = "Responses"
        '
        'responses
        '
        Me.responses.Dock = System.Windows.Forms.DockStyle.Fill
        Me.responses.IsReadOnly = False
        Me.responses.Location = New System.Drawing.Point(0, 0)
        Me.responses.Name = "responses"
        Me.responses.Size = New System.Drawing.Size(568, 286)
        Me.responses.TabIndex = 32
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(551, 345)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "Help"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(407, 345)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(479, 345)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = ""
        '
        'dlgProgramExecutionTask
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(623, 375)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgProgramExecutionTask"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Program Execution Task Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.TabGeneral.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabAdvanced.ResumeLayout(False)
        Me.TabAdvanced.PerformLayout()
        CType(Me.maxRunTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.startupWaitSeconds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabConditions.ResumeLayout(False)
        Me.TabEnvironment.ResumeLayout(False)
        Me.TabResponses.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents executionPriority As ListDataComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents windowMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents startupDirectory As System.Windows.Forms.TextBox
    Friend WithEvents commandLineParameters As System.Windows.Forms.TextBox
    Friend WithEvents target As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents limitRun As System.Windows.Forms.CheckBox
    Friend WithEvents waitNone As System.Windows.Forms.RadioButton
    Friend WithEvents waitInputIdle As System.Windows.Forms.RadioButton
    Friend WithEvents waitDelay As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents selectTarget As System.Windows.Forms.Button
    Friend WithEvents selectStartup As System.Windows.Forms.Button
    Friend WithEvents stepName As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents stepDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents scTestExitCode As System.Windows.Forms.RadioButton
    Friend WithEvents scDefaultSucceed As System.Windows.Forms.RadioButton
    Friend WithEvents scDefaultFail As System.Windows.Forms.RadioButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents exitCodeMax As NumericTextBox
    Friend WithEvents exitCodeMin As NumericTextBox
    Friend WithEvents comparisonSelector As System.Windows.Forms.ComboBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents conditions As tabConditions
    Friend WithEvents responses As tabResponses
    Friend WithEvents useCommandlineScript As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents skipIfAlreadyRunning As System.Windows.Forms.CheckBox
    Friend WithEvents TabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents TabConditions As System.Windows.Forms.TabPage
    Friend WithEvents TabAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents TabEnvironment As System.Windows.Forms.TabPage
    Friend WithEvents TabResponses As System.Windows.Forms.TabPage
    Friend WithEvents scScript As System.Windows.Forms.RadioButton
    Friend WithEvents stepEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents JobVariableList1 As JobVariableList
    Friend WithEvents ScriptSelector1 As scriptSelector
    Friend WithEvents successScript As scriptSelector
    Friend WithEvents btnEditCommandLine As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents maxRunTime As System.Windows.Forms.NumericUpDown
    Friend WithEvents startupWaitSeconds As System.Windows.Forms.NumericUpDown
End Class
