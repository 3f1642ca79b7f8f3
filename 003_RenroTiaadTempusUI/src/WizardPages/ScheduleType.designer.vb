Namespace WizardPages
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ScheduleType
    Inherits RenroTia.adTempus.UI.JobWizardPage

    'UserControl overrides dispose to clean up the component list.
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbOnStartup = New System.Windows.Forms.RadioButton
        Me.rbOnDemand = New System.Windows.Forms.RadioButton
        Me.rbOneTimeOnly = New System.Windows.Forms.RadioButton
        Me.rbMonthly = New System.Windows.Forms.RadioButton
        Me.rbWeekly = New System.Windows.Forms.RadioButton
        Me.rbDaily = New System.Windows.Forms.RadioButton
        Me.weeklyPanel = New System.Windows.Forms.Panel
        Me.cbFriday = New System.Windows.Forms.CheckBox
        Me.cbMonday = New System.Windows.Forms.CheckBox
        Me.cbSunday = New System.Windows.Forms.CheckBox
        Me.cbSaturday = New System.Windows.Forms.CheckBox
        Me.cbThursday = New System.Windows.Forms.CheckBox
        Me.cbWednesday = New System.Windows.Forms.CheckBox
        Me.cbTuesday = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.dailyPanel = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.udInterval = New System.Windows.Forms.NumericUpDown
        Me.rbWeekdays = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.effectiveDatePanel = New System.Windows.Forms.Panel
        Me.Label3 = New System.Windows.Forms.Label
        Me.startDate = New System.Windows.Forms.DateTimePicker
        Me.runtimePanel = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.runTime = New System.Windows.Forms.DateTimePicker
        Me.monthlyPanel = New System.Windows.Forms.Panel
        Me.daySelector = New System.Windows.Forms.ComboBox
        Me.occurrenceSelector = New System.Windows.Forms.ComboBox
        Me.rbDateRule = New System.Windows.Forms.RadioButton
        Me.rbRunOnDay = New System.Windows.Forms.RadioButton
        Me.dayOfMonth = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me._selectedMonths_11 = New System.Windows.Forms.CheckBox
        Me._selectedMonths_10 = New System.Windows.Forms.CheckBox
        Me._selectedMonths_9 = New System.Windows.Forms.CheckBox
        Me._selectedMonths_8 = New System.Windows.Forms.CheckBox
        Me._selectedMonths_7 = New System.Windows.Forms.CheckBox
        Me._selectedMonths_6 = New System.Windows.Forms.CheckBox
        Me._selectedMonths_5 = New System.Windows.Forms.CheckBox
        Me._selectedMonths_4 = New System.Windows.Forms.CheckBox
        Me._selectedMonths_3 = New System.Windows.Forms.CheckBox
        Me._selectedMonths_2 = New System.Windows.Forms.CheckBox
        Me._selectedMonths_1 = New System.Windows.Forms.CheckBox
        Me._selectedMonths_0 = New System.Windows.Forms.CheckBox
        Me.oneTimePanel = New System.Windows.Forms.Panel
        Me.Label7 = New System.Windows.Forms.Label
        Me.runDateTime = New System.Windows.Forms.DateTimePicker
        Me.GroupBox1.SuspendLayout()
        Me.weeklyPanel.SuspendLayout()
        Me.dailyPanel.SuspendLayout()
        CType(Me.udInterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.effectiveDatePanel.SuspendLayout()
        Me.runtimePanel.SuspendLayout()
        Me.monthlyPanel.SuspendLayout()
        CType(Me.dayOfMonth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.oneTimePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbOnStartup)
        Me.GroupBox1.Controls.Add(Me.rbOnDemand)
        Me.GroupBox1.Controls.Add(Me.rbOneTimeOnly)
        Me.GroupBox1.Controls.Add(Me.rbMonthly)
        Me.GroupBox1.Controls.Add(Me.rbWeekly)
        Me.GroupBox1.Controls.Add(Me.rbDaily)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(215, 170)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Frequency"
        '
        'rbOnStartup
        '
        Me.rbOnStartup.AutoSize = True
        Me.rbOnStartup.Location = New System.Drawing.Point(7, 133)
        Me.rbOnStartup.Name = "rbOnStartup"
        Me.rbOnStartup.Size = New System.Drawing.Size(165, 17)
        Me.rbOnStartup.TabIndex = 5
        Me.rbOnStartup.Text = "Each time the computer starts"
        Me.rbOnStartup.UseVisualStyleBackColor = True
        '
        'rbOnDemand
        '
        Me.rbOnDemand.AutoSize = True
        Me.rbOnDemand.Location = New System.Drawing.Point(7, 110)
        Me.rbOnDemand.Name = "rbOnDemand"
        Me.rbOnDemand.Size = New System.Drawing.Size(80, 17)
        Me.rbOnDemand.TabIndex = 4
        Me.rbOnDemand.Text = "On demand"
        Me.rbOnDemand.UseVisualStyleBackColor = True
        '
        'rbOneTimeOnly
        '
        Me.rbOneTimeOnly.AutoSize = True
        Me.rbOneTimeOnly.Location = New System.Drawing.Point(7, 87)
        Me.rbOneTimeOnly.Name = "rbOneTimeOnly"
        Me.rbOneTimeOnly.Size = New System.Drawing.Size(89, 17)
        Me.rbOneTimeOnly.TabIndex = 3
        Me.rbOneTimeOnly.Text = "One time only"
        Me.rbOneTimeOnly.UseVisualStyleBackColor = True
        '
        'rbMonthly
        '
        Me.rbMonthly.AutoSize = True
        Me.rbMonthly.Location = New System.Drawing.Point(7, 65)
        Me.rbMonthly.Name = "rbMonthly"
        Me.rbMonthly.Size = New System.Drawing.Size(62, 17)
        Me.rbMonthly.TabIndex = 2
        Me.rbMonthly.Text = "Monthly"
        Me.rbMonthly.UseVisualStyleBackColor = True
        '
        'rbWeekly
        '
        Me.rbWeekly.AutoSize = True
        Me.rbWeekly.Location = New System.Drawing.Point(7, 43)
        Me.rbWeekly.Name = "rbWeekly"
        Me.rbWeekly.Size = New System.Drawing.Size(194, 17)
        Me.rbWeekly.TabIndex = 1
        Me.rbWeekly.Text = "Weekly (selected days of the week)"
        Me.rbWeekly.UseVisualStyleBackColor = True
        '
        'rbDaily
        '
        Me.rbDaily.AutoSize = True
        Me.rbDaily.Checked = True
        Me.rbDaily.Location = New System.Drawing.Point(7, 20)
        Me.rbDaily.Name = "rbDaily"
        Me.rbDaily.Size = New System.Drawing.Size(48, 17)
        Me.rbDaily.TabIndex = 0
        Me.rbDaily.TabStop = True
        Me.rbDaily.Text = "Daily"
        Me.rbDaily.UseVisualStyleBackColor = True
        '
        'weeklyPanel
        '
        Me.weeklyPanel.Controls.Add(Me.cbFriday)
        Me.weeklyPanel.Controls.Add(Me.cbMonday)
        Me.weeklyPanel.Controls.Add(Me.cbSunday)
        Me.weeklyPanel.Controls.Add(Me.cbSaturday)
        Me.weeklyPanel.Controls.Add(Me.cbThursday)
        Me.weeklyPanel.Controls.Add(Me.cbWednesday)
        Me.weeklyPanel.Controls.Add(Me.cbTuesday)
        Me.weeklyPanel.Controls.Add(Me.Label1)
        Me.weeklyPanel.Location = New System.Drawing.Point(224, 16)
        Me.weeklyPanel.Name = "weeklyPanel"
        Me.weeklyPanel.Size = New System.Drawing.Size(325, 135)
        Me.weeklyPanel.TabIndex = 2
        '
        'cbFriday
        '
        Me.cbFriday.AutoSize = True
        Me.cbFriday.Location = New System.Drawing.Point(114, 40)
        Me.cbFriday.Name = "cbFriday"
        Me.cbFriday.Size = New System.Drawing.Size(54, 17)
        Me.cbFriday.TabIndex = 2
        Me.cbFriday.Text = "Friday"
        Me.cbFriday.UseVisualStyleBackColor = True
        '
        'cbMonday
        '
        Me.cbMonday.AutoSize = True
        Me.cbMonday.Location = New System.Drawing.Point(12, 40)
        Me.cbMonday.Name = "cbMonday"
        Me.cbMonday.Size = New System.Drawing.Size(64, 17)
        Me.cbMonday.TabIndex = 1
        Me.cbMonday.Text = "Monday"
        Me.cbMonday.UseVisualStyleBackColor = True
        '
        'cbSunday
        '
        Me.cbSunday.AutoSize = True
        Me.cbSunday.Location = New System.Drawing.Point(114, 84)
        Me.cbSunday.Name = "cbSunday"
        Me.cbSunday.Size = New System.Drawing.Size(62, 17)
        Me.cbSunday.TabIndex = 6
        Me.cbSunday.Text = "Sunday"
        Me.cbSunday.UseVisualStyleBackColor = True
        '
        'cbSaturday
        '
        Me.cbSaturday.AutoSize = True
        Me.cbSaturday.Location = New System.Drawing.Point(114, 63)
        Me.cbSaturday.Name = "cbSaturday"
        Me.cbSaturday.Size = New System.Drawing.Size(68, 17)
        Me.cbSaturday.TabIndex = 5
        Me.cbSaturday.Text = "Saturday"
        Me.cbSaturday.UseVisualStyleBackColor = True
        '
        'cbThursday
        '
        Me.cbThursday.AutoSize = True
        Me.cbThursday.Location = New System.Drawing.Point(12, 106)
        Me.cbThursday.Name = "cbThursday"
        Me.cbThursday.Size = New System.Drawing.Size(70, 17)
        Me.cbThursday.TabIndex = 4
        Me.cbThursday.Text = "Thursday"
        Me.cbThursday.UseVisualStyleBackColor = True
        '
        'cbWednesday
        '
        Me.cbWednesday.AutoSize = True
        Me.cbWednesday.Location = New System.Drawing.Point(12, 83)
        Me.cbWednesday.Name = "cbWednesday"
        Me.cbWednesday.Size = New System.Drawing.Size(83, 17)
        Me.cbWednesday.TabIndex = 3
        Me.cbWednesday.Text = "Wednesday"
        Me.cbWednesday.UseVisualStyleBackColor = True
        '
        'cbTuesday
        '
        Me.cbTuesday.AutoSize = True
        Me.cbTuesday.Location = New System.Drawing.Point(12, 61)
        Me.cbTuesday.Name = "cbTuesday"
        Me.cbTuesday.Size = New System.Drawing.Size(67, 17)
        Me.cbTuesday.TabIndex = 2
        Me.cbTuesday.Text = "Tuesday"
        Me.cbTuesday.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(158, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Run on these days of the week:"
        '
        'dailyPanel
        '
        Me.dailyPanel.Controls.Add(Me.Label2)
        Me.dailyPanel.Controls.Add(Me.udInterval)
        Me.dailyPanel.Controls.Add(Me.rbWeekdays)
        Me.dailyPanel.Controls.Add(Me.RadioButton1)
        Me.dailyPanel.Location = New System.Drawing.Point(224, 16)
        Me.dailyPanel.Name = "dailyPanel"
        Me.dailyPanel.Size = New System.Drawing.Size(325, 64)
        Me.dailyPanel.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(137, 18)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "days"
        '
        'udInterval
        '
        Me.udInterval.Location = New System.Drawing.Point(70, 16)
        Me.udInterval.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.udInterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udInterval.Name = "udInterval"
        Me.udInterval.Size = New System.Drawing.Size(61, 20)
        Me.udInterval.TabIndex = 10
        Me.udInterval.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rbWeekdays
        '
        Me.rbWeekdays.AutoSize = True
        Me.rbWeekdays.Location = New System.Drawing.Point(12, 39)
        Me.rbWeekdays.Name = "rbWeekdays"
        Me.rbWeekdays.Size = New System.Drawing.Size(76, 17)
        Me.rbWeekdays.TabIndex = 9
        Me.rbWeekdays.Text = "Weekdays"
        Me.rbWeekdays.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(12, 16)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(52, 17)
        Me.RadioButton1.TabIndex = 8
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Every"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'effectiveDatePanel
        '
        Me.effectiveDatePanel.Controls.Add(Me.Label3)
        Me.effectiveDatePanel.Controls.Add(Me.startDate)
        Me.effectiveDatePanel.Location = New System.Drawing.Point(3, 188)
        Me.effectiveDatePanel.Name = "effectiveDatePanel"
        Me.effectiveDatePanel.Size = New System.Drawing.Size(215, 28)
        Me.effectiveDatePanel.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Starting date:"
        '
        'startDate
        '
        Me.startDate.CustomFormat = "MMMM d, yyyy"
        Me.startDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.startDate.Location = New System.Drawing.Point(79, 3)
        Me.startDate.Name = "startDate"
        Me.startDate.Size = New System.Drawing.Size(136, 20)
        Me.startDate.TabIndex = 9
        '
        'runtimePanel
        '
        Me.runtimePanel.Controls.Add(Me.Label5)
        Me.runtimePanel.Controls.Add(Me.Label4)
        Me.runtimePanel.Controls.Add(Me.runTime)
        Me.runtimePanel.Location = New System.Drawing.Point(224, 188)
        Me.runtimePanel.Name = "runtimePanel"
        Me.runtimePanel.Size = New System.Drawing.Size(322, 73)
        Me.runtimePanel.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(3, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(313, 37)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "(additional run times can be specified later, when editing the job)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Run at:"
        '
        'runTime
        '
        Me.runTime.CustomFormat = "hh:mm tt"
        Me.runTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.runTime.Location = New System.Drawing.Point(53, 3)
        Me.runTime.Name = "runTime"
        Me.runTime.ShowUpDown = True
        Me.runTime.Size = New System.Drawing.Size(86, 20)
        Me.runTime.TabIndex = 10
        '
        'monthlyPanel
        '
        Me.monthlyPanel.Controls.Add(Me.daySelector)
        Me.monthlyPanel.Controls.Add(Me.occurrenceSelector)
        Me.monthlyPanel.Controls.Add(Me.rbDateRule)
        Me.monthlyPanel.Controls.Add(Me.rbRunOnDay)
        Me.monthlyPanel.Controls.Add(Me.dayOfMonth)
        Me.monthlyPanel.Controls.Add(Me.Label6)
        Me.monthlyPanel.Controls.Add(Me._selectedMonths_11)
        Me.monthlyPanel.Controls.Add(Me._selectedMonths_10)
        Me.monthlyPanel.Controls.Add(Me._selectedMonths_9)
        Me.monthlyPanel.Controls.Add(Me._selectedMonths_8)
        Me.monthlyPanel.Controls.Add(Me._selectedMonths_7)
        Me.monthlyPanel.Controls.Add(Me._selectedMonths_6)
        Me.monthlyPanel.Controls.Add(Me._selectedMonths_5)
        Me.monthlyPanel.Controls.Add(Me._selectedMonths_4)
        Me.monthlyPanel.Controls.Add(Me._selectedMonths_3)
        Me.monthlyPanel.Controls.Add(Me._selectedMonths_2)
        Me.monthlyPanel.Controls.Add(Me._selectedMonths_1)
        Me.monthlyPanel.Controls.Add(Me._selectedMonths_0)
        Me.monthlyPanel.Location = New System.Drawing.Point(224, 16)
        Me.monthlyPanel.Name = "monthlyPanel"
        Me.monthlyPanel.Size = New System.Drawing.Size(319, 166)
        Me.monthlyPanel.TabIndex = 9
        '
        'daySelector
        '
        Me.daySelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.daySelector.FormattingEnabled = True
        Me.daySelector.Items.AddRange(New Object() {"Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday", "Sunday", "Weekday (M-F)"})
        Me.daySelector.Location = New System.Drawing.Point(168, 138)
        Me.daySelector.Name = "daySelector"
        Me.daySelector.Size = New System.Drawing.Size(148, 21)
        Me.daySelector.TabIndex = 30
        '
        'occurrenceSelector
        '
        Me.occurrenceSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.occurrenceSelector.FormattingEnabled = True
        Me.occurrenceSelector.Items.AddRange(New Object() {"first", "second", "third", "fourth", "fifth"})
        Me.occurrenceSelector.Location = New System.Drawing.Point(70, 138)
        Me.occurrenceSelector.Name = "occurrenceSelector"
        Me.occurrenceSelector.Size = New System.Drawing.Size(96, 21)
        Me.occurrenceSelector.TabIndex = 29
        '
        'rbDateRule
        '
        Me.rbDateRule.AutoSize = True
        Me.rbDateRule.Location = New System.Drawing.Point(8, 139)
        Me.rbDateRule.Name = "rbDateRule"
        Me.rbDateRule.Size = New System.Drawing.Size(60, 17)
        Me.rbDateRule.TabIndex = 28
        Me.rbDateRule.Text = "Run on"
        Me.rbDateRule.UseVisualStyleBackColor = True
        '
        'rbRunOnDay
        '
        Me.rbRunOnDay.AutoSize = True
        Me.rbRunOnDay.Checked = True
        Me.rbRunOnDay.Location = New System.Drawing.Point(8, 115)
        Me.rbRunOnDay.Name = "rbRunOnDay"
        Me.rbRunOnDay.Size = New System.Drawing.Size(83, 17)
        Me.rbRunOnDay.TabIndex = 27
        Me.rbRunOnDay.TabStop = True
        Me.rbRunOnDay.Text = "Run on day:"
        Me.rbRunOnDay.UseVisualStyleBackColor = True
        '
        'dayOfMonth
        '
        Me.dayOfMonth.Location = New System.Drawing.Point(96, 115)
        Me.dayOfMonth.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.dayOfMonth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.dayOfMonth.Name = "dayOfMonth"
        Me.dayOfMonth.Size = New System.Drawing.Size(52, 20)
        Me.dayOfMonth.TabIndex = 26
        Me.dayOfMonth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(107, 13)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Run in these months:"
        '
        '_selectedMonths_11
        '
        Me._selectedMonths_11.BackColor = System.Drawing.SystemColors.Control
        Me._selectedMonths_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._selectedMonths_11.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._selectedMonths_11.ForeColor = System.Drawing.SystemColors.ControlText
        Me._selectedMonths_11.Location = New System.Drawing.Point(168, 80)
        Me._selectedMonths_11.Name = "_selectedMonths_11"
        Me._selectedMonths_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._selectedMonths_11.Size = New System.Drawing.Size(81, 17)
        Me._selectedMonths_11.TabIndex = 24
        Me._selectedMonths_11.Tag = "139"
        Me._selectedMonths_11.Text = "December"
        Me._selectedMonths_11.UseVisualStyleBackColor = False
        '
        '_selectedMonths_10
        '
        Me._selectedMonths_10.BackColor = System.Drawing.SystemColors.Control
        Me._selectedMonths_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._selectedMonths_10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._selectedMonths_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me._selectedMonths_10.Location = New System.Drawing.Point(168, 64)
        Me._selectedMonths_10.Name = "_selectedMonths_10"
        Me._selectedMonths_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._selectedMonths_10.Size = New System.Drawing.Size(80, 17)
        Me._selectedMonths_10.TabIndex = 23
        Me._selectedMonths_10.Tag = "138"
        Me._selectedMonths_10.Text = "November"
        Me._selectedMonths_10.UseVisualStyleBackColor = False
        '
        '_selectedMonths_9
        '
        Me._selectedMonths_9.BackColor = System.Drawing.SystemColors.Control
        Me._selectedMonths_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._selectedMonths_9.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._selectedMonths_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._selectedMonths_9.Location = New System.Drawing.Point(168, 48)
        Me._selectedMonths_9.Name = "_selectedMonths_9"
        Me._selectedMonths_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._selectedMonths_9.Size = New System.Drawing.Size(65, 17)
        Me._selectedMonths_9.TabIndex = 22
        Me._selectedMonths_9.Tag = "137"
        Me._selectedMonths_9.Text = "October"
        Me._selectedMonths_9.UseVisualStyleBackColor = False
        '
        '_selectedMonths_8
        '
        Me._selectedMonths_8.BackColor = System.Drawing.SystemColors.Control
        Me._selectedMonths_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._selectedMonths_8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._selectedMonths_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._selectedMonths_8.Location = New System.Drawing.Point(168, 32)
        Me._selectedMonths_8.Name = "_selectedMonths_8"
        Me._selectedMonths_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._selectedMonths_8.Size = New System.Drawing.Size(81, 17)
        Me._selectedMonths_8.TabIndex = 21
        Me._selectedMonths_8.Tag = "136"
        Me._selectedMonths_8.Text = "September"
        Me._selectedMonths_8.UseVisualStyleBackColor = False
        '
        '_selectedMonths_7
        '
        Me._selectedMonths_7.BackColor = System.Drawing.SystemColors.Control
        Me._selectedMonths_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._selectedMonths_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._selectedMonths_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._selectedMonths_7.Location = New System.Drawing.Point(96, 80)
        Me._selectedMonths_7.Name = "_selectedMonths_7"
        Me._selectedMonths_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._selectedMonths_7.Size = New System.Drawing.Size(65, 17)
        Me._selectedMonths_7.TabIndex = 20
        Me._selectedMonths_7.Tag = "135"
        Me._selectedMonths_7.Text = "August"
        Me._selectedMonths_7.UseVisualStyleBackColor = False
        '
        '_selectedMonths_6
        '
        Me._selectedMonths_6.BackColor = System.Drawing.SystemColors.Control
        Me._selectedMonths_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._selectedMonths_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._selectedMonths_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._selectedMonths_6.Location = New System.Drawing.Point(96, 64)
        Me._selectedMonths_6.Name = "_selectedMonths_6"
        Me._selectedMonths_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._selectedMonths_6.Size = New System.Drawing.Size(65, 17)
        Me._selectedMonths_6.TabIndex = 19
        Me._selectedMonths_6.Tag = "134"
        Me._selectedMonths_6.Text = "July"
        Me._selectedMonths_6.UseVisualStyleBackColor = False
        '
        '_selectedMonths_5
        '
        Me._selectedMonths_5.BackColor = System.Drawing.SystemColors.Control
        Me._selectedMonths_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._selectedMonths_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._selectedMonths_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._selectedMonths_5.Location = New System.Drawing.Point(96, 48)
        Me._selectedMonths_5.Name = "_selectedMonths_5"
        Me._selectedMonths_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._selectedMonths_5.Size = New System.Drawing.Size(65, 17)
        Me._selectedMonths_5.TabIndex = 18
        Me._selectedMonths_5.Tag = "133"
        Me._selectedMonths_5.Text = "June"
        Me._selectedMonths_5.UseVisualStyleBackColor = False
        '
        '_selectedMonths_4
        '
        Me._selectedMonths_4.BackColor = System.Drawing.SystemColors.Control
        Me._selectedMonths_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._selectedMonths_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._selectedMonths_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._selectedMonths_4.Location = New System.Drawing.Point(96, 32)
        Me._selectedMonths_4.Name = "_selectedMonths_4"
        Me._selectedMonths_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._selectedMonths_4.Size = New System.Drawing.Size(65, 17)
        Me._selectedMonths_4.TabIndex = 17
        Me._selectedMonths_4.Tag = "132"
        Me._selectedMonths_4.Text = "May"
        Me._selectedMonths_4.UseVisualStyleBackColor = False
        '
        '_selectedMonths_3
        '
        Me._selectedMonths_3.BackColor = System.Drawing.SystemColors.Control
        Me._selectedMonths_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._selectedMonths_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._selectedMonths_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._selectedMonths_3.Location = New System.Drawing.Point(8, 80)
        Me._selectedMonths_3.Name = "_selectedMonths_3"
        Me._selectedMonths_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._selectedMonths_3.Size = New System.Drawing.Size(65, 17)
        Me._selectedMonths_3.TabIndex = 16
        Me._selectedMonths_3.Tag = "131"
        Me._selectedMonths_3.Text = "April"
        Me._selectedMonths_3.UseVisualStyleBackColor = False
        '
        '_selectedMonths_2
        '
        Me._selectedMonths_2.BackColor = System.Drawing.SystemColors.Control
        Me._selectedMonths_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._selectedMonths_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._selectedMonths_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._selectedMonths_2.Location = New System.Drawing.Point(8, 64)
        Me._selectedMonths_2.Name = "_selectedMonths_2"
        Me._selectedMonths_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._selectedMonths_2.Size = New System.Drawing.Size(65, 17)
        Me._selectedMonths_2.TabIndex = 14
        Me._selectedMonths_2.Tag = "130"
        Me._selectedMonths_2.Text = "March"
        Me._selectedMonths_2.UseVisualStyleBackColor = False
        '
        '_selectedMonths_1
        '
        Me._selectedMonths_1.BackColor = System.Drawing.SystemColors.Control
        Me._selectedMonths_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._selectedMonths_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._selectedMonths_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._selectedMonths_1.Location = New System.Drawing.Point(8, 48)
        Me._selectedMonths_1.Name = "_selectedMonths_1"
        Me._selectedMonths_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._selectedMonths_1.Size = New System.Drawing.Size(72, 17)
        Me._selectedMonths_1.TabIndex = 15
        Me._selectedMonths_1.Tag = "129"
        Me._selectedMonths_1.Text = "February"
        Me._selectedMonths_1.UseVisualStyleBackColor = False
        '
        '_selectedMonths_0
        '
        Me._selectedMonths_0.BackColor = System.Drawing.SystemColors.Control
        Me._selectedMonths_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._selectedMonths_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._selectedMonths_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._selectedMonths_0.Location = New System.Drawing.Point(8, 32)
        Me._selectedMonths_0.Name = "_selectedMonths_0"
        Me._selectedMonths_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._selectedMonths_0.Size = New System.Drawing.Size(65, 17)
        Me._selectedMonths_0.TabIndex = 13
        Me._selectedMonths_0.Tag = "128"
        Me._selectedMonths_0.Text = "January"
        Me._selectedMonths_0.UseVisualStyleBackColor = False
        '
        'oneTimePanel
        '
        Me.oneTimePanel.Controls.Add(Me.Label7)
        Me.oneTimePanel.Controls.Add(Me.runDateTime)
        Me.oneTimePanel.Location = New System.Drawing.Point(224, 16)
        Me.oneTimePanel.Name = "oneTimePanel"
        Me.oneTimePanel.Size = New System.Drawing.Size(319, 166)
        Me.oneTimePanel.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(4, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(59, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Run job at:"
        '
        'runDateTime
        '
        Me.runDateTime.CustomFormat = "MMMM d, yyyy hh:mm tt"
        Me.runDateTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.runDateTime.Location = New System.Drawing.Point(6, 29)
        Me.runDateTime.Name = "runDateTime"
        Me.runDateTime.Size = New System.Drawing.Size(179, 20)
        Me.runDateTime.TabIndex = 10
        '
        'ScheduleType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.weeklyPanel)
        Me.Controls.Add(Me.dailyPanel)
        Me.Controls.Add(Me.oneTimePanel)
        Me.Controls.Add(Me.monthlyPanel)
        Me.Controls.Add(Me.runtimePanel)
        Me.Controls.Add(Me.effectiveDatePanel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "ScheduleType"
        Me.PageCaption = "Job Frequency"
        Me.PageDescription = "Indicate how often you want the job to run"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.weeklyPanel.ResumeLayout(False)
        Me.weeklyPanel.PerformLayout()
        Me.dailyPanel.ResumeLayout(False)
        Me.dailyPanel.PerformLayout()
        CType(Me.udInterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.effectiveDatePanel.ResumeLayout(False)
        Me.effectiveDatePanel.PerformLayout()
        Me.runtimePanel.ResumeLayout(False)
        Me.runtimePanel.PerformLayout()
        Me.monthlyPanel.ResumeLayout(False)
        Me.monthlyPanel.PerformLayout()
        CType(Me.dayOfMonth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.oneTimePanel.ResumeLayout(False)
        Me.oneTimePanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbOnStartup As System.Windows.Forms.RadioButton
    Friend WithEvents rbOnDemand As System.Windows.Forms.RadioButton
    Friend WithEvents rbOneTimeOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rbMonthly As System.Windows.Forms.RadioButton
    Friend WithEvents rbWeekly As System.Windows.Forms.RadioButton
    Friend WithEvents rbDaily As System.Windows.Forms.RadioButton
    Friend WithEvents dailyPanel As System.Windows.Forms.Panel
    Friend WithEvents weeklyPanel As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents udInterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents rbWeekdays As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents cbFriday As System.Windows.Forms.CheckBox
    Friend WithEvents cbMonday As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbTuesday As System.Windows.Forms.CheckBox
    Friend WithEvents cbWednesday As System.Windows.Forms.CheckBox
    Friend WithEvents cbThursday As System.Windows.Forms.CheckBox
    Friend WithEvents cbSaturday As System.Windows.Forms.CheckBox
    Friend WithEvents cbSunday As System.Windows.Forms.CheckBox
    Friend WithEvents effectiveDatePanel As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents startDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents runtimePanel As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents runTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents monthlyPanel As System.Windows.Forms.Panel
    Friend WithEvents rbRunOnDay As System.Windows.Forms.RadioButton
    Friend WithEvents dayOfMonth As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents _selectedMonths_11 As System.Windows.Forms.CheckBox
    Public WithEvents _selectedMonths_10 As System.Windows.Forms.CheckBox
    Public WithEvents _selectedMonths_9 As System.Windows.Forms.CheckBox
    Public WithEvents _selectedMonths_8 As System.Windows.Forms.CheckBox
    Public WithEvents _selectedMonths_7 As System.Windows.Forms.CheckBox
    Public WithEvents _selectedMonths_6 As System.Windows.Forms.CheckBox
    Public WithEvents _selectedMonths_5 As System.Windows.Forms.CheckBox
    Public WithEvents _selectedMonths_4 As System.Windows.Forms.CheckBox
    Public WithEvents _selectedMonths_3 As System.Windows.Forms.CheckBox
    Public WithEvents _selectedMonths_2 As System.Windows.Forms.CheckBox
    Public WithEvents _selectedMonths_1 As System.Windows.Forms.CheckBox
    Public WithEvents _selectedMonths_0 As System.Windows.Forms.CheckBox
    Friend WithEvents daySelector As System.Windows.Forms.ComboBox
    Friend WithEvents occurrenceSelector As System.Windows.Forms.ComboBox
    Friend WithEvents rbDateRule As System.Windows.Forms.RadioButton
    Friend WithEvents oneTimePanel As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents runDateTime As System.Windows.Forms.DateTimePicker
End Class
End Namespace
