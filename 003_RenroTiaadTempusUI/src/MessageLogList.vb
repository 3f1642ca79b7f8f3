' Lists scheduler log messages in a sortable ListView, for a job, an execution-history item or any
' request filter. Each public ShowList overload runs Connection.Scheduler.GetObjectsWhere and
' hands the results to the core ShowList, which merges them into the rows already shown.
' Initialize must run before any listing, after showJobName and isAlertsPanel are set. It stores
' the connection, removes columns and attaches per-tag settings that LoadSettings applies to the
' sorter and column widths. Sorting and width changes write back to those settings, and alerts can
' be acknowledged from the context menu or all at once.
Option Compare Text
Option Explicit On
Option Strict On
Imports RenroTia.adTempus.Client
Public Class MessageLogList
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Set only in Initialize; every query and acknowledge path dereferences it.
    ''' </summary>
    Dim Connection As RenroTia.adTempus.UIShared.ClientContext

    ''' <summary>
    ''' Single sorter reused for the control's lifetime; the core ShowList detaches it while rows
    ''' change and reattaches it afterwards.
    ''' </summary>
    Private eventSorter As EventListSorter
    ''' <summary>
    ''' Read in Initialize, so it must be set first; when False the job column is removed and
    ''' column-click indexes shift by one.
    ''' </summary>
    Public showJobName As Boolean
    ''' <summary>
    ''' Also read in Initialize to drop the instance and step columns, and passed negated to every
    ''' new row item.
    ''' </summary>
    Public isAlertsPanel As Boolean = False
    ''' <summary>
    ''' Remembered by ShowList(IJob) so the Query button can raise QueryButtonClicked for it; Clear
    ''' resets it.
    ''' </summary>
    Dim selectedjob As IJob = Nothing
    ''' <summary>
    ''' Extra where condition loaded in LoadSettings and ANDed in by MessageSelector; an empty
    ''' string adds no condition.
    ''' </summary>
    Dim messageFilterClause As String = ""
    Dim RecordLimit As Integer = 20

    ''' <summary>
    ''' Stays False until LoadSettings finishes, so width-change events fired while Initialize
    ''' removes columns do not overwrite stored settings.
    ''' </summary>
    Dim loaded As Boolean = False

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        eventSorter = New EventListSorter
        lvJobEvents.ListViewItemSorter = eventSorter


        showJobName = False
    End Sub

    ''' <summary>
    ''' Captured once in Initialize from the scheduler's permissions; gates AcknowledgeAll and the
    ''' visibility of the acknowledge menu item.
    ''' </summary>
    Private canAcknowledgeMessages As Boolean = False
    Public ReadOnly Property HasAcknowledgePermission() As Boolean
        Get
            Return canAcknowledgeMessages
        End Get
    End Property


    Private Function Scheduler() As RenroTia.adTempus.Client.Scheduler
        Return Connection.Scheduler
    End Function

    Public Sub Initialize( _
        ByVal _connection As RenroTia.adTempus.UIShared.ClientContext, _
        ByVal instanceTag As String)

        Connection = _connection
        canAcknowledgeMessages = Connection.Scheduler.CanPerform(SecurityActionsEnum.acknowledgeMessage)

        lvJobEvents.SmallImageList = Constants.SharedUIElements.ErrorIcons

        ' With job names shown the query panel starts hidden; otherwise the job column is removed,
        ' which is why eventList_ColumnClick offsets the column index.
        If showJobName Then
            resultpanel.Visible = False
        Else
            lvJobEvents.Columns.Remove(colJob)
        End If

        If isAlertsPanel Then
            lvJobEvents.Columns.Remove(colInstance)
            lvJobEvents.Columns.Remove(colStep)
        End If

        ' classSettings is Shared, so the first control with a given tag creates and caches its
        ' MySettings and later controls with that tag reuse the same object and see its sort order
        ' and widths.
        settingsName = instanceTag + "/MessageList"
        If classSettings.ContainsKey(instanceTag) Then
            Me.settings = classSettings(instanceTag)
        Else
            Me.settings = New MySettings(instanceTag + "/MessageList")
            classSettings.Add(instanceTag, Me.settings)
        End If

        LoadSettings()
    End Sub

    Public Sub Clear()
        lvJobEvents.Items.Clear()
        selectedjob = Nothing
        eventStatus.Text = ""
    End Sub

    ''' <summary>
    ''' Merges instead of rebuilding, so existing rows and their selection survive a refresh. With
    ''' LogLimit 100, 100 events and foundrecords 250, the status reads "Most recent 100 of 250";
    ''' foundrecords -1 means the total is unknown and shows "100+"; foundrecords 40 shows "All 40
    ''' messages listed".
    ''' </summary>
    Public Sub ShowList(ByVal events As IADTObjects, ByVal listLimited As Boolean, ByVal foundrecords As Integer)
        Dim currentObjects As New ObjectSet
        Try
            lvJobEvents.BeginUpdate()
            ' Sorting is off and the sorter detached so each add does not re-sort; reassigning the
            ' sorter in Finally sorts the list once.
            lvJobEvents.Sorting = SortOrder.None
            lvJobEvents.ListViewItemSorter = Nothing

            If listLimited Then
                If foundrecords < 0 Then
                    eventStatus.Text = "Most recent " & events.Count & _
                            " of " & RenroTia.adTempus.UI.settings.GetSettings.LogLimit & "+ total messages listed. Click Query to query for additional messages."
                ElseIf foundrecords > RenroTia.adTempus.UI.settings.GetSettings.LogLimit Then
                    eventStatus.Text = "Most recent " & events.Count & _
                            " of " & foundrecords & " total messages listed. Click Query to query for additional messages."
                Else
                    eventStatus.Text = "All " & events.Count & " messages listed. Click Query to query for specific messages."
                End If
                resultpanel.Visible = True
                historyQuery.Enabled = True
            Else
                resultpanel.Visible = False
                historyQuery.Enabled = False
            End If

            ' Walks backwards so RemoveAt does not shift indexes still to be visited; every
            ' existing row's event is recorded so the next loop adds only new ones.
            For i As Integer = lvJobEvents.Items.Count - 1 To 0 Step -1
                Dim Item As ListViewJobEventItem = CType(lvJobEvents.Items(i), ListViewJobEventItem)
                currentObjects.Add(Item.ev)
                If events.Contains(Item.ev.OID) Then
                Else
                    lvJobEvents.Items.RemoveAt(i)
                End If
            Next

            For Each ev As LogEvent In events
                If Not currentObjects.Contains(ev.OID) Then
                    Dim l As New ListViewJobEventItem(Connection, ev, showJobName, Not Me.isAlertsPanel)
                    lvJobEvents.Items.Add(l)
                End If
            Next

        Catch e As Exception
            RenroTia.adTempus.UI.ErrorHandling.ShowError(e, Nothing)
        Finally
            ' Runs even after an error, so the list never stays in BeginUpdate without its sorter.
            lvJobEvents.ListViewItemSorter = eventSorter
            lvJobEvents.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the same selector ShowList(IJob) uses, including the saved filter clause.
    ''' </summary>
    Public Function GetFilterForJob(ByVal job As IJob) As IObjectRequestFilter
        Return New MessageSelector(job, messageFilterClause)
    End Function

    Public Sub ShowList(ByVal job As IJob)
        Dim events As IADTObjects
        Dim foundrecords As Integer = 0
        Try
            selectedjob = job
            ' A null job clears the remembered job but leaves the rows as they are.
            If selectedjob Is Nothing Then Exit Sub
            ' Capped at LogLimit and ordered newest first, so listLimited True lets the status
            ' text report how much was cut off.
            events = Connection.Scheduler.GetObjectsWhere(GetFilterForJob(job), RenroTia.adTempus.UI.settings.GetSettings.LogLimit, True, foundrecords)
            ShowList(events, True, foundrecords)
        Catch e As Exception
            RenroTia.adTempus.UI.ErrorHandling.ShowError(e, Nothing)
        End Try
    End Sub

    Public Sub ShowList(ByVal item As IExecutionHistoryItem)
        Dim events As IADTObjects
        Dim foundrecords As Integer = 0
        Dim filter As New MessageSelector(item, messageFilterClause)
        ' Disabled before the query so the button stays off even when the query fails.
        historyQuery.Enabled = False
        Try
            events = Connection.Scheduler.GetObjectsWhere(filter, 0, True, foundrecords)
            ShowList(events, False, foundrecords)
        Catch e As Exception
            RenroTia.adTempus.UI.ErrorHandling.ShowError(e, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Capped at LogLimit but passed as not limited, so the status panel is hidden and no count is
    ''' shown.
    ''' </summary>
    Public Sub ShowList(ByVal filter As IObjectRequestFilter)
        Dim events As IADTObjects
        Dim foundrecords As Integer = 0
        historyQuery.Enabled = False
        Try
            events = Connection.Scheduler.GetObjectsWhere(filter, RenroTia.adTempus.UI.settings.GetSettings.LogLimit, True, foundrecords)
            ShowList(events, False, foundrecords)
        Catch e As Exception
            RenroTia.adTempus.UI.ErrorHandling.ShowError(e, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the where clause for the LogEvent table. Quotes in the OID are doubled to keep it
    ''' inside the string literal, and the filter clause is wrapped in parentheses so its OR terms
    ''' stay under the AND. For OID ab'c and filter severity&gt;2 the clause is jobOID='ab''c' AND
    ''' (severity&gt;2). filterClause must not be Nothing, since its Length is read.
    ''' </summary>
    Public Class MessageSelector
        Implements IObjectRequestFilter

        Private whereClause As String

        Public Sub New(ByVal job As IJob, ByVal filterClause As String)
            whereClause = "jobOID='" & Replace(job.OID, "'", "''") & "'"
            If filterClause.Length > 0 Then
                whereClause &= " AND (" & filterClause & ")"
            End If
        End Sub

        Public Sub New(ByVal instance As IExecutionHistoryItem, ByVal filterClause As String)
            whereClause = "executionHistoryOID='" & Replace(instance.OID, "'", "''") & "'"
            If filterClause.Length > 0 Then
                whereClause &= " AND (" & filterClause & ")"
            End If
        End Sub

        ''' <summary>
        ''' Newest records first, so a capped query returns the most recent messages, as the status
        ''' text says.
        ''' </summary>
        Public Function GetOrderClause() As String Implements IObjectRequestFilter.GetOrderClause
            Return "order by recordID desc"
        End Function

        Public Function GetSelectClause() As String Implements IObjectRequestFilter.GetSelectClause
            Return "*"
        End Function

        Public Function GetTableName() As String Implements IObjectRequestFilter.GetTableName
            Return "LogEvent"
        End Function

        Public Function GetWhereClause() As String Implements IObjectRequestFilter.GetWhereClause
            Return whereClause
        End Function
    End Class

    ''' <summary>
    ''' Maps the clicked column to a sort type; without the job column, displayed column 0 becomes
    ''' 1, which is severity. Clicking the current column flips the direction, and a new column
    ''' starts ascending; the choice is then saved.
    ''' </summary>
    Private Sub eventList_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvJobEvents.ColumnClick
        Dim st As EventListSorter.SortTypeEnum = EventListSorter.SortTypeEnum.timestamp
        Dim column As Integer = e.Column
        If Not showJobName Then column += 1

        Select Case column
            Case 0 : st = EventListSorter.SortTypeEnum.job
            Case 1 : st = EventListSorter.SortTypeEnum.severity
            Case 2 : st = EventListSorter.SortTypeEnum.eventID
            Case 3 : st = EventListSorter.SortTypeEnum.timestamp
            Case 4 : st = EventListSorter.SortTypeEnum.agentName
            Case 5 : st = EventListSorter.SortTypeEnum.instance
            Case 6 : st = EventListSorter.SortTypeEnum.jobStep
            ' Columns past the seventh mapped position are ignored and leave the sort unchanged.
            Case Else : Exit Sub
        End Select

        If eventSorter.SortType = st Then
            eventSorter.SortDescending = Not eventSorter.SortDescending
        Else
            eventSorter.SortType = st
            eventSorter.SortDescending = False
        End If

        lvJobEvents.Sort()
        SaveSettings()
    End Sub

    Private Sub lvJobEvents_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles lvJobEvents.ColumnWidthChanged
        SaveSettings()
    End Sub

    Private Sub lvJobEvents_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvJobEvents.DoubleClick
        ShowSelectedEvent()
    End Sub

    ''' <summary>
    ''' Opens details only for the first selected row; the modal dialog is disposed even if
    ''' ShowDialog throws.
    ''' </summary>
    Private Sub ShowSelectedEvent()
        Dim detail As dlgEventDetail
        If lvJobEvents.SelectedItems.Count > 0 Then
            Dim Item As ListViewJobEventItem = CType(lvJobEvents.SelectedItems(0), ListViewJobEventItem)
            detail = New dlgEventDetail(Connection, Item.ev)
            Try
                detail.ShowDialog()
            Finally
                detail.Dispose()
            End Try
        End If
    End Sub

    Private Sub mnuEventDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEventDetails.Click
        ShowSelectedEvent()
    End Sub

    ''' <summary>
    ''' Details need a selection; acknowledge is shown only to users with the permission.
    ''' </summary>
    Private Sub ContextMenu1_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenu1.Popup
        If lvJobEvents.SelectedItems.Count > 0 Then
            mnuEventDetails.Enabled = True
        Else
            mnuEventDetails.Enabled = False
        End If

        mnuAcknowledge.Visible = HasAcknowledgePermission
    End Sub

    ''' <summary>
    ''' Skipped until loading has finished or when no settings exist; updates only the shared
    ''' MySettings object in memory and does not call its Save.
    ''' </summary>
    Private Sub SaveSettings()
        If Not loaded Then Exit Sub
        If Me.settings Is Nothing Then Exit Sub
        settings.sortType = eventSorter.SortType
        settings.sortDescending = eventSorter.SortDescending
        settings.SaveColumnWidths(lvJobEvents)
    End Sub

    ''' <summary>
    ''' Any exception is swallowed, and loaded is still set in Finally, so saving is enabled even
    ''' after a failed load; the stored filter defaults to the current clause.
    ''' </summary>
    Private Sub LoadSettings()
        Try
            If Me.settings Is Nothing Then Exit Sub
            messageFilterClause = Connection.Settings.GetStringOption(settingsName & "/MessageFilter", messageFilterClause)

            eventSorter.SortType = settings.sortType
            eventSorter.SortDescending = settings.sortDescending
            settings.LoadColumnWidths(lvJobEvents)
        Catch ex As Exception
        Finally
            loaded = True
        End Try
    End Sub
    Public Property ShowQueryButton() As Boolean
        Get
            Return resultpanel.Visible
        End Get
        Set(ByVal value As Boolean)
            resultpanel.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing until ShowList(IJob) has remembered a job.
    ''' </summary>
    Private Sub historyQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles historyQuery.Click
        If selectedjob Is Nothing Then Exit Sub
        RaiseEvent QueryButtonClicked(selectedjob)
    End Sub

    Public ReadOnly Property SelectionFilterClause() As String
        Get
            Return messageFilterClause
        End Get
    End Property

    Public Event QueryButtonClicked(ByVal job As IJob)

    ''' <summary>
    ''' Without permission, returns one error and touches no items. Otherwise acknowledges every
    ''' alert row, collects per-item failures while the loop continues, and never removes rows.
    ''' </summary>
    Public Function AcknowledgeAll() As ADErrors
        Dim errors As ADErrors = New ADErrorsClass
        If canAcknowledgeMessages = False Then
            errors.Add(ErrorHandling.CreateADError("You do not have permission to acknowledge alerts", ADErrorSeverity.err))
            Return errors
        End If

        Try
            For Each vi As ListViewJobEventItem In lvJobEvents.Items
                If vi.ev.IsAlert Then
                    Try
                        vi.ev.Acknowledge(0)
                    Catch ex As Exception
                        errors.Add(ErrorHandling.CreateADError("Could not acknowledge message " & vi.ev.RecordID.ToString, ex, ADErrorSeverity.err))
                    End Try
                End If
            Next

            Return errors

        Catch e As Exception
            RenroTia.adTempus.UI.ErrorHandling.ShowError(e, Nothing)
            Return errors
        Finally
        End Try
    End Function


    Private Sub mnuAcknowledge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAcknowledge.Click
        Dim errors As ADErrors = New ADErrorsClass
        Try
            UI_Utilities.ShowHourglass(True)
            ' Walks the selection backwards because removing a row when RemoveOnAcknowledge is set
            ' also removes it from SelectedItems.
            For i As Integer = lvJobEvents.SelectedItems.Count - 1 To 0 Step -1
                Dim selected As ListViewJobEventItem = CType(lvJobEvents.SelectedItems(i), ListViewJobEventItem)
                If selected.ev.IsAlert Then
                    Try
                        selected.ev.Acknowledge(0)
                        If RemoveOnAcknowledge Then
                            lvJobEvents.Items.Remove(selected)
                        End If
                    Catch ex As Exception
                        errors.Add(ErrorHandling.CreateADError("Could not acknowledge message " & selected.ev.RecordID.ToString, ex, ADErrorSeverity.err))
                    End Try
                End If
            Next

            If errors.Count > 0 Then
                ErrorHandling.ShowErrors(errors, Me)
            End If

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        Finally
            UI_Utilities.ShowHourglass(False)
        End Try
    End Sub

    ''' <summary>
    ''' Affects only acknowledgement from the context menu, not AcknowledgeAll.
    ''' </summary>
    Public RemoveOnAcknowledge As Boolean = False

    ''' <summary>
    ''' Shared by all instances and keyed by instanceTag; this code never removes entries.
    ''' </summary>
    Shared classSettings As New Dictionary(Of String, MySettings)
    Dim settingsName As String = ""
    Dim settings As MySettings

    ''' <summary>
    ''' Defaults to timestamp order, descending. The constructor reads the node without creating it
    ''' and keeps the defaults when there is no settings manager or no stored node.
    ''' </summary>
    Private Class MySettings
        Inherits SettingsContainerWithColumns

        Public sortType As EventListSorter.SortTypeEnum = EventListSorter.SortTypeEnum.timestamp
        Public sortDescending As Boolean = True

        Dim settingsContainerName As String

        Public Sub New(ByVal settingsName As String)
            If Me.SettingsManager Is Nothing Then Exit Sub
            Me.settingsContainerName = settingsName

            Dim node As System.Xml.XmlElement = Me.SettingsManager.GetNode(settingsContainerName, False, False)

            If node Is Nothing Then Exit Sub

            LoadColumns(node)

            ' Stored strings are parsed back, with the current default's text as fallback for a
            ' missing element; an unparseable value makes Enum.Parse or Boolean.Parse throw out of
            ' the constructor.
            sortType = CType([Enum].Parse(GetType(EventListSorter.SortTypeEnum), CStr(XMLUtilities.GetValue(node, "SortType", sortType.ToString))), EventListSorter.SortTypeEnum)
            sortDescending = Boolean.Parse(CStr(XMLUtilities.GetValue(node, "Descending", sortDescending.ToString)))

        End Sub

        ''' <summary>
        ''' Creates the node if needed and writes widths, the sort type name and the direction under
        ''' the element names the constructor reads.
        ''' </summary>
        Public Overrides Sub Save()
            Dim node As System.Xml.XmlElement = Me.SettingsManager.GetNode(settingsContainerName, True, True)

            SaveColumns(node)

            XMLUtilities.SetTextElement(node, "SortType", sortType.ToString)
            XMLUtilities.SetTextElement(node, "Descending", sortDescending.ToString)
        End Sub
    End Class
End Class
