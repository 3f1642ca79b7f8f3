Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Shared

''' <summary>
''' Shows the log message that the query value "message" names.
''' </summary>
Public Class viewmessage
    Inherits System.Web.UI.Page

    Protected Property Message As LogMessage

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim connection As Scheduler = SessionManagement.GetSession
        If connection Is Nothing Then
            util.RedirectToLogin()
            Exit Sub
        End If
        Message = TryCast(connection.ReadOnlyDataContext.GetObject(OID.ParseOID(util.GetQueryString("message", ""))), LogMessage)
        If Message Is Nothing Then
            CType(Master, DialogMaster).ShowError("The message was not found.", True)
        End If
    End Sub
End Class
