Imports RenroTia.adTempus.Client

''' <summary>
''' Signs the user in to a scheduler. A refused sign-in is shown on the page; a signed-in user goes on to
''' the console of that server.
''' </summary>
Partial Public Class login
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not IsPostBack Then
            serverNameBox.Text = util.GetQueryString("server", "localhost")
        End If
    End Sub

    Private Sub btnLogin_Click(sender As Object, e As EventArgs) Handles btnLogin.Click
        Dim connection As Scheduler
        Try
            connection = Scheduler.Connect(serverNameBox.Text, userNameBox.Text, passwordBox.Text)
        Catch ex As Exception
            CType(Master, SiteMaster).ShowError("Login failed: " & HttpUtility.HtmlEncode(ex.Message), False)
            Exit Sub
        End Try
        SessionManagement.SetSession(connection, serverNameBox.Text)
        Response.Redirect("console.aspx?server=" & Server.UrlEncode(serverNameBox.Text), True)
    End Sub
End Class
