' Runs the Web helpers against a real HttpListener on the loopback address. Serve opens a listener
' on a free port, and Answer serves one request on a background task and returns the Basic user
' and password it saw. Each test compares that with what the client reports. The listener is
' closed in Finally, so a failed assertion does not leave the port bound.
Imports System.Net
Imports System.Text
Imports Web = RenroTia.adTempus.NetHelpers.Web

Public Class NetHelpersTests

    ''' <summary>Serves one page on a free loopback port; Basic authentication when asked for.</summary>
    Private Shared Function Serve(ByVal basic As Boolean) As HttpListener
        Dim port As Integer
        ' Port 0 lets the system pick a free port; the probe is stopped so HttpListener can bind
        ' that same port.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start() : port = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://127.0.0.1:" & port & "/")
        If basic Then listener.AuthenticationSchemes = AuthenticationSchemes.Basic
        listener.Start()
        Return listener
    End Function

    Private Shared Function Answer(ByVal listener As HttpListener) As Threading.Tasks.Task(Of String)
        Return Threading.Tasks.Task.Run(Function()
                                            Dim ctx = listener.GetContext()
                                            Dim who As String = ""
                                            ' Without authentication ctx.User is Nothing and who
                                            ' stays empty, which gives the body "page for " that
                                            ' the first test expects.
                                            If ctx.User IsNot Nothing Then
                                                Dim id = CType(ctx.User.Identity, HttpListenerBasicIdentity)
                                                who = id.Name & ":" & id.Password
                                            End If
                                            Dim body = Encoding.ASCII.GetBytes("page for " & who)
                                            ctx.Response.OutputStream.Write(body, 0, body.Length)
                                            ctx.Response.Close()
                                            Return who
                                        End Function)
    End Function

    <Fact>
    Public Sub GetPageReadsALoopbackPageAndReportsFailures()
        Dim listener = Serve(False)
        ' The scheme is removed, so GetPage is handed only the host, the port and the path.
        Dim url = listener.Prefixes.First().Replace("http://", "")
        Try
            Dim served = Answer(listener)
            Dim client As New Web.WebClient
            Assert.True(client.GetPage(url & "index.htm"), client.LastErrorMessage)
            Assert.Equal("page for ", client.Response)
            ' Waiting surfaces any exception thrown on the server task.
            served.Wait()
        Finally
            listener.Close()
        End Try
        ' The listener is closed by now, so the same address gives False and a non-empty error
        ' message rather than an exception.
        Dim failing As New Web.WebClient
        Assert.False(failing.GetPage(url))
        Assert.NotEqual("", failing.LastErrorMessage)
    End Sub

    <Fact>
    Public Sub GetPageSendsCredentialsFromTheUrl()
        Dim listener = Serve(True)
        Try
            Dim served = Answer(listener)
            Dim client As New Web.WebClient
            Dim url = listener.Prefixes.First().Replace("http://", "http://bob:s3cret@")
            Assert.True(client.GetPage(url), client.LastErrorMessage)
            ' Result waits for the server task, which holds the name and password only if the
            ' client turned the user part of the URL into Basic credentials.
            Assert.Equal("bob:s3cret", served.Result)
            Assert.Equal("page for bob:s3cret", client.Response)
        Finally
            listener.Close()
        End Try
    End Sub

    <Fact>
    Public Sub PingServerAnswersForThisMachineAndNeverThrows()
        Dim pinger As New Web.Pinger
        Assert.True(pinger.PingServer("127.0.0.1", 5000), pinger.LastErrorMessage)
        Assert.Equal(0, pinger.LastError)
        ' A Nothing host returns False with LastError -1 rather than throwing.
        Assert.False(pinger.PingServer(Nothing, 1000))
        Assert.Equal(-1, pinger.LastError)
    End Sub
End Class
