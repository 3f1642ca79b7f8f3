' Builds the job monitor list from the current scheduler session. On the first request, Page_Load
' fills the two range drop-downs and then calls FetchData. FetchData turns the checkboxes and
' selectors into a time window and fetch flags, reads monitor data, filters it into list items,
' sorts them and hands them to instanceList1. Every setting change and every RequeryNeeded from
' the list calls FetchData again.
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Client.Collections
Imports System.Collections.ObjectModel
Imports System.Security.Principal
Imports System.Web.UI.WebControls
Imports RenroTia.adTempus.Shared


Public Class JobMonitor
    Inherits System.Web.UI.UserControl

    ''' <summary>
    ''' Set only around LoadSelectors, so that SettingsChanged skips fetching then and the first
    ''' load does a single fetch once the selectors hold their items.
    ''' </summary>
    Dim isInitializing As Boolean = False

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        ' Selectors are filled and data fetched only on the first request; later refreshes come
        ' through SettingsChanged or RequeryNeeded.
        If Not IsPostBack Then

            isInitializing = True

            LoadSelectors()

            isInitializing = False

            FetchData()
        End If

    End Sub

    Private Sub LoadSelectors()

        LoadRangeSelector(pastTimeSelector, 2)
        LoadRangeSelector(futureTimeSelector, 2)

    End Sub

    ''' <summary>
    ''' Appends eight fixed ranges whose values are whole hours, then selects the first item whose
    ''' value equals value. With 2, that is index 1, "2 Hours"; with no match, nothing is selected
    ''' explicitly.
    ''' </summary>
    Private Sub LoadRangeSelector(selector As System.Web.UI.WebControls.DropDownList, value As Integer)

        selector.Items.Add(New System.Web.UI.WebControls.ListItem("1 Hour", "1"))
        selector.Items.Add(New System.Web.UI.WebControls.ListItem("2 Hours", "2"))
        selector.Items.Add(New System.Web.UI.WebControls.ListItem("4 Hours", "4"))
        selector.Items.Add(New System.Web.UI.WebControls.ListItem("8 Hours", "8"))
        selector.Items.Add(New System.Web.UI.WebControls.ListItem("12 Hours", "12"))
        selector.Items.Add(New System.Web.UI.WebControls.ListItem("24 Hours", "24"))
        selector.Items.Add(New System.Web.UI.WebControls.ListItem("2 Days", "48"))
        selector.Items.Add(New System.Web.UI.WebControls.ListItem("3 Days", "72"))

        For i = 0 To selector.Items.Count - 1
            If CInt(selector.Items(i).Value) = value Then
                selector.SelectedIndex = i
                Exit For
            End If
        Next

    End Sub

    Private Sub SettingsChanged(sender As Object, e As System.EventArgs) Handles cbShowActive.CheckedChanged, cbShowNext.CheckedChanged, cbShowPast.CheckedChanged, pastTimeSelector.SelectedIndexChanged, futureTimeSelector.SelectedIndexChanged
        If Not isInitializing Then
            FetchData()
        End If
    End Sub

    ''' <summary>
    ''' GetRangeTime always returns a value, so once FetchData assigns these, neither is Nothing.
    ''' </summary>
    Dim DisplayStartTime As DateTime?
    Dim DisplayEndTime As DateTime?

    Public Sub FetchData()

        Dim schedulerSession As Scheduler = SessionManagement.GetSession()

        ' Without a session the method returns before touching the list, which keeps what it last
        ' showed.
        If schedulerSession Is Nothing Then Exit Sub

        'Get Settings
        DisplayStartTime = GetRangeTime(cbShowPast, pastTimeSelector, -1)
        ' For example, past "4 Hours" and next "2 Days" give a window from now minus 4 hours to
        ' now plus 48 hours; an unchecked box collapses its side to now.
        DisplayEndTime = GetRangeTime(cbShowNext, futureTimeSelector, 1)

        'Get Data
        Dim fetchOptions As JobMonitorViewFetchOptions = 0

        'Always Get Queue Status
        fetchOptions = fetchOptions Or JobMonitorViewFetchOptions.QueueState

        If cbShowPast.Checked Then
            fetchOptions = fetchOptions Or JobMonitorViewFetchOptions.PastStartTime
        End If

        If cbShowNext.Checked Then
            fetchOptions = fetchOptions Or JobMonitorViewFetchOptions.FutureStartTime
        End If

        If cbShowActive.Checked Then
            fetchOptions = fetchOptions Or JobMonitorViewFetchOptions.Running
        End If

        Dim futureJobs As ReadOnlyCollection(Of JobExecutionTimes) = Nothing
        Dim executionHistory As ExecutionHistoryItemCollection = Nothing

        Dim requestData As DateTime

        ' futureJobs and executionHistory start as Nothing and are set only by this call, so both
        ' are checked for Nothing below.
        schedulerSession.ReadOnlyDataContext.GetJobMonitorData(fetchOptions, Nothing, DisplayStartTime, DisplayEndTime, requestData, Nothing, futureJobs, executionHistory)

        Dim items As New List(Of InstanceListItem)

        Dim currentTime As DateTime = DateTime.Now

        If cbShowNext.Checked AndAlso futureJobs IsNot Nothing Then
            For Each item In futureJobs
                For Each scheduleTime As DateTime In item.ExecutionTimes
                    ' A scheduled time is listed only if it is still ahead of currentTime and
                    ' inside the window, both ends inclusive.
                    If scheduleTime > currentTime Then
                        If scheduleTime >= DisplayStartTime Then
                            If scheduleTime <= DisplayEndTime Then
                                items.Add(New InstanceListScheduledItem(item, scheduleTime))
                            End If
                        End If
                    End If
                Next
            Next
        End If

        If executionHistory IsNot Nothing Then
            For Each job In executionHistory
                ' History is split by status: running entries appear only with cbShowActive, and
                ' all others only with cbShowPast.
                If JobStatusHelpers.IsRunning(job.Status) Then
                    If cbShowActive.Checked Then
                        items.Add(New InstanceListExecutionHistoryItem(job))
                    End If
                Else
                    If cbShowPast.Checked Then
                        items.Add(New InstanceListExecutionHistoryItem(job))
                    End If
                End If
            Next
        End If

        ' Scheduled and history items are merged, so their order comes from the items' own
        ' comparison, not from the fetch.
        items.Sort()
        instanceList1.ShowList(items)

    End Sub

    ''' <summary>
    ''' A negative direction goes back in time, any other forward; the item value must parse as
    ''' whole hours. Before the selector is filled (the console shows the monitor before this
    ''' control loads), the range ends at now.
    ''' </summary>
    Public Function GetRangeTime(cb As CheckBox, selector As DropDownList, direction As Integer) As DateTime
        If Not cb.Checked OrElse selector.SelectedItem Is Nothing Then
            Return DateTime.Now
        End If

        ' CInt throws on text that is not a number; the built-in items run from 1 to 72 hours.
        Dim span As TimeSpan = TimeSpan.FromHours(CInt(selector.SelectedItem.Value))

        If direction < 0 Then
            'go back time
            Return DateTime.Now.Subtract(span)
        Else
            Return DateTime.Now.Add(span)
        End If
    End Function

    Private Sub instanceList1_RequeryNeeded(sender As Object) Handles instanceList1.RequeryNeeded
        FetchData()
    End Sub

End Class
