' Shows up to 100 unacknowledged alert log messages, newest first, in messageList1, read through
' the scheduler's read-only data context. Acknowledging all, or a requery request raised by the
' list, reloads the alerts with the current session's connection, so acknowledged messages drop
' out of the list.
Imports System
Imports System.Linq
Imports System.Net.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports RenroTia.adTempus.Shared
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Client.Collections
Imports Telerik.Web.UI

Partial Public Class Alerts
    Inherits System.Web.UI.UserControl

    Public Sub ShowAlerts(ByVal connection As Scheduler)
        ' A missing connection empties the list instead of running a query.
        If connection Is Nothing Then
            messageList1.Clear()
            Return
        End If
        Dim lqp As New LogQueryParameters()
        lqp.GetAlerts = IncludeExcludeType.Include
        lqp.MessageSources = LogQueryParameters.MessageSource.All
        ' Acknowledged messages are excluded, which is what makes the reload after acknowledging
        ' shrink the list.
        lqp.MessageAcknowledged = IncludeExcludeType.Exclude
        lqp.PageNumber = 1
        lqp.PageSize = 100

        lqp.SortOrder.Add(LogQueryParameters.LogMessageSortOrder.TimestampDesc)

        Dim logList As LogMessageCollection = connection.ReadOnlyDataContext.GetLogMessages(lqp)

        messageList1.ShowList(logList, 100)
    End Sub

    Private Sub btnAcknowledgeAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAcknowledgeAll.Click
        messageList1.AcknowledgeAll()
        ShowAlerts(SessionManagement.GetSession())
    End Sub

    Private Sub messageList1_RequeryNeeded(ByVal sender As Object) Handles messageList1.RequeryNeeded
        ShowAlerts(SessionManagement.GetSession())
    End Sub
End Class
