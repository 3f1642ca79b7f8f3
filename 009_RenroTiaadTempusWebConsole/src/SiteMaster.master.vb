' Master page that binds each request to an anti-forgery token, sends users without a scheduler
' session to the login page, and shows the connected server and any messages. Page_Init reads or
' creates the token cookie, sets ViewStateUserKey, then hooks PreLoad. PreLoad stores the token
' and user name in view state on the first load and compares them on postback. Only after that
' does it check SessionManagement.GetSession. Content pages report problems through ShowMessage,
' ShowError and ShowErrorPopup.
Option Compare Text

Imports System
Imports System.Web.UI
Imports System.Web
Imports System.Web.Security
Imports Telerik.Web.UI
Imports RenroTia.adTempus.Client

Partial Public Class SiteMaster
    Inherits MasterPage
    Private Const AntiXsrfTokenKey As String = "__AntiXsrfToken"
    Private Const AntiXsrfUserNameKey As String = "__AntiXsrfUserName"
    ''' <summary>
    ''' Set in Page_Init and read again in master_Page_PreLoad, so Init must run first on every
    ''' request.
    ''' </summary>
    Private _antiXsrfTokenValue As String

    Protected Sub Page_Init(sender As Object, e As EventArgs)
        ' The code below helps to protect against XSRF attacks
        Dim requestCookie = Request.Cookies(AntiXsrfTokenKey)
        Dim requestCookieGuidValue As Guid
        ' A cookie is reused only if its value parses as a Guid; a missing or malformed cookie
        ' gets a fresh token.
        If requestCookie IsNot Nothing AndAlso Guid.TryParse(requestCookie.Value, requestCookieGuidValue) Then
            ' Use the Anti-XSRF token from the cookie
            _antiXsrfTokenValue = requestCookie.Value
            Page.ViewStateUserKey = _antiXsrfTokenValue
        Else
            ' Generate a new Anti-XSRF token and save to the cookie
            _antiXsrfTokenValue = Guid.NewGuid().ToString("N")
            Page.ViewStateUserKey = _antiXsrfTokenValue

            Dim responseCookie = New HttpCookie(AntiXsrfTokenKey) With {
                .HttpOnly = True,
                .Value = _antiXsrfTokenValue
            }
            ' The cookie is marked Secure only when forms authentication requires SSL and this
            ' request actually came over HTTPS.
            If FormsAuthentication.RequireSSL And Request.IsSecureConnection Then
                responseCookie.Secure = True
            End If
            Response.Cookies.Set(responseCookie)
        End If

        ' PreLoad runs after view state is restored but before Load, so the check sees posted
        ' values before any page logic.
        AddHandler Page.PreLoad, AddressOf master_Page_PreLoad
    End Sub

    Private Sub master_Page_PreLoad(sender As Object, e As EventArgs)
        If Not IsPostBack Then
            ' Set Anti-XSRF token
            ViewState(AntiXsrfTokenKey) = Page.ViewStateUserKey
            ViewState(AntiXsrfUserNameKey) = If(Context.User.Identity.Name, String.Empty)
        Else
            ' Validate the Anti-XSRF token
            If DirectCast(ViewState(AntiXsrfTokenKey), String) <> _antiXsrfTokenValue Or DirectCast(ViewState(AntiXsrfUserNameKey), String) <> (If(Context.User.Identity.Name, String.Empty)) Then
                Throw New InvalidOperationException("Validation of Anti-XSRF token failed.")
            End If
        End If
        ' The login page is exempt; otherwise it would keep redirecting to itself.
        If Not TypeOf Page Is login AndAlso SessionManagement.GetSession Is Nothing Then
            Dim serverName As String = util.GetQueryString("server", "")
            If String.IsNullOrEmpty(serverName) Then
                Response.Redirect("login.aspx", True)
            Else
                ' The server query value is carried over so the login page can preselect it.
                Response.Redirect("login.aspx?server=" & serverName, True)
            End If
        End If
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        If Not IsPostBack Then
            LoadServerInfo()
        End If
    End Sub

    Private Sub LoadServerInfo()
        Dim scheduler As Scheduler
        scheduler = SessionManagement.GetSession()
        ' Hides the label instead of showing a blank server address.
        If scheduler Is Nothing Then
            serverName.Visible = False
            Return
        End If
        serverName.Visible = True
        serverName.Text = scheduler.ServerAddress
    End Sub

    Public Sub ShowMessage(ByVal message As String, ByVal hideMainContent As Boolean)
        If hideMainContent Then
            ' Main content is only ever hidden here, never shown again.
            contentPanel.Visible = False
        End If
        messagePanel.Visible = True
        messageLiteral.Text = message
    End Sub

    Public Sub ShowError(ByVal message As String, ByVal hideMainContent As Boolean)
        Dim eb As Text.StringBuilder = New Text.StringBuilder
        ' The message is wrapped in a message-error div and displayed as markup through
        ' ShowMessage.
        eb.AppendFormat("<div class=""message-error"">{0}</div>", message)
        ShowMessage(eb.ToString, hideMainContent)
    End Sub

    Public ReadOnly Property BodyElement As System.Web.UI.HtmlControls.HtmlGenericControl
        Get
            Return PageBody
        End Get
    End Property

    Public Sub ShowErrorPopup(ByVal message As String)
        ' Needs a RadAjaxManager on the current page; the alert appears in the browser after the
        ' AJAX response.
        Dim radConsole = DirectCast(RadAjaxManager.GetCurrent(Page), RadAjaxControl)
        radConsole.Alert(message)
    End Sub
End Class
