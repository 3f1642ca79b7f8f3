' A Windows Forms user control that lists job execution history items, keeps that list in step
' with fresh data from the scheduler, and offers per-item actions from a context menu. A host must
' set showJobName and then call Initialize, which adds the extra columns and binds a settings
' object shared by name across instances. After that, one of the ShowList overloads fills the
' list. Sort order and column widths flow from the shared settings into historySorter and back
' whenever the user sorts or resizes. Actions that touch a live instance (details, terminate,
' force execution) run while a scheduler lock from Freeze is held, and release it in Finally.
Option Compare Text
Option Strict On
Option Explicit On 

Imports System.Collections.Generic
Imports RenroTia.adTempus.UIShared
Imports RenroTia.adTempus.Client

Public Class JobHistoryList
    Inherits System.Windows.Forms.UserControl
    Dim context As ClientContext
    ''' <summary>
    ''' Comparer attached to historyList; ShowList detaches it during bulk updates and reattaches it
    ''' afterwards, and the column-click handler changes its sort key and direction.
    ''' </summary>
    Public historySorter As HistoryListSorter
    ''' <summary>
    ''' Job last passed to ShowList(Job), possibly Nothing; it is handed to QueryButtonClicked
    ''' listeners and cleared by Clear.
    ''' </summary>
    Dim selectedJob As Job
    ''' <summary>
    ''' Read only inside Initialize and ShowList. Set it before Initialize, otherwise the Job column
    ''' is never added even though column-click mapping and new rows follow the current value.
    ''' </summary>
    Public showJobName As Boolean = False
    ''' <summary>
    ''' ItemAdded and ItemRemoved are raised only by the ShowList overload that takes IADTObjects;
    ''' the other overloads change the list silently.
    ''' </summary>
    Public Event ItemAdded(ByVal job As ExecutionHistoryItem)
    Public Event ItemRemoved(ByVal job As ExecutionHistoryItem)
    ''' <summary>
    ''' When True, acknowledging an item from the context menu also removes its row from the list.
    ''' </summary>
    Public RemoveOnAcknowledge As Boolean = False
    ''' <summary>
    ''' Stays False until LoadSettings has run, so that column-width events fired while Initialize
    ''' builds the columns do not overwrite the stored settings with layout values.
    ''' </summary>
    Private loaded As Boolean = False
    Private settings As MySettings

    ''' <summary>
    ''' Per-list persisted state: column layout from the base class, plus sort key and direction,
    ''' stored under one XML node named by the path passed to New.
    ''' </summary>
    Private Class MySettings
        Inherits SettingsContainerWithColumns


        ''' <summary>
        ''' Defaults apply when no stored node exists. LoadSettings then copies them over the
        ''' start-date descending sort set in the control's constructor.
        ''' </summary>
        Public sortType As HistoryListSorter.HLSortTypeEnum = HistoryListSorter.HLSortTypeEnum.instanceID
        Public sortDescending As Boolean = False
        Private settingsContainerName As String = ""

        Sub New(ByVal settingsName As String)

            MyBase.New()

            settingsContainerName = settingsName


            ' With no settings manager or no stored node, the constructor returns early, leaving
            ' the defaults in place.
            If SettingsManager Is Nothing Then Exit Sub

            Dim settingsContainer As Xml.XmlElement = SettingsManager.GetNode(settingsContainerName, False, False)

            If settingsContainer Is Nothing Then Exit Sub

            LoadColumns(settingsContainer)

            ' Each stored value is read with the current field as fallback, so a missing element
            ' keeps the default.
            sortType = CType(XMLUtilities.GetEnumValue(settingsContainer, "SortType", sortType), HistoryListSorter.HLSortTypeEnum)
            sortDescending = XMLUtilities.GetValue(settingsContainer, "Descending", sortDescending)


        End Sub

        Public Overrides Sub Save()

            ' Unlike the constructor, GetNode here is called with both flags True, and the values
            ' are written into the node it returns.
            Dim settingsContainer As Xml.XmlElement = SettingsManager.GetNode(settingsContainerName, True, True)

            SaveColumns(settingsContainer)
            XMLUtilities.SetTextElement(settingsContainer, "SortType", sortType)
            XMLUtilities.SetTextElement(settingsContainer, "Descending", sortDescending)

        End Sub

    End Class

    ''' <summary>
    ''' Shared across all JobHistoryList instances and keyed by the settingsName given to
    ''' Initialize. Controls using the same name share one MySettings object, so a sort or width
    ''' change in one is seen by the others.
    ''' </summary>
    Shared classSettings As New Dictionary(Of String, MySettings)


    Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Initial sort of start date, newest first. This holds only until Initialize calls
        ' LoadSettings, which applies the stored or default sort.
        historySorter = New HistoryListSorter
        historySorter.SortType = HistoryListSorter.HLSortTypeEnum.startDate
        historySorter.SortDescending = True
        historyList.ListViewItemSorter = historySorter

        'Add any initialization after the InitializeComponent() call

    End Sub


    Private Const DefaultSort As HistoryListSorter.HLSortTypeEnum = HistoryListSorter.HLSortTypeEnum.instanceID

    Public Property ShowResultPanel() As Boolean
        Get
            Return resultPanel.Visible
        End Get
        Set(ByVal value As Boolean)
            resultPanel.Visible = value
        End Set
    End Property


    Public Sub Initialize(ByVal _connection As ClientContext, ByVal settingsName As String)
        Me.context = _connection

        ' Uses the shared status icon list, so rows can show a status image.
        historyList.SmallImageList = SharedUIElements.JobStatusIcons


        Dim newColumn As New ColumnHeader

        newColumn.Name = "clmComputer"
        newColumn.Text = "Computer"
        newColumn.Width = 100
        newColumn.TextAlign = HorizontalAlignment.Left

        ' Computer goes in at index 0. If the Job column is added next, it also goes in at 0 and
        ' pushes Computer to index 1, which is the layout historyList_ColumnClick expects.
        historyList.Columns.Insert(0, newColumn)

        If showJobName Then

            newColumn = New ColumnHeader
            newColumn.Name = "clmJob"
            newColumn.Text = "Job"
            newColumn.Width = 200
            newColumn.TextAlign = HorizontalAlignment.Left

            historyList.Columns.Insert(0, newColumn)

            ' The job-name layout always hides the result panel, even if ShowResultPanel was set
            ' earlier.
            resultPanel.Visible = False
        End If

        ' Reuse the settings object already created for this name, so every list with the same
        ' name reads and writes the same in-memory values.
        If classSettings.ContainsKey(settingsName) Then
            Me.settings = classSettings(settingsName)
        Else
            Me.settings = New MySettings(settingsName & "/HistoryList")
            classSettings.Add(settingsName, Me.settings)
        End If

        ' Must run after the columns are inserted, because stored widths are applied to the
        ' columns that exist at this point.
        LoadSettings()

    End Sub

    Public Sub Clear()
        historyList.Items.Clear()
        selectedJob = Nothing
        historyStatus.Text = ""
    End Sub

    ''' <summary>
    ''' Reconciles the list with instances instead of rebuilding it. Rows still present are
    ''' refreshed in place, rows no longer present are removed, and new items are appended, with
    ''' ItemRemoved and ItemAdded raised for each change.
    ''' </summary>
    Public Sub ShowList(ByVal instances As IADTObjects, Optional ByVal statusText As String = "", Optional ByVal showQueryButton As Boolean = False)

        Dim existingIDs As New ObjectSet

        Try

            historyStatus.Text = statusText
            historyQuery.Enabled = showQueryButton

            historyList.BeginUpdate()

            ' Sorting is switched off while rows are removed and added, so the list does not
            ' re-sort on every change. Reassigning historySorter in Finally sorts the final set
            ' once.
            historyList.Sorting = SortOrder.None
            historyList.ListViewItemSorter = Nothing

            Dim i As Integer

            ' Walks backwards so RemoveAt(i) only shifts rows that have already been visited.
            For i = historyList.Items.Count - 1 To 0 Step -1
                Dim existingItem As ListViewJobHistoryItem = CType(historyList.Items(i), ListViewJobHistoryItem)
                ' Every row present before the update is recorded, including rows about to be
                ' removed, so the add pass skips any OID that already had a row.
                existingIDs.Add(existingItem.instance)
                If instances.Contains(CType(existingItem.instance, IExecutionHistoryItem).OID) Then
                    existingItem.RefreshColumns()
                Else
                    historyList.Items.RemoveAt(i)
                    RaiseEvent ItemRemoved(existingItem.instance)
                End If
            Next

            For i = 0 To instances.Count - 1
                Dim currentInstance As ExecutionHistoryItem = CType(instances.Item(i), ExecutionHistoryItem)
                Dim currentJob As Job

                Try
                    ' Reading Job acts as a probe. If the job can no longer be fetched, the
                    ' exception skips this instance and no row or ItemAdded event is produced.
                    currentJob = currentInstance.Job
                    If Not existingIDs.Contains(currentInstance.OID) Then
                        historyList.Items.Add(New ListViewJobHistoryItem(currentInstance, showJobName, context))
                        RaiseEvent ItemAdded(currentInstance)
                    End If
                Catch ex As Exception
                    ' do nothing because the job is no longer available
                End Try

            Next

        Catch ex As Exception
            ErrorHandling.ShowError(ex)
        Finally
            historyList.ListViewItemSorter = historySorter
            historyList.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Same reconciliation as the IADTObjects overload, without raising events and without skipping
    ''' items whose job cannot be loaded. foundRecords chooses the status message.
    ''' </summary>
    Public Sub ShowList(ByVal instances As ExecutionHistoryItems, ByVal foundRecords As Integer)
        Dim existingIDs As New ObjectSet
        Try

            historyList.BeginUpdate()

            historyList.Sorting = SortOrder.None
            historyList.ListViewItemSorter = Nothing

            ' With HistoryLimit 100: foundRecords -1 gives "Most recent 100 of 100+", 250 gives
            ' "Most recent 100 of 250", and 40 gives "All 40 executions listed". In the first two
            ' branches the first number is instances.Count.
            If foundRecords < 0 Then
                historyStatus.Text = "Most recent " & CStr(instances.Count) & " of " & CStr(Global.RenroTia.adTempus.UI.settings.GetSettings.HistoryLimit) & "+ executions listed. Click Query to query for additional executions."
            ElseIf foundRecords > Global.RenroTia.adTempus.UI.settings.GetSettings.HistoryLimit Then
                historyStatus.Text = "Most recent " & CStr(instances.Count) & " of " & CStr(foundRecords) & " executions listed. Click Query to query for additional executions."
            Else
                historyStatus.Text = "All " & CStr(instances.Count) & " executions listed. Click Query to query for a specific execution."
            End If

            Dim i As Integer

            For i = historyList.Items.Count - 1 To 0 Step -1
                Dim existingItem As ListViewJobHistoryItem = CType(historyList.Items(i), ListViewJobHistoryItem)

                existingIDs.Add(existingItem.instance)
                If instances.Contains(CType(existingItem.instance, IExecutionHistoryItem).OID) Then
                    existingItem.RefreshColumns()
                Else
                    historyList.Items.RemoveAt(i)
                End If
            Next

            For i = 0 To instances.Count - 1
                Dim currentInstance As ExecutionHistoryItem = CType(instances.Item(i), ExecutionHistoryItem)
                If Not existingIDs.Contains(currentInstance.OID) Then
                    historyList.Items.Add(New ListViewJobHistoryItem(currentInstance, showJobName, context))
                End If
            Next

        Catch ex As Exception
            ErrorHandling.ShowError(ex)
        Finally
            historyList.ListViewItemSorter = historySorter
            historyList.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Loads up to HistoryLimit executions of job and shows them. A Nothing job still enables the
    ''' Query button and records Nothing as selectedJob, but leaves the current rows unchanged.
    ''' </summary>
    Public Sub ShowList(ByVal job As Job)

        Dim foundRecords As Integer = 0

        historyQuery.Enabled = True

        selectedJob = job

        If selectedJob Is Nothing Then Exit Sub

        Try
            ' foundRecords starts at 0 and is passed along with the limit. Its value after the
            ' call picks the status text in the overload below.
            Dim instances As ExecutionHistoryItems = job.GetExecutionHistory(Global.RenroTia.adTempus.UI.settings.GetSettings.HistoryLimit, foundRecords)

            ShowList(instances, foundRecords)

        Catch ex As Exception
            ErrorHandling.ShowError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the clicked column to a sort key. Clicking the current key flips the direction, and
    ''' clicking a new key sorts ascending.
    ''' </summary>
    Private Sub historyList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles historyList.ColumnClick
        Dim sortType As HistoryListSorter.HLSortTypeEnum = HistoryListSorter.HLSortTypeEnum.instanceID
        Dim clickedColumn As Integer = e.Column

        ' Shifts indexes so they always match the layout with the Job column present. Without the
        ' Job column, clicking displayed column 2 becomes 3 and sorts by status. Computer at
        ' displayed index 0 becomes 1 and sorts by agent name.
        If Not (showJobName) Then clickedColumn += 1

        ' Index 4, and any index past 6, has no case, so sortType keeps its initial value of
        ' instanceID.
        Select Case clickedColumn
            Case 0
                sortType = HistoryListSorter.HLSortTypeEnum.jobName
            Case 1
                sortType = HistoryListSorter.HLSortTypeEnum.agentName
            Case 2
                sortType = HistoryListSorter.HLSortTypeEnum.instanceID
            Case 3
                sortType = HistoryListSorter.HLSortTypeEnum.status
            Case 5
                sortType = HistoryListSorter.HLSortTypeEnum.startDate
            Case 6
                sortType = HistoryListSorter.HLSortTypeEnum.endDate
        End Select

        If historySorter.SortType = sortType Then
            historySorter.SortDescending = Not historySorter.SortDescending
        Else
            historySorter.SortType = sortType
            historySorter.SortDescending = False
        End If

        historyList.Sort()

        ' Only updates the shared in-memory settings; SaveSettings itself does nothing before
        ' LoadSettings has run.
        SaveSettings()

    End Sub

    Private Sub historyQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles historyQuery.Click
        RaiseEvent QueryButtonClicked(selectedJob)
    End Sub

    ''' <summary>
    ''' Exposes the live item collection, so changes made through it bypass the reconciliation and
    ''' events in ShowList.
    ''' </summary>
    Public ReadOnly Property items() As System.Windows.Forms.ListView.ListViewItemCollection
        Get
            Return historyList.Items
        End Get
    End Property

    Private Sub historyList_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles historyList.ColumnWidthChanged
        SaveSettings()
    End Sub

    Private Sub historyList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles historyList.DoubleClick
        ShowSelectedItem()
    End Sub

    ''' <summary>
    ''' Opens the details dialog for the first selected row only, with the scheduler frozen while
    ''' the modal dialog is open. The lock is released in Finally whether the dialog closes normally
    ''' or throws.
    ''' </summary>
    Private Sub ShowSelectedItem()
        If historyList.SelectedItems.Count <= 0 Then Return
        Dim selectedItem As ListViewJobHistoryItem
        Dim myLock As ILock = Nothing

        Try

            myLock = CType(context.Scheduler, IScheduler).Freeze()

            selectedItem = CType(historyList.SelectedItems(0), ListViewJobHistoryItem)

            Dim historyItemDetailsDlg As New dlgExecutionHistoryItem(context, selectedItem.instance)

            historyItemDetailsDlg.ShowDialog()
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            utils.ReleaseCOMObject(myLock)
        End Try
    End Sub

    Private Sub mnuDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDetails.Click
        ShowSelectedItem()
    End Sub

    ''' <summary>
    ''' Terminates the first selected execution after the user confirms. An instance with an empty
    ''' AgentOID is terminated through its job; otherwise the job's remote agent with the matching
    ''' OID is found and told to terminate that instance ID.
    ''' </summary>
    Private Sub mnuTerminate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTerminate.Click
        Dim existingItem As ListViewJobHistoryItem = Nothing
        Dim instance As ExecutionHistoryItem = Nothing
        Dim agent As JobAgentJoin = Nothing

        If historyList.SelectedItems.Count <= 0 Then Return

        Dim myLock As ILock = Nothing

        Try


            existingItem = CType(historyList.SelectedItems(0), ListViewJobHistoryItem)

            If MsgBox(GlobalResources.GetStringResource("Console:ConfirmInstanceTermination"), MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, GlobalResources.GetStringResource("Confirm Termination")) <> MsgBoxResult.Ok Then Exit Sub

            ' The lock is taken only after confirmation, so cancelling the message box never
            ' freezes the scheduler.
            myLock = CType(context.Scheduler, IScheduler).Freeze()

            instance = existingItem.instance


            If instance.AgentOID.Length = 0 Then

                instance.Job.Terminate(TerminateOptionsEnum.adtTerminateOptions_AllAction, CType(existingItem.instance, IExecutionHistoryItem).instanceID)

                ' Leaving here still runs Finally, so the lock is released.
                Exit Sub
            Else
                Dim currentAgent As Integer

                For currentAgent = 0 To instance.Job.RemoteAgents.Count - 1
                    If CType(instance.Job.RemoteAgents(currentAgent), JobAgentJoin).Agent.OID = instance.AgentOID Then
                        agent = CType(instance.Job.RemoteAgents(currentAgent), JobAgentJoin)
                        Exit For
                    End If
                Next
            End If

            ' No remote agent of the job matched AgentOID, so nothing is terminated and the user
            ' sees an error.
            If agent Is Nothing Then
                ErrorHandling.ShowError("Agent not found")
            Else


                CType(agent, IJobAgentJoin).Terminate(TerminateOptionsEnum.adtTerminateOptions_AllAction, CType(existingItem.instance, IExecutionHistoryItem).instanceID)

            End If

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            utils.ReleaseCOMObject(myLock)
        End Try


    End Sub

    ''' <summary>
    ''' Menu state is decided from the first selected row only, even when several rows are selected.
    ''' Terminate, Details and Force Execution start disabled and are enabled case by case.
    ''' </summary>
    Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup
        mnuTerminate.Enabled = False
        mnuDetails.Enabled = False
        mnuForceExecution.Enabled = False

        If historyList.SelectedItems.Count <= 0 Then Exit Sub

        If historyList.SelectedItems.Count > 1 Then
            cmEditJob.Enabled = False
        Else
            cmEditJob.Enabled = True
        End If

        mnuDetails.Enabled = True

        Try

            Dim selectedItem As ListViewJobHistoryItem = CType(historyList.SelectedItems(0), ListViewJobHistoryItem)

            If selectedItem.instance.IsRunning Then mnuTerminate.Enabled = True

            If selectedItem.instance.IsWaiting Then mnuForceExecution.Enabled = True

            ' Acknowledge is enabled only for a failure or warning status that has not been
            ' acknowledged yet and that the user is permitted to acknowledge.
            If IsFailureStatus(selectedItem.instance.Status) OrElse IsWarningStatus(selectedItem.instance.Status) Then
                If Not (selectedItem.instance.StatusAcknowledged) Then
                    If selectedItem.instance.CanPerform(SecurityActionsEnum.acknowledgeStatus) Then
                        mnuAcknowledgeFailure.Enabled = True
                    Else
                        mnuAcknowledgeFailure.Enabled = False
                    End If
                Else
                    mnuAcknowledgeFailure.Enabled = False
                End If
            Else
                mnuAcknowledgeFailure.Enabled = False
            End If

            If selectedItem.instance.IsRunning Then
                mnuOverride.Visible = False
            Else
                ' Override is hidden for running instances. Otherwise it is shown if the user may
                ' either override or acknowledge the status.
                If selectedItem.instance.CanPerform(SecurityActionsEnum.overrideStatus) Or selectedItem.instance.CanPerform(SecurityActionsEnum.acknowledgeStatus) Then
                    mnuOverride.Visible = True
                Else
                    mnuOverride.Visible = False
                End If
            End If

        Catch ex As Exception

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Copies the current sort and column widths into the shared settings object. Before loaded is
    ''' set, the call is ignored.
    ''' </summary>
    Private Sub SaveSettings()
        If loaded Then
            If settings Is Nothing Then Exit Sub

            settings.sortType = historySorter.SortType
            settings.sortDescending = historySorter.SortDescending

            settings.SaveColumnWidths(historyList)
        End If
    End Sub

    Private Sub LoadSettings()
        Try

            If settings Is Nothing Then Exit Sub

            historySorter.SortType = settings.sortType
            historySorter.SortDescending = settings.sortDescending

            settings.LoadColumnWidths(historyList)

        Catch ex As Exception

        Finally
            ' Set even if applying the settings fails, so later sort and width changes are still
            ' recorded.
            loaded = True
        End Try
    End Sub

    Public Property ShowQueryButton() As Boolean
        Get
            Return historyQuery.Visible
        End Get
        Set(ByVal value As Boolean)
            historyQuery.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Raised with selectedJob when the Query button is clicked, so the host can run its own
    ''' history query.
    ''' </summary>
    Public Event QueryButtonClicked(ByVal job As IJob)

    ''' <summary>
    ''' Tries to acknowledge every row regardless of status or selection. Per-item failures and
    ''' missing permissions become entries in the returned collection instead of stopping the loop,
    ''' and the caller decides how to show them.
    ''' </summary>
    Public Function AcknowledgeAll() As ADErrors
        Dim errors As ADErrors = New ADErrorsClass

        Try
            For Each existingItem As ListViewJobHistoryItem In historyList.Items
                If existingItem.instance.CanPerform(SecurityActionsEnum.acknowledgeStatus) Then
                    Try
                        existingItem.instance.AcknowledgeStatus(0)

                    Catch ex As Exception
                        errors.Add(ErrorHandling.CreateADError("Could not acknowledge instance " & CStr(existingItem.instance.instanceID) & " for job " & Chr(34) & existingItem.instance.Job.Name & Chr(34), ex, ADErrorSeverity.Error))
                    End Try
                Else
                    errors.Add(ErrorHandling.CreateADError("Could not acknowledge instance " & CStr(existingItem.instance.instanceID) & " for job " & Chr(34) & existingItem.instance.Job.Name & Chr(34) & ": You do not have the necessary permission.", ADErrorSeverity.Error))
                End If
            Next

            Return errors

        Catch ex As Exception
            ErrorHandling.ShowError(ex)
            Return errors
        Finally

        End Try
    End Function

    ''' <summary>
    ''' Acknowledges each selected row whose status is an unacknowledged failure or warning. Rows
    ''' the user lacks permission for are skipped without an error, unlike in AcknowledgeAll.
    ''' </summary>
    Private Sub mnuAcknowledgeFailure_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAcknowledgeFailure.Click
        Try

            UI_Utilities.ShowHourglass(True)

            Dim errors As ADErrors = New ADErrorsClass

            ' Returning here still runs Finally, so the hourglass is turned off.
            If historyList.SelectedItems.Count <= 0 Then Exit Sub

            Dim currentSelectionIdx As Integer

            ' Runs from the last index down, because removing a row from Items also removes it
            ' from SelectedItems. Lower indexes stay valid after each removal.
            For currentSelectionIdx = historyList.SelectedItems.Count - 1 To 0 Step -1

                Dim currentItem As ListViewJobHistoryItem = CType(historyList.SelectedItems(currentSelectionIdx), ListViewJobHistoryItem)

                If IsFailureStatus(currentItem.instance.Status) OrElse IsWarningStatus(currentItem.instance.Status) Then
                    If Not (currentItem.instance.StatusAcknowledged) Then
                        If currentItem.instance.CanPerform(SecurityActionsEnum.acknowledgeStatus) Then
                            Try
                                currentItem.instance.AcknowledgeStatus(0)

                                If RemoveOnAcknowledge Then
                                    historyList.Items.Remove(currentItem)
                                End If

                            Catch ex As Exception
                                errors.Add(ErrorHandling.CreateADError("Could not update instance " & CStr(currentItem.instance.instanceID) & " for job " & Chr(34) & currentItem.instance.Job.Name & Chr(34), ex, ADErrorSeverity.Error))
                            End Try
                        End If
                    End If
                End If

            Next

            If errors.Count > 0 Then ErrorHandling.ShowErrors(errors, Me.Parent)

        Catch ex As Exception
            ErrorHandling.ShowError(ex)
        Finally
            UI_Utilities.ShowHourglass(False)
        End Try
    End Sub

    ''' <summary>
    ''' Releases the first selected waiting instance while the scheduler is frozen. The lock is
    ''' released in Finally.
    ''' </summary>
    Private Sub mnuForceExecution_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuForceExecution.Click
        Dim existingItem As ListViewJobHistoryItem = Nothing
        Dim instance As ExecutionHistoryItem = Nothing


        If historyList.SelectedItems.Count <= 0 Then Return
        Dim myLock As ILock = Nothing

        Try

            existingItem = CType(historyList.SelectedItems(0), ListViewJobHistoryItem)
            myLock = CType(context.Scheduler, IScheduler).Freeze()
            instance = existingItem.instance
            instance.ReleaseWaitingInstance(0)

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
            utils.ReleaseCOMObject(myLock)
        End Try
    End Sub

    Private Sub cmEditJob_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmEditJob.Click
        Dim existingItem As ListViewJobHistoryItem = Nothing

        ' Acts only when exactly one row is selected, matching the popup rule that disables Edit
        ' Job for multiple selections.
        If historyList.SelectedItems.Count <> 1 Then Exit Sub

        Try

            existingItem = CType(historyList.SelectedItems(0), ListViewJobHistoryItem)

            ObjectEditor.EditObject(context, existingItem.instance.Job, True, False)

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Sets every selected instance to success. Either acknowledge or override permission is
    ''' enough, and per-item failures are collected and shown together after the loop.
    ''' </summary>
    Private Sub mnuOverideToSuccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOverideToSuccess.Click
        Dim errors As ADErrors = New ADErrorsClass

        Try
            UI_Utilities.ShowHourglass(True)


            For Each existingItem As ListViewJobHistoryItem In historyList.SelectedItems
                If existingItem.instance.CanPerform(SecurityActionsEnum.acknowledgeStatus) Or existingItem.instance.CanPerform(SecurityActionsEnum.overrideStatus) Then
                    Try
                        existingItem.instance.OverrideStatus(JobStatusEnum.ADT_STATUS_SUCCESS)
                    Catch ex As Exception
                        errors.Add(ErrorHandling.CreateADError("Could not override status for instance " & CStr(existingItem.instance.instanceID) & " for job " & Chr(34) & existingItem.instance.Job.Name & Chr(34), ex, ADErrorSeverity.Error))
                    End Try
                Else
                    errors.Add(ErrorHandling.CreateADError("Could not override status for instance " & CStr(existingItem.instance.instanceID) & " for job " & Chr(34) & existingItem.instance.Job.Name & Chr(34) & ": You do not have the necessary permission.", ADErrorSeverity.Error))
                End If
            Next

            If errors.Count > 0 Then ErrorHandling.ShowErrors(errors, Me)

        Catch ex As Exception
            ErrorHandling.ShowError(ex)
        Finally
            UI_Utilities.ShowHourglass(False)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the success override, but sets each selected instance to the manually failed
    ''' status.
    ''' </summary>
    Private Sub mnuOverrideToFailed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOverrideToFailed.Click
        Dim errors As ADErrors = New ADErrorsClass

        Try

            UI_Utilities.ShowHourglass(True)

            For Each existingItem As ListViewJobHistoryItem In historyList.SelectedItems
                If existingItem.instance.CanPerform(SecurityActionsEnum.acknowledgeStatus) Or existingItem.instance.CanPerform(SecurityActionsEnum.overrideStatus) Then
                    Try
                        existingItem.instance.OverrideStatus(JobStatusEnum.ManuallyFailed)
                    Catch ex As Exception
                        errors.Add(ErrorHandling.CreateADError("Could not override status for instance " & CStr(existingItem.instance.instanceID) & " for job " & Chr(34) & existingItem.instance.Job.Name & Chr(34), ex, ADErrorSeverity.Error))
                    End Try
                Else
                    errors.Add(ErrorHandling.CreateADError("Could not override status for instance " & CStr(existingItem.instance.instanceID) & " for job " & Chr(34) & existingItem.instance.Job.Name & Chr(34) & ": You do not have the necessary permission.", ADErrorSeverity.Error))
                End If
            Next

            If errors.Count > 0 Then ErrorHandling.ShowErrors(errors, Me)

        Catch ex As Exception
            ErrorHandling.ShowError(ex)
        Finally
            UI_Utilities.ShowHourglass(False)
        End Try
    End Sub

End Class
