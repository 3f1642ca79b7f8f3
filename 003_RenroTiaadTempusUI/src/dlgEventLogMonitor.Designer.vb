<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgEventLogMonitor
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

	Friend WithEvents minimumInterval As System.Windows.Forms.NumericUpDown
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents triggerDescription As System.Windows.Forms.TextBox
	Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
	Friend WithEvents ScriptSelector1 As scriptSelector
	Friend WithEvents useSelectionScript As System.Windows.Forms.CheckBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents triggerName As System.Windows.Forms.TextBox
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnHelp As System.Windows.Forms.Button
	Friend WithEvents logSelector As System.Windows.Forms.ComboBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents sourceSelector As System.Windows.Forms.CheckedListBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents categorySelector As System.Windows.Forms.ComboBox
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents elInformation As System.Windows.Forms.CheckBox
	Friend WithEvents elWarning As System.Windows.Forms.CheckBox
	Friend WithEvents elError As System.Windows.Forms.CheckBox
	Friend WithEvents elAuditSuccess As System.Windows.Forms.CheckBox
	Friend WithEvents elAuditFailure As System.Windows.Forms.CheckBox
	Friend WithEvents includeEvents As System.Windows.Forms.TextBox
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents useMatchText As System.Windows.Forms.CheckBox
	Friend WithEvents matchText As System.Windows.Forms.TextBox
	Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
	Friend WithEvents excludeEvents As System.Windows.Forms.TextBox
	Friend WithEvents triggerEnabled As System.Windows.Forms.CheckBox
	Friend WithEvents useRegEx As System.Windows.Forms.CheckBox
	Friend WithEvents elSuccess As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.triggerDescription = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ScriptSelector1 = New RenroTia.adTempus.UI.scriptSelector
        Me.useSelectionScript = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.triggerName = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.logSelector = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.sourceSelector = New System.Windows.Forms.CheckedListBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.categorySelector = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.elSuccess = New System.Windows.Forms.CheckBox
        Me.elError = New System.Windows.Forms.CheckBox
        Me.elAuditSuccess = New System.Windows.Forms.CheckBox
        Me.elAuditFailure = New System.Windows.Forms.CheckBox
        Me.elWarning = New System.Windows.Forms.CheckBox
        Me.elInformation = New System.Windows.Forms.CheckBox
        Me.includeEvents = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.excludeEvents = New System.Windows.Forms.TextBox
        Me.matchText = New System.Windows.Forms.TextBox
        Me.useMatchText = New System.Windows.Forms.CheckBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.triggerEnabled = New System.Windows.Forms.CheckBox
        Me.useRegEx = New System.Windows.Forms.CheckBox
        Me.minimumInterval = New System.Windows.Forms.NumericUpDown
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.minimumInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(320, 76)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "seconds"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(248, 56)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(154, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Minimum time between triggers:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(248, 336)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Description/Notes"
        '
        'triggerDescription
        '
        Me.triggerDescription.AcceptsReturn = True
		Me.triggerDescription.Location = New System.Drawing.Point(248, 352)
        Me.triggerDescription.Multiline = True
        Me.triggerDescription.Name = "triggerDescription"
        Me.triggerDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.triggerDescription.Size = New System.Drawing.Size(240, 56)
        Me.triggerDescription.TabIndex = 22
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ScriptSelector1)
        Me.GroupBox3.Controls.Add(Me.useSelectionScript)
        Me.GroupBox3.Location = New System.Drawing.Point(248, 224)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(238, 104)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Selection Script"
        '
        'ScriptSelector1
        '
        Me.ScriptSelector1.Enabled = False
        Me.ScriptSelector1.IsReadOnly = False
        Me.ScriptSelector1.Location = New System.Drawing.Point(8, 48)
        Me.ScriptSelector1.Name = "ScriptSelector1"
		Me.ScriptSelector1.Script = Nothing
        Me.ScriptSelector1.Size = New System.Drawing.Size(184, 48)
        Me.ScriptSelector1.TabIndex = 1
        '
        'useSelectionScript
        '
        Me.useSelectionScript.AutoSize = True
        Me.useSelectionScript.Location = New System.Drawing.Point(8, 24)
        Me.useSelectionScript.Name = "useSelectionScript"
        Me.useSelectionScript.Size = New System.Drawing.Size(160, 17)
        Me.useSelectionScript.TabIndex = 0
        Me.useSelectionScript.Text = "Use a script to select events"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Optional Descriptive Name:"
        '
        'triggerName
        '
        Me.triggerName.Location = New System.Drawing.Point(160, 8)
        Me.triggerName.MaxLength = 255
        Me.triggerName.Name = "triggerName"
        Me.triggerName.Size = New System.Drawing.Size(328, 20)
        Me.triggerName.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(352, 424)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(280, 424)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 23
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Location = New System.Drawing.Point(424, 424)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 25
        Me.btnHelp.Text = "Help"
        '
        'logSelector
        '
        Me.logSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.logSelector.Location = New System.Drawing.Point(40, 56)
        Me.logSelector.Name = "logSelector"
        Me.logSelector.Size = New System.Drawing.Size(192, 21)
        Me.logSelector.Sorted = True
        Me.logSelector.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Log:"
        '
        'sourceSelector
        '
        Me.sourceSelector.CheckOnClick = True
        Me.sourceSelector.Location = New System.Drawing.Point(8, 104)
        Me.sourceSelector.Name = "sourceSelector"
        Me.sourceSelector.Size = New System.Drawing.Size(224, 64)
        Me.sourceSelector.Sorted = True
        Me.sourceSelector.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Sources (no selection uses all)"
        '
        'categorySelector
        '
        Me.categorySelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.categorySelector.Enabled = False
        Me.categorySelector.Location = New System.Drawing.Point(72, 184)
        Me.categorySelector.Name = "categorySelector"
        Me.categorySelector.Size = New System.Drawing.Size(160, 21)
        Me.categorySelector.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 186)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Category:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.elSuccess)
        Me.GroupBox1.Controls.Add(Me.elError)
        Me.GroupBox1.Controls.Add(Me.elAuditSuccess)
        Me.GroupBox1.Controls.Add(Me.elAuditFailure)
        Me.GroupBox1.Controls.Add(Me.elWarning)
        Me.GroupBox1.Controls.Add(Me.elInformation)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 224)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(224, 80)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Types"
        '
        'elSuccess
        '
        Me.elSuccess.AutoSize = True
        Me.elSuccess.Location = New System.Drawing.Point(96, 56)
        Me.elSuccess.Name = "elSuccess"
        Me.elSuccess.Size = New System.Drawing.Size(67, 17)
        Me.elSuccess.TabIndex = 6
        Me.elSuccess.Text = "Success"
        '
        'elError
        '
        Me.elError.AutoSize = True
        Me.elError.Location = New System.Drawing.Point(8, 56)
        Me.elError.Name = "elError"
        Me.elError.Size = New System.Drawing.Size(48, 17)
        Me.elError.TabIndex = 2
        Me.elError.Text = "Error"
        '
        'elAuditSuccess
        '
        Me.elAuditSuccess.AutoSize = True
        Me.elAuditSuccess.Location = New System.Drawing.Point(96, 24)
        Me.elAuditSuccess.Name = "elAuditSuccess"
        Me.elAuditSuccess.Size = New System.Drawing.Size(94, 17)
        Me.elAuditSuccess.TabIndex = 3
        Me.elAuditSuccess.Text = "Success Audit"
        '
        'elAuditFailure
        '
        Me.elAuditFailure.AutoSize = True
        Me.elAuditFailure.Location = New System.Drawing.Point(96, 40)
        Me.elAuditFailure.Name = "elAuditFailure"
        Me.elAuditFailure.Size = New System.Drawing.Size(84, 17)
        Me.elAuditFailure.TabIndex = 4
        Me.elAuditFailure.Text = "Failure Audit"
        '
        'elWarning
        '
        Me.elWarning.AutoSize = True
        Me.elWarning.Location = New System.Drawing.Point(8, 40)
        Me.elWarning.Name = "elWarning"
        Me.elWarning.Size = New System.Drawing.Size(66, 17)
        Me.elWarning.TabIndex = 1
        Me.elWarning.Text = "Warning"
        '
        'elInformation
        '
        Me.elInformation.AutoSize = True
        Me.elInformation.Location = New System.Drawing.Point(8, 24)
        Me.elInformation.Name = "elInformation"
        Me.elInformation.Size = New System.Drawing.Size(78, 17)
        Me.elInformation.TabIndex = 0
        Me.elInformation.Text = "Information"
        '
        'includeEvents
        '
		Me.includeEvents.Location = New System.Drawing.Point(8, 336)
        Me.includeEvents.Name = "includeEvents"
        Me.includeEvents.Size = New System.Drawing.Size(224, 20)
        Me.includeEvents.TabIndex = 11
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 320)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(206, 13)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Include Event IDs (separate with commas)"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 368)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(209, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Exclude Event IDs (separate with commas)"
        '
        'excludeEvents
        '
		Me.excludeEvents.Location = New System.Drawing.Point(8, 384)
        Me.excludeEvents.Name = "excludeEvents"
        Me.excludeEvents.Size = New System.Drawing.Size(224, 20)
        Me.excludeEvents.TabIndex = 13
        '
        'matchText
        '
        Me.matchText.AcceptsReturn = True
        Me.matchText.Enabled = False
		Me.matchText.Location = New System.Drawing.Point(248, 120)
        Me.matchText.Multiline = True
        Me.matchText.Name = "matchText"
        Me.matchText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.matchText.Size = New System.Drawing.Size(240, 64)
        Me.matchText.TabIndex = 18
        '
        'useMatchText
        '
        Me.useMatchText.AutoSize = True
        Me.useMatchText.Location = New System.Drawing.Point(248, 104)
        Me.useMatchText.Name = "useMatchText"
        Me.useMatchText.Size = New System.Drawing.Size(216, 17)
        Me.useMatchText.TabIndex = 17
        Me.useMatchText.Text = "Select events whose message matches:"
        '
        'triggerEnabled
        '
        Me.triggerEnabled.AutoSize = True
        Me.triggerEnabled.Location = New System.Drawing.Point(160, 32)
        Me.triggerEnabled.Name = "triggerEnabled"
        Me.triggerEnabled.Size = New System.Drawing.Size(110, 17)
        Me.triggerEnabled.TabIndex = 2
        Me.triggerEnabled.Text = "Enable this trigger"
        '
        'useRegEx
        '
        Me.useRegEx.AutoSize = True
        Me.useRegEx.Enabled = False
        Me.useRegEx.Location = New System.Drawing.Point(248, 192)
        Me.useRegEx.Name = "useRegEx"
        Me.useRegEx.Size = New System.Drawing.Size(144, 17)
        Me.useRegEx.TabIndex = 19
        Me.useRegEx.Text = "Use Regular Expressions"
        '
        'minimumInterval
        '
		Me.minimumInterval.Location = New System.Drawing.Point(251, 74)
		Me.minimumInterval.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.minimumInterval.Name = "minimumInterval"
        Me.minimumInterval.Size = New System.Drawing.Size(63, 20)
        Me.minimumInterval.TabIndex = 26
        '
        'dlgEventLogMonitor
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(498, 462)
        Me.Controls.Add(Me.matchText)
        Me.Controls.Add(Me.minimumInterval)
        Me.Controls.Add(Me.useRegEx)
        Me.Controls.Add(Me.triggerEnabled)
        Me.Controls.Add(Me.useMatchText)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.excludeEvents)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.includeEvents)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.categorySelector)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.sourceSelector)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.logSelector)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.triggerDescription)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.triggerName)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgEventLogMonitor"
        Me.ShowInTaskbar = False
        Me.Text = "Event Log Trigger Properties"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.minimumInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
