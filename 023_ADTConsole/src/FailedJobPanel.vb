' Lists the server's unacknowledged failed job executions, plus warning-level ones when the
' checkbox is ticked, and switches the server's tree icons to match. DoQuery (the UI-thread path)
' and RefreshPanel (which marshals through Invoke) both call ExecuteQuery, pass the result to
' ShowResults, and then keep it in foundObjects. The inQuery flag keeps these two paths from
' running at the same time. Acknowledging items or toggling the checkbox triggers a new query.
Option Compare Text
Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.Client

Public Class FailedJobPanel
    Inherits ConsolePanel

    Delegate Sub ShowResultsDelegate(ByVal objects As ADTObjects)

    ''' <summary>
    ''' Lets RefreshPanel marshal ShowResults onto the control's thread through Invoke.
    ''' </summary>
    Dim invokeShowResults As ShowResultsDelegate
    ''' <summary>
    ''' Guard against overlapping queries; set and cleared only inside DoQuery and RefreshPanel.
    ''' </summary>
    Dim inQuery As Boolean
    ''' <summary>
    ''' Total that the server reports for the filter, which can exceed maxRecords; a negative value
    ''' means the total is unknown.
    ''' </summary>
    Dim foundRecordCount As Integer
    ''' <summary>
    ''' The set that was last shown; ShowResults compares against it to skip redundant redraws.
    ''' </summary>
    Dim foundObjects As ADTObjects
    Dim maxRecords As Integer = 100


#Region " Windows Form Designer generated code "

    Public Sub New(ByVal _serverNode As ServerNode, ByVal connection As ServerConnection)
        MyBase.New(connection)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.ServerNode = _serverNode
        ConsoleJobHistory1.showJobName = True
        ConsoleJobHistory1.ShowQueryButton = True
        ConsoleJobHistory1.Initialize(ServerConnection.Context, "FailedJobs")
        ConsoleJobHistory1.ShowResultPanel = True
        ' Newest executions are listed first.
        ConsoleJobHistory1.historySorter.SortType = HistoryListSorter.HLSortTypeEnum.begin_time
        ConsoleJobHistory1.historySorter.SortDescending = True
        ConsoleJobHistory1.RemoveOnAcknowledge = True
        invokeShowResults = New ShowResultsDelegate(AddressOf ShowResults)
        inQuery = False
        ' Setting Checked here can raise CheckedChanged; isInitializing is still True, so the
        ' handler neither saves the setting nor queries.
        cbShowWarnings.Checked = settings.ApplicationSettings.GetBooleanOption("FailedJobPanel/IncludeWarnings", True)
        isInitializing = False
    End Sub

#End Region

    Public Overrides Sub RefreshPanel(ByVal forceRefresh As Boolean)
        Dim found As ADTObjects
        ' A query is already running, so this refresh is dropped instead of queued.
        If inQuery Then Exit Sub
        Try
            inQuery = True
            found = ExecuteQuery()
            Invoke(invokeShowResults, New Object() {found})
            ' Stored after ShowResults so that ShowResults compares against the previously shown
            ' set. DoQuery updates it the same way.
            foundObjects = found
        Catch ex As Exception
            Throw ex
        Finally
            ' Cleared even on failure, so later refreshes are not blocked forever.
            inQuery = False
        End Try
    End Sub

    Protected Overrides Sub OnActivate(ByVal firstActivation As Boolean)
        If firstActivation Then
        End If
        ' Runs a fresh query on every activation, not only the first.
        DoQuery()
    End Sub

    Private Sub DoQuery()
        If inQuery Then
            'don't query if we're already querying
            Exit Sub
        End If

        Try
            inQuery = True
            UI_Utilities.ShowHourglass(Me, True)
            Dim found As ADTObjects = ExecuteQuery()
            ShowResults(found)
            foundObjects = found
            UI_Utilities.ShowHourglass(Me, False)
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        Finally
            inQuery = False
            ' Repeated here so the hourglass is cleared when ExecuteQuery or ShowResults throws.
            UI_Utilities.ShowHourglass(Me, False)
        End Try
    End Sub

    Private Function ExecuteQuery() As ADTObjects
        Dim filter As JobHistoryFilter = New JobHistoryFilter
        filter.AddStatus(JobStatusEnum.Executed)
        filter.AddStatus(JobStatusEnum.Error)
        filter.AddStatus(JobStatusEnum.TimedOut)
        filter.AddStatus(JobStatusEnum.Vanished)
        If cbShowWarnings.Checked Then
            filter.AddStatus(JobStatusEnum.Completed_With_Warning)
            filter.AddStatus(JobStatusEnum.DependentJobNotRun)
            filter.AddStatus(JobStatusEnum.Skipped)
            filter.AddStatus(JobStatusEnum.TimedOutCompleted)
            filter.AddStatus(JobStatusEnum.Ok)
        End If
        ' Only unacknowledged executions, so acknowledged ones drop out of the list.
        filter.StatusAcknowledged = TriStateBoolean.TSBFalse
        foundRecordCount = 0
        ' Returns at most maxRecords items and fills foundRecordCount with the server-side total.
        Dim objs As IADTObjects = ServerConnection.Scheduler.GetObjectsWhere(filter, maxRecords, False, foundRecordCount)
        Dim filtered As New ADTObjects

        Dim idx, cnt As Integer
        Dim job As IExecutionHistoryItem
        cnt = objs.Count - 1
        For idx = 0 To cnt
            job = objs(idx)
            Try
                ' Keeps only items the user may query; if the permission check throws, that item
                ' is silently skipped.
                If job.Job.CanPerform(SecurityActionsEnum.SACanQuery) Then filtered.Add(job)
            Catch ex As Exception
            End Try
        Next
        Return filtered
    End Function

    Private Sub ShowResults(ByVal objects As ADTObjects)
        Dim msg As String
        Try
            ' Identical results leave the list and icons untouched.
            If objects Is Nothing Then Exit Sub
            If foundObjects IsNot Nothing Then
                If utils.CompareCollections(objects, foundObjects) Then
                    Exit Sub
                End If
            End If
            'if we are here, there is something to show.
            If objects.Count > 0 Then
                ShowErrorIcons(True)
            Else
                ShowErrorIcons(False)
            End If
            ' For example, with maxRecords 100: a count of -1 gives "Most recent 100 of 100+", 250
            ' gives "Most recent 100 of 250", and 42 gives "All 42".
            If foundRecordCount < 0 Then
                msg = "Most recent " & maxRecords & " of " & maxRecords & "+ total executions listed."
            ElseIf foundRecordCount > maxRecords Then
                msg = "Most recent " & maxRecords & " of " & foundRecordCount & " total executions listed."
            Else
                msg = "All " & foundRecordCount & " executions listed. Click Query to query for a specific execution."
            End If
            ConsoleJobHistory1.ShowList(objects, msg, True)

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        End Try
    End Sub

    Private Sub Ack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ack.Click
        UI_Utilities.ShowHourglass(True)
        ' Because RemoveOnAcknowledge is set, acknowledged items leave the list; the requery that
        ' follows then rebuilds the list and the icons.
        Dim results As ADErrors = ConsoleJobHistory1.AcknowledgeAll()
        If results.Count > 0 Then
            ErrorHandling.ShowErrors(results, Parent)
        End If
        DoQuery()
        UI_Utilities.ShowHourglass(False)
    End Sub

    ''' <summary>
    ''' A newly added item always means at least one failure, so the error icons are turned on
    ''' without a query.
    ''' </summary>
    Private Sub ConsoleJobHistory1_ItemAdded(ByVal job As RenroTia.adTempus.Client.ExecutionHistoryItem) Handles ConsoleJobHistory1.ItemAdded
        ShowErrorIcons(True)
    End Sub

    Private Sub ShowErrorIcons(ByVal setting As Boolean)
        ' Both normal and selected indexes are set, so the icon does not change when the node is
        ' selected.
        If setting Then
            ServerNode.FailedJobNode.ImageIndex = MainConsoleTree.ImageIndexes.FailedJobPanelActive
            ServerNode.FailedJobNode.SelectedImageIndex = MainConsoleTree.ImageIndexes.FailedJobPanelActive
            ServerNode.ImageIndex = MainConsoleTree.ImageIndexes.ServerWithErrors
            ServerNode.SelectedImageIndex = MainConsoleTree.ImageIndexes.ServerWithErrors
        Else
            ServerNode.FailedJobNode.ImageIndex = MainConsoleTree.ImageIndexes.FailedJobPanelInactive
            ServerNode.FailedJobNode.SelectedImageIndex = MainConsoleTree.ImageIndexes.FailedJobPanelInactive
            ServerNode.ImageIndex = MainConsoleTree.ImageIndexes.ConnectedServer
            ServerNode.SelectedImageIndex = MainConsoleTree.ImageIndexes.ConnectedServer
        End If
    End Sub

    ''' <summary>
    ''' Stays True until the constructor finishes, which suppresses the checkbox handler during
    ''' setup.
    ''' </summary>
    Dim isInitializing As Boolean = True

    Private Sub cbShowWarnings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbShowWarnings.CheckedChanged
        If isInitializing Then Exit Sub
        ' Saves the choice before requerying, so the new status filter takes effect immediately.
        settings.ApplicationSettings.SetOption("FailedJobPanel/IncludeWarnings", cbShowWarnings.Checked)
        DoQuery()

    End Sub
End Class
