''' <summary>
''' A date schedule: the days it selects (every so many days, or on chosen weekdays) between a
''' start date and an optional end date. A shared schedule (a holiday set) also has a name, and is
''' saved on OK; one that belongs to a schedule is saved with it. Any other close reverts it.
''' </summary>
Public Class dlgDateSchedule
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private dates As DateSchedule
    ''' <summary>
    ''' Set before showing. It only disables OK, and the fields stay editable.
    ''' </summary>
    Public isReadOnly As Boolean = False
    ''' <summary>
    ''' Box i, Monday first, is tied to WeekdayEnum value i + 1, both when loading and on OK.
    ''' </summary>
    Private weekdayBoxes As New List(Of CheckBox)

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal d As DateSchedule)
        MyBase.New()
        InitializeComponent()
        Connection = s
        dates = d
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgDateSchedule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            scheduleName.Text = dates.Name
            ' The name can be edited only on a shared schedule.
            scheduleName.Enabled = dates.Shared
            ' A start date at or below the picker's minimum is not copied, and the picker keeps
            ' its default.
            If dates.StartDateTime > DateTimePicker.MinimumDateTime Then startDate.Value = dates.StartDateTime
            ' OK stores Date.MaxValue.Date for no end date. Only a date strictly between the
            ' picker minimum and that value loads with the end box checked.
            If dates.EndDateTime > DateTimePicker.MinimumDateTime AndAlso dates.EndDateTime < Date.MaxValue.Date Then
                endDate.Value = dates.EndDateTime
                endDate.Checked = True
            Else
                endDate.Checked = False
            End If
            If TypeOf dates.DateCriterion Is SpecifyDaysCriterion Then
                onWeekdays.Checked = True
                Dim days As SpecifyDaysCriterion = CType(dates.DateCriterion, SpecifyDaysCriterion)
                ' Only the first DaySpecification is read. With none, every weekday box stays
                ' clear.
                If days.Days.Count > 0 Then
                    Dim spec As DaySpecification = CType(days.Days(0), DaySpecification)
                    For i As Integer = 0 To 6
                        weekdayBoxes(i).Checked = spec.Weekdays(CType(i + 1, WeekdayEnum))
                    Next
                End If
            Else
                everyNDays.Checked = True
                ' Shown as at least 1, matching interval.Minimum, so a stored 0 shows as 1. A
                ' criterion of any other type selects this option with the default interval.
                If TypeOf dates.DateCriterion Is DayIntervalCriterion Then interval.Value = Math.Max(1, CType(dates.DateCriterion, DayIntervalCriterion).Interval)
            End If
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If dates.Shared Then
                ' The name is required, after trimming, only on a shared schedule.
                If scheduleName.Text.Trim.Length = 0 Then
                    ErrorHandling.ShowError("Enter a name for the schedule.", Me)
                    Exit Sub
                End If
                dates.Name = scheduleName.Text.Trim
            End If
            ' Dates are stored without their time part.
            dates.StartDateTime = startDate.Value.Date
            dates.EndDateTime = If(endDate.Checked, endDate.Value.Date, Date.MaxValue.Date)
            If everyNDays.Checked Then
                ' Each OK builds a new criterion that replaces the old one instead of editing it.
                Dim c As DayIntervalCriterion = CType(Connection.Scheduler.CreateObject(ClassIDEnum.DayIntervalCriterion), DayIntervalCriterion)
                c.Interval = CInt(interval.Value)
                dates.DateCriterion = c
            Else
                Dim c As SpecifyDaysCriterion = CType(Connection.Scheduler.CreateObject(ClassIDEnum.SpecifyDaysCriterion), SpecifyDaysCriterion)
                Dim spec As DaySpecification = CType(Connection.Scheduler.CreateObject(ClassIDEnum.DaySpecification), DaySpecification)
                spec.SpecificationType = DaySpecificationTypeEnum.adSchedSpecifyDayOfWeek
                Dim any As Boolean = False
                For i As Integer = 0 To 6
                    spec.Weekdays(CType(i + 1, WeekdayEnum)) = weekdayBoxes(i).Checked
                    any = any Or weekdayBoxes(i).Checked
                Next
                ' The name and dates set above stay on the object. If the dialog is then
                ' cancelled, Closing reverts them.
                If Not any Then
                    ErrorHandling.ShowError("Select at least one weekday.", Me)
                    Exit Sub
                End If
                c.Days.Add(spec)
                dates.DateCriterion = c
            End If
            ' Any result other than OK from validation keeps the dialog open.
            If Validation.ValidateObject(dates) <> DialogResult.OK Then Exit Sub
            ' Only a shared schedule is saved here. Any other is saved with the schedule it
            ' belongs to.
            If dates.Shared Then dates.Save()
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgDateSchedule_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Only an existing object with unsaved changes is reverted. Errors here are swallowed
            ' so the dialog always closes.
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso dates.IsDirty AndAlso Not dates.IsNew Then dates.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents scheduleName As TextBox
    Friend WithEvents startDate As DateTimePicker
    Friend WithEvents endDate As DateTimePicker
    Friend WithEvents everyNDays As RadioButton
    Friend WithEvents interval As NumericUpDown
    Friend WithEvents onWeekdays As RadioButton
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    ''' <summary>
    ''' Used by SetHelp in the constructor and by the Help button.
    ''' </summary>
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        scheduleName = New TextBox
        startDate = New DateTimePicker
        endDate = New DateTimePicker
        everyNDays = New RadioButton
        interval = New NumericUpDown
        onWeekdays = New RadioButton
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgDateSchedule"
        startDate.Format = DateTimePickerFormat.Short
        endDate.Format = DateTimePickerFormat.Short
        endDate.ShowCheckBox = True
        everyNDays.Text = "Every this many days:"
        everyNDays.AutoSize = True
        interval.Minimum = 1
        interval.Maximum = 3650
        onWeekdays.Text = "On these weekdays:"
        onWeekdays.AutoSize = True
        Dim weekdays As New FlowLayoutPanel
        weekdays.AutoSize = True
        For Each d As String In New String() {"Mon", "Tue", "Wed", "Thu", "Fri", "Sat", "Sun"}
            Dim cb As New CheckBox
            cb.Text = d
            cb.AutoSize = True
            weekdayBoxes.Add(cb)
            weekdays.Controls.Add(cb)
        Next
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Date Schedule", New Size(460, 250), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Name:", scheduleName)
        DialogLayout.AddField(t, "Starting:", startDate)
        DialogLayout.AddField(t, "Ending (optional):", endDate)
        DialogLayout.AddField(t, "", everyNDays)
        DialogLayout.AddField(t, "Days:", interval)
        DialogLayout.AddField(t, "", onWeekdays)
        DialogLayout.AddField(t, "", weekdays)
    End Sub

End Class
