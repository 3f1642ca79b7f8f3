Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UIShared
Imports RenroTia.ErrorHandling
Namespace WizardPages
Public Class ScheduleType
    Inherits JobWizardPage

    Private nextPage As JobWizardPage
    Private scheduleTrigger As ScheduleTrigger
    Private startupTrigger As StartupTrigger

    Public Sub New(ByVal aContext As ClientContext, ByVal aJob As RenroTia.adTempus.Client.Job)
        MyBase.New(aContext, aJob)
        InitializeComponent()

        ' Both triggers are created once per page, so every Next click reuses the same objects and
        ' the Remove helpers can find whichever one an earlier click added to the job.
        scheduleTrigger = DirectCast(Context.Scheduler.CreateObject(ClassIDEnum.adTrigSchedule), ScheduleTrigger)
        startupTrigger = DirectCast(Context.Scheduler.CreateObject(ClassIDEnum.adTrigOnStartup), StartupTrigger)

        ' Called here so the panels match the designer default (Daily checked) before any
        ' CheckedChanged event fires.
        EnablePanels()
    End Sub

    ' basically if the user changes from one option to another then any triggers previously created may need to be
    '  removed so below are coded 2 private methods that can be called to remove these triggers - note that if the
    '  same type of trigger is used - it is not removed - instead it is modified
    '
    Private Sub RemoveScheduleTrigger()
        ' Removing the other trigger type is what keeps a change of frequency, say from Daily to
        ' startup, from leaving the old trigger on the job.
        If scheduleTrigger Is Nothing Then Exit Sub
        Try
            Job.Triggers.Remove(scheduleTrigger)
        Catch
            ' could occur if the object trigger is not found in the object's collection
        End Try
    End Sub
    Private Sub RemoveStartupTrigger()
        If startupTrigger Is Nothing Then Exit Sub
        Try
            Job.Triggers.Remove(startupTrigger)
        Catch
            ' could occur if the object trigger is not found in the object's collection
        End Try
    End Sub

    ''' <summary>
    ''' Each scheduled branch drops the startup trigger and rebuilds the schedule trigger; On demand
    ''' drops both, so the job ends up with neither trigger from this page.
    ''' </summary>
    Public Overrides Sub NextButtonClicked(ByVal messages As ResultSet, ByRef cancel As Boolean)
        If rbDaily.Checked Then
            RemoveStartupTrigger()
            SetDailySchedule()
        ElseIf rbWeekly.Checked Then
            RemoveStartupTrigger()
            SetWeeklySchedule()
        ElseIf rbMonthly.Checked Then
            RemoveStartupTrigger()
            SetMonthlySchedule()
        ElseIf rbOneTimeOnly.Checked Then
            RemoveStartupTrigger()
            SetOneTimeTrigger()
        ElseIf rbOnDemand.Checked Then
            RemoveScheduleTrigger()
            RemoveStartupTrigger()
        ElseIf rbOnStartup.Checked Then
            RemoveScheduleTrigger()
            SetStartupTrigger()
        Else
            ' Only reached if no frequency button is checked, which keeps the wizard on this page.
            cancel = True
            Exit Sub
        End If
    End Sub

    Public Overrides Sub PageAdded()
    End Sub

    Private Sub rbDaily_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbDaily.CheckedChanged, rbMonthly.CheckedChanged, rbOnDemand.CheckedChanged, rbOnStartup.CheckedChanged, rbOneTimeOnly.CheckedChanged, rbWeekly.CheckedChanged
        ' All six frequency buttons share this handler; a switch raises it twice (one unchecked,
        ' one checked), and EnablePanels gives the same result either time.
        EnablePanels()
    End Sub
    Private Sub EnablePanels()
        ' The daily, weekly, monthly and one-time panels share the same location, so all are
        ' hidden first and only the set for the checked frequency is shown.
        dailyPanel.Visible = False
        weeklyPanel.Visible = False
        effectiveDatePanel.Visible = False
        runtimePanel.Visible = False
        monthlyPanel.Visible = False
        oneTimePanel.Visible = False

        If rbDaily.Checked Then
            dailyPanel.Visible = True
            effectiveDatePanel.Visible = True
            runtimePanel.Visible = True
        ElseIf rbWeekly.Checked Then
            effectiveDatePanel.Visible = True
            weeklyPanel.Visible = True
            runtimePanel.Visible = True
        ElseIf rbMonthly.Checked Then
            monthlyPanel.Visible = True
            effectiveDatePanel.Visible = True
            runtimePanel.Visible = True
        ElseIf rbOneTimeOnly.Checked Then
            oneTimePanel.Visible = True
        ElseIf rbOnDemand.Checked Then
            ' nothing needs to be visible here
        ElseIf rbOnStartup.Checked Then
            ' nothing needs to be visible here
        End If


    End Sub

    Private Sub SetStartupTrigger()
        startupTrigger.Delay = 2

        RemoveStartupTrigger()
        Job.Triggers.Add(startupTrigger)
    End Sub

    Private Sub SetWeeklySchedule()
        ' Clearing first means going Back and pressing Next again rebuilds the schedule instead of
        ' adding a second one.
        scheduleTrigger.Schedules.RemoveAll()
        RemoveScheduleTrigger()
        Job.Triggers.Add(scheduleTrigger)

        Dim cSched As RenroTia.adTempus.Client.Schedule
        Dim cDaySpec As RenroTia.adTempus.Client.DaySpecification
        Dim cTime As RenroTia.adTempus.Client.SpecifyTimeCriterion
        Dim cDaySched As RenroTia.adTempus.Client.SpecifyDaysCriterion
        Dim cDateSched As RenroTia.adTempus.Client.DateSchedule
        ' set up Schedule for trigger
        cSched = Context.Scheduler.CreateObject(ClassIDEnum.adSchedule)
        scheduleTrigger.Schedules.Add(cSched)
        ' set up a dateschedule for 'Schedule'
        cDateSched = Context.Scheduler.CreateObject(ClassIDEnum.adDateSchedule)
        cSched.DateSchedule = cDateSched
        ' associate a date with this scheduletrigger
        cDateSched.StartDateTime = startDate.Value
        ' set up a time criterion
        cTime = Context.Scheduler.CreateObject(ClassIDEnum.adSpecifyTimeCriterion)
        cTime.Add(runTime.Value)
        cSched.TimeCriterion = cTime
        ' create criterion that specifies which days on which the schedule runs the job
        cDaySched = Context.Scheduler.CreateObject(ClassIDEnum.adSpecifyDaysCriterion)
        cDateSched.DateCriterion = cDaySched
        ' create list of days
        cDaySpec = Context.Scheduler.CreateObject(ClassIDEnum.adDaySpecification)
        cDaySched.Days.Add(cDaySpec)

        ' we want to run in any month
        cDaySpec.MonthMask = &H1FFE
        ' this setting runs on selected days of the week
        cDaySpec.SpecificationType = DaySpecificationTypeEnum.adSchedSpecifyDayOfWeek
        ' specify the weeday on which we want to run
        If cbMonday.Checked Then cDaySpec.Weekdays(WeekdayEnum.adSchedMonday) = True
        If cbTuesday.Checked Then cDaySpec.Weekdays(WeekdayEnum.adSchedTuesday) = True
        If cbWednesday.Checked Then cDaySpec.Weekdays(WeekdayEnum.adSchedWednesday) = True
        If cbThursday.Checked Then cDaySpec.Weekdays(WeekdayEnum.adSchedThursday) = True
        If cbFriday.Checked Then cDaySpec.Weekdays(WeekdayEnum.adSchedFriday) = True
        If cbSaturday.Checked Then cDaySpec.Weekdays(WeekdayEnum.adSchedSaturday) = True
        If cbSunday.Checked Then cDaySpec.Weekdays(WeekdayEnum.adSchedSunday) = True

    End Sub

    Private Sub SetDailySchedule()
        ' Cleared for the same reason as in the weekly schedule: repeated Next clicks must not
        ' stack schedules.
        scheduleTrigger.Schedules.RemoveAll()
        ' set up Schedule for trigger
        Dim cSched As RenroTia.adTempus.Client.Schedule = Context.Scheduler.CreateObject(ClassIDEnum.adSchedule)
        scheduleTrigger.Schedules.Add(cSched)
        ' set up a dateschedule for 'Schedule'
        Dim cDateSched As RenroTia.adTempus.Client.DateSchedule = Context.Scheduler.CreateObject(ClassIDEnum.adDateSchedule)
        cSched.DateSchedule = cDateSched

        RemoveScheduleTrigger()
        Job.Triggers.Add(scheduleTrigger)

        ' associate a date with this scheduletrigger
        cDateSched.StartDateTime = startDate.Value

        ' set up time criterion
        Dim cTime As RenroTia.adTempus.Client.SpecifyTimeCriterion = Context.Scheduler.CreateObject(ClassIDEnum.adSpecifyTimeCriterion)
        cTime.Add(runTime.Value)
        cSched.TimeCriterion = cTime

        ' create criterion that specifies which days on which the schedule runs the job
        If RadioButton1.Checked Then
            ' run every 'x' days
            Dim [cDate] As RenroTia.adTempus.Client.DayIntervalCriterion = Context.Scheduler.CreateObject(ClassIDEnum.adDayIntervalCriterion)
            ' udInterval is limited to 1..1000 in the designer, so the conversion always gets a
            ' whole number in that range.
            [cDate].Interval = Convert.ToInt32(udInterval.Value)
            cDateSched.DateCriterion = [cDate]
        ElseIf rbWeekdays.Checked Then
            ' run only on week days
            Dim cSpecCriterion As RenroTia.adTempus.Client.SpecifyDaysCriterion = Context.Scheduler.CreateObject(ClassIDEnum.adSpecifyDaysCriterion)
            cDateSched.DateCriterion = cSpecCriterion
            Dim cDays As RenroTia.adTempus.Client.DaySpecification = Context.Scheduler.CreateObject(ClassIDEnum.adDaySpecification)
            cDays.SpecificationType = DaySpecificationTypeEnum.adSchedSpecifyDayOfWeek
            cDays.MonthMask = &H1FFE
            ' A single flag covers Monday through Friday here, rather than five separate weekday
            ' entries.
            cDays.Weekdays(WeekdayEnum.adSchedWeekDays) = True
            cSpecCriterion.Days.Add(cDays)
        End If
    End Sub

    Private Sub SetMonthlySchedule()
        ' there can be more than 1 way to define a monthly schedule
        '  first, assume we only need to define 1 execution time/monthly schedule
        scheduleTrigger.Schedules.RemoveAll()
        ' set up Schedule for trigger
        Dim cSched As RenroTia.adTempus.Client.Schedule = Context.Scheduler.CreateObject(ClassIDEnum.adSchedule)
        scheduleTrigger.Schedules.Add(cSched)
        ' set up a dateschedule for 'Schedule'
        Dim cDateSched As RenroTia.adTempus.Client.DateSchedule = Context.Scheduler.CreateObject(ClassIDEnum.adDateSchedule)
        cSched.DateSchedule = cDateSched

        RemoveScheduleTrigger()
        Job.Triggers.Add(scheduleTrigger)

        ' associate a date with this scheduletrigger
        cDateSched.StartDateTime = startDate.Value

        ' set up a time criterion
        Dim cTime As RenroTia.adTempus.Client.SpecifyTimeCriterion = Context.Scheduler.CreateObject(ClassIDEnum.adSpecifyTimeCriterion)
        cTime.Add(runTime.Value)
        cSched.TimeCriterion = cTime

        ' create list of days
        Dim cDaySched As RenroTia.adTempus.Client.SpecifyDaysCriterion = Context.Scheduler.CreateObject(ClassIDEnum.adSpecifyDaysCriterion)
        cDateSched.DateCriterion = cDaySched
        Dim cDaySpec As RenroTia.adTempus.Client.DaySpecification = Context.Scheduler.CreateObject(ClassIDEnum.adDaySpecification)
        cDaySched.Days.Add(cDaySpec)

        ' set the months in which we want the job run
        cDaySpec.Months(1) = _selectedMonths_0.Checked
        cDaySpec.Months(2) = _selectedMonths_1.Checked
        cDaySpec.Months(3) = _selectedMonths_2.Checked
        cDaySpec.Months(4) = _selectedMonths_3.Checked
        cDaySpec.Months(5) = _selectedMonths_4.Checked
        cDaySpec.Months(6) = _selectedMonths_5.Checked
        cDaySpec.Months(7) = _selectedMonths_6.Checked
        cDaySpec.Months(8) = _selectedMonths_7.Checked
        cDaySpec.Months(9) = _selectedMonths_8.Checked
        cDaySpec.Months(10) = _selectedMonths_9.Checked
        cDaySpec.Months(11) = _selectedMonths_10.Checked
        cDaySpec.Months(12) = _selectedMonths_11.Checked

        ' An empty month selection falls back to every month, so the job runs monthly rather than
        ' never.
        If cDaySpec.MonthMask = 0 Then
            cDaySpec.MonthMask = &H1FFE
        End If

        If rbRunOnDay.Checked Then
            ' run on day 'x' in the months specified
            cDaySpec.SpecificationType = DaySpecificationTypeEnum.adSchedSpecifyIndividualDays
            ' dayOfMonth is limited to 1..31 in the designer.
            cDaySpec.Days(Convert.ToInt32(dayOfMonth.Value)) = True
        Else
            ' run on a specific weeday within a month
            cDaySpec.SpecificationType = DaySpecificationTypeEnum.adSchedSpecifyDayOfWeekInMonth
            ' specify the weekday on which we want to run
            Select Case daySelector.SelectedIndex
                Case 0 ' monday
                    cDaySpec.Weekdays(WeekdayEnum.adSchedMonday) = True
                Case 1 ' tuesday
                    cDaySpec.Weekdays(WeekdayEnum.adSchedTuesday) = True
                Case 2 ' wednesday
                    cDaySpec.Weekdays(WeekdayEnum.adSchedWednesday) = True
                Case 3 ' thursday
                    cDaySpec.Weekdays(WeekdayEnum.adSchedThursday) = True
                Case 4 ' friday
                    cDaySpec.Weekdays(WeekdayEnum.adSchedFriday) = True
                Case 5 ' saturday
                    cDaySpec.Weekdays(WeekdayEnum.adSchedSaturday) = True
                Case 6 ' sunday
                    cDaySpec.Weekdays(WeekdayEnum.adSchedSunday) = True
                Case 7 ' weekdays - there is an enum for this run period
                    ' Matches the "Weekday (M-F)" item, the eighth entry in daySelector.
                    cDaySpec.Weekdays(WeekdayEnum.adSchedWeekDays) = True
            End Select

            ' if we get here then there is an occurrence to specify
            Select Case occurrenceSelector.SelectedIndex
                Case 0
                    cDaySpec.Occurrence = OccurrenceTypeEnum.adSchedFirstOccurrence
                Case 1
                    cDaySpec.Occurrence = OccurrenceTypeEnum.adSchedSecondOccurrence
                Case 2
                    cDaySpec.Occurrence = OccurrenceTypeEnum.adSchedThirdOccurrence
                Case 3
                    cDaySpec.Occurrence = OccurrenceTypeEnum.adSchedFourthOccurrence
                Case 4
                    cDaySpec.Occurrence = OccurrenceTypeEnum.adSchedFifthOccurrence
                Case 5
                    cDaySpec.Occurrence = OccurrenceTypeEnum.adSchedLastOccurrence
            End Select


        End If

    End Sub

    Private Sub SetOneTimeTrigger()
        ' set up a one time only trigger
        Dim timeOnly As Date = RemoveSeconds(TimePortion(runDateTime.Value))
        ' The start and end bound a single calendar day; e.g. a chosen date at 2:30 PM gives
        ' 00:00:00 to 23:59:59 that day, so the every-day criterion can fire only once.
        Dim startDT As DateTime = New Date(runDateTime.Value.Year, runDateTime.Value.Month, runDateTime.Value.Day, 0, 0, 0)
        Dim endDT As DateTime = New Date(runDateTime.Value.Year, runDateTime.Value.Month, runDateTime.Value.Day, 23, 59, 59)
        ' Cleared so a repeated Next click replaces the one-time schedule instead of adding
        ' another.
        scheduleTrigger.Schedules.RemoveAll()
        RemoveScheduleTrigger()
        Job.Triggers.Add(scheduleTrigger)

        Dim cSched As RenroTia.adTempus.Client.Schedule = Context.Scheduler.CreateObject(ClassIDEnum.adSchedule)
        scheduleTrigger.Schedules.Add(cSched)
        ' set up a dateschedule for 'Schedule'
        Dim cDateSched As RenroTia.adTempus.Client.DateSchedule = Context.Scheduler.CreateObject(ClassIDEnum.adDateSchedule)
        cSched.DateSchedule = cDateSched

        ' this is run every day - the date window specified below limits it to a single day
        Dim [cDate] As RenroTia.adTempus.Client.DayIntervalCriterion = Context.Scheduler.CreateObject(ClassIDEnum.adDayIntervalCriterion)
        [cDate].Interval = 1
        cDateSched.DateCriterion = [cDate]

        cDateSched.StartDateTime = startDT
        cDateSched.EndDateTime = endDT

        Dim cTime As RenroTia.adTempus.Client.SpecifyTimeCriterion = Context.Scheduler.CreateObject(ClassIDEnum.adSpecifyTimeCriterion)
        cSched.TimeCriterion = cTime

        cTime.Add(timeOnly)
    End Sub

    Private Sub rbRunOnDay_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbRunOnDay.CheckedChanged
        ' The day-of-month box only applies to the "Run on day" option.
        dayOfMonth.Enabled = rbRunOnDay.Checked
    End Sub
End Class
End Namespace
