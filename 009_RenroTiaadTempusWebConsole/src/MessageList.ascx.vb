' User control that lists log messages in a grid, keeps the selected message's OID in view state
' across postbacks, and drives View and Acknowledge buttons for that message. ShowList binds the
' messages, reselects the stored row if it is still present, then calls ShowSelectedMessage, which
' looks the message up through the session to set the buttons. Messages are acknowledged from a
' context menu, from the toolbar button (which raises RequeryNeeded on success), or for all listed
' rows through AcknowledgeAll.
Option Compare Text
Imports Telerik.Web.UI
Imports RenroTia.adTempus.Shared
Imports RenroTia.adTempus.Client

Public Class MessageList
    Inherits System.Web.UI.UserControl


    ''' <summary>
    ''' Read on each ShowList call to show or hide the JobName column, so set it before binding.
    ''' </summary>
    Public Property ShowJobName As Boolean = False

    Protected Overrides Sub OnInit(e As EventArgs)
        MyBase.OnInit(e)
        settings.SetTimestampColumnFormat(messageGrid, "MessageTimestamp")
    End Sub


    Public Sub Clear()
        messageGrid.DataSource = New List(Of MessageListItem)()
        messageGrid.DataBind()
    End Sub

    Public Sub ShowList(source As IEnumerable(Of LogMessage), recordLimit As Integer)
        Dim fullList = New List(Of MessageListItem)()
        messageGrid.Columns.FindByUniqueName("JobName").Visible = ShowJobName
        Dim selectionMade As Boolean = False
        Dim oidSel = SelectedMessageOID
        If (source IsNot Nothing) Then
            For Each lm In source
                fullList.Add(New MessageListItem(lm))
                If ((oidSel IsNot Nothing) AndAlso ((Not selectionMade) AndAlso oidSel.Equals(lm.OID))) Then
                    selectionMade = True
                End If
            Next
        End If
        messageGrid.DataSource = fullList
        messageGrid.DataBind()
        ' Reselects the row whose OID key matches the stored selection. If that message is no
        ' longer listed, no row is selected, but the OID stays in view state, so
        ' ShowSelectedMessage can still enable the buttons when the message is found.
        If oidSel IsNot Nothing Then
            For Each gdi As GridDataItem In messageGrid.MasterTableView.Items
                Dim gditemoid As OID = TryCast(gdi.GetDataKeyValue("OID"), OID)
                If (gditemoid IsNot Nothing) AndAlso gditemoid.Equals(oidSel) Then
                    gdi.Selected = True
                    Exit For
                End If
            Next
        End If
        ShowSelectedMessage()
    End Sub

    Protected ReadOnly Property ServerName As String
        Get
            Return util.GetQueryString("server", "")
        End Get
    End Property

    Protected ReadOnly Property ViewMessageURL As String
        Get
            Return ResolveUrl(String.Format("~/dialogs/viewmessage.aspx?server={0}", ServerName))
        End Get
    End Property

    Private Sub messageGrid_ItemCommand(sender As Object, e As GridCommandEventArgs) Handles messageGrid.ItemCommand
        If e.CommandName = "RowClick" Then
            e.Item.Selected = True
            HandleRowSelection()
        End If
    End Sub

    Private Sub HandleRowSelection()
        If messageGrid.SelectedItems.Count = 0 Then
            SelectedMessageOID = Nothing
        Else

            ' Takes the OID data key of the first selected row; a key of another type becomes
            ' Nothing and clears the selection.
            SelectedMessageOID = _
                TryCast(messageGrid.SelectedItems(0).OwnerTableView.DataKeyValues _
                        (messageGrid.SelectedItems(0).ItemIndex)("OID"), OID)
        End If
        ShowSelectedMessage()
    End Sub

    Public Property SelectedMessageOID As OID
        Get
            ' The OID is stored in string form; an empty string means none, and a non-empty value
            ' is parsed back with ParseOID on every read.
            Dim s As String = CType(ViewState("SelectedMessageOID"), String)
            If String.IsNullOrEmpty(s) Then
                Return Nothing
            Else
                Return OID.ParseOID(s)
            End If
        End Get
        Set(value As OID)
            If value Is Nothing Then
                ViewState("SelectedMessageOID") = ""
            Else
                ViewState("SelectedMessageOID") = value.ToString()
            End If
        End Set
    End Property

    Private Sub ShowSelectedMessage()
        ' Both buttons start disabled or hidden, so any early exit (no selection, no session,
        ' message not found) leaves them that way.
        btnViewMessage.Enabled = False
        btnAcknowledgeMessage.Visible = False
        If SelectedMessageOID IsNot Nothing Then
            Dim s = SessionManagement.GetSession()
            If s IsNot Nothing Then
                Dim m As LogMessage = _
                        DirectCast((s.ReadOnlyDataContext.GetObject(SelectedMessageOID)), LogMessage)
                If m Is Nothing Then Exit Sub
                btnViewMessage.Enabled = True
                btnViewMessage.NavigateUrl = _
                        Me.ResolveUrl(String.Format("~/dialogs/viewmessage.aspx?server={0}&message={1}", Server.UrlEncode(s.ServerAddress), _
                                                    m.OID.ToString()))
                ' Acknowledge is offered only for alerts that are not yet acknowledged and that
                ' the current user is permitted to acknowledge. Its CommandArgument carries the
                ' OID for the toolbar handler.
                If m.IsAlert AndAlso ((Not m.Acknowledged) AndAlso m.CanPerform(SecurityPermission.Acknowledge)) Then
                    btnAcknowledgeMessage.Visible = True
                    btnAcknowledgeMessage.CommandArgument = m.OID.ToString()
                End If
            End If
        End If
    End Sub


    Protected Sub messageContextMenu_ItemClick(sender As Object, e As RadMenuEventArgs)
        Dim action As String = ""
        Dim item As OID = Nothing

        ' The menu item value encodes both an action and an OID, which util.GetActionAndOID
        ' splits; a value it rejects ends with an error popup.
        If (Not util.GetActionAndOID(e.Item.Value, action, item)) Then
            DirectCast(Page.Master, SiteMaster).ShowErrorPopup("Invalid command")
            Return
        End If

        Dim s = SessionManagement.GetSession()
        If (s Is Nothing) Then
            DirectCast(Page.Master, SiteMaster).ShowErrorPopup("Session error")
            Return
        End If

        Dim m As LogMessage = DirectCast(s.ReadOnlyDataContext.GetObject(item), LogMessage)
        If m Is Nothing Then
            DirectCast(Page.Master, SiteMaster).ShowErrorPopup("Message not found")
            Return
        End If
        Try
            ' Only the Acknowledge action is handled; any other action is reported as invalid, and
            ' an exception from the call is shown as an error popup.
            If action = "Acknowledge" Then
                m.Acknowledge(0)
            Else
                DirectCast(Page.Master, SiteMaster).ShowErrorPopup("Invalid command")
            End If
        Catch ex As Exception
            DirectCast(Page.Master, SiteMaster).ShowErrorPopup("Error: " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Acknowledges, in one service call, every message whose row is currently in the grid,
    ''' skipping rows without an OID key. It does nothing when no OIDs are collected or there is no
    ''' session.
    ''' </summary>
    Public Sub AcknowledgeAll()
        Dim oidlist As New List(Of OID)()
        For Each item As GridDataItem In messageGrid.Items
            Dim itemOID As OID = TryCast(item.GetDataKeyValue("OID"), OID)
            If itemOID IsNot Nothing Then oidlist.Add(itemOID)
        Next
        If oidlist.Count = 0 Then Return
        Dim c = SessionManagement.GetSession()
        If c IsNot Nothing Then
            c.JobServices.AcknowledgeLogMessageStatus(oidlist.ToArray())
        End If
    End Sub

    Private Sub MessageListToolBar_ButtonClick(sender As Object, e As RadToolBarEventArgs) _
        Handles MessageListToolBar.ButtonClick

        Dim btn As RadToolBarButton = TryCast(e.Item, RadToolBarButton)
        If btn Is Nothing Then Return
        ' CommandArgument holds the OID string set by ShowSelectedMessage; if it does not parse,
        ' the handler ends.
        Dim item As OID = OID.ParseOID(btn.CommandArgument)
        If item Is Nothing Then Return

        Try
            ' The update goes through a new data context, disposed by Using, rather than the
            ' session's read-only context used for display.
            Using c = SessionManagement.GetSession().NewDataContext()
                Dim m As LogMessage = TryCast(c.GetObject(item), LogMessage)
                If m Is Nothing Then
                    DirectCast(Page.Master, SiteMaster).ShowErrorPopup("Message not found")
                    Return
                End If
                If btn.CommandName = "AcknowledgeMessage" Then
                    m.Acknowledge(0)
                    ' Tells listeners the list is stale after a successful acknowledge; any other
                    ' command name leaves the Using block with no action.
                    RaiseEvent RequeryNeeded(Me)
                    Exit Sub
                End If
            End Using

        Catch ex As Exception
            DirectCast(Page.Master, SiteMaster).ShowErrorPopup("Error: " + ex.Message)
        End Try

    End Sub
    Public Event RequeryNeeded(sender As Object)

End Class
