' Dialog master page that reveals a message panel with caller-supplied text and can hide the main
' content panel. ShowError goes through ShowMessage after wrapping the text in styled markup.
Imports System.Web.UI

Public Class DialogMaster
    Inherits System.Web.UI.MasterPage
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    Public Sub ShowMessage(message As String, hideMainContent As Boolean)
        If hideMainContent Then
            contentPanel.Visible = False
        End If
        messagePanel.Visible = True
        messageLiteral.Text = message
    End Sub

    Public Sub ShowError(message As String, hideMainContent As Boolean)
        Dim sb = New System.Text.StringBuilder()
        sb.AppendFormat("<div class=""ErrorMessage"">{0}</div>", message)
        ShowMessage(sb.ToString(), hideMainContent)
    End Sub

End Class
