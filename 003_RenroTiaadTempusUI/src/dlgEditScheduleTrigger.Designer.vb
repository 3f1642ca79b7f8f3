Partial Class dlgEditScheduleTrigger
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbUseSpecific As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseMaster As System.Windows.Forms.RadioButton
    Friend WithEvents rbUseLocal As System.Windows.Forms.RadioButton
    Friend WithEvents timeZoneSelector As TimeZoneList
    Friend WithEvents Label4 As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnHelp As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents EditSchedule As System.Windows.Forms.Button
    Friend WithEvents DeleteSchedule As System.Windows.Forms.Button
    Friend WithEvents AddSchedule As System.Windows.Forms.Button
    Friend WithEvents scheduleList As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ccbRunOnceIfSetForward As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ccbRerunIfSetBack As System.Windows.Forms.CheckBox
    Friend WithEvents useHolidays As System.Windows.Forms.CheckBox
    Friend WithEvents createHolidaySet As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents holidayTreatment As System.Windows.Forms.ComboBox
    Friend WithEvents holidaySelector As ObjectComboBox
    Friend WithEvents EditHolidaySet As System.Windows.Forms.Button
    Friend WithEvents TabSchedules As System.Windows.Forms.TabPage
    Friend WithEvents TabOptions As System.Windows.Forms.TabPage
    Friend WithEvents TabHolidays As System.Windows.Forms.TabPage
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents triggerEnabled As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnHelp = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabSchedules = New System.Windows.Forms.TabPage
        Me.triggerEnabled = New System.Windows.Forms.CheckBox
        Me.EditSchedule = New System.Windows.Forms.Button
        Me.DeleteSchedule = New System.Windows.Forms.Button
        Me.AddSchedule = New System.Windows.Forms.Button
        Me.scheduleList = New System.Windows.Forms.ListBox
        Me.TabOptions = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.timeZoneSelector = New RenroTia.adTempus.UI.TimeZoneList
        Me.rbUseSpecific = New System.Windows.Forms.RadioButton
        Me.rbUseMaster = New System.Windows.Forms.RadioButton
        Me.rbUseLocal = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.ccbRunOnceIfSetForward = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ccbRerunIfSetBack = New System.Windows.Forms.CheckBox
        Me.TabHolidays = New System.Windows.Forms.TabPage
        Me.EditHolidaySet = New System.Windows.Forms.Button
        Me.holidaySelector = New RenroTia.adTempus.UI.ObjectComboBox
        Me.holidayTreatment = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.createHolidaySet = New System.Windows.Forms.Button
        Me.useHolidays = New System.Windows.Forms.CheckBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.Label4 = New System.Windows.Forms.Label
        Me.TabControl1.SuspendLayout()
        Me.TabSchedules.SuspendLayout()
        Me.TabOptions.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabHolidays.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(342, 321)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(270, 321)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        '
        'btnHelp
        '
        Me.btnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHelp.Location = New System.Drawing.Point(414, 321)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(64, 24)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.Text = "Help"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabSchedules)
        Me.TabControl1.Controls.Add(Me.TabOptions)
        Me.TabControl1.Controls.Add(Me.TabHolidays)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(470, 307)
        Me.TabControl1.TabIndex = 0
        '
        'TabSchedules
        '
        Me.TabSchedules.Controls.Add(Me.Label4)
        Me.TabSchedules.Controls.Add(Me.triggerEnabled)
        Me.TabSchedules.Controls.Add(Me.EditSchedule)
        Me.TabSchedules.Controls.Add(Me.DeleteSchedule)
        Me.TabSchedules.Controls.Add(Me.AddSchedule)
        Me.TabSchedules.Controls.Add(Me.scheduleList)
        Me.TabSchedules.Location = New System.Drawing.Point(4, 22)
        Me.TabSchedules.Name = "TabSchedules"
        Me.TabSchedules.Size = New System.Drawing.Size(462, 281)
        Me.TabSchedules.TabIndex = 0
        Me.TabSchedules.Text = "Schedules"
        '
        'triggerEnabled
        '
        Me.triggerEnabled.Location = New System.Drawing.Point(8, 8)
        Me.triggerEnabled.Name = "triggerEnabled"
        Me.triggerEnabled.Size = New System.Drawing.Size(120, 16)
        Me.triggerEnabled.TabIndex = 0
        Me.triggerEnabled.Text = "Enable this trigger"
        '
        'EditSchedule
        '
        Me.EditSchedule.Location = New System.Drawing.Point(72, 160)
        Me.EditSchedule.Name = "EditSchedule"
        Me.EditSchedule.Size = New System.Drawing.Size(56, 24)
        Me.EditSchedule.TabIndex = 3
        Me.EditSchedule.Text = "Edit..."
        '
        'DeleteSchedule
        '
        Me.DeleteSchedule.Location = New System.Drawing.Point(136, 160)
        Me.DeleteSchedule.Name = "DeleteSchedule"
        Me.DeleteSchedule.Size = New System.Drawing.Size(56, 24)
        Me.DeleteSchedule.TabIndex = 4
        Me.DeleteSchedule.Text = "Delete"
        '
        'AddSchedule
        '
        Me.AddSchedule.Location = New System.Drawing.Point(8, 160)
        Me.AddSchedule.Name = "AddSchedule"
        Me.AddSchedule.Size = New System.Drawing.Size(56, 24)
        Me.AddSchedule.TabIndex = 2
        Me.AddSchedule.Text = "Add..."
        '
        'scheduleList
        '
        Me.scheduleList.HorizontalScrollbar = True
        Me.scheduleList.Location = New System.Drawing.Point(8, 48)
        Me.scheduleList.Name = "scheduleList"
        Me.scheduleList.Size = New System.Drawing.Size(288, 108)
        Me.scheduleList.TabIndex = 1
        '
        'TabOptions
        '
        Me.TabOptions.Controls.Add(Me.GroupBox2)
        Me.TabOptions.Controls.Add(Me.GroupBox1)
        Me.TabOptions.Location = New System.Drawing.Point(4, 22)
        Me.TabOptions.Name = "TabOptions"
        Me.TabOptions.Size = New System.Drawing.Size(462, 281)
        Me.TabOptions.TabIndex = 1
        Me.TabOptions.Text = "Options"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.timeZoneSelector)
        Me.GroupBox2.Controls.Add(Me.rbUseSpecific)
        Me.GroupBox2.Controls.Add(Me.rbUseMaster)
        Me.GroupBox2.Controls.Add(Me.rbUseLocal)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 158)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(440, 120)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Time Zone"
        '
        'timeZoneSelector
        '
        Me.timeZoneSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.timeZoneSelector.Enabled = False
        Me.timeZoneSelector.FormattingEnabled = True
        Me.timeZoneSelector.Location = New System.Drawing.Point(27, 62)
        Me.timeZoneSelector.Name = "timeZoneSelector"
        Me.timeZoneSelector.SelectedTimeZoneID = "35"
        Me.timeZoneSelector.Size = New System.Drawing.Size(407, 21)
        Me.timeZoneSelector.TabIndex = 4
        '
        'rbUseSpecific
        '
        Me.rbUseSpecific.AutoSize = True
        Me.rbUseSpecific.Location = New System.Drawing.Point(8, 43)
        Me.rbUseSpecific.Name = "rbUseSpecific"
        Me.rbUseSpecific.Size = New System.Drawing.Size(122, 17)
        Me.rbUseSpecific.TabIndex = 2
        Me.rbUseSpecific.Text = "A specific time zone:"
        Me.rbUseSpecific.UseVisualStyleBackColor = True
        '
        'rbUseMaster
        '
        Me.rbUseMaster.AutoSize = True
        Me.rbUseMaster.Location = New System.Drawing.Point(8, 92)
        Me.rbUseMaster.Name = "rbUseMaster"
        Me.rbUseMaster.Size = New System.Drawing.Size(323, 17)
        Me.rbUseMaster.TabIndex = 1
        Me.rbUseMaster.Text = "The time zone of the Master with which the Agent is associated"
        Me.rbUseMaster.UseVisualStyleBackColor = True
        '
        'rbUseLocal
        '
        Me.rbUseLocal.AutoSize = True
        Me.rbUseLocal.Checked = True
        Me.rbUseLocal.Location = New System.Drawing.Point(8, 20)
        Me.rbUseLocal.Name = "rbUseLocal"
        Me.rbUseLocal.Size = New System.Drawing.Size(300, 17)
        Me.rbUseLocal.TabIndex = 0
        Me.rbUseLocal.TabStop = True
        Me.rbUseLocal.Text = "Local time zone on the computer where the job is triggered"
        Me.rbUseLocal.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ccbRunOnceIfSetForward)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ccbRerunIfSetBack)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(344, 144)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "System Clock Changes"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 104)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(312, 32)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "(if not checked, job will not be triggered for any missed executions)"
        '
        'ccbRunOnceIfSetForward
        '
        Me.ccbRunOnceIfSetForward.Location = New System.Drawing.Point(8, 64)
        Me.ccbRunOnceIfSetForward.Name = "ccbRunOnceIfSetForward"
        Me.ccbRunOnceIfSetForward.Size = New System.Drawing.Size(328, 48)
        Me.ccbRunOnceIfSetForward.TabIndex = 2
        Me.ccbRunOnceIfSetForward.Text = "Run once if clock is set forward so that one or more scheduled executions are mis" & _
            "sed"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(312, 32)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "(if not checked, job will not be triggered until the ""repeated"" time has passed)"
        '
        'ccbRerunIfSetBack
        '
        Me.ccbRerunIfSetBack.Location = New System.Drawing.Point(8, 16)
        Me.ccbRerunIfSetBack.Name = "ccbRerunIfSetBack"
        Me.ccbRerunIfSetBack.Size = New System.Drawing.Size(152, 16)
        Me.ccbRerunIfSetBack.TabIndex = 0
        Me.ccbRerunIfSetBack.Text = "Rerun if clock is set back"
        '
        'TabHolidays
        '
        Me.TabHolidays.Controls.Add(Me.EditHolidaySet)
        Me.TabHolidays.Controls.Add(Me.holidaySelector)
        Me.TabHolidays.Controls.Add(Me.holidayTreatment)
        Me.TabHolidays.Controls.Add(Me.Label3)
        Me.TabHolidays.Controls.Add(Me.createHolidaySet)
        Me.TabHolidays.Controls.Add(Me.useHolidays)
        Me.TabHolidays.Location = New System.Drawing.Point(4, 22)
        Me.TabHolidays.Name = "TabHolidays"
        Me.TabHolidays.Size = New System.Drawing.Size(462, 281)
        Me.TabHolidays.TabIndex = 2
        Me.TabHolidays.Text = "Holidays"
        '
        'EditHolidaySet
        '
        Me.EditHolidaySet.Enabled = False
        Me.EditHolidaySet.Location = New System.Drawing.Point(80, 72)
        Me.EditHolidaySet.Name = "EditHolidaySet"
        Me.EditHolidaySet.Size = New System.Drawing.Size(48, 24)
        Me.EditHolidaySet.TabIndex = 3
        Me.EditHolidaySet.Text = "Edit..."
        '
        'holidaySelector
        '
        Me.holidaySelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.holidaySelector.Enabled = False
        Me.holidaySelector.Location = New System.Drawing.Point(24, 40)
        Me.holidaySelector.Name = "holidaySelector"
        Me.holidaySelector.Size = New System.Drawing.Size(328, 21)
        Me.holidaySelector.Sorted = True
        Me.holidaySelector.TabIndex = 1
        '
        'holidayTreatment
        '
        Me.holidayTreatment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.holidayTreatment.Enabled = False
        Me.holidayTreatment.Location = New System.Drawing.Point(16, 144)
        Me.holidayTreatment.Name = "holidayTreatment"
        Me.holidayTreatment.Size = New System.Drawing.Size(336, 21)
        Me.holidayTreatment.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(248, 24)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "When the task is scheduled to run on a holiday:"
        '
        'createHolidaySet
        '
        Me.createHolidaySet.Enabled = False
        Me.createHolidaySet.Location = New System.Drawing.Point(24, 72)
        Me.createHolidaySet.Name = "createHolidaySet"
        Me.createHolidaySet.Size = New System.Drawing.Size(48, 24)
        Me.createHolidaySet.TabIndex = 2
        Me.createHolidaySet.Text = "New..."
        '
        'useHolidays
        '
        Me.useHolidays.Location = New System.Drawing.Point(8, 24)
        Me.useHolidays.Name = "useHolidays"
        Me.useHolidays.Size = New System.Drawing.Size(192, 16)
        Me.useHolidays.TabIndex = 0
        Me.useHolidays.Text = "Use the following set of holidays:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 31)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(205, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Run according to the following schedules:"
        '
        'dlgEditScheduleTrigger
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(485, 353)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnHelp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgEditScheduleTrigger"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Schedule Trigger Properties"
        Me.TabControl1.ResumeLayout(False)
        Me.TabSchedules.ResumeLayout(False)
        Me.TabSchedules.PerformLayout()
        Me.TabOptions.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TabHolidays.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
