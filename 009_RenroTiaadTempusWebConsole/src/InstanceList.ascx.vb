' A web user control that lists job execution instances in a Telerik grid, keeps the chosen row's
' identity in view state across postbacks, and offers toolbar actions for that instance. Each
' ShowList overload binds the grid, reselects the row whose Identity key matches the stored
' identity, then calls ShowSelectedInstance. ShowSelectedInstance loads the instance through the
' session's read-only data context and sets the buttons from its permission and status. Toolbar
' clicks take the instance OID from the button's command argument, act on it in a fresh data
' context and raise RequeryNeeded so the host page can reload the list.
Option Compare Text

Imports System.Web.UI
Imports Telerik.Web.UI
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Shared

Public Class InstanceList
    Inherits UserControl

    ''' <summary>
    ''' The timestamp column formats are applied during init, so they are in place before either
    ''' ShowList overload binds data.
    ''' </summary>
    Protected Overrides Sub OnInit(ByVal e As EventArgs)
        MyBase.OnInit(e)

        Settings.SetTimestampColumnFormat(instanceGrid, "StartTime")
        Settings.SetTimestampColumnFormat(instanceGrid, "FinishTime")

    End Sub

    ''' <summary>
    ''' Binds an empty list so the grid shows no rows. SelectedItemIdentity is left as it was.
    ''' </summary>
    Public Overloads Sub Clear()
        instanceGrid.DataSource = New List(Of InstanceListItem)()
        instanceGrid.DataBind()
    End Sub

    Public Overloads Sub ShowList(source As IEnumerable(Of InstanceListItem))

        ' Column visibility is read from ShowJobName on every call, so a change to that property
        ' shows on the next ShowList.
        instanceGrid.Columns.FindByUniqueName("JobName").Visible = ShowJobName

        ' The identity is read before DataBind because binding rebuilds the grid items.
        ' String.Equals compares ordinally and case-sensitively even under Option Compare Text. If
        ' no row matches, none is selected, but SelectedItemIdentity keeps its value and still
        ' drives the buttons.
        Dim identity As String = SelectedItemIdentity

        instanceGrid.DataSource = source
        instanceGrid.DataBind()

        If Not String.IsNullOrEmpty(SelectedItemIdentity) Then
            For Each item As GridDataItem In instanceGrid.MasterTableView.Items
                If String.Equals(CStr(CType(item, GridEditableItem).GetDataKeyValue("Identity")), identity) Then
                    item.Selected = True
                    Exit For
                End If
            Next
        End If

        ShowSelectedInstance()

    End Sub

    ''' <summary>
    ''' Show list of instances
    ''' </summary>
    ''' <param name="source">Source data</param>
    ''' <param name="recordLimit">Record limit</param>
    Public Overloads Sub ShowList(ByVal source As IEnumerable(Of ExecutionHistoryItem), ByVal recordLimit As Integer)

        ' Each history item is wrapped as an InstanceListExecutionHistoryItem. A Nothing source
        ' binds an empty list.
        Dim newSource As New List(Of InstanceListItem)()

        instanceGrid.Columns.FindByUniqueName("JobName").Visible = ShowJobName

        Dim identity As String = SelectedItemIdentity

        If source IsNot Nothing Then
            For Each x In source
                newSource.Add(New InstanceListExecutionHistoryItem(x))
            Next
        End If

        instanceGrid.DataSource = newSource
        instanceGrid.DataBind()

        If Not String.IsNullOrEmpty(SelectedItemIdentity) Then
            For Each item As GridDataItem In instanceGrid.MasterTableView.Items
                If String.Equals(CStr(CType(item, GridEditableItem).GetDataKeyValue("Identity")), identity) Then
                    item.Selected = True
                    Exit For
                End If
            Next
        End If

        ShowSelectedInstance()

    End Sub

    ''' <summary>
    ''' Under Option Compare Text the "RowClick" test ignores case. The row is marked selected
    ''' first, so that HandleRowSelection finds it in SelectedItems.
    ''' </summary>
    Private Sub messageGrid_ItemCommand(ByVal sender As Object, ByVal e As GridCommandEventArgs) Handles instanceGrid.ItemCommand

        If e.CommandName = "RowClick" Then
            e.Item.Selected = True
            HandleRowSelection()
        End If

    End Sub

    Private Sub HandleRowSelection()

        If instanceGrid.SelectedItems.Count = 0 Then
            SelectedItemIdentity = Nothing
        Else
            ' Only the first selected item counts. Its Identity is read from the owner table's
            ' DataKeyValues at the item's ItemIndex.
            SelectedItemIdentity = CStr(CType(instanceGrid.SelectedItems(0).OwnerTableView.DataKeyValues(instanceGrid.SelectedItems(0).ItemIndex), Hashtable)("Identity"))
        End If

        ShowSelectedInstance()

    End Sub

    ''' <summary>
    ''' Kept in view state so the selection survives postbacks; it returns Nothing when never set.
    ''' </summary>
    Public Property SelectedItemIdentity As String
        Get
            Return CStr(ViewState("SelectedItemIdentity"))
        End Get
        Set(value As String)
            ViewState("SelectedItemIdentity") = value
        End Set
    End Property

    ''' <summary>
    ''' All actions are reset first. If the OID does not parse, there is no session, or the object
    ''' is not an ExecutionHistoryItem, every button stays disabled or hidden.
    ''' </summary>
    Private Sub ShowSelectedInstance()

        btnViewInstance.Enabled = False
        btnTerminateInstance.Visible = False
        btnAcknowledgeInstance.Visible = False
        btnForceExecution.Visible = False

        Dim OID As OID = OID.ParseOID(SelectedItemIdentity)
        If OID IsNot Nothing Then

            Dim Session As Scheduler = SessionManagement.GetSession()
            If Session IsNot Nothing Then

                Dim Instance As ExecutionHistoryItem = TryCast(Session.ReadOnlyDataContext.GetObject(OID), ExecutionHistoryItem)
                If Instance IsNot Nothing Then

                    ' Both URLs are set before the permission check. Without the permission, the
                    ' view button stays disabled and terminate stays hidden.
                    btnViewInstance.NavigateUrl = ResolveUrl(String.Format("~/dialogs/viewinstance.aspx?server={0}&instance={1}", Server.UrlEncode(Session.ServerAddress), Instance.OID.ToString()))
                    btnTerminateInstance.NavigateUrl = ResolveUrl(String.Format("~/dialogs/terminatejob.aspx?server={0}&instance={1}", Server.UrlEncode(Session.ServerAddress), Instance.OID.ToString()))

                    ' Check security
                    If Instance.CanPerform(SecurityPermission.PerformUserJobStatusQuery) Then

                        btnViewInstance.Enabled = True

                        If Instance.IsRunning Then
                            btnTerminateInstance.Visible = True
                        End If

                        ' The OID goes into CommandArgument so the toolbar handler can find this
                        ' instance on the next postback.
                        If Instance.IsWaiting Then
                            btnForceExecution.Visible = True
                            btnForceExecution.CommandArgument = Instance.OID.ToString()
                        End If

                        ' Acknowledge is offered only when the status is a failure or a warning
                        ' that has not yet been acknowledged.
                        If JobStatusHelpers.IsFailure(Instance.Status) OrElse JobStatusHelpers.IsWarning(Instance.Status) Then
                            If Not Instance.StatusAcknowledged Then
                                btnAcknowledgeInstance.Visible = True
                                btnAcknowledgeInstance.CommandArgument = Instance.OID.ToString()
                            End If
                        End If

                    End If

                End If

            End If

        End If

    End Sub

    Private Sub RemoveSelectedItem()

        Dim SelectedIndexCount As Integer = instanceGrid.SelectedIndexes.Count

    End Sub

    ''' <summary>
    ''' Raised after a toolbar action changes an instance, so the host can query again and call
    ''' ShowList.
    ''' </summary>
    Public Event RequeryNeeded(sender As Object)

    ''' <summary>
    ''' Acknowledges every row now in the grid's Items and skips identities that do not parse. With
    ''' no parsable rows it returns before getting a session. It does not raise RequeryNeeded.
    ''' </summary>
    Public Sub AcknowledgeAll()

        Dim Messages As New MessageCollection()
        Dim OIDs As New List(Of OID)()

        For Each itm As GridDataItem In instanceGrid.Items
            Dim OID As OID = OID.ParseOID(CStr(CType(itm, GridEditableItem).GetDataKeyValue("Identity")))
            If OID IsNot Nothing Then
                OIDs.Add(OID)
            End If
        Next

        If OIDs.Count = 0 Then
            Return
        End If

        Dim Session As Scheduler = SessionManagement.GetSession()
        If Session IsNot Nothing Then
            Session.JobServices.AcknowledgeInstanceStatus(OIDs.ToArray())
        End If

    End Sub

    ''' <summary>
    ''' Non-button toolbar items and command arguments that do not parse as an OID are ignored
    ''' without any message.
    ''' </summary>
    Private Sub InstanceListToolBar_ButtonClick(ByVal sender As Object, ByVal e As RadToolBarEventArgs) Handles InstanceListToolBar.ButtonClick

        Dim buttonItem As RadToolBarButton = TryCast(e.Item, RadToolBarButton)
        If buttonItem Is Nothing Then
            Return
        End If

        ' Convert the command argument to an OID
        Dim instanceOID As OID = OID.ParseOID(buttonItem.CommandArgument)
        If instanceOID Is Nothing Then
            Return
        End If

        Try

            Using dc As DataContext = SessionManagement.GetSession().NewDataContext()

                ' Get the instance object
                Dim instance As ExecutionHistoryItem = TryCast(dc.GetObject(instanceOID), ExecutionHistoryItem)
                If instance Is Nothing Then
                    CType(Page.Master, SiteMaster).ShowErrorPopup("Instance not found")
                    Return
                End If

                ' Under Option Compare Text the command names match without regard to case. Other
                ' command names do nothing and raise no event.
                Select Case buttonItem.CommandName
                    Case "AcknowledgeInstance"
                        instance.AcknowledgeStatus(0)
                        RaiseEvent RequeryNeeded(Me)

                    Case "ForceExecution"
                        instance.ReleaseWaitingInstance(0, "")
                        RaiseEvent RequeryNeeded(Me)

                End Select

            End Using

        Catch ex As Exception

            ' Any exception from the lookup or the action is shown to the user as a popup through
            ' the site master page.
            CType(Page.Master, SiteMaster).ShowErrorPopup("Error: " & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Defaults to False, which hides the JobName column until a host sets it.
    ''' </summary>
    Public Property ShowJobName As Boolean = False

End Class
