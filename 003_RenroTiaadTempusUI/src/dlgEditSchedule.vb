''' <summary>
''' One schedule of a schedule trigger: the times of day it fires at and the days it fires on (a
''' shared schedule, or its own date schedule, edited through dlgDateSchedule). OK writes the times
''' back and validates the schedule; any other close reverts it.
''' </summary>
Public Class dlgEditSchedule
    Inherits System.Windows.Forms.Form

    Private Connection As UIShared.ClientContext
    Private schedule As Schedule
    Public isReadOnly As Boolean = False

    Public Sub New(ByVal s As UIShared.ClientContext, ByVal sch As Schedule)
        MyBase.New()
        InitializeComponent()
        Connection = s
        schedule = sch
        DialogLayout.SetHelp(Me, HelpProvider1)
    End Sub

    Private Sub dlgEditSchedule_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UI_Utilities.SetControlStyles(Me)
        Try
            sharedSchedule.Items.Add("(the days set here)")
            For Each d As IADTObject In StandardObjectProvider.GetSharedSchedules(Connection)
                sharedSchedule.AddObject(d)
            Next
            If schedule.DateSchedule IsNot Nothing AndAlso schedule.DateSchedule.Shared Then
                For i As Integer = 1 To sharedSchedule.Items.Count - 1
                    If CType(sharedSchedule.Items(i), UIShared.ADTObjectHolder).OID = schedule.DateSchedule.OID Then sharedSchedule.SelectedIndex = i
                Next
                ownDays = CType(Connection.Scheduler.CreateObject(ClassIDEnum.DateSchedule), DateSchedule)
            Else
                sharedSchedule.SelectedIndex = 0
                If schedule.DateSchedule Is Nothing Then
                    schedule.DateSchedule = CType(Connection.Scheduler.CreateObject(ClassIDEnum.DateSchedule), DateSchedule)
                    schedule.DateSchedule.StartDateTime = Date.Today
                End If
                ownDays = schedule.DateSchedule
            End If
            btnDates.Enabled = sharedSchedule.SelectedIndex <= 0
            ShowDescription()
            btnOK.Enabled = Not isReadOnly
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub ShowDescription()
        description.Text = schedule.GetDescription
    End Sub

    Private Sub btnAddTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddTime.Click
        Dim text As String = timePicker.Value.ToString("HH:mm")
        If Not timeList.Items.Contains(text) Then timeList.Items.Add(text)
    End Sub

    Private Sub btnRemoveTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemoveTime.Click
        If timeList.SelectedIndex >= 0 Then timeList.Items.RemoveAt(timeList.SelectedIndex)
    End Sub

    ''' <summary>The schedule runs on the shared schedule picked, or on its own days.</summary>
    Private Sub sharedSchedule_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sharedSchedule.SelectedIndexChanged
        If ownDays Is Nothing Then Exit Sub
        schedule.DateSchedule = If(sharedSchedule.SelectedIndex > 0, CType(sharedSchedule.SelectedObject, DateSchedule), ownDays)
        btnDates.Enabled = sharedSchedule.SelectedIndex <= 0
        ShowDescription()
    End Sub

    Private Sub btnDates_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDates.Click
        Dim dlg As New dlgDateSchedule(Connection, schedule.DateSchedule)
        dlg.isReadOnly = isReadOnly
        dlg.ShowDialog(Me)
        ShowDescription()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If timeList.Items.Count > 0 Then
                ' The times shown replace the schedule's times.
                Dim times As SpecifyTimeCriterion = CType(Connection.Scheduler.CreateObject(ClassIDEnum.SpecifyTimeCriterion), SpecifyTimeCriterion)
                For Each text As String In timeList.Items
                    times.Add(Date.ParseExact(text, "HH:mm", Globalization.CultureInfo.InvariantCulture))
                Next
                schedule.TimeCriterion = times
            ElseIf schedule.TimeCriterion Is Nothing Then
                ErrorHandling.ShowError("Add at least one time of day.", Me)
                Exit Sub
            End If
            If Validation.ValidateObject(schedule) <> DialogResult.OK Then Exit Sub
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        End Try
    End Sub

    Private Sub dlgEditSchedule_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            If DialogResult <> System.Windows.Forms.DialogResult.OK AndAlso schedule.IsDirty AndAlso Not schedule.IsNew Then schedule.Revert()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        help.ShowHelp(HelpProvider1, Me, Me)
    End Sub

    Friend WithEvents description As Label
    Friend WithEvents timePicker As DateTimePicker
    Friend WithEvents timeList As ListBox
    Friend WithEvents btnAddTime As Button
    Friend WithEvents btnRemoveTime As Button
    Friend WithEvents btnDates As Button
    Friend WithEvents sharedSchedule As ObjectComboBox
    Private ownDays As DateSchedule
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents HelpProvider1 As HelpProvider

    Private Sub InitializeComponent()
        description = New Label
        timePicker = New DateTimePicker
        timeList = New ListBox
        btnAddTime = DialogLayout.NewButton("Add time")
        btnRemoveTime = DialogLayout.NewButton("Remove time")
        btnDates = DialogLayout.NewButton("Days...")
        sharedSchedule = New ObjectComboBox
        sharedSchedule.DropDownStyle = ComboBoxStyle.DropDownList
        btnOK = New Button
        btnCancel = New Button
        btnHelp = New Button
        HelpProvider1 = New HelpProvider
        Name = "dlgEditSchedule"
        description.AutoSize = True
        description.MaximumSize = New Size(300, 0)
        timePicker.Format = DateTimePickerFormat.Custom
        timePicker.CustomFormat = "HH:mm"
        timePicker.ShowUpDown = True
        Dim t As TableLayoutPanel = DialogLayout.Build(Me, "Schedule", New Size(420, 320), btnOK, btnCancel, btnHelp)
        DialogLayout.AddField(t, "Current schedule:", description)
        DialogLayout.AddField(t, "Time of day:", timePicker)
        DialogLayout.AddField(t, "New times:", DialogLayout.ListWithButtons(timeList, btnAddTime, btnRemoveTime), 150)
        DialogLayout.AddField(t, "Days:", sharedSchedule)
        DialogLayout.AddField(t, "", btnDates)
    End Sub

End Class
