Imports System.ComponentModel

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgComputerMonitor
    Inherits System.Windows.Forms.Form

    Friend WithEvents testInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents gracePeriod As System.Windows.Forms.NumericUpDown
    Friend WithEvents waitTimeout As System.Windows.Forms.NumericUpDown
    Friend WithEvents minimumInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents TabTarget As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CredentialProfileSelector1 As RenroTia.adTempus.UI.CredentialProfileSelector
    Friend WithEvents rbUseCredentials As System.Windows.Forms.RadioButton
    Friend WithEvents rbNoCredentials As System.Windows.Forms.RadioButton

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.triggerDescription = New System.Windows.Forms.TextBox()
        Me.responseGroup = New System.Windows.Forms.GroupBox()
        Me.useRegEx = New System.Windows.Forms.CheckBox()
        Me.useSelectionScript = New System.Windows.Forms.RadioButton()
        Me.cmrDoesNotMatch = New System.Windows.Forms.RadioButton()
        Me.cmrMatches = New System.Windows.Forms.RadioButton()
        Me.ScriptSelector1 = New RenroTia.adTempus.UI.scriptSelector()
        Me.matchText = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.triggerName = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmtCheckReply = New System.Windows.Forms.RadioButton()
        Me.cmtPing = New System.Windows.Forms.RadioButton()
        Me.target = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.gracePeriod = New System.Windows.Forms.NumericUpDown()
        Me.waitTimeout = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.testInterval = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.minimumInterval = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cmoRepeatOnRestore = New System.Windows.Forms.CheckBox()
        Me.cmoRepeatWhileDead = New System.Windows.Forms.CheckBox()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.triggerEnabled = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabGeneral = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CredentialProfileSelector1 = New RenroTia.adTempus.UI.CredentialProfileSelector()
        Me.rbUseCredentials = New System.Windows.Forms.RadioButton()
        Me.rbNoCredentials = New System.Windows.Forms.RadioButton()
        Me.TabTarget = New System.Windows.Forms.TabPage()
        Me.responseGroup.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gracePeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.waitTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.testInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.minimumInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabGeneral.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabTarget.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(244, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "seconds"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 345)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Description/Notes"
        '
        'triggerDescription
        '
        Me.triggerDescription.AcceptsReturn = True
        Me.triggerDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.triggerDescription.Location = New System.Drawing.Point(6, 361)
        Me.triggerDescription.Multiline = True
        Me.triggerDescription.Name = "triggerDescription"
        Me.triggerDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.triggerDescription.Size = New System.Drawing.Size(453, 80)
        Me.triggerDescription.TabIndex = 13
        '
        'responseGroup
        '
        Me.responseGroup.Controls.Add(Me.useRegEx)
        Me.responseGroup.Controls.Add(Me.useSelectionScript)
        Me.responseGroup.Controls.Add(Me.cmrDoesNotMatch)
        Me.responseGroup.Controls.Add(Me.cmrMatches)
        Me.responseGroup.Controls.Add(Me.ScriptSelector1)
        Me.responseGroup.Controls.Add(Me.matchText)
        Me.responseGroup.Location = New System.Drawing.Point(6, 280)
        Me.responseGroup.Name = "responseGroup"
        Me.responseGroup.Size = New System.Drawing.Size(416, 152)
        Me.responseGroup.TabIndex = 8
        Me.responseGroup.TabStop = False
        Me.responseGroup.Text = "Response Evaluation"
        '
        'useRegEx
        '
        Me.useRegEx.AutoSize = True
        Me.useRegEx.Location = New System.Drawing.Point(216, 80)
        Me.useRegEx.Name = "useRegEx"
        Me.useRegEx.Size = New System.Drawing.Size(138, 17)
        Me.useRegEx.TabIndex = 5
        Me.useRegEx.Text = "Use regular expressions"
        '
        'useSelectionScript
        '
        Me.useSelectionScript.AutoSize = True
        Me.useSelectionScript.Location = New System.Drawing.Point(8, 72)
        Me.useSelectionScript.Name = "useSelectionScript"
        Me.useSelectionScript.Size = New System.Drawing.Size(201, 17)
        Me.useSelectionScript.TabIndex = 2
        Me.useSelectionScript.Text = "Use a script to evaluate the response"
        '
        'cmrDoesNotMatch
        '
        Me.cmrDoesNotMatch.AutoSize = True
        Me.cmrDoesNotMatch.Location = New System.Drawing.Point(8, 48)
        Me.cmrDoesNotMatch.Name = "cmrDoesNotMatch"
        Me.cmrDoesNotMatch.Size = New System.Drawing.Size(191, 17)
        Me.cmrDoesNotMatch.TabIndex = 1
        Me.cmrDoesNotMatch.Text = "Trigger if response does not match:"
        '
        'cmrMatches
        '
        Me.cmrMatches.AutoSize = True
        Me.cmrMatches.Location = New System.Drawing.Point(8, 24)
        Me.cmrMatches.Name = "cmrMatches"
        Me.cmrMatches.Size = New System.Drawing.Size(158, 17)
        Me.cmrMatches.TabIndex = 0
        Me.cmrMatches.Text = "Trigger if response matches:"
        '
        'ScriptSelector1
        '
        Me.ScriptSelector1.Enabled = False
        Me.ScriptSelector1.IsReadOnly = False
        Me.ScriptSelector1.Location = New System.Drawing.Point(24, 96)
        Me.ScriptSelector1.Name = "ScriptSelector1"
        Me.ScriptSelector1.Script = Nothing
        Me.ScriptSelector1.Size = New System.Drawing.Size(184, 48)
        Me.ScriptSelector1.TabIndex = 3
        '
        'matchText
        '
        Me.matchText.AcceptsReturn = True
        Me.matchText.Enabled = False
        Me.matchText.Location = New System.Drawing.Point(216, 24)
        Me.matchText.Multiline = True
        Me.matchText.Name = "matchText"
        Me.matchText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.matchText.Size = New System.Drawing.Size(184, 48)
        Me.matchText.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(4, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 16)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Optional Descriptive Name:"
        '
        'triggerName
        '
        Me.triggerName.Location = New System.Drawing.Point(156, 6)
        Me.triggerName.MaxLength = 255
        Me.triggerName.Name = "triggerName"
        Me.triggerName.Size = New System.Drawing.Size(368, 20)
        Me.triggerName.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(490, 498)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(418, 498)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(562, 498)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 16
        Me.btnHelp.Text = "Help"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmtCheckReply)
        Me.GroupBox1.Controls.Add(Me.cmtPing)
        Me.GroupBox1.Location = New System.Drawing.Point(322, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(120, 72)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Test Method"
        '
        'cmtCheckReply
        '
        Me.cmtCheckReply.Location = New System.Drawing.Point(8, 48)
        Me.cmtCheckReply.Name = "cmtCheckReply"
        Me.cmtCheckReply.Size = New System.Drawing.Size(104, 16)
        Me.cmtCheckReply.TabIndex = 1
        Me.cmtCheckReply.Text = "HTTP Request"
        '
        'cmtPing
        '
        Me.cmtPing.AutoSize = True
        Me.cmtPing.Location = New System.Drawing.Point(8, 24)
        Me.cmtPing.Name = "cmtPing"
        Me.cmtPing.Size = New System.Drawing.Size(79, 17)
        Me.cmtPing.TabIndex = 0
        Me.cmtPing.Text = "Simple ping"
        '
        'target
        '
        Me.target.Location = New System.Drawing.Point(6, 28)
        Me.target.MaxLength = 255
        Me.target.Name = "target"
        Me.target.Size = New System.Drawing.Size(310, 20)
        Me.target.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(262, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Target (computer name or address, or URL to request)"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Test every"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(130, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 16)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "minutes"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 58)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 16)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Wait for a reply for"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(165, 58)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 16)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "seconds"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.gracePeriod)
        Me.GroupBox2.Controls.Add(Me.waitTimeout)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.testInterval)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.minimumInterval)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 95)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(310, 167)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Test Interval"
        '
        'gracePeriod
        '
        Me.gracePeriod.Location = New System.Drawing.Point(75, 88)
        Me.gracePeriod.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.gracePeriod.Name = "gracePeriod"
        Me.gracePeriod.Size = New System.Drawing.Size(63, 20)
        Me.gracePeriod.TabIndex = 10
        '
        'waitTimeout
        '
        Me.waitTimeout.Location = New System.Drawing.Point(110, 56)
        Me.waitTimeout.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.waitTimeout.Name = "waitTimeout"
        Me.waitTimeout.Size = New System.Drawing.Size(51, 20)
        Me.waitTimeout.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 126)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(154, 13)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Minimum time between triggers:"
        '
        'testInterval
        '
        Me.testInterval.Location = New System.Drawing.Point(65, 24)
        Me.testInterval.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.testInterval.Name = "testInterval"
        Me.testInterval.Size = New System.Drawing.Size(63, 20)
        Me.testInterval.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 90)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 16)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Trigger after"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(143, 92)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(43, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "minutes"
        '
        'minimumInterval
        '
        Me.minimumInterval.Location = New System.Drawing.Point(175, 122)
        Me.minimumInterval.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.minimumInterval.Name = "minimumInterval"
        Me.minimumInterval.Size = New System.Drawing.Size(63, 20)
        Me.minimumInterval.TabIndex = 17
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cmoRepeatOnRestore)
        Me.GroupBox4.Controls.Add(Me.cmoRepeatWhileDead)
        Me.GroupBox4.Location = New System.Drawing.Point(322, 95)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(241, 112)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Options"
        '
        'cmoRepeatOnRestore
        '
        Me.cmoRepeatOnRestore.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cmoRepeatOnRestore.Location = New System.Drawing.Point(8, 64)
        Me.cmoRepeatOnRestore.Name = "cmoRepeatOnRestore"
        Me.cmoRepeatOnRestore.Size = New System.Drawing.Size(230, 40)
        Me.cmoRepeatOnRestore.TabIndex = 1
        Me.cmoRepeatOnRestore.Text = "Trigger again when successful response received"
        '
        'cmoRepeatWhileDead
        '
        Me.cmoRepeatWhileDead.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cmoRepeatWhileDead.Location = New System.Drawing.Point(8, 24)
        Me.cmoRepeatWhileDead.Name = "cmoRepeatWhileDead"
        Me.cmoRepeatWhileDead.Size = New System.Drawing.Size(211, 32)
        Me.cmoRepeatWhileDead.TabIndex = 0
        Me.cmoRepeatWhileDead.Text = "Trigger at test interval until successful response received"
        '
        'triggerEnabled
        '
        Me.triggerEnabled.AutoSize = True
        Me.triggerEnabled.Location = New System.Drawing.Point(156, 32)
        Me.triggerEnabled.Name = "triggerEnabled"
        Me.triggerEnabled.Size = New System.Drawing.Size(110, 17)
        Me.triggerEnabled.TabIndex = 2
        Me.triggerEnabled.Text = "Enable this trigger"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabGeneral)
        Me.TabControl1.Controls.Add(Me.TabTarget)
        Me.TabControl1.Location = New System.Drawing.Point(8, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(617, 473)
        Me.TabControl1.TabIndex = 20
        '
        'TabGeneral
        '
        Me.TabGeneral.Controls.Add(Me.GroupBox3)
        Me.TabGeneral.Controls.Add(Me.triggerName)
        Me.TabGeneral.Controls.Add(Me.Label3)
        Me.TabGeneral.Controls.Add(Me.triggerEnabled)
        Me.TabGeneral.Controls.Add(Me.triggerDescription)
        Me.TabGeneral.Controls.Add(Me.Label1)
        Me.TabGeneral.Location = New System.Drawing.Point(4, 22)
        Me.TabGeneral.Name = "TabGeneral"
        Me.TabGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.TabGeneral.Size = New System.Drawing.Size(609, 447)
        Me.TabGeneral.TabIndex = 0
        Me.TabGeneral.Text = "General"
        Me.TabGeneral.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CredentialProfileSelector1)
        Me.GroupBox3.Controls.Add(Me.rbUseCredentials)
        Me.GroupBox3.Controls.Add(Me.rbNoCredentials)
        Me.GroupBox3.Location = New System.Drawing.Point(7, 70)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(453, 77)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Identity"
        '
        'CredentialProfileSelector1
        '
        Me.CredentialProfileSelector1.Enabled = False
        Me.CredentialProfileSelector1.Location = New System.Drawing.Point(176, 42)
        Me.CredentialProfileSelector1.MaximumSize = New System.Drawing.Size(200, 20)
        Me.CredentialProfileSelector1.Name = "CredentialProfileSelector1"
        Me.CredentialProfileSelector1.Size = New System.Drawing.Size(120, 20)
        Me.CredentialProfileSelector1.TabIndex = 3
        '
        'rbUseCredentials
        '
        Me.rbUseCredentials.AutoSize = True
        Me.rbUseCredentials.Location = New System.Drawing.Point(7, 44)
        Me.rbUseCredentials.Name = "rbUseCredentials"
        Me.rbUseCredentials.Size = New System.Drawing.Size(163, 17)
        Me.rbUseCredentials.TabIndex = 1
        Me.rbUseCredentials.TabStop = True
        Me.rbUseCredentials.Text = "Use the following credentials:"
        Me.rbUseCredentials.UseVisualStyleBackColor = True
        '
        'rbNoCredentials
        '
        Me.rbNoCredentials.AutoSize = True
        Me.rbNoCredentials.Checked = True
        Me.rbNoCredentials.Location = New System.Drawing.Point(7, 20)
        Me.rbNoCredentials.Name = "rbNoCredentials"
        Me.rbNoCredentials.Size = New System.Drawing.Size(411, 17)
        Me.rbNoCredentials.TabIndex = 0
        Me.rbNoCredentials.TabStop = True
        Me.rbNoCredentials.Text = "The connection can be made without authentication, or using the job's credential" & _
            "s"
        Me.rbNoCredentials.UseVisualStyleBackColor = True
        '
        'TabTarget
        '
        Me.TabTarget.Controls.Add(Me.GroupBox4)
        Me.TabTarget.Controls.Add(Me.responseGroup)
        Me.TabTarget.Controls.Add(Me.target)
        Me.TabTarget.Controls.Add(Me.Label2)
        Me.TabTarget.Controls.Add(Me.GroupBox2)
        Me.TabTarget.Controls.Add(Me.GroupBox1)
        Me.TabTarget.Location = New System.Drawing.Point(4, 22)
        Me.TabTarget.Name = "TabTarget"
        Me.TabTarget.Padding = New System.Windows.Forms.Padding(3)
        Me.TabTarget.Size = New System.Drawing.Size(609, 447)
        Me.TabTarget.TabIndex = 1
        Me.TabTarget.Text = "Target"
        Me.TabTarget.UseVisualStyleBackColor = True
        '
        'dlgComputerMonitor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(634, 528)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgComputerMonitor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Computer Monitor Properties"
        Me.responseGroup.ResumeLayout(False)
        Me.responseGroup.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.gracePeriod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.waitTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.testInterval, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.minimumInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabGeneral.ResumeLayout(False)
        Me.TabGeneral.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabTarget.ResumeLayout(False)
        Me.TabTarget.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents triggerDescription As System.Windows.Forms.TextBox
    Friend WithEvents ScriptSelector1 As RenroTia.adTempus.UI.scriptSelector
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents triggerName As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmtPing As System.Windows.Forms.RadioButton
    Friend WithEvents cmtCheckReply As System.Windows.Forms.RadioButton
    Friend WithEvents target As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cmrMatches As System.Windows.Forms.RadioButton
    Friend WithEvents cmrDoesNotMatch As System.Windows.Forms.RadioButton
    Friend WithEvents useSelectionScript As System.Windows.Forms.RadioButton
    Friend WithEvents matchText As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cmoRepeatWhileDead As System.Windows.Forms.CheckBox
    Friend WithEvents cmoRepeatOnRestore As System.Windows.Forms.CheckBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents responseGroup As System.Windows.Forms.GroupBox
    Friend WithEvents triggerEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents useRegEx As System.Windows.Forms.CheckBox
End Class
