' Shows a grid of the jobs the current user may read and, for one selected job, fills the history,
' message and statistics child controls and enables a run link. SetJobs filters and binds the list
' and restores an earlier selection, while row clicks change the selection, and both paths end in
' ShowSelectedJob. The selection is kept in view state as an OID string, so it survives postbacks,
' while the grid is bound only on first load or by SetJobs.
Option Compare Text

Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Client.Collections
Imports RenroTia.adTempus.[Shared]
Imports Telerik.Web.UI

Public Class JobList
    Inherits System.Web.UI.UserControl

    Public Property Jobs As List(Of JobListItem)

    Protected Overrides Sub OnInit(e As EventArgs)
        MyBase.OnInit(e)

        Settings.SetTimestampColumnFormat(Me.jobGrid, "LastStart")
        Settings.SetTimestampColumnFormat(Me.jobGrid, "LastFinish")
        Settings.SetTimestampColumnFormat(Me.jobGrid, "NextStart")
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' On postbacks this control binds nothing here, so Jobs is read only on first load, when
        ' it holds whatever the caller assigned, possibly Nothing.
        If Not Me.IsPostBack Then

            Me.jobGrid.DataSource = Jobs
            Me.jobGrid.DataBind()

        End If

    End Sub

    Public Sub SetJobs(Source As IEnumerable(Of Job))

        Me.Jobs = New List(Of JobListItem)

        Dim settingJobFound As Boolean = False
        ' Captured before the loop so the grid rows can be matched against it after binding.
        Dim selJob As OID = Me.SelectedJobOID

        If Source IsNot Nothing Then
            For Each J As Job In Source
                If J.CanPerform(SecurityPermission.Read) Then
                    Me.Jobs.Add(New JobListItem(J))
                    If Not settingJobFound Then
                        ' Only readable jobs are checked, so a selection pointing at a
                        ' filtered-out or absent job is cleared below.
                        If selJob IsNot Nothing AndAlso Me.SelectedJobOID.Equals(J.OID) Then
                            settingJobFound = True
                        End If
                    End If
                End If
            Next
        End If

        If Not settingJobFound Then
            Me.SelectedJobOID = Nothing
        End If

        Me.jobGrid.DataSource = Me.Jobs
        Me.jobGrid.DataBind()

        ' When this branch runs, selJob equals SelectedJobOID, because an unmatched selection was
        ' cleared above.
        If Not Me.SelectedJobOID Is Nothing Then
            For Each GI As GridDataItem In Me.jobGrid.MasterTableView.Items
                ' Rows whose "OID" data key is not an OID are skipped rather than failing the
                ' cast.
                Dim OID As OID = TryCast(TryCast(GI, GridEditableItem).GetDataKeyValue("OID"), OID)
                If OID IsNot Nothing Then
                    If OID.Equals(selJob) Then
                        GI.Selected = True
                        Exit For
                    End If
                End If
            Next
        End If

        ShowSelectedJob()

    End Sub

    Private Sub jobGrid_ItemCommand(sender As Object, e As GridCommandEventArgs) Handles jobGrid.ItemCommand
        If e.CommandName = "RowClick" Then
            e.Item.Selected = True
            HandleRowSelection()
        End If
    End Sub

    Private Sub HandleRowSelection()

        If jobGrid.SelectedItems.Count = 0 Then
            SelectedJobOID = Nothing
        Else
            ' Only the first selected row counts; its OID comes from the table's data keys by item
            ' index.
            SelectedJobOID = TryCast(Me.jobGrid.SelectedItems(0).OwnerTableView.DataKeyValues(Me.jobGrid.SelectedItems(0).ItemIndex)("OID"), OID)
        End If
        ShowSelectedJob()
    End Sub

    Public Property SelectedJobOID As OID
        Get
            ' An empty string marks "no selection", matching what the setter stores for Nothing.
            Dim v As String = ViewState("SelectedJobOID")
            If String.IsNullOrEmpty(v) Then
                Return Nothing
            End If
            Return OID.ParseOID(v)
        End Get
        Set(value As OID)
            If value Is Nothing Then
                ViewState("SelectedJobOID") = ""
            Else
                ViewState("SelectedJobOID") = value.ToString
            End If
        End Set
    End Property

    Private Sub ClearHistoryGrids()
        Me.instanceList1.ShowList(Nothing, 0)
        Me.messageList1.ShowList(Nothing, 0)
        Me.statisticsPanel.ShowJob(Nothing)
    End Sub

    Private Sub ShowSelectedJob()

        ' Disabled first so that every early exit below leaves the run link unusable.
        Me.btnRunjob.Enabled = False

        If Me.SelectedJobOID Is Nothing Then
            ClearHistoryGrids()
            Exit Sub
        End If

        Dim scheduler As Scheduler = SessionManagement.GetSession

        If scheduler Is Nothing Then
            ClearHistoryGrids()
            Exit Sub
        End If

        ' A job that no longer exists or is not a Job clears the detail controls instead of
        ' failing.
        Dim job As Job = TryCast(scheduler.ReadOnlyDataContext.GetObject(Me.SelectedJobOID), Job)
        If job Is Nothing Then
            ClearHistoryGrids()
            Exit Sub
        End If

        btnRunjob.CommandArgument = job.OID.ToString

        Dim instanceParams As New InstanceQueryParameters
        instanceParams.TargetObjects.Add(Me.SelectedJobOID)
        instanceParams.PageNumber = 1
        ' Page 1 sorted newest first, so at most JobHistoryLimit of the latest runs are shown.
        instanceParams.PageSize = Settings.JobHistoryLimit
        instanceParams.SortOrder.Add(InstanceQueryParameters.HistorySortOrder.StartTimeDESCENDING)

        Dim logParams As New LogQueryParameters
        logParams.PageNumber = 1
        logParams.PageSize = Settings.JobMessageLimit
        logParams.SortOrder.Add(LogQueryParameters.LogMessageSortOrder.TimestampDesc)
        logParams.TargetObjects.Add(Me.SelectedJobOID)

        Dim histList As ExecutionHistoryItemCollection = Nothing
        Dim msgList As LogMessageCollection = Nothing

        ' Fills both collections in one call through the ByRef arguments.
        job.GetHistoryAndMessages(instanceParams, histList, logParams, msgList)

        Me.instanceList1.ShowList(histList, Settings.JobHistoryLimit)

        Me.messageList1.ShowList(msgList, Settings.JobMessageLimit)

        ' The link is enabled only with ScheduleRun permission; server address and OID are
        ' URL-encoded into the dialog query string.
        If job.CanPerform(SecurityPermission.ScheduleRun) Then
            Me.btnRunjob.NavigateUrl = ResolveUrl(String.Format("~/dialogs/runjob.aspx?server={0}&job={1}", Server.UrlEncode(scheduler.ServerAddress), Server.UrlEncode(job.OID.ToString)))
            Me.btnRunjob.Enabled = True
        End If

        Me.statisticsPanel.ShowJob(job)

    End Sub

    Protected Sub JobContextMenu_ItemClick(sender As Object, e As RadMenuEventArgs)

    End Sub

    ''' <summary>
    ''' Either child list asking for a requery reloads all detail panels for the current selection.
    ''' </summary>
    Private Sub RefreshNeeded(sender As Object) Handles instanceList1.RequeryNeeded, messageList1.RequeryNeeded
        ShowSelectedJob()
    End Sub

End Class
