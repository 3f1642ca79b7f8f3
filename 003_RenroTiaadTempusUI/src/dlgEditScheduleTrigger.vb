' Lets the user edit one ScheduleTrigger in a modal dialog. Load copies the trigger's settings
' into the controls: its enabled flag, clock-change flags, schedules, holiday set and treatment,
' and time-zone rule. btnOK_Click writes them back, validates the trigger, and closes with OK.
' Schedules and holiday sets are edited through child dialogs that act on the objects themselves.
' The schedule list holds those objects wrapped in ADTObjectHolder with a "Schedule n: " prefix.
' Closing in any other way reverts the trigger if it is dirty.
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus.Client

Public Class dlgEditScheduleTrigger

    Public connection As ClientContext
    Public trigger As ScheduleTrigger

    ''' <summary>
    ''' The caller must set this after construction and before the form loads. Load reads it to
    ''' disable OK, and each child dialog opened here is given the same value.
    ''' </summary>
    Public isReadOnly As Boolean

    Public Sub New(ByVal _connection As ClientContext, ByVal t As ScheduleTrigger)
        MyBase.New()
        InitializeComponent()
        connection = _connection
        trigger = t
        isReadOnly = False

        ' The master time-zone option appears only when utils reports the connected scheduler as a
        ' master or an agent. Otherwise the radio button is hidden.
        If (utils.IsMaster(connection.Scheduler) _
            Or utils.IsAgent(connection.Scheduler)) Then
            rbUseMaster.Visible = True
        Else
            rbUseMaster.Visible = False
        End If

        HelpProvider1.HelpNamespace = settings.GetSettings.HelpFileName

        help.SetHelpForControlAndChildren(Me, HelpProvider1)

        help.SetHelpForControlAndChildren(Me.TabSchedules, Me.HelpProvider1, Me)
        help.SetHelpForControlAndChildren(Me.TabOptions, Me.HelpProvider1, Me)
        help.SetHelpForControlAndChildren(Me.TabHolidays, Me.HelpProvider1, Me)
    End Sub

    Private Sub dlgEditScheduleTrigger_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            UI_Utilities.ShowHourglass(Me, True)
            UI_Utilities.SetControlStyles(Me)

            If (isReadOnly) Then
                btnOK.Enabled = False
            End If

            triggerEnabled.Checked = trigger.Enabled
            ' ClockChangeBehavior is read with utils.TestFlag using the masks 1 and 2. btnOK_Click
            ' writes the same masks back through utils.SetFlag, so the two places must stay
            ' paired.
            ccbRerunIfSetBack.Checked = _
                utils.TestFlag(trigger.ClockChangeBehavior, 1)
            ccbRunOnceIfSetForward.Checked = _
                utils.TestFlag(trigger.ClockChangeBehavior, 2)

            Dim scheduleCollection As ISchedules = trigger.Schedules

            Dim j As Integer

            Dim o As ADTObjectHolder
            ' Numbering is one-based, so index 0 shows "Schedule 1: ". The prefix must match the
            ' item's position, which DoNewSchedule and RenumberSchedules also maintain.
            For j = 0 To scheduleCollection.Count - 1
                o = New ADTObjectHolder(scheduleCollection(j))
                o.prefix = "Schedule " & j + 1 & ": "
                scheduleList.Items.Add(o)
            Next

            Dim holidays As IADTObjects
            holidays = StandardObjectProvider.GetHolidays(connection)

            holidaySelector.Load(holidays)

            ' A trigger without a holiday set leaves useHolidays unchecked. The selector is still
            ' loaded so the user can choose one.
            If (Not trigger.Holidays Is Nothing) Then
                useHolidays.Checked = True
                holidaySelector.SelectObject(trigger.Holidays.OID)
            End If

            ' These items are added in enum order because the code maps SelectedIndex to enum
            ' value minus 1. Reordering these lines would change which treatment gets saved.
            holidayTreatment.Items.Add(New ListData(HolidayTreatmentEnum.eNoExecution, "Don't run the job"))
            holidayTreatment.Items.Add(New ListData(HolidayTreatmentEnum.eRunOnNearestBusinessDay, "Run the job on the nearest business day"))
            holidayTreatment.Items.Add(New ListData(HolidayTreatmentEnum.eRunOnPreviousBusinessDay, "Run the job on the previous business day"))
            holidayTreatment.Items.Add(New ListData(HolidayTreatmentEnum.eRunOnNextBusinessDay, "Run the job on the next business day"))
            holidayTreatment.Items.Add(New ListData(HolidayTreatmentEnum.eRunOnNearestNonHolidayDate, "Run the job on the nearest non-holiday"))
            holidayTreatment.Items.Add(New ListData(HolidayTreatmentEnum.eRunOnPreviousNonHolidayDate, "Run the job on the previous non-holiday"))
            holidayTreatment.Items.Add(New ListData(HolidayTreatmentEnum.eRunOnNextNonHolidayDate, "Run the job on the next non-holiday"))
            ' A treatment whose value is 3 selects the third item. A value of 0 gives index -1,
            ' which means no selection, and btnOK_Click would then store 0 again (-1 + 1).
            holidayTreatment.SelectedIndex = CInt(trigger.HolidayTreatment) - 1

            ' A rule that matches no case leaves all three radio buttons unchecked.
            Select Case trigger.TimeZoneRule
                Case TimeZoneRuleEnum.eUseLocalTimeZone
                    rbUseLocal.Checked = True
                Case TimeZoneRuleEnum.eUseMasterTimeZone
                    rbUseMaster.Checked = True
                Case TimeZoneRuleEnum.eUseSpecificTimeZone
                    rbUseSpecific.Checked = True
                    timeZoneSelector.SelectedTimeZoneID = trigger.TimeZoneID
            End Select

            ' A new trigger with no schedules opens the schedule editor at once. If the user
            ' cancels there, the list stays empty.
            If (trigger.IsNew AndAlso scheduleList.Items.Count = 0) Then
                DoNewSchedule()
            End If

        Catch ex As Exception
            ' The hourglass is cleared before the error message so the cursor is normal while it
            ' shows. Finally clears it again in every case.
            UI_Utilities.ShowHourglass(Me, False)
            ErrorHandling.ShowError(ex, Me)
            ' dont know what else to do...just close it...
            Me.Close()
        Finally
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    ''' <summary>
    ''' This runs after a deletion so the prefixes close the gap. For example, deleting item 2 of 3
    ''' turns "Schedule 3: " into "Schedule 2: ".
    ''' </summary>
    Private Sub RenumberSchedules()
        Dim i As Integer
        For i = 0 To scheduleList.Items.Count - 1
            CType(scheduleList.Items(i), ADTObjectHolder).prefix = "Schedule " & i + 1 & ": "
            ' Setting the item again makes the list redraw its text with the new prefix.
            scheduleList.Items(i) = scheduleList.Items(i)
        Next
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            utils.SetFlag(trigger.ClockChangeBehavior, 1, ccbRerunIfSetBack.Checked)
            utils.SetFlag(trigger.ClockChangeBehavior, 2, ccbRunOnceIfSetForward.Checked)

            trigger.Enabled = triggerEnabled.Checked

            Dim j As Integer

            ' write all the schedules back up
            trigger.Schedules.RemoveAll()
            ' The trigger's collection was cleared first, so the list's order becomes the schedule
            ' order. Schedules deleted from the list drop out of the trigger only at this point.
            For j = 0 To scheduleList.Items.Count - 1
                trigger.Schedules.Add(CType(CType(scheduleList.Items(j), ADTObjectHolder).pObj, Schedule))
            Next

            ' This is the inverse of the mapping used in Load.
            trigger.HolidayTreatment = CType(holidayTreatment.SelectedIndex + 1, HolidayTreatmentEnum)
            If (useHolidays.Checked) Then
                ' If useHolidays is checked but nothing is selected, trigger.Holidays keeps its
                ' earlier value instead of being cleared.
                If (holidaySelector.SelectedIndex >= 0) Then
                    trigger.Holidays = DirectCast(holidaySelector.SelectedObject, DateSchedule)
                End If
            Else
                trigger.Holidays = Nothing
            End If

            ' If no radio button is checked, the rule and zone are left unchanged. A specific zone
            ' stores both its ID and the selected zone's Bias as the offset.
            If (rbUseLocal.Checked) Then
                trigger.TimeZoneRule = TimeZoneRuleEnum.eUseLocalTimeZone
            Else
                If (rbUseMaster.Checked) Then
                    trigger.TimeZoneRule = TimeZoneRuleEnum.eUseMasterTimeZone
                Else
                    If (rbUseSpecific.Checked) Then
                        trigger.TimeZoneRule = TimeZoneRuleEnum.eUseSpecificTimeZone
                        trigger.TimeZoneID = timeZoneSelector.SelectedTimeZoneID
                        trigger.TimeZoneOffset = timeZoneSelector.SelectedZone.Bias
                    End If
                End If
            End If

            ' The trigger has already been modified by the time validation runs. If validation
            ' fails the dialog stays open, and those edits are undone only if the user later
            ' closes without OK, via the Closing handler.
            If (Validation.ValidateObject(trigger) <> DialogResult.OK) Then
                Exit Sub
            End If
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub AddSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddSchedule.Click
        DoNewSchedule()
    End Sub

    ''' <summary>
    ''' The new schedule is created through the scheduler but joins the list only when its editor
    ''' returns OK. It is attached to the trigger only in btnOK_Click.
    ''' </summary>
    Private Sub DoNewSchedule()
        Try
            Dim newSchedule As Schedule = CType(connection.Scheduler.CreateObject(ClassIDEnum.eSchedule), Schedule)

            Dim dlg As New dlgEditSchedule(connection, newSchedule)
            dlg.isReadOnly = isReadOnly
            dlg.ShowDialog(Me)

            If dlg.DialogResult = DialogResult.OK Then
                Dim o As New ADTObjectHolder(newSchedule)
                ' The count is taken before the add, so with two items already listed the new one
                ' becomes "Schedule 3: ".
                o.prefix = "Schedule " & scheduleList.Items.Count + 1 & ": "
                scheduleList.Items.Add(o)
            End If

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub scheduleList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles scheduleList.DoubleClick
        EditSelectedSchedule()
    End Sub

    Private Sub EditSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditSchedule.Click
        EditSelectedSchedule()
    End Sub

    ''' <summary>
    ''' The child dialog edits the selected Schedule object in place. After OK, only the list text
    ''' needs refreshing.
    ''' </summary>
    Private Sub EditSelectedSchedule()
        If scheduleList.SelectedIndex < 0 Then
            Exit Sub
        End If

        Try
            Dim dlg As New dlgEditSchedule(connection, _
                CType(CType(scheduleList.SelectedItem, ADTObjectHolder).pObj, Schedule))
            dlg.isReadOnly = isReadOnly
            dlg.ShowDialog(Me)
            If dlg.DialogResult = DialogResult.OK Then
                UI_Utilities.RefreshListText(scheduleList)
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try

    End Sub

    Private Sub DeleteSchedule_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteSchedule.Click
        If scheduleList.SelectedIndex < 0 Then
            Exit Sub
        End If
        ' Only the list changes here. The trigger itself is updated when OK rebuilds its
        ' schedules.
        scheduleList.Items.RemoveAt(scheduleList.SelectedIndex)
        RenumberSchedules()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub useHolidays_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles useHolidays.CheckedChanged
        ' Load fires this handler when it checks useHolidays, so the controls start in the right
        ' enabled state.
        holidaySelector.Enabled = useHolidays.Checked
        createHolidaySet.Enabled = useHolidays.Checked
        holidayTreatment.Enabled = useHolidays.Checked
    End Sub

    Private Sub createHolidaySet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles createHolidaySet.Click
        Try
            ' A new set is created as shared and marked as a holiday set. It is added to the
            ' selector and selected only if its editor returns OK.
            Dim holidays As DateSchedule = CType(connection.Scheduler.CreateObject(ClassIDEnum.eDateSchedule), DateSchedule)
            holidays.Shared = True
            holidays.UseAsHolidaySet = True
            Dim dlg As New dlgDateSchedule(connection, holidays)
            dlg.isReadOnly = isReadOnly
            dlg.ShowDialog(Me)
            If (dlg.DialogResult = DialogResult.OK) Then
                holidaySelector.AddObject(holidays)
                holidaySelector.SelectObject(holidays.OID)
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub EditHolidaySet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditHolidaySet.Click
        If (holidaySelector.SelectedIndex < 0) Then
            Exit Sub
        End If
        Try
            Dim holidays As DateSchedule
            holidays = CType(holidaySelector.SelectedObject, DateSchedule)
            ' The selected DateSchedule is edited in place. The selector is not reloaded
            ' afterwards.
            Dim dlg As New dlgDateSchedule(connection, holidays)
            dlg.isReadOnly = isReadOnly
            dlg.ShowDialog(Me)
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub holidaySelector_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles holidaySelector.SelectedIndexChanged
        If (holidaySelector.SelectedIndex >= 0) Then
            EditHolidaySet.Enabled = True
        Else
            EditHolidaySet.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' This runs for Cancel, the close box, and the close after a Load failure. Any close without
    ''' OK reverts a dirty trigger. Exceptions are swallowed so that closing is never blocked.
    ''' </summary>
    Private Sub dlgEditScheduleTrigger_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            If (Not (Me.DialogResult = DialogResult.OK)) And trigger.IsDirty Then
                trigger.Revert()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ' Help opens for whichever tab is currently selected.
        help.ShowHelp(Me.HelpProvider1, Me.TabControl1.SelectedTab, Me)
    End Sub

    Private Sub rbUseSpecific_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbUseSpecific.CheckedChanged
        Me.timeZoneSelector.Enabled = Me.rbUseSpecific.Checked
    End Sub

End Class
