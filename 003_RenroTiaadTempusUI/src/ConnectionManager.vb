Imports ADTClient = RenroTia.adTempus.Client

''' <summary>
''' The console's server connections: the client application they connect through, the host that
''' owns them, and the list the console tree and the connections' GetRemoteServers walk.
''' </summary>
Public Class ConnectionManager
    Private m_Application As ADTClient.Application
    Private m_Host As Host
    Private m_Connections As New List(Of ServerConnection)

    Public Sub New(ByVal app As ADTClient.Application, ByVal theHost As Host)
        m_Application = app
        m_Host = theHost
    End Sub

    Public ReadOnly Property Application() As ADTClient.Application
        Get
            Return m_Application
        End Get
    End Property

    Public ReadOnly Property Connections() As List(Of ServerConnection)
        Get
            Return m_Connections
        End Get
    End Property

    ''' <summary>
    ''' A new connection to this machine, not yet connected nor listed; the caller sets its server
    ''' name and adds it to Connections.
    ''' </summary>
    Public Function NewConnection() As ServerConnection
        Return New ServerConnection(Me, m_Host)
    End Function
End Class
