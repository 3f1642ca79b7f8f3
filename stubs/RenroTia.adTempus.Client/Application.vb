' Stand-in for the scheduler service's client library: the entry point. There is no service; a connection
' to this machine opens the one store that every program shares (see SchedulerStore in the Server stand-in).
Imports System.Net

Public Class Application
    ' RPC_S_SERVER_UNAVAILABLE, what a connection to a server that does not answer reports.
    Private Const ServerUnavailable As Integer = &H800706BA

    Private logFile As String

    ''' <summary>The folder and file of the client's log, which StartLogging begins.</summary>
    Public Property LogPath As String = ""
    Public Property LogName As String = "client.log"

    ''' <summary>The program that uses the library.</summary>
    Public Shared ReadOnly Property ExecutablePath As String
        Get
            Return Reflection.Assembly.GetEntryAssembly()?.Location
        End Get
    End Property

    Public Sub StartLogging()
        Directory.CreateDirectory(LogPath)
        logFile = Path.Combine(LogPath, LogName)
        Log("Logging started.")
    End Sub

    Private Sub Log(text As String)
        If logFile IsNot Nothing Then File.AppendAllText(logFile, Date.Now.ToString("s") & " " & text & Environment.NewLine)
    End Sub

    ''' <summary>Connects to the scheduler of this machine. Sign-in is a plain stand-in: any account is the local user.</summary>
    Public Function Connect(userID As String, password As String) As Scheduler
        Dim store As SchedulerStore = SchedulerStore.Open()
        Log("Connected to the scheduler of this machine, store " & store.Path & ".")
        Return New Scheduler(store)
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

Public Class ApplicationClass
    Inherits Application
End Class
