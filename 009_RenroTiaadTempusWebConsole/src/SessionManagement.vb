Imports RenroTia.adTempus.Client

''' <summary>
''' The signed-in connection to the scheduler, kept in the user's session with the server name it was
''' made for.
''' </summary>
Public Class SessionManagement
    Private Const SchedulerKey As String = "Scheduler"
    Private Const ServerNameKey As String = "ServerName"

    ''' <summary>The session's connection, or Nothing when the user has not signed in.</summary>
    Public Shared Function GetSession() As Scheduler
        Return GetSession(HttpContext.Current)
    End Function

    Public Shared Function GetSession(context As HttpContext) As Scheduler
        If context.Session Is Nothing Then Return Nothing
        Return TryCast(context.Session(SchedulerKey), Scheduler)
    End Function

    Public Shared Sub SetSession(connection As Scheduler, serverName As String)
        HttpContext.Current.Session(SchedulerKey) = connection
        HttpContext.Current.Session(ServerNameKey) = serverName
    End Sub

    ''' <summary>The server that the session signed in to.</summary>
    Public Shared ReadOnly Property ServerName As String
        Get
            Return CStr(HttpContext.Current.Session(ServerNameKey))
        End Get
    End Property
End Class
