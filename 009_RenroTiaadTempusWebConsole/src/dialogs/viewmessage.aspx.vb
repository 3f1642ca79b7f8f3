Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.Shared

''' <summary>
''' Shows the log message that the query value "message" names.
''' </summary>
Public Class viewmessage
    Inherits System.Web.UI.Page

    Protected Property Message As LogMessage

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Message = TryCast(util.GetQueryObject("message"), LogMessage)
        If Message Is Nothing Then
            CType(Master, DialogMaster).ShowError("The message was not found.", True)
        End If
    End Sub
End Class
