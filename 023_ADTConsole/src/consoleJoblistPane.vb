' Shows the jobs and job groups of the selected tree node in a list, with detail tabs below for
' the selected job's execution history, message log, statistics and, on a master server, its
' remote agents. NodeSelected binds the node and triggers a refresh, and UpdateList reconciles the
' rows with what the node returns. Selection changes flow through ShowSelectedItem to
' ShowSelectedJob and JobSelected; JobSelected sets the filter that BackgroundRefresh uses to
' reload messages and history through delegates invoked on the pane's thread. Context menu
' commands act on the selected rows, mostly under a scheduler lock from Freeze that is released in
' Finally. A shared settings object persists sort order, tab height and column widths, and an
' update flag guarded by a mutex makes overlapping refreshes skip rather than wait.
Option Compare Text
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.UI.ErrorHandling
Imports RenroTia.adTempus.UI
Imports ADTClient = RenroTia.adTempus.Client


Public Class consoleJoblistPane
    Inherits ConsolePanel

    ''' <summary>
    ''' Delegate types let refreshed data be handed to the pane through Me.Invoke, so the list and
    ''' detail controls are updated on the thread that owns them.
    ''' </summary>
    Public Delegate Sub RefreshDelegate(ByVal forceRefresh As Boolean)
    Public Delegate Sub RefreshEventListDelegate(ByVal events As RenroTia.adTempus.Client.IADTObjects, ByVal totalRecords As Integer)
    Public Delegate Sub RefreshInstanceListDelegate(ByVal instances As RenroTia.adTempus.Client.ExecutionHistoryItems, ByVal totalRecords As Integer)
    ''' <summary>
    ''' Job whose messages are being filtered; JobSelected compares it by reference, so a different
    ''' object for the same job counts as a new selection.
    ''' </summary>
    Dim SelectedJob As RenroTia.adTempus.Client.IJob = Nothing
    ''' <summary>
    ''' OID of the job last shown in the detail tabs; ShowSelectedJob clears history and messages
    ''' only when the new OID differs, and Option Compare Text makes that comparison
    ''' case-insensitive.
    ''' </summary>
    Dim lastJobOID As String
    ''' <summary>
    ''' Comparer for job rows; UpdateList detaches and reattaches it around batch changes, and its
    ''' sort type and direction are what SaveSettings stores.
    ''' </summary>
    Private listSorter As JobListSorter
    ''' <summary>
    ''' Node that supplies jobs, groups, connection, group and queue; it stays Nothing until
    ''' NodeSelected, and UpdateList exits early while it is Nothing.
    ''' </summary>
    Dim Node As JobListPanelNode
    Private RefreshEventList As RefreshEventListDelegate
    Private RefreshMainListDelegate As RefreshDelegate
    Private RefreshInstanceList As RefreshInstanceListDelegate
    ''' <summary>
    ''' True until the first NodeSelected, which then loads settings once and removes the agents tab
    ''' on a non-master server.
    ''' </summary>
    Private firstActivation As Boolean = True
    ''' <summary>
    ''' Stays False until LoadSettings finishes, so SaveSettings ignores width and resize events
    ''' raised while controls are built and stored widths are applied; otherwise those events would
    ''' overwrite saved values with defaults.
    ''' </summary>
    Private loaded As Boolean = False

    ''' <summary>
    ''' Persisted layout shared by job list panes: sort column, direction, bottom tab height and
    ''' column widths, kept under the JobListPanel settings node.
    ''' </summary>
    Private Class MySettings
        Inherits SettingsContainerWithColumns
        Public sortType As JobListSorter.SortTypeEnum = JobListSorter.SortTypeEnum.jobName
        Public sortDescending As Boolean = True
        Public tabHeight As Integer = 170

        ''' <summary>
        ''' Starts from the field defaults (name sort, descending, height 170) and overrides them
        ''' only when a settings manager exists and returns a JobListPanel node; each getter
        ''' receives the current field as its fallback.
        ''' </summary>
        Sub New()
            If SettingsManager Is Nothing Then Exit Sub
            Dim settingsNode As System.Xml.XmlElement = SettingsManager.GetNode("JobListPanel", False, False)
            If settingsNode Is Nothing Then Exit Sub

            LoadColumns(settingsNode)

            sortType = CInt(XMLUtilities.GetEnumValue(settingsNode, "SortType", sortType))
            sortDescending = XMLUtilities.GetValue(settingsNode, "Descending", sortDescending)
            tabHeight = XMLUtilities.GetValue(settingsNode, "TabHeight", tabHeight)

        End Sub

        ''' <summary>
        ''' Writes the columns and the three values back into the JobListPanel node, mirroring what
        ''' the constructor reads.
        ''' </summary>
        Overrides Sub Save()
            Dim settingsNode As System.Xml.XmlElement = SettingsManager.GetNode("JobListPanel", True, True)

            SaveColumns(settingsNode)

            XMLUtilities.SetTextElement(settingsNode, "SortType", sortType)
            XMLUtilities.SetTextElement(settingsNode, "Descending", sortDescending)
            XMLUtilities.SetTextElement(settingsNode, "TabHeight", tabHeight)
        End Sub
    End Class
    ''' <summary>
    ''' Shared by every instance of the pane, so all job lists use the same sort and layout; the
    ''' first constructor to run creates it and later ones reuse it.
    ''' </summary>
    Shared settings As MySettings = Nothing

    ''' <summary>
    ''' Try-lock on the update flag: it returns False at once when another update is under way
    ''' instead of waiting, and the caller then skips its work. The mutex is held only while the
    ''' flag is tested and set, never for the whole update.
    ''' </summary>
    Private Function LockUpdate() As Boolean
        updateMutex.WaitOne()
        If inUpdate Then
            updateMutex.ReleaseMutex()
            Return False
        End If
        inUpdate = True
        updateMutex.ReleaseMutex()
        Return True
    End Function
    ''' <summary>
    ''' Clears the update flag under the same mutex; every path that got True from LockUpdate must
    ''' reach this, or later refreshes and selection changes are skipped.
    ''' </summary>
    Private Sub UnlockUpdate()
        updateMutex.WaitOne()
        inUpdate = False
        updateMutex.ReleaseMutex()
    End Sub
    Private inUpdate As Boolean
    Private updateMutex As New System.Threading.Mutex

    ''' <summary>
    ''' Filter built by the message log tab for the selected job; while it is Nothing,
    ''' RefreshMessages fetches nothing.
    ''' </summary>
    Private messageFilter As ADTClient.IObjectRequestFilter

    ''' <summary>
    ''' Parameterless constructor: it creates the shared settings and the agent sorter, but not the
    ''' job list sorter, image lists or refresh delegates that the connection constructor sets up.
    ''' </summary>
    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        If settings Is Nothing Then
            settings = New MySettings
        End If

        Me.agentSorter = New ListViewAgentSorter
        agentListView.ListViewItemSorter = agentSorter
    End Sub

    ''' <summary>
    ''' Main constructor: attaches the sorters and status icons, initializes the history and message
    ''' log tabs with the connection's context under the JobListPanel settings key, and binds the
    ''' refresh delegates.
    ''' </summary>
    Sub New(ByVal connection As ServerConnection)
        MyBase.New(connection)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        listSorter = New JobListSorter
        listView.ListViewItemSorter = listSorter
        listView.SmallImageList = Constants.TheConsole.jobStatusIcons
        Me.agentListView.SmallImageList = Constants.TheConsole.jobStatusIcons

        ConsoleJobHistory1.ShowResultPanel = True
        ConsoleJobHistory1.ShowQueryButton = True

        ConsoleJobHistory1.Initialize(ServerConnection.Context, "JobListPanel")
        ConsoleJobEventlog1.Initialize(ServerConnection.Context, "JobListPanel")
        ConsoleJobEventlog1.ShowQueryButton = True


        ' OnRefresh, RefreshHistory and RefreshMessages pass these delegates to Me.Invoke so that
        ' UpdateList, UpdateInstanceList and UpdateEventList run on the pane's own thread.
        RefreshMainListDelegate = New RefreshDelegate(AddressOf UpdateList)
        RefreshInstanceList = New RefreshInstanceListDelegate(AddressOf UpdateInstanceList)
        RefreshEventList = New RefreshEventListDelegate(AddressOf UpdateEventList)
        inUpdate = False

        If settings Is Nothing Then
            settings = New MySettings
        End If

        agentSorter = New ListViewAgentSorter
        agentListView.ListViewItemSorter = agentSorter
    End Sub

    ''' <summary>
    ''' Called when a tree node is chosen. It stores the node, activates the pane and, on first use
    ''' only, loads settings and drops the agents tab for a non-master server. The list is emptied
    ''' before OnRefresh because UpdateList keeps any row whose object is still returned, and rows
    ''' from the previously shown node must not survive.
    ''' </summary>
    Public Sub NodeSelected(ByVal _node As JobListPanelNode)
        Node = _node
        TheConsole.ActivatePanel(Me)
        If Me.firstActivation Then
            firstActivation = False
            Me.LoadSettings()
            If Not Me.ServerConnection.IsMaster() Then
                ' Remove agent tab
                If Me.bottomTabs.TabPages.Contains(Me.TabAgents) Then
                    Me.bottomTabs.TabPages.Remove(Me.TabAgents)
                    ' After the agents tab is removed, selecting index 0 keeps the tab control on
                    ' a page that still exists.
                    Me.bottomTabs.SelectedIndex = 0
                End If
            End If
        End If
        ClearList()
        Me.OnRefresh(False)
    End Sub
    Public Sub ClearList()
        ClearDisplay()
        Me.listView.Items.Clear()
    End Sub
    ''' <summary>
    ''' Every column width change is stored in the settings; SaveSettings ignores it until
    ''' LoadSettings has run.
    ''' </summary>
    Private Sub listView_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles listView.ColumnWidthChanged
        SaveSettings()
    End Sub

    ''' <summary>
    ''' A selection change redraws the details without forcing; ShowSelectedItem returns silently if
    ''' an update is already running.
    ''' </summary>
    Private Sub listView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listView.SelectedIndexChanged

        TheConsole.ShowHourglass(True)
        ShowSelectedItem(False)
        TheConsole.ShowHourglass(False)

    End Sub

    ''' <summary>
    ''' Double-click opens a job in its editor and drills into a group; with several rows selected
    ''' it does nothing.
    ''' </summary>
    Private Sub listView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles listView.DoubleClick
        Dim CurrentItem As ListViewItem
        If Me.listView.SelectedItems.Count <> 1 Then Exit Sub

        CurrentItem = Me.listView.SelectedItems(0)
        If TypeOf CurrentItem Is ListViewJobItem Then
            EditSelectedJob()
        ElseIf TypeOf CurrentItem Is ListViewGroupItem Then
            DrillDownGroup()
        End If
    End Sub

    ''' <summary>
    ''' Edits only when exactly one row is selected and it is a job; View permission is the only
    ''' check made before the dialog opens.
    ''' </summary>
    Public Sub EditSelectedJob()
        If Me.listView.SelectedItems.Count <> 1 Then Exit Sub
        If TypeOf Me.listView.SelectedItems(0) Is ListViewJobItem Then '   Edit job
            Dim pItem As ListViewJobItem
            pItem = CType(Me.listView.SelectedItems(0), ListViewJobItem)

            If Not (pItem.job.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_View)) Then
                MsgBox(TheConsole.GetStringResource("You do not have permission to view this item"), MsgBoxStyle.Exclamation, TheConsole.GetStringResource("Permission Denied"))
                Exit Sub
            End If


            ' EditJob has already refreshed the job on OK, so only the row's columns need
            ' redrawing, inside a batch update.
            If Me.EditJob(pItem.job) = DialogResult.OK Then
                listView.BeginUpdate()
                pItem.RefreshColumns()
                listView.EndUpdate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Freezes the job while the edit dialog is open and reloads it with Refresh(0) when the user
    ''' confirms. An exception is reported and returned as Cancel, so callers act only on OK. The
    ''' Finally block releases the lock even when Freeze itself threw and lock is still Nothing.
    ''' </summary>
    Public Function EditJob(ByVal job As Job) As DialogResult

        Dim dlg As dlgEditJob
        Dim lock As ILock = Nothing
        Try
            lock = job.Freeze
            dlg = New dlgEditJob(Node.GetServerConnection.Context, job)
            dlg.ShowDialog(Me)
            If dlg.DialogResult = DialogResult.OK Then
                job.Refresh(0)
            End If
            Return dlg.DialogResult
        Catch ex As Exception
            ShowError(ex, Me)
            Return DialogResult.Cancel
        Finally
            ReleaseCOMObject(lock)
        End Try
    End Function

    ''' <summary>
    ''' Resets the detail area: history, messages and agents, plus the statistics labels and the
    ''' clear-history link through DrawStats(Nothing).
    ''' </summary>
    Private Sub ClearDisplay()
        ConsoleJobHistory1.Clear()
        ConsoleJobEventlog1.Clear()
        agentListView.Items.Clear()
        DrawStats(Nothing)
    End Sub

    ''' <summary>
    ''' Shows details for the current selection while holding the update flag and a scheduler lock.
    ''' The disconnected check runs before the Try, so it has to unlock by hand; the early Return
    ''' inside the Try still passes through Finally, which releases both. Anything other than
    ''' exactly one selected job row clears the details through JobSelected(Nothing).
    ''' </summary>
    Private Sub ShowSelectedItem(ByVal force As Boolean)
        Dim pItem As ListViewItem
        Dim lock As ILock = Nothing

        If Not LockUpdate() Then Exit Sub
        If Not ServerConnection.IsConnected Then
            UnlockUpdate()
            Exit Sub
        End If

        Try
            lock = ServerConnection.Scheduler.Freeze()
            If Me.listView.SelectedItems.Count <> 1 Then
                JobSelected(Nothing)
                Return
            End If

            pItem = Me.listView.SelectedItems(0)

            If TypeOf (pItem) Is ListViewJobItem Then
                ShowSelectedJob(pItem, force)
            Else
                JobSelected(Nothing)
            End If
        Catch ex As Exception
            ShowError(ex, Me)
        Finally
            ReleaseCOMObject(lock)
            UnlockUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the detail tabs for one job. Selecting the same job again (same OID, compared
    ''' case-insensitively) reloads the panes in place without clearing them; a different job
    ''' empties them first, so old rows never appear next to it. Agents are listed only on a master
    ''' server.
    ''' </summary>
    Private Sub ShowSelectedJob(ByVal lvi As ListViewJobItem, ByVal force As Boolean)

        Dim pJob As Job = lvi.job

        If (pJob.OID <> Me.lastJobOID) Then
            ConsoleJobHistory1.Clear()
            ConsoleJobEventlog1.Clear()
        End If


        Me.lastJobOID = pJob.OID


        ConsoleJobHistory1.ShowList(pJob)
        ConsoleJobEventlog1.ShowList(pJob)

        If ServerConnection.IsMaster Then ShowAgents(pJob)
        ' JobSelected runs last because it sets the message filter that later background refreshes
        ' use.
        DrawStats(pJob)

        Me.JobSelected(pJob)

    End Sub

    ''' <summary>
    ''' Fills the statistics labels from the job's status; for Nothing it blanks them and disables
    ''' the clear-history link.
    ''' </summary>
    Private Sub DrawStats(ByVal job As IJob)
        If job Is Nothing Then
            totalExecutions.Text = ""
            totalProcessorTime.Text = ""
            totalExecutionTime.Text = ""
            averageProcessorTime.Text = ""
            averageExecutionTime.Text = ""
            lnkClearJobHistory.Enabled = False
            Exit Sub
        End If
        Dim status As JobStatus
        Dim time As Double

        status = job.GetStatus(False)
        totalExecutions.Text = status.TotalExecutions
        ' Processor time is kernel plus user time, formatted without scaling; for example 4000
        ' kernel plus 2000 user over 3 executions gives a total of 6000 and an average of 2000,
        ' both passed to TimespanDescription.
        time = status.KernelModeTime
        time += status.UserModeTime
        totalProcessorTime.Text = DateTimeFunctions.TimespanDescription(time)
        ' Averages are computed only when there is at least one execution, so a job that never ran
        ' shows blank averages and no division by zero occurs.
        If status.TotalExecutions > 0 Then
            time = time / status.TotalExecutions
            averageProcessorTime.Text = DateTimeFunctions.TimespanDescription(time)
        Else
            averageProcessorTime.Text = ""
        End If
        ' TotalTime is multiplied by 1000 before formatting, unlike the processor times: with
        ' TotalTime 30 and 4 executions, the total passed is 30000 and the average is 30 / 4 *
        ' 1000 = 7500.
        time = status.TotalTime
        time *= 1000
        totalExecutionTime.Text = DateTimeFunctions.TimespanDescription(time)
        If status.TotalExecutions > 0 Then
            averageExecutionTime.Text = DateTimeFunctions.TimespanDescription(CDbl(status.TotalTime) / CDbl(status.TotalExecutions) * 1000)
        Else
            averageExecutionTime.Text = ""
        End If
        ' Clearing history requires Modify permission on the job.
        If job.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_Modify) Then
            lnkClearJobHistory.Enabled = True
        Else
            lnkClearJobHistory.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected jobs after one prompt: Yes terminates each job before deleting it, No
    ''' deletes without terminating, and Cancel or an empty selection ends the method. A failed
    ''' terminate does not stop the delete attempt. A job is deleted and its row removed only when
    ''' ResolveObjectReferences returns OK. Failures are collected and shown together after the list
    ''' refresh. Group rows are left to DeleteSelectedGroups.
    ''' </summary>
    Public Sub DeleteSelectedJobs()
        Dim lock As ILock = Nothing
        Dim errors As ADErrors
        Dim job As Job
        Dim jobs As ObjectCollection
        Dim result As MsgBoxResult

        Try
            lock = ServerConnection.Scheduler.Freeze
            jobs = GetSelectedJobs()
            ' Exit Sub inside the Try still runs Finally, so the scheduler lock is released on
            ' this path too.
            If jobs.Count = 0 Then Exit Sub

            result = MsgBox(TheConsole.GetStringResource("Console:ConfirmJobDeletion"), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, TheConsole.GetStringResource("Confirm Deletion"))
            If result = MsgBoxResult.Cancel Then Exit Sub
            errors = New ADErrors

            For Each job In jobs
                If result = MsgBoxResult.Yes Then
                    Try
                        job.Terminate(0, 0)
                    Catch ex As Exception
                        errors.Add(CreateADError("Cannot terminate job """ & job.Name & ": " & ex.Message, CType(8, ADErrorSeverity)))
                    End Try
                End If

                Try
                    If ObjectEditor.ResolveObjectReferences(ServerConnection.Context, job, TheConsole) = DialogResult.OK Then
                        job.Delete()
                        RemoveJob(job)
                        SelectedJob = Nothing
                    End If
                Catch ex As Exception
                    errors.Add(CreateADError("Cannot delete job """ & job.Name & ": " & ex.Message, CType(8, ADErrorSeverity)))
                End Try
            Next
            ClearDisplay()
            RefreshList(False)
            If errors.Count > 0 Then ShowErrors(errors, TheConsole)
        Catch ex As Exception
            ShowError(ex, Nothing)
        Finally
            ReleaseCOMObject(lock)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the job or group behind the single selected row, or Nothing for zero rows, several
    ''' rows or another kind of item; the context menu uses this to detect a single selection.
    ''' </summary>
    Private Function GetSelectedObject() As IADTObject
        Dim item As ListViewItem
        Dim itemJob As ListViewJobItem
        Dim itemGroup As ListViewGroupItem

        If Me.listView.SelectedItems.Count <> 1 Then Return Nothing
        item = Me.listView.SelectedItems(0)

        If TypeOf item Is ListViewJobItem Then
            itemJob = item
            Return itemJob.job
        ElseIf TypeOf item Is ListViewGroupItem Then
            itemGroup = item
            Return itemGroup.JobGroup
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' TryCast yields Nothing when the single selected row is a group.
    ''' </summary>
    Private Function GetSelectedJob() As Job
        Dim selectedObject As IADTObject

        If Me.listView.SelectedItems.Count <> 1 Then Return Nothing
        selectedObject = GetSelectedObject()
        Return TryCast(selectedObject, Job)
    End Function

    Private Function GetSelectedGroup() As JobGroup
        Dim selectedObject As IADTObject

        If Me.listView.SelectedItems.Count <> 1 Then Return Nothing
        selectedObject = GetSelectedObject()
        Return TryCast(selectedObject, JobGroup)
    End Function

    ''' <summary>
    ''' Collects the jobs among all selected rows and ignores group rows; an empty collection means
    ''' no job is selected.
    ''' </summary>
    Private Function GetSelectedJobs() As ObjectCollection
        Dim item As ListViewItem
        Dim itemJob As ListViewJobItem
        Dim sel As ObjectCollection

        sel = New ObjectCollection
        For Each item In listView.SelectedItems
            If TypeOf item Is ListViewJobItem Then
                itemJob = item
                sel.Add(itemJob.job)
            End If
        Next
        Return sel
    End Function

    ''' <summary>
    ''' Returns the list items themselves rather than the groups, so DeleteSelectedGroups can later
    ''' remove exactly those rows.
    ''' </summary>
    Private Function GetSelectedGroupsItems() As List(Of ListViewGroupItem)
        Dim item As ListViewItem
        Dim itemGroup As ListViewGroupItem
        Dim sel As New List(Of ListViewGroupItem)

        For Each item In listView.SelectedItems
            If TypeOf item Is ListViewGroupItem Then
                itemGroup = item
                sel.Add(itemGroup)
            End If
        Next
        Return sel
    End Function

    Private Function GetSelectedGroups() As ObjectCollection
        Dim item As ListViewItem
        Dim sel As ObjectCollection
        Dim itemGroup As ListViewGroupItem

        sel = New ObjectCollection
        For Each item In listView.SelectedItems
            If TypeOf item Is ListViewGroupItem Then
                itemGroup = item
                sel.Add(itemGroup.JobGroup)
            End If
        Next
        Return sel
    End Function

    ''' <summary>
    ''' Jobs and groups in selection order; this serves as the search and replace scope.
    ''' </summary>
    Private Function GetSelectedGroupsAndJobs() As ObjectCollection
        Dim item As ListViewItem
        Dim sel As ObjectCollection
        Dim itemJob As ListViewJobItem
        Dim itemGroup As ListViewGroupItem

        sel = New ObjectCollection
        For Each item In listView.SelectedItems
            If TypeOf item Is ListViewJobItem Then
                itemJob = item
                sel.Add(itemJob.job)
            ElseIf TypeOf item Is ListViewGroupItem Then
                itemGroup = item
                sel.Add(itemGroup.JobGroup)
            End If
        Next
        Return sel
    End Function

    ''' <summary>
    ''' Linear search by OID that removes only the first matching row. Leaving right after Remove
    ''' avoids continuing a For Each over a collection that was just changed.
    ''' </summary>
    Private Sub RemoveJob(ByVal job As Job)
        Dim ji As ListViewJobItem
        Dim lvi As ListViewItem
        For Each lvi In Me.listView.Items
            If TypeOf lvi Is ListViewJobItem Then
                ji = lvi
                If ji.job.OID = job.OID Then
                    Me.listView.Items.Remove(ji)
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Selects the first row whose job OID matches; rows that are already selected stay selected,
    ''' and nothing happens when no row matches.
    ''' </summary>
    Public Sub SelectJob(ByVal job As Job)
        Dim ji As ListViewJobItem
        Dim lvi As ListViewItem
        For Each lvi In Me.listView.Items
            If TypeOf lvi Is ListViewJobItem Then
                ji = lvi
                If ji.job.OID = job.OID Then
                    ji.Selected = True
                    Exit Sub
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Searches only the selected rows, so an unselected or unlisted job is ignored.
    ''' </summary>
    Public Sub DeselectJob(ByVal job As Job)
        Dim ji As ListViewJobItem
        Dim lvi As ListViewItem
        For Each lvi In Me.listView.SelectedItems
            If TypeOf lvi Is ListViewJobItem Then
                ji = lvi
                If ji.job.OID = job.OID Then
                    ji.Selected = False
                    Exit Sub
                End If
            End If
        Next
    End Sub



    ''' <summary>
    ''' Holds (True) or releases (False) each selected job whose Held state differs from the
    ''' request, so jobs already in that state are not touched. A failure on one job is recorded and
    ''' the loop continues. The list is refreshed before errors are shown, so the new states are
    ''' visible behind the error dialog.
    ''' </summary>
    Private Sub HoldReleaseSelectedJobs(ByVal bHold As Boolean)
        Dim lock As ILock = Nothing
        Dim errors As ADErrors
        Dim job As Job
        Dim jobs As ObjectCollection

        Try
            ShowHourglass(True)
            lock = ServerConnection.Scheduler.Freeze

            errors = New ADErrors
            jobs = GetSelectedJobs()
            For Each job In jobs
                Try
                    If job.Held <> bHold Then
                        If bHold Then
                            job.HoldJob()
                        Else
                            job.ReleaseJob()
                        End If
                    End If
                Catch ex As Exception
                    errors.Add(CreateADError("Cannot update job """ & job.Name & """: " & ex.Message, Nothing, CType(2, ADErrorSeverity)))
                End Try
            Next
            RefreshList(False)
            If errors.Count > 0 Then ShowErrors(errors, TheConsole)
        Catch ex As Exception
            ShowError(ex, TheConsole)
        Finally
            ReleaseCOMObject(lock)
            ShowHourglass(False)
        End Try
    End Sub

    ''' <summary>
    ''' Starts every selected job with the options from a single dialog. The dialog receives the job
    ''' only when exactly one is selected; with several it gets Nothing, and its options apply to
    ''' all of them. The submitted notice appears only when no start failed; otherwise the collected
    ''' errors are shown instead.
    ''' </summary>
    Private Sub RunSelectedJob()
        Dim dlg As dlgExecutionOptions
        Dim errors As ADErrors
        Dim job As Job = Nothing
        Dim jobs As ObjectCollection
        Dim iJob As IJob

        errors = New ADErrors
        jobs = GetSelectedJobs()
        If jobs.Count = 0 Then Exit Sub
        If jobs.Count = 1 Then job = jobs(0)
        dlg = New dlgExecutionOptions(ServerConnection.Context, job)
        If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        For Each iJob In jobs
            Try
                iJob.ExecuteJob(dlg.ExecutionOptions)
            Catch ex As Exception
                errors.Add(CreateADError("Could not start job """ & iJob.Name & """: " & ex.Message, Nothing, CType(2, ADErrorSeverity)))
            End Try
        Next
        If errors.Count > 0 Then
            ShowErrors(errors, TheConsole)
        Else
            ShowJobSubmittedMessage()
        End If

    End Sub

    ''' <summary>
    ''' The identifier passed to MessageHidden and to the dialog must stay identical, so that the
    ''' check matches the message being shown.
    ''' </summary>
    Private Sub ShowJobSubmittedMessage()

        If TheConsole.Settings.MessageHidden("4CEAE644FCF242B2AE9673528669A8ED") Then Exit Sub
        Dim frm As dlgHideableMessage = New dlgHideableMessage("4CEAE644FCF242B2AE9673528669A8ED", "Job Submitted", _
            "The execution request has been submitted to the adTempus server. The job's status may not change for " & _
            "several seconds (select Refresh from the View menu to refresh the status immediately)." & Environment.NewLine & Environment.NewLine & _
            "Note that the executing program may not be visible to you on the desktop.", Me.ServerConnection.Context)
        frm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Terminates each selected job with the AllAction option after confirmation; the prompt text
    ''' differs when the scheduler's engine mode has the master flag. Errors are gathered per job
    ''' and shown once, and the list is not refreshed afterwards.
    ''' </summary>
    Private Sub TerminateSelectedJob()
        Dim errors As New ADErrors
        Dim pSched As Scheduler
        Dim pJob As Job
        Dim c As ObjectCollection
        Dim message As String

        c = GetSelectedJobs()
        If c.Count = 0 Then Exit Sub
        If TestFlag(Me.ServerConnection.Scheduler.EngineMode, ADTClient.EngineModeEnum.adtEngineModeMaster) Then
            message = TheConsole.GetStringResource("Console:mainTerminationPromptMaster")
        Else
            message = TheConsole.GetStringResource("Console:mainTerminationPrompt")
        End If
        If MsgBox(message, MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, TheConsole.GetStringResource("Confirm Termination")) <> MsgBoxResult.Ok Then Exit Sub

        For Each pJob In c
            Try
                pJob.Terminate(ADTClient.TerminateOptionsEnum.adtTerminateOptions_AllAction)
            Catch ex As Exception
                errors.Add(CreateADError("Could not terminate job """ & pJob.Name & """: " & ex.Message))
            End Try
        Next

        If errors.Count > 0 Then ShowErrors(errors, TheConsole)
    End Sub


    ''' <summary>
    ''' Duplicates the single selected job and opens the copy in EditJob; a row for the copy is
    ''' added only when the dialog returns OK.
    ''' </summary>
    Private Sub DuplicateSelectedJob()
        Dim lock As ILock = Nothing
        Dim newJob As Job
        Dim existingJob As Job

        If listView.SelectedItems.Count <> 1 Then Exit Sub
        Try
            lock = ServerConnection.Scheduler.Freeze
            If TypeOf listView.SelectedItems(0) Is ListViewJobItem Then
                Dim job As ListViewJobItem
                job = listView.SelectedItems(0)
                existingJob = job.job
                ' Check security permissions
                If Not job.job.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_Duplicate) Then
                    ErrorHandling.ShowError("You do not have permission to duplicate this item")
                    Exit Sub
                End If
                If Not job.job.Group Is Nothing Then
                    If Not job.job.Group.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_Create) Then
                        ErrorHandling.ShowError("You do not have permission to create a new job in group """ & job.job.Group.Name & """")
                    End If
                End If
                If Not job.job.JobQueue Is Nothing Then
                    If Not job.job.JobQueue.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_Create) Then
                        ErrorHandling.ShowError("You do not have permission to create a new job in queue """ & job.job.JobQueue.Name & """")
                    End If
                End If
                newJob = existingJob.Duplicate
                If EditJob(newJob) = DialogResult.OK Then listView.Items.Add(New ListViewJobItem(ServerConnection.Context, newJob))
            End If
        Catch ex As Exception
            ShowError(ex, Me)
        Finally
            ReleaseCOMObject(lock)
        End Try

    End Sub

    ''' <summary>
    ''' Moves the given jobs into the group chosen in a dialog and saves each one. A failure on one
    ''' job does not stop the others, and the list is refreshed before the errors are shown.
    ''' </summary>
    Private Sub GroupJobs(ByVal jobs As ObjectCollection)
        Dim firstGroup As JobGroup
        Dim errors As New ADErrors
        Dim job As Job
        Dim lock As ILock = Nothing

        If jobs.Count = 0 Then Exit Sub

        Try
            lock = ServerConnection.Scheduler.Freeze
            firstGroup = CType(jobs(0), Job).Group
            Dim dlg As dlgSelectJobGroup = New dlgSelectJobGroup(ServerConnection.Context, False)
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub
            For Each job In jobs
                Try
                    job.Group = dlg.selectedGroup
                    job.Save()
                Catch ex As Exception
                    errors.Add(CreateADError("Could not move job """ & job.Name & """: " & ex.Message, Nothing, CType(2, ADErrorSeverity)))
                End Try
            Next
            RefreshList(False)
            If errors.Count > 0 Then ShowErrors(errors, TheConsole)

        Catch ex As Exception
            ShowError(ex, Nothing)
        Finally
            ReleaseCOMObject(lock)
        End Try
    End Sub

    ''' <summary>
    ''' Edit prefers a job when exactly one job row is among the selection, and otherwise a group
    ''' when exactly one group row is.
    ''' </summary>
    Private Sub cmJobsEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmJobsEdit.Click
        If GetSelectedJobs().Count = 1 Then
            EditSelectedJob()
        ElseIf GetSelectedGroups().Count = 1 Then
            EditSelectedGroup()
        End If
    End Sub

    ''' <summary>
    ''' Jobs are handled first and then groups, each with its own confirmation; each step does
    ''' nothing when no row of its kind is selected.
    ''' </summary>
    Private Sub cmJobsDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmJobsDelete.Click
        DeleteSelectedJobs()
        DeleteSelectedGroups()
    End Sub

    ''' <summary>
    ''' New jobs start in the server, group and queue of the node that fills this list.
    ''' </summary>
    Private Sub cmJobsNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmJobsNew.Click
        TheConsole.NewJob(Me.Node.GetServerNode, Me.Node.GetGroup, Me.Node.GetQueue)
    End Sub

    Private Sub mnuNewJobWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewJobWizard.Click
        TheConsole.NewJobWizard(Me.Node.GetServerNode, Me.Node.GetGroup, Me.Node.GetQueue)
    End Sub

    ''' <summary>
    ''' Hold applies to the selected jobs first, then, after a separate confirmation, to every job
    ''' under the selected groups.
    ''' </summary>
    Private Sub cmJobsHold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmJobsHold.Click
        HoldReleaseSelectedJobs(True)
        HoldReleaseSelectedGroups(GetSelectedGroups(), True)
    End Sub

    Private Sub cmJobsRelease_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmJobsRelease.Click
        HoldReleaseSelectedJobs(False)
        HoldReleaseSelectedGroups(GetSelectedGroups(), False)
    End Sub

    Private Sub cmJobsRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmJobsRun.Click
        RunSelectedJob()
    End Sub

    Private Sub cmJobsTerminate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmJobsTerminate.Click
        TerminateSelectedJob()
    End Sub

    ''' <summary>
    ''' Rebuilds the job context menu each time it opens: every item is first hidden or disabled,
    ''' then turned back on according to the selection and permissions. Several items are enabled
    ''' when any selected object allows the action (CanPerformOnSome), so a mixed selection still
    ''' offers them and the action reports failures per object.
    ''' </summary>
    Private Sub cmJobs_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmJobs.Popup
        Me.cmJobsEdit.Enabled = False
        Me.cmJobsDelete.Enabled = False
        Me.cmDuplicateGroup.Visible = False
        Me.cmJobsHold.Enabled = False
        Me.cmJobsRun.Enabled = False
        Me.cmJobDiagram.Enabled = False
        Me.cmJobsTerminate.Enabled = False
        Me.mnuNewGroup.Enabled = True
        Me.cmGroupJob.Enabled = False
        Me.cmDuplicateJob.Enabled = False
        Me.cmJobsEdit.Visible = False
        Me.cmJobsDelete.Visible = False
        Me.cmJobsNew.Visible = False
        Me.mnuNewJobWizard.Visible = False
        Me.cmDuplicateJob.Visible = False
        Me.cmSep1.Visible = False
        Me.cmJobsHold.Visible = False
        Me.cmSep2.Visible = False
        Me.cmJobsRun.Visible = False
        Me.cmJobDiagram.Visible = False
        Me.cmSep4.Visible = False
        Me.cmJobsTerminate.Visible = False
        Me.cmSep3.Visible = False
        Me.mnuNewGroup.Visible = False
        Me.cmSep4.Visible = False
        Me.cmGroupJob.Visible = False
        Me.cmNewJobTemplate.Visible = False

        ' With rows selected the full menu is built; with no selection only the creation commands
        ' are offered.
        If Me.listView.SelectedItems.Count > 0 Then
            Dim groups As ObjectCollection
            Dim jobs As ObjectCollection = GetSelectedJobs()
            groups = GetSelectedGroups()
            Dim selectedObject As IADTObject = GetSelectedObject()

            ' Hold and Release are enabled when some selected job or group allows Modify or
            ' HoldRelease.
            If CanPerformOnSome(jobs, ADTClient.SecurityActionsEnum.adtSecurity_Modify) Or CanPerformOnSome(jobs, ADTClient.SecurityActionsEnum.adtSecurity_HoldRelease) Or CanPerformOnSome(groups, ADTClient.SecurityActionsEnum.adtSecurity_Modify) Or CanPerformOnSome(groups, ADTClient.SecurityActionsEnum.adtSecurity_HoldRelease) Then
                Me.cmJobsHold.Enabled = True
                Me.cmJobsRelease.Enabled = True
            Else
                Me.cmJobsHold.Enabled = False
                Me.cmJobsRelease.Enabled = False
            End If

            If CanPerformOnSome(jobs, ADTClient.SecurityActionsEnum.adtSecurity_Delete) Or CanPerformOnSome(groups, ADTClient.SecurityActionsEnum.adtSecurity_Delete) Then
                Me.cmJobsDelete.Enabled = True
            Else
                Me.cmJobsDelete.Enabled = False
            End If

            ' selectedObject is non-Nothing only for a single selection, so Edit, Duplicate job
            ' and Diagram appear only then; Duplicate group also needs Duplicate permission on the
            ' group.
            If selectedObject IsNot Nothing Then
                Me.cmJobsEdit.Visible = True
                If TypeOf selectedObject Is Job Then
                    Me.cmDuplicateJob.Visible = True
                    Me.cmJobDiagram.Visible = True
                    Me.cmSep4.Visible = True
                    Me.cmJobDiagram.Enabled = True
                ElseIf TypeOf selectedObject Is JobGroup AndAlso selectedObject.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_Duplicate) Then
                    Me.cmDuplicateGroup.Visible = True
                End If

                ' The Edit item reads View... when the user may view but not modify; with neither
                ' permission it stays disabled and reads Edit....
                If selectedObject.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_Modify) Then
                    If TypeOf selectedObject Is Job Then
                        Me.cmGroupJob.Enabled = True
                        Me.cmDuplicateJob.Enabled = True
                    Else
                        Me.cmGroupJob.Enabled = False
                    End If
                    Me.cmJobsEdit.Enabled = True
                    Me.cmJobsEdit.Text = "Edit..."
                ElseIf selectedObject.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_View) Then
                    Me.cmGroupJob.Enabled = False
                    Me.cmJobsEdit.Enabled = True
                    Me.cmJobsEdit.Text = "View..."
                Else
                    Me.cmGroupJob.Enabled = False
                    Me.cmJobsEdit.Enabled = False
                    Me.cmJobsEdit.Text = "Edit..."
                End If
            Else
                ' With several rows selected, Edit, Diagram and Duplicate stay disabled, and
                ' moving to a group is enabled when some selected job allows Modify.
                Me.cmJobsEdit.Enabled = False
                Me.cmJobDiagram.Enabled = False
                Me.cmDuplicateJob.Enabled = False
                If CanPerformOnSome(jobs, ADTClient.SecurityActionsEnum.adtSecurity_Modify) Then
                    Me.cmGroupJob.Enabled = True
                Else
                    Me.cmGroupJob.Enabled = False
                End If
            End If

            Me.cmJobsDelete.Visible = True
            Me.cmJobsNew.Visible = True
            Me.cmSep1.Visible = True
            Me.cmJobsHold.Visible = True
            Me.cmJobsRelease.Visible = True
            Me.cmSep2.Visible = True
            Me.cmJobsRun.Visible = True
            Me.cmJobsTerminate.Visible = True
            Me.cmSep3.Visible = True
            Me.mnuNewGroup.Visible = True
            Me.cmSep4.Visible = True
            Me.cmGroupJob.Visible = True

            ' Run and Terminate stay disabled from the reset above unless a job is selected and
            ' some selected job allows Execute.
            If jobs.Count > 0 Then
                If CanPerformOnSome(jobs, ADTClient.SecurityActionsEnum.adtSecurity_Execute) Then
                    Me.cmJobsRun.Enabled = True
                    Me.cmJobsTerminate.Enabled = True
                Else
                    Me.cmJobsRun.Enabled = False
                    Me.cmJobsTerminate.Enabled = False
                End If
            End If
        Else
            Me.cmJobsNew.Visible = True
            Me.cmSep1.Visible = True
            Me.mnuNewGroup.Visible = True
            Me.mnuNewGroup.Enabled = True
            Me.cmJobsNew.Enabled = True
            Me.mnuNewJobWizard.Enabled = True
            Me.cmSep1.Enabled = True
            Me.mnuNewGroup.Enabled = True
        End If

        ' The wizard and template items are shown whatever the selection is, depending only on
        ' what the console offers.
        If TheConsole.WizardsAvailable Then
            Me.mnuNewJobWizard.Visible = True
        End If
        If TheConsole.TemplateManager.HasTemplatesForType("job") Then
            Me.cmNewJobTemplate.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Returns True as soon as one object allows the action; an empty collection gives False.
    ''' </summary>
    Private Function CanPerformOnSome(ByVal objects As ObjectCollection, ByVal action As ADTClient.SecurityActionsEnum) As Boolean
        For Each obj As IADTObject In objects
            If obj.CanPerform(action) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns False as soon as one object refuses the action; an empty collection gives True.
    ''' </summary>
    Private Function CanPerformOnAll(ByVal objects As ObjectCollection, ByVal action As ADTClient.SecurityActionsEnum) As Boolean
        For Each obj As IADTObject In objects
            If Not obj.CanPerform(action) Then Return False
        Next
        Return True
    End Function

    Private Sub cmDuplicateJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmDuplicateJob.Click
        DuplicateSelectedJob()
    End Sub

    Private Sub mnuNewGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewGroup.Click
        CreateNewGroup()
    End Sub

    Private Sub cmGroupJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmGroupJob.Click
        GroupSelectedItems()
    End Sub

    ''' <summary>
    ''' Moves the selected jobs and groups under the group chosen in a dialog; the dialog appears
    ''' before the scheduler lock is taken. A job is saved only when its current group is a
    ''' different object from the choice. A group with a choice of Nothing is detached from its old
    ''' parent by OID, and both are saved; otherwise it is added to the chosen group's Groups and
    ''' that group is saved, unless the chosen group is already the parent. Failures are collected
    ''' per item and shown after the refresh.
    ''' </summary>
    Private Sub GroupSelectedItems()
        Dim groups As ObjectCollection
        Dim jobs As ObjectCollection
        Dim lock As ILock = Nothing
        Dim oldParentGroup As JobGroup
        Dim dlg As dlgSelectJobGroup
        Dim errors As ADErrors
        Dim group As JobGroup
        Dim job As Job

        Try
            jobs = GetSelectedJobs()
            groups = GetSelectedGroups()
            If jobs.Count = 0 And groups.Count = 0 Then Exit Sub

            dlg = New dlgSelectJobGroup(ServerConnection.Context, False)
            If dlg.ShowDialog() <> DialogResult.OK Then Exit Sub

            errors = New ADErrors
            lock = ServerConnection.Scheduler.Freeze

            For Each job In jobs
                Try
                    If job.Group IsNot dlg.selectedGroup Then
                        job.Group = dlg.selectedGroup
                        job.Save()
                    End If
                Catch ex As Exception
                    errors.Add(CreateADError("Cannot move job """ & job.Name & """: " & ex.Message, CType(8, ADErrorSeverity)))
                End Try
            Next

            For Each group In groups
                Try
                    oldParentGroup = DirectCast(group, IJobGroup).ParentGroup
                    If dlg.selectedGroup Is Nothing Then
                        If oldParentGroup IsNot Nothing Then
                            DirectCast(oldParentGroup, IJobGroup).Groups.Remove(DirectCast(group, IJobGroup).OID)
                            DirectCast(oldParentGroup, IJobGroup).Save()
                            DirectCast(group, IJobGroup).Save()
                        End If
                    ElseIf dlg.selectedGroup IsNot DirectCast(group, IJobGroup).ParentGroup Then
                        DirectCast(dlg.selectedGroup, IJobGroup).Groups.Add(group)
                        DirectCast(dlg.selectedGroup, IJobGroup).Save()
                    End If
                Catch ex As Exception
                    errors.Add(CreateADError("Cannot move group """ & DirectCast(group, IJobGroup).Name & """: " & ex.Message, CType(8, ADErrorSeverity)))
                End Try
            Next

            RefreshList(False)
            If errors.Count > 0 Then ShowErrors(errors, TheConsole)
        Catch ex As Exception
            ShowError(ex, TheConsole)
        Finally
            ReleaseCOMObject(lock)
        End Try
    End Sub

    ''' <summary>
    ''' The selection dialog is told to exclude the group itself, and the list is refreshed when the
    ''' dialog returns OK.
    ''' </summary>
    Private Sub GroupGroup(ByVal group As JobGroup)
        Dim oldParentGroup As JobGroup
        Dim lock As ILock = Nothing

        If group Is Nothing Then Exit Sub

        Try
            lock = ServerConnection.Scheduler.Freeze
            oldParentGroup = DirectCast(group, IJobGroup).ParentGroup
            Dim dlg As dlgSelectJobGroup = New dlgSelectJobGroup(ServerConnection.Context, False)
            dlg.excludeGroup = group
            If dlg.ShowDialog() = DialogResult.OK Then RefreshList(False)

        Catch ex As Exception
            ShowError(ex, Nothing)
        Finally
            ReleaseCOMObject(lock)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the group under the node's current group, which may be Nothing.
    ''' </summary>
    Public Sub CreateNewGroup()
        CreateNewGroup(Node.GetGroup)
    End Sub

    ''' <summary>
    ''' The new group is attached to its parent before the edit dialog opens. If the dialog is not
    ''' confirmed, it is detached again by OID, and any error from that removal is ignored so the
    ''' cancel path reports nothing. On OK a row is added at once, and RefreshList then reconciles
    ''' the list with the server.
    ''' </summary>
    Public Sub CreateNewGroup(ByVal selectedGroup As JobGroup)
        Dim newGroup As JobGroup
        Dim newItem As ListViewGroupItem
        Dim lock As ILock = Nothing

        Try
            lock = ServerConnection.Scheduler.Freeze
            newGroup = DirectCast(ServerConnection.Scheduler.CreateObject(ADTClient.ClassIDEnum.adtClassJobGroup), JobGroup)
            If selectedGroup IsNot Nothing Then DirectCast(selectedGroup, IJobGroup).Groups.Add(newGroup)
            If EditGroup(newGroup) = DialogResult.OK Then
                listView.BeginUpdate()
                newItem = New ListViewGroupItem(newGroup)
                listView.Items.Add(newItem)
                listView.EndUpdate()
                RefreshList(False)
            Else
                If selectedGroup IsNot Nothing Then
                    Try
                        DirectCast(selectedGroup, IJobGroup).Groups.Remove(DirectCast(newGroup, IJobGroup).OID)
                    Catch ex As Exception

                    End Try
                End If
            End If
        Catch ex As Exception
            ShowError(ex, TheConsole)
        Finally
            ReleaseCOMObject(lock)
        End Try
    End Sub


    ''' <summary>
    ''' Works like EditJob, but holds a scheduler-wide lock instead of a lock on the object; the
    ''' group is refreshed only on OK, and exceptions become Cancel.
    ''' </summary>
    Public Function EditGroup(ByVal group As JobGroup) As DialogResult
        Dim dlg As dlgJobGroup
        Dim lock As ILock = Nothing

        Try
            lock = ServerConnection.Scheduler.Freeze
            dlg = New dlgJobGroup(ServerConnection.Context, group)
            dlg.ShowDialog(Me)
            If dlg.DialogResult = DialogResult.OK Then
                group.Refresh(0)
            End If
            Return dlg.DialogResult
        Catch ex As Exception
            ShowError(ex, Me)
            Return DialogResult.Cancel
        Finally
            ReleaseCOMObject(lock)
        End Try
    End Function
    ''' <summary>
    ''' Opens the first selected row when it is a group, after checking View permission; unlike
    ''' EditSelectedJob, it does not require a single selection.
    ''' </summary>
    Private Sub EditSelectedGroup()
        If Me.listView.SelectedItems.Count <= 0 Then Exit Sub

        If TypeOf Me.listView.SelectedItems(0) Is ListViewGroupItem Then '    EditGroup
            Dim pItem As ListViewGroupItem
            pItem = CType(Me.listView.SelectedItems(0), ListViewGroupItem)

            If Not (pItem.JobGroup.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_View)) Then
                MsgBox(TheConsole.GetStringResource("You do not have permission to view this item"), MsgBoxStyle.Exclamation, TheConsole.GetStringResource("Permission Denied"))
                Exit Sub
            End If


            If Me.EditGroup(pItem.JobGroup) = DialogResult.OK Then
                listView.BeginUpdate()
                pItem.RefreshColumns()
                listView.EndUpdate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletion and its confirmation are delegated to the console, which returns the OIDs it
    ''' deleted. Only rows whose group OID is in that list are removed, so rows for groups that were
    ''' not deleted stay in place.
    ''' </summary>
    Private Sub DeleteSelectedGroups()
        Dim groupItem As ListViewGroupItem
        Dim groupItems As List(Of ListViewGroupItem)
        Dim groups As New List(Of JobGroup)
        Dim lock As ILock = Nothing
        Dim deletedOids As List(Of String)

        Try
            lock = ServerConnection.Scheduler.Freeze()

            groupItems = Me.GetSelectedGroupsItems
            If groupItems.Count = 0 Then Exit Sub

            For Each groupItem In groupItems
                groups.Add(groupItem.JobGroup)
            Next

            deletedOids = TheConsole.DeleteGroupsWithConfirmation(Me.ServerConnection, groups)

            For Each groupItem In groupItems
                If deletedOids.Contains(groupItem.JobGroup.OID) Then Me.listView.Items.Remove(groupItem)
            Next
        Catch ex As Exception
            ShowError(ex, Me)
        Finally
            ReleaseCOMObject(lock)
        End Try
    End Sub

    ''' <summary>
    ''' Drilling down needs exactly one selected group and asks the current node to select that
    ''' group's node.
    ''' </summary>
    Private Sub DrillDownGroup()
        Dim groups As ObjectCollection
        groups = Me.GetSelectedGroups()
        If groups.Count <> 1 Then Exit Sub
        Me.Node.SelectGroupNode(groups(0))
    End Sub

    ''' <summary>
    ''' Refresh entry point: takes the update flag, runs UpdateList on the pane's thread through
    ''' Invoke, then reloads the agents of a selected job on a master server. UpdateList clears the
    ''' flag in its own Finally, and this method clears it again; errors here are swallowed.
    ''' </summary>
    Protected Overrides Sub OnRefresh(ByVal forceRefresh As Boolean)
        Dim mainJob As Job
        Dim selectedObject As IADTObject

        If Not LockUpdate() Then Exit Sub
        Try
            Me.Invoke(Me.RefreshMainListDelegate, forceRefresh)

            selectedObject = GetSelectedObject()
            If selectedObject Is Nothing Then Exit Sub
            If Not TypeOf selectedObject Is Job Then Exit Sub
            mainJob = selectedObject
            If Me.ServerConnection.IsMaster Then
                ShowAgents(mainJob)
            End If
        Catch ex As Exception
        Finally
            UnlockUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Synchronous refresh after a command. UpdateList clears the update flag when it finishes,
    ''' which lets ShowSelectedItem take the flag again and redraw the details with force set; the
    ''' final UnlockUpdate leaves the flag clear. When another update holds the flag, the whole
    ''' refresh is skipped.
    ''' </summary>
    Public Sub RefreshList(ByVal forceRefresh As Boolean)
        If Not LockUpdate() Then Exit Sub
        TheConsole.ShowHourglass(True)
        UpdateList(forceRefresh)
        ShowSelectedItem(True)
        TheConsole.ShowHourglass(False)

        Me.UnlockUpdate()
    End Sub

    ''' <summary>
    ''' Reconciles the list with the node's current jobs and groups instead of rebuilding it, so
    ''' existing rows and their selection survive a refresh. Rows are walked backwards, so RemoveAt
    ''' never shifts an index not yet visited. Rows whose object is still returned and viewable get
    ''' their columns refreshed, and the rest are removed; unsaved objects (IsNew) are left
    ''' untouched. Returned objects not yet listed are then added. For example, rows A and B with
    ''' the server returning B and C end as B refreshed and C added.
    ''' </summary>
    Private Sub UpdateList(ByVal forceRefresh As Boolean)
        Dim found As New ObjectSet
        Dim foundGroups As New ObjectSet
        Dim lvGroup As ListViewGroupItem
        Dim item As JobGroup
        Dim items As ADTClient.IADTObjectCollection 'JobList
        Dim groupList As ADTClient.IADTObjectCollection
        Dim x As Integer
        Dim lvi As ListViewItem
        Dim JobListItem As ListViewJobItem
        Dim JobListGroupItem As ListViewGroupItem
        Dim job As Job
        Dim group As JobGroup
        Dim count As Integer

        Try
            TraceMessage("Starting UpdateList", "consoleJoblistPane.UpdateList")

            If Me.Node Is Nothing Then
                TraceMessage("Node not set; exiting", "consoleJoblistPane.UpdateList")
                Exit Sub
            End If


            items = Me.Node.GetJobs(forceRefresh, 25)
            groupList = Me.Node.GetGroups(forceRefresh)
            TraceMessage("Got " & items.Count & " jobs and " & groupList.Count & " groups", "consoleJoblistPane.UpdateList")
            If items Is Nothing Or groupList Is Nothing Then
                TraceMessage("No jobs and/or groups returned", "consoleJoblistPane.UpdateList")
                Exit Sub
            End If
            Me.listView.BeginUpdate()
            ' Sorting is switched off while rows change, so additions are not sorted one at a
            ' time; the Finally block reattaches the sorter even after an exception.
            Me.listView.Sorting = SortOrder.None
            Me.listView.ListViewItemSorter = Nothing
            For x = Me.listView.Items.Count - 1 To 0 Step -1
                lvi = listView.Items(x)
                If TypeOf lvi Is ListViewJobItem Then
                    JobListItem = CType(lvi, ListViewJobItem)
                    If Not JobListItem.job.IsNew Then
                        ' Each existing object is recorded in found before the keep-or-remove
                        ' test, so the adding pass below never lists it a second time.
                        found.Add(JobListItem.job)
                        If items.Contains(JobListItem.job.OID) AndAlso JobListItem.job.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_View) Then
                            TraceMessage("Keeping job """ & JobListItem.job.GetDescription & """", "consoleJoblistPane.UpdateList")
                            JobListItem.RefreshColumns()
                        Else
                            TraceMessage("Removing job """ & JobListItem.job.GetDescription & """", "consoleJoblistPane.UpdateList")
                            Me.listView.Items.RemoveAt(x)
                        End If
                    End If
                ElseIf TypeOf lvi Is ListViewGroupItem Then
                    JobListGroupItem = CType(lvi, ListViewGroupItem)
                    If Not JobListGroupItem.JobGroup.IsNew Then
                        foundGroups.Add(JobListGroupItem.JobGroup)
                        If groupList.Contains(JobListGroupItem.JobGroup.OID) AndAlso JobListGroupItem.JobGroup.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_View) Then
                            TraceMessage("Keeping group""" & JobListGroupItem.JobGroup.GetDescription & """", "consoleJoblistPane.UpdateList")
                            JobListGroupItem.RefreshColumns()
                        Else
                            TraceMessage("Removing group""" & JobListGroupItem.JobGroup.GetDescription & """", "consoleJoblistPane.UpdateList")
                            Me.listView.Items.RemoveAt(x)
                        End If
                    End If
                End If
            Next

            For x = 0 To items.Count - 1
                ' A failure on one job is swallowed so that the remaining jobs are still added;
                ' groups below are handled the same way.
                Try
                    job = items.Object(x)
                    If Not found.Contains(job.OID) AndAlso job.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_View) AndAlso Not job.IsNew Then
                        TraceMessage("Adding job """ & job.GetDescription & """", "consoleJoblistPane.UpdateList")
                        Me.listView.Items.Add(New ListViewJobItem(ServerConnection.Context, job))
                    Else
                        TraceMessage("Not adding job """ & job.GetDescription & """", "consoleJoblistPane.UpdateList")
                    End If
                Catch ex As Exception

                End Try
            Next

            For x = 0 To groupList.Count - 1
                Try
                    group = groupList.Object(x)
                    If Not foundGroups.Contains(group.OID) AndAlso group.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_View) AndAlso Not group.IsNew Then
                        TraceMessage("Adding group """ & group.GetDescription & """", "consoleJoblistPane.UpdateList")
                        Me.listView.Items.Add(New ListViewGroupItem(group))
                    Else
                        TraceMessage("Not adding group """ & group.GetDescription & """", "consoleJoblistPane.UpdateList")
                    End If
                Catch ex As Exception

                End Try
            Next

            Me.listView.EndUpdate()
        Catch ex As Exception
            TraceError("Exception caught: " & ex.ToString, "")
        Finally
            ' Runs on success and on failure: reattaches the sorter, ends the batch update and
            ' clears the update flag taken by OnRefresh or RefreshList.
            Me.listView.ListViewItemSorter = listSorter
            Me.listView.EndUpdate()
            UnlockUpdate()

            TraceMessage("Ending UpdateList", "consoleJoblistPane.UpdateList")
        End Try

    End Sub

    ''' <summary>
    ''' Target of RefreshInstanceList; it runs on the pane's thread through Invoke.
    ''' </summary>
    Private Sub UpdateInstanceList(ByVal instances As ADTClient.ExecutionHistoryItems, ByVal totalRecords As Integer)
        ConsoleJobHistory1.ShowList(instances, totalRecords)
    End Sub

    ' Handle the ColumnClick event to sort the ListView by the given column.
    Private Sub listView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles listView.ColumnClick

        ' Columns 0 to 4 map to name, status, next start, last start and last finish, and any
        ' other column sorts by name. Clicking the current sort column flips the direction, while
        ' a new column starts ascending; clicking Status twice gives ascending, then descending.
        ' The choice is stored in settings, and any error is ignored.
        Try
            Dim st As JobListSorter.SortTypeEnum
            st = JobListSorter.SortTypeEnum.jobName
            Select Case e.Column
                Case 0
                    st = JobListSorter.SortTypeEnum.jobName
                Case 1
                    st = JobListSorter.SortTypeEnum.status
                Case 2
                    st = JobListSorter.SortTypeEnum.nextStart
                Case 3
                    st = JobListSorter.SortTypeEnum.lastStart
                Case 4
                    st = JobListSorter.SortTypeEnum.lastFinish

            End Select

            If Me.listSorter.SortType = st Then
                Me.listSorter.SortDescending = Not Me.listSorter.SortDescending
            Else
                Me.listSorter.SortType = st
                Me.listSorter.SortDescending = False
            End If
            ' Call the sort method to manually sort.
            Me.listView.Sort()
            Me.SaveSettings()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Copies the sorter state, bottom tab height and column widths into the shared settings in
    ''' memory; it does nothing before LoadSettings has run and does not call Save.
    ''' </summary>
    Private Sub SaveSettings()
        If Not Me.loaded Then Exit Sub

        If settings Is Nothing Then Exit Sub
        settings.sortType = Me.listSorter.SortType
        settings.sortDescending = Me.listSorter.SortDescending
        settings.tabHeight = Me.bottomTabs.Height
        settings.SaveColumnWidths(Me.listView)
    End Sub

    ''' <summary>
    ''' Applies the stored sort, tab height and column widths once per pane. loaded is set in
    ''' Finally, so saving is enabled even when applying a value failed.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            If settings Is Nothing Then Exit Sub

            Me.listSorter.SortType = settings.sortType
            Me.listSorter.SortDescending = settings.sortDescending
            Me.bottomTabs.Height = settings.tabHeight
            settings.LoadColumnWidths(Me.listView)
        Catch ex As Exception
        Finally
            Me.loaded = True
        End Try
    End Sub

    ''' <summary>
    ''' Reconciles the agent list with the job's remote agents in the same way UpdateList handles
    ''' jobs. A backward pass refreshes or removes existing rows, and a forward pass adds viewable
    ''' agents not yet listed. The sorter is detached during the update and reattached in Finally,
    ''' and errors are swallowed.
    ''' </summary>
    Private Sub ShowAgents(ByVal j As Job)
        Dim jas As JobAgentJoin
        Dim agent As ADTClient.JobAgents
        Dim item As ListViewItem
        Dim lvai As ListViewAgentItem
        Dim itemIds As New ObjectSet
        Dim x As Integer

        Try
            Me.agentListView.BeginUpdate()
            agent = j.RemoteAgents
            Me.agentListView.ListViewItemSorter = Nothing
            For x = Me.agentListView.Items.Count - 1 To 0 Step -1
                item = Me.agentListView.Items(x)
                lvai = CType(item, ListViewAgentItem)
                itemIds.Add(lvai.agent)
                If (agent.Contains(lvai.agent.OID) And lvai.agent.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_View)) Then
                    lvai.RefreshColumns()
                Else
                    Me.agentListView.Items.RemoveAt(x)
                End If
            Next

            For x = 0 To agent.Count - 1
                jas = agent.Object(x)
                If (Not itemIds.Contains(jas.OID)) And jas.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_View) Then
                    Me.agentListView.Items.Add(New ListViewAgentItem(Me.Node.GetServerConnection.Context, j, jas))

                End If
            Next
        Catch
        Finally
            Me.agentListView.ListViewItemSorter = agentSorter
            Me.agentListView.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the selected job on the first selected agent only. The options dialog hides the master
    ''' options and shows the agent's description. The request goes through the job-agent join
    ''' rather than the job, and the submitted notice follows only a call that did not throw.
    ''' </summary>
    Private Sub cmRunOnAgent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmRunOnAgent.Click
        If Me.agentListView.SelectedIndices.Count = 0 Then Exit Sub
        Dim item As ListViewItem
        Dim jaj As JobAgentJoin
        Dim lvai As ListViewAgentItem

        item = Me.agentListView.SelectedItems(0)
        lvai = CType(item, ListViewAgentItem)
        jaj = lvai.agent

        Dim j As Job

        j = Me.GetSelectedJob()
        If j Is Nothing Then Exit Sub

        Dim frm As dlgExecutionOptions
        frm = New dlgExecutionOptions(Me.ServerConnection.Context, j)
        frm.showMasterOptions = False

        frm.agentName = CType(jaj.Agent, ADTClient.IRemoteAgent).GetDescription
        If frm.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
        Try
            jaj.ExecuteJob(frm.ExecutionOptions)
            Me.ShowJobSubmittedMessage()
        Catch ex As Exception
            ShowError(ex, TheConsole)
        End Try
    End Sub


    ''' <summary>
    ''' Run on agent is available only while an agent row is selected.
    ''' </summary>
    Private Sub cmAgents_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmAgents.Popup
        If Me.agentListView.SelectedIndices.Count = 0 Then
            Me.cmRunOnAgent.Enabled = False
        Else
            Me.cmRunOnAgent.Enabled = True
        End If
    End Sub

    Private Sub cmJobDiagram_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmJobDiagram.Click
        Me.DiagramSelectedJob()
    End Sub

    ''' <summary>
    ''' Opens a diagram for a single selected job; other selections do nothing.
    ''' </summary>
    Private Sub DiagramSelectedJob()
        Dim job As IJob
        Dim lock As ILock = Nothing

        Dim selectedObject As IADTObject = GetSelectedObject()
        If selectedObject Is Nothing Then Exit Sub
        If Not TypeOf selectedObject Is IJob Then Exit Sub
        job = selectedObject
        Dim modal As Boolean = False
        If modal Then
            Try
                lock = ServerConnection.Scheduler.Freeze()
                Dim dlg As New dlgJobDiagram(Me.ServerConnection.Context, job)
                dlg.ShowDialog()
            Catch ex As Exception
                ShowError(ex, Nothing)
            Finally
                ReleaseCOMObject(lock)
            End Try
        Else
            Try
                ' The diagram window is shown modeless with Show, so this method returns at once.
                Dim dlg As New dlgJobDiagram(Me.ServerConnection.Context, job)
                dlg.Show()
            Catch ex As Exception
                ShowError(ex, Nothing)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Asks once, then holds or releases every job in each selected group and all its descendant
    ''' groups under one scheduler lock; errors from all groups go into one list that is shown
    ''' together.
    ''' </summary>
    Public Sub HoldReleaseSelectedGroups(ByVal groups As ObjectCollection, ByVal bHeld As Boolean)
        Dim errors As New ADErrors
        Dim group As JobGroup
        Dim lock As ILock = Nothing

        If groups.Count = 0 Then Exit Sub

        If bHeld Then
            If MsgBox("All jobs in selected groups (and child groups) will be held", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Confirm Hold") <> MsgBoxResult.Ok Then Exit Sub
        Else
            If MsgBox("All jobs in selected groups (and child groups) will be released", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, "Confirm Release") <> MsgBoxResult.Ok Then Exit Sub
        End If
        Try
            TheConsole.ShowHourglass(True)
            lock = ServerConnection.Scheduler.Freeze
            For Each group In groups
                HoldReleaseGroup(group, bHeld, True, errors)
            Next
            If errors.Count > 0 Then ShowErrors(errors, TheConsole)
        Catch ex As Exception
            ShowError(ex, Nothing)
        Finally
            ReleaseCOMObject(lock)
            TheConsole.ShowHourglass(False)
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first walk: the group's own jobs come first, then each child group when recursive is
    ''' True. Only jobs whose Held state differs are changed, and each failure is appended to the
    ''' caller's errors so the walk continues.
    ''' </summary>
    Private Sub HoldReleaseGroup(ByVal parentGroup As JobGroup, ByVal bHeld As Boolean, ByVal recursive As Boolean, ByVal errors As ADErrors)
        Dim group As JobGroup
        Dim job As Job

        For Each job In CType(parentGroup, IJobGroup).Jobs
            If bHeld Then
                If Not job.Held Then
                    Try
                        job.HoldJob()
                    Catch ex As Exception
                        errors.Add(CreateADError("Failed to hold job """ & job.Name & """: " & ex.Message, CType(8, ADErrorSeverity)))
                    End Try
                End If
            Else
                If job.Held Then
                    Try
                        job.ReleaseJob()
                    Catch ex As Exception
                        errors.Add(CreateADError("Failed to release job """ & job.Name & """: " & ex.Message, CType(8, ADErrorSeverity)))

                    End Try
                End If
            End If
        Next
        If recursive Then
            For Each group In CType(parentGroup, IJobGroup).Groups
                HoldReleaseGroup(group, bHeld, recursive, errors)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Duplicates the first selected row through the copy dialog when it is a group, after checking
    ''' Duplicate permission; the list is not refreshed afterwards.
    ''' </summary>
    Private Sub cmDuplicateGroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmDuplicateGroup.Click
        Dim lock As ILock = Nothing

        If listView.SelectedItems.Count <= 0 Then Exit Sub
        Try
            lock = ServerConnection.Scheduler.Freeze

            If TypeOf listView.SelectedItems(0) Is ListViewGroupItem Then '   DuplicateGroup

                Dim pGroup As JobGroup
                Dim pItem As ListViewGroupItem
                Dim dlg As dlgCopyGroup

                pItem = CType(listView.SelectedItems(0), ListViewGroupItem)
                pGroup = pItem.JobGroup

                If Not pItem.JobGroup.CanPerform(ADTClient.SecurityActionsEnum.adtSecurity_Duplicate) Then
                    MsgBox("You do not have permission to duplicate this group")
                    Exit Sub
                End If
                dlg = New dlgCopyGroup(ServerConnection.Context, pGroup)
                dlg.ShowDialog(Me)

            End If
        Catch ex As Exception
            ShowError(ex, Me)
        Finally
            ReleaseCOMObject(lock)
        End Try
    End Sub

    ''' <summary>
    ''' A drag carries every selected job and group together with the server connection; it starts
    ''' only if at least one such object is selected, and it allows either move or copy.
    ''' </summary>
    Private Sub listView_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles listView.ItemDrag
        Dim data As ObjectDragData
        data = New ObjectDragData(Me.Node.GetServerConnection)
        For Each lvi As ListViewItem In listView.SelectedItems
            If TypeOf lvi Is ListViewJobItem Then
                data.Objects.Add(CType(lvi, ListViewJobItem).job)
            ElseIf TypeOf lvi Is ListViewGroupItem Then
                data.Objects.Add(CType(lvi, ListViewGroupItem).JobGroup)
            End If
        Next
        If data.Objects.Count > 0 Then Me.DoDragDrop(data, DragDropEffects.Move Or DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Jumps to the server's history query panel, preloaded with a search for this job; nothing
    ''' happens when the server has no history node.
    ''' </summary>
    Private Sub ConsoleJobHistory1_QueryButtonClicked(ByVal job As ADTClient.IJob) Handles ConsoleJobHistory1.QueryButtonClicked
        Dim historyPanel As HistoryQueryPanel
        Dim serverNode As ServerNode = TheConsole.FindNodeForServer(Me.ServerConnection)
        If serverNode.HistoryNode Is Nothing Then Exit Sub

        ' Jump to the history query panel
        historyPanel = CType(serverNode.HistoryNode.AssociatedPanel, HistoryQueryPanel)
        historyPanel.ShowHistorySearch(job)
        TheConsole.SelectNode(serverNode.HistoryNode)
    End Sub


    ''' <summary>
    ''' Jumps to the server's message log panel, preloaded with a search for this job; nothing
    ''' happens when the server has no message log node.
    ''' </summary>
    Private Sub ConsoleJobEventlog1_QueryButtonClicked(ByVal job As ADTClient.IJob) Handles ConsoleJobEventlog1.QueryButtonClicked
        Dim logPanel As MessageLogPanel
        Dim serverNode As ServerNode = TheConsole.FindNodeForServer(Me.ServerConnection)
        If serverNode.MessageLogNode Is Nothing Then Exit Sub

        ' Jump to the message log panel
        logPanel = CType(serverNode.MessageLogNode.AssociatedPanel, MessageLogPanel)
        logPanel.ShowHistorySearch(job)
        TheConsole.SelectNode(serverNode.MessageLogNode)
    End Sub

    Private Sub cmSearchReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowSearchAndReplace()
    End Sub

    ''' <summary>
    ''' The search and replace scope is the selected jobs and groups when any are selected, and
    ''' otherwise the whole group or queue behind the node. isGroup is True for a selection and for
    ''' a group node and False for a queue node; the label is set only for node scopes. Any other
    ''' node type ends without a dialog, and Finally still releases the lock.
    ''' </summary>
    Private Sub ShowSearchAndReplace()
        Dim lock As ILock = Nothing
        Dim objects As ObjectCollection
        Dim isGroup As Boolean = False
        Dim label As String = ""
        Dim dlg As dlgSearchAndReplace
        Try
            lock = ServerConnection.Scheduler.Freeze
            objects = GetSelectedGroupsAndJobs()
            If objects.Count > 0 Then
                isGroup = True
            Else
                objects = New ObjectCollection
                If TypeOf Me.Node Is JobListNode Then
                    Dim jn As JobListNode = CType(Me.Node, JobListNode)
                    objects.Add(jn.Group)
                    label = "Group " & jn.Group.Name
                    isGroup = True
                ElseIf TypeOf Me.Node Is QueueNode Then
                    Dim qn As QueueNode = CType(Me.Node, QueueNode)
                    objects.Add(qn.Queue)
                    isGroup = False
                    label = "Queue " & qn.Queue.Name
                Else
                    Exit Sub
                End If
            End If


            dlg = New dlgSearchAndReplace(Me.ServerConnection.Context, objects, label, isGroup)
            dlg.ShowDialog(Me)
        Catch ex As Exception
            ShowError(ex, Me)
        Finally
            ReleaseCOMObject(lock)
        End Try
    End Sub

    ''' <summary>
    ''' Target of RefreshEventList; it passes the events and the total count to the message log tab.
    ''' </summary>
    Private Sub UpdateEventList(ByVal events As ADTClient.IADTObjects, ByVal totalRecords As Integer)
        ConsoleJobEventlog1.ShowList(events, True, totalRecords)
    End Sub

    ''' <summary>
    ''' Nothing clears the selected job, the message filter and the details. Passing the same job
    ''' object again returns early and keeps the existing filter; otherwise the filter is rebuilt
    ''' for the new job. Exceptions are swallowed.
    ''' </summary>
    Private Sub JobSelected(ByVal newJob As IJob)
        Try
            If newJob Is Nothing Then
                SelectedJob = Nothing
                Me.messageFilter = Nothing
                ClearDisplay()
                Exit Sub
            End If

            If newJob Is Me.SelectedJob Then Exit Sub

            Me.SelectedJob = newJob
            Me.messageFilter = Me.ConsoleJobEventlog1.GetFilterForJob(Me.SelectedJob)
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the message log for the current filter, limited by the LogLimit setting, and passes
    ''' the result to UpdateEventList through Invoke. Without a filter, meaning no job is selected,
    ''' nothing is fetched; errors are ignored.
    ''' </summary>
    Private Sub RefreshMessages()
        Dim totalEvents As Integer
        Dim events As ADTClient.IADTObjects
        Try
            If Me.messageFilter Is Nothing Then Exit Sub
            totalEvents = 0
            events = Me.ServerConnection.Scheduler.GetObjectsWhere(Me.messageFilter, RenroTia.adTempus.UI.settings.GetSettings.LogLimit, True, totalEvents)
            Me.Invoke(Me.RefreshEventList, events, totalEvents)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Fetches up to HistoryLimit history items for the selected job and passes them to
    ''' UpdateInstanceList through Invoke; with no job selected it does nothing.
    ''' </summary>
    Private Sub RefreshHistory()
        If Me.SelectedJob Is Nothing Then Exit Sub
        Dim totalPages As Integer = 0
        Dim historyItems As ADTClient.ExecutionHistoryItems
        historyItems = Me.SelectedJob.GetExecutionHistory(RenroTia.adTempus.UI.settings.GetSettings.HistoryLimit, totalPages)
        Me.Invoke(Me.RefreshInstanceList, historyItems, totalPages)
    End Sub


    ''' <summary>
    ''' Periodic refresh of the detail tabs only, messages first and then history. RefreshMessages
    ''' catches its own errors, so history still reloads; an error from RefreshHistory is swallowed
    ''' here.
    ''' </summary>
    Public Overrides Sub BackgroundRefresh(ByVal forceRefresh As Boolean)
        Try

            RefreshMessages()
            RefreshHistory()

        Catch ex As Exception
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Resizing the splitter stores the new bottom tab height in the settings.
    ''' </summary>
    Private Sub Splitter1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Splitter1.Resize
        SaveSettings()
    End Sub


    ''' <summary>
    ''' After history is cleared, the statistics are redrawn so the totals show the change.
    ''' </summary>
    Private Sub lnkClearJobHistory_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkClearJobHistory.LinkClicked
        Dim dlg As dlgClearJobHistory
        Dim job As IJob
        job = GetSelectedJob()
        If job Is Nothing Then Exit Sub
        dlg = New dlgClearJobHistory(job, Me.ServerConnection.Context)
        If dlg.ShowDialog(TheConsole) = DialogResult.OK Then DrawStats(job)
    End Sub

    ''' <summary>
    ''' Deselects all rows, then redraws the details, which clears them because nothing is selected,
    ''' unless an update is already running.
    ''' </summary>
    Public Sub ClearSelection()
        Me.listView.SelectedIndices.Clear()
        ShowSelectedItem(False)
    End Sub

    ''' <summary>
    ''' Sorter for the agent list; both constructors replace this instance with a new one and attach
    ''' it.
    ''' </summary>
    Dim agentSorter As New ListViewAgentSorter
    Private Sub agentListView_ColumnClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles agentListView.ColumnClick

        ' Determine whether the column is the same as the last column clicked.
        If e.Column = agentSorter.sortColumn Then
            ' Reverse the current sort direction for this column.
            agentSorter.sortAscending = Not (agentSorter.sortAscending)
        Else
            ' Set the column number that is to be sorted; default to ascending.
            agentSorter.sortColumn = e.Column
            agentSorter.sortAscending = True
        End If

        ' Perform the sort with these new sort options.
        Me.agentListView.Sort()

    End Sub

    ''' <summary>
    ''' Ctrl+F or F3 opens search and replace for the current selection or node.
    ''' </summary>
    Private Sub consoleJoblistPane_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If (e.Control AndAlso (e.KeyCode = Keys.F)) OrElse (e.KeyCode = Keys.F3) Then ShowSearchAndReplace()
    End Sub

    ''' <summary>
    ''' Creating from a template uses the same server node, group and queue as the New job command.
    ''' </summary>
    Private Sub cmNewJobTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmNewJobTemplate.Click
        TheConsole.NewJobFromTemplate(Me.Node.GetServerNode, Me.Node.GetGroup, Me.Node.GetQueue)
    End Sub
End Class
