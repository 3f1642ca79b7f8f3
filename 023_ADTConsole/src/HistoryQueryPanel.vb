' A console panel where the user picks jobs, job statuses and an optional date window, then
' fetches matching execution history from the scheduler and lists only items whose job allows the
' view-history action. On first activation it sets the date pickers to today's bounds and loads
' the job tree. Later activations rerun the query silently when autorefresh is checked; otherwise
' they reload the job tree only if nothing is selected. External refresh requests reach
' RefreshQuery through a stored delegate run with Invoke.
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UI
Public Class HistoryQueryPanel
    Inherits ConsolePanel

    Public Delegate Sub RefreshDelegate()
    ''' <summary>
    ''' Kept so RefreshPanel can hand it to Invoke, which runs RefreshQuery on the thread that
    ''' created the control.
    ''' </summary>
    Private RefreshPanelDelegate As RefreshDelegate

    Public Sub New(ByVal connection As ServerConnection)
        MyBase.New(connection)

        InitializeComponent()
        Me.RefreshPanelDelegate = AddressOf Me.RefreshQuery

        Me.ConsoleJobHistory1.showJobName = True
        Me.ConsoleJobHistory1.ShowQueryButton = False
        Me.ConsoleJobHistory1.Initialize(Me.ServerConnection.Context, "HistoryQuery")
    End Sub

    Public Overrides Sub RefreshPanel(ByVal forceRefresh As Boolean)
        ' forceRefresh is ignored. Invoke waits until RefreshQuery finishes on the UI thread, and
        ' nothing is queried unless autorefresh is checked.
        Me.Invoke(Me.RefreshPanelDelegate)
    End Sub

    Protected Overrides Sub OnActivate(ByVal firstActivation As Boolean)
        If firstActivation Then
            Me.Initialize()
            Me.ShowHistorySearch()
        ElseIf Me.autorefresh.Checked Then
            Me.DoQuery(False)
        Else
            Me.ShowHistorySearch()
        End If
    End Sub

    Private Sub Initialize()
        ' The default window covers the current day: opening at 14:30 gives today's start to
        ' today's end. The dates filter only once their check boxes are ticked.
        Me.hqExAfterDate.Value = DateTimeFunctions.StartOfDay(DateTime.Now)
        Me.hqExBeforeDate.Value = DateTimeFunctions.EndOfDay(DateTime.Now)
    End Sub

    Private Sub hqExAfterCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hqExAfterCheck.CheckedChanged
        Me.hqExAfterDate.Enabled = Me.hqExAfterCheck.Checked
    End Sub

    Private Sub hqExBeforeCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hqExBeforeCheck.CheckedChanged
        Me.hqExBeforeDate.Enabled = Me.hqExBeforeCheck.Checked
    End Sub
    Public Sub ShowHistorySearch(Optional ByVal selectedJob As IJob = Nothing)
        ' The tree is reloaded when it has no selections or when a job is passed in, so an
        ' existing selection survives later activations. A passed job is selected after the
        ' reload.
        If Not Me.jobSelector.HasSelections Or (selectedJob IsNot Nothing) Then
            Me.jobSelector.Load(Me.ServerConnection.Context, SecurityActionsEnum.ViewHistoryAction)
            If selectedJob IsNot Nothing Then
                Me.jobSelector.SelectJob(selectedJob, True)
            End If
        End If
    End Sub

    Private Sub hqQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hqQuery.Click
        Me.DoQuery()
    End Sub
    ''' <summary>
    ''' showWarning is True only from the Search button. Autorefresh and activation pass False,
    ''' which skips the count query and the prompt.
    ''' </summary>
    Private Sub DoQuery(Optional ByVal showWarning As Boolean = True)
        Dim iHistoryItemFilter As JobHistoryFilter
        iHistoryItemFilter = New JobHistoryFilter
        Try
            UI_Utilities.ShowHourglass(Me, True)

            For Each iJob As IJob In Me.jobSelector.GetSelectedJobs
                iHistoryItemFilter.AddJobOID(iJob.OID)
            Next

            For Each iStatus As JobStatusEnum In Me.statusSelector.GetSelections()
                iHistoryItemFilter.AddStatus(iStatus)
            Next

            ' Each date bound goes into the filter only when its check box is ticked, so an
            ' unticked side leaves that end open.
            If Me.hqExAfterCheck.Checked Then
                iHistoryItemFilter.StartDate = Me.hqExAfterDate.Value
            End If

            If Me.hqExBeforeCheck.Checked Then
                iHistoryItemFilter.EndDate = Me.hqExBeforeDate.Value
            End If

            ' Display the messagebox only if the user clicked the Search
            ' button. Otherwise it can get annoying.
            If showWarning Then
                Dim iCount As Integer = Me.ServerConnection.Scheduler.CountObjectsWhere(iHistoryItemFilter)
                ' With historyLimit 500 and 750 matches, the user is asked first. Answering No
                ' leaves before GetObjectsWhere, and Finally also resets the cursor.
                If iCount > TheConsole.options.historyLimit Then
                    If MsgBox(iCount & " items found. Retrieving these items may be time consuming. Continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Confirm") <> MsgBoxResult.Yes Then
                        UI_Utilities.ShowHourglass(Me, False)
                        Exit Sub
                    End If
                End If
            End If

            Dim historyColl As ADTObjects = New ADTObjects
            Dim iHistoryItemColl As IADTObjects
            ' Every matching item is fetched first and then narrowed on the client by each job's
            ' view-history permission.
            iHistoryItemColl = Me.ServerConnection.Scheduler.GetObjectsWhere(iHistoryItemFilter, 0, False, 0)
            Dim i As Integer
            For i = 0 To iHistoryItemColl.Count - 1
                Dim iHistoryItem As ExecutionHistoryItem = CType(iHistoryItemColl(i), ExecutionHistoryItem)
                ' If the permission check throws for an item, that item is left out and the
                ' remaining items are still processed.
                Try
                    If iHistoryItem.Job.CanPerform(SecurityActionsEnum.ViewHistoryAction) Then
                        historyColl.Add(iHistoryItem)
                    End If
                Catch ex As Exception

                End Try

            Next
            ' The permitted subset replaces whatever the history list showed before.
            Me.ConsoleJobHistory1.ShowList(historyColl, "", False)
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        Finally
            ' Runs on success, on error and on the early exit, so the hourglass is always cleared.
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub


    Private Sub hqSelectAllJobs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hqSelectAllJobs.Click
        Me.jobSelector.SelectAllNodes(True)
    End Sub

    Private Sub hqClearAllJobs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hqClearAllJobs.Click
        Me.jobSelector.SelectAllNodes(False)
    End Sub

    ''' <summary>
    ''' Reached only through RefreshPanelDelegate, and does nothing unless autorefresh is checked.
    ''' </summary>
    Private Sub RefreshQuery()
        If Me.autorefresh.Checked Then
            Me.DoQuery(False)
        End If
    End Sub

End Class
