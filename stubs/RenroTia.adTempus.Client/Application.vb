' Stand-in for the scheduler service's client library: the entry point. There is no service; a connection
' to this machine opens the one store that every program shares (see SchedulerStore in the Server stand-in).
Imports System.Net

Public Class Application
    ' RPC_S_SERVER_UNAVAILABLE, what a connection to a server that does not answer reports.
    Private Const ServerUnavailable As Integer = &H800706BA

    ''' <summary>Connects to the scheduler of this machine. Sign-in is a plain stand-in: any account is the local user.</summary>
    Public Function Connect(userID As String, password As String) As Scheduler
        Return New Scheduler(SchedulerStore.Open())
    End Function

    ''' <summary>Connects to the named server; only this machine ("", "localhost", ".", its own name) has one.</summary>
    Public Function ConnectRemote(serverName As String, userID As String, password As String) As Scheduler
        Dim names As String() = {"", ".", "localhost", "127.0.0.1", "::1", Environment.MachineName, Dns.GetHostName()}
        If Not names.Contains(If(serverName, ""), StringComparer.OrdinalIgnoreCase) Then
            Throw New COMException("The scheduler server """ & serverName & """ is not available.", ServerUnavailable)
        End If
        Return Connect(userID, password)
    End Function
End Class
