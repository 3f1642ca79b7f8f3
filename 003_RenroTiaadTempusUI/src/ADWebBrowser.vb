Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' Stand-in for the browser control of the console's web panels (the Windows WebBrowser control,
''' whose NavigateError event came through DWebBrowserEvents2): there is no browser engine under
''' Mono, so the page is fetched (file or http) and its text is shown without the markup. A page
''' that cannot be fetched raises NavigateError.
''' </summary>
Public Class ADWebBrowser
    Inherits TextBox

    Public Event NavigateError As WebBrowserNavigateErrorEventHandler

    Public AllowWebBrowserDrop As Boolean
    Public IsWebBrowserContextMenuEnabled As Boolean
    Public ScriptErrorsSuppressed As Boolean

    Private WithEvents client As New WebClient
    Private m_Url As String = ""

    Public Sub New()
        Multiline = True
        [ReadOnly] = True
        ScrollBars = ScrollBars.Vertical
        BackColor = SystemColors.Window
    End Sub

    Public ReadOnly Property Url() As String
        Get
            Return m_Url
        End Get
    End Property

    Public Sub Navigate(ByVal urlString As String)
        m_Url = urlString
        If client.IsBusy Then client.CancelAsync()
        Text = "Loading " & urlString & " ..."
        client.DownloadStringAsync(New Uri(urlString), urlString)
    End Sub

    Private Sub client_DownloadStringCompleted(ByVal sender As Object, ByVal e As DownloadStringCompletedEventArgs) Handles client.DownloadStringCompleted
        If e.Cancelled OrElse CStr(e.UserState) <> m_Url Then Exit Sub
        If e.Error IsNot Nothing Then
            Text = "The page " & m_Url & " could not be shown: " & e.Error.Message
            Dim status As Integer = 0
            Dim webError As WebException = TryCast(e.Error, WebException)
            If webError IsNot Nothing AndAlso TypeOf webError.Response Is HttpWebResponse Then status = CInt(CType(webError.Response, HttpWebResponse).StatusCode)
            RaiseEvent NavigateError(Me, New WebBrowserNavigateErrorEventArgs(m_Url, "", status, False))
            Exit Sub
        End If
        Dim body As String = Regex.Replace(e.Result, "<(script|style)[^>]*>.*?</\1>", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        body = Regex.Replace(body, "<(br|/p|/div|/h\d|/tr|/li)[^>]*>", vbCrLf, RegexOptions.IgnoreCase)
        body = WebUtility.HtmlDecode(Regex.Replace(body, "<[^>]*>", ""))
        Text = Regex.Replace(body, "(\s*\r?\n){3,}", vbCrLf & vbCrLf).Trim()
    End Sub
End Class

''' <summary>The failed navigation: the address, the frame, the HTTP status (0 when none) and
''' whether the handler cancels the browser's own error page.</summary>
Public Class WebBrowserNavigateErrorEventArgs
    Inherits EventArgs

    Public ReadOnly Url As String
    Public ReadOnly Frame As String
    Public ReadOnly StatusCode As Integer
    Public Cancel As Boolean

    Public Sub New(ByVal url As String, ByVal frame As String, ByVal statusCode As Integer, ByVal cancel As Boolean)
        Me.Url = url
        Me.Frame = frame
        Me.StatusCode = statusCode
        Me.Cancel = cancel
    End Sub
End Class
