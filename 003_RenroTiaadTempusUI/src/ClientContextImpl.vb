' Adapts one ServerConnection to the UIShared.ClientContext interface. Almost every member
' forwards to the connection, to its Host, or to the connection's Scheduler, so the only state a
' context holds is the connection given to the constructor. Settings falls back to the
' application-wide settings when the connection has no host, and ConnectionSettings, LocalizeTimes
' and DateTimeDisplayMode are all derived from Settings. The version and template-permission
' checks query the scheduler again on every call. Dispose disconnects only a connection that its
' manager does not list, so a console-listed connection survives the disposal of any context over
' it.
Imports RenroTia.adTempus.Shared

''' <summary>
''' What the dialogs, panels and add-ins see of one server connection: its scheduler, its host
''' program and the console's settings. A context from NewContext has a connection of its own,
''' which Dispose closes.
''' </summary>
Public Class ClientContextImpl
    Implements UIShared.ClientContext

    ''' <summary>
    ''' This is the only field, and every member reads through it on each call, so values reflect
    ''' the connection's current state rather than a snapshot taken at construction.
    ''' </summary>
    Private connection As ServerConnection

    Public Sub New(ByVal theConnection As ServerConnection)
        connection = theConnection
    End Sub

    ''' <summary>
    ''' One property implements both Settings and GlobalSettings, so per-connection and global
    ''' settings are the same manager in this implementation.
    ''' </summary>
    Public ReadOnly Property Settings() As UIShared.ISettingsManager Implements UIShared.ClientContext.Settings, UIShared.ClientContext.GlobalSettings
        Get
            ' When the connection has no host, the application-wide settings from the UI settings
            ' module are used instead.
            If connection.Host IsNot Nothing Then Return connection.Host.Settings
            Return Global.RenroTia.adTempus.UI.settings.ApplicationSettings
        End Get
    End Property

    Public ReadOnly Property ConnectionSettings() As SettingsContainer Implements UIShared.ClientContext.ConnectionSettings
        Get
            ' Each host gets its own container, keyed by "Connection:" plus the host name, for
            ' example "Connection:SERVER1" for a host named SERVER1.
            Return Settings.GetSettingsContainer("Connection:" & HostName, False)
        End Get
    End Property

    Public ReadOnly Property HostApplication() As UIShared.Host Implements UIShared.ClientContext.HostApplication
        Get
            ' TryCast yields Nothing, rather than throwing, when the connection's host does not
            ' implement UIShared.Host.
            Return TryCast(connection.Host, UIShared.Host)
        End Get
    End Property

    Public ReadOnly Property Scheduler() As Scheduler Implements UIShared.ClientContext.Scheduler
        Get
            Return connection.Scheduler
        End Get
    End Property

    Public ReadOnly Property HostName() As String Implements UIShared.ClientContext.HostName
        Get
            Return connection.HostName
        End Get
    End Property

    ''' <summary>The console option "LocalizeTimes": show times in this computer's zone.</summary>
    Public ReadOnly Property LocalizeTimes() As Boolean Implements UIShared.ClientContext.LocalizeTimes
        Get
            ' Settings is tested first, so a missing settings manager reads as False, and an unset
            ' option also defaults to False.
            Return Settings IsNot Nothing AndAlso Settings.GetBooleanOption("LocalizeTimes", False)
        End Get
    End Property

    Public ReadOnly Property DateTimeDisplayMode() As UIShared.enums.DateTimeDisplayOption Implements UIShared.ClientContext.DateTimeDisplayMode
        Get
            ' Client display follows directly from LocalizeTimes, and every other case reports
            ' Server.
            If LocalizeTimes Then Return UIShared.enums.DateTimeDisplayOption.Client
            Return UIShared.enums.DateTimeDisplayOption.Server
        End Get
    End Property

    Public ReadOnly Property AddinManager() As Object Implements UIShared.ClientContext.AddinManager
        Get
            Return connection.Host.AddinManager
        End Get
    End Property

    Public Function ApplicationIcon() As System.Drawing.Icon Implements UIShared.ClientContext.ApplicationIcon
        Return connection.Host.ApplicationIcon
    End Function

    Public Function GetWindowTitle(ByVal title As String) As String Implements UIShared.ClientContext.GetWindowTitle
        Return title & " - " & DisplayName
    End Function

    Public ReadOnly Property ProductVersion() As String Implements UIShared.ClientContext.ProductVersion
        Get
            Return connection.Host.ProductVersion
        End Get
    End Property

    Public ReadOnly Property DataContext() As DataContext Implements UIShared.ClientContext.DataContext
        Get
            ' A new DataContext is built on each read, so two reads never share one object.
            Return New DataContext
        End Get
    End Property

    Public ReadOnly Property ServerAndInstanceName() As String Implements UIShared.ClientContext.ServerAndInstanceName
        Get
            ' The host name also serves as the server-and-instance name, consistent with
            ' InstanceID reporting no instance.
            Return HostName
        End Get
    End Property

    Public ReadOnly Property DisplayName() As String Implements UIShared.ClientContext.DisplayName
        Get
            Return connection.DisplayName
        End Get
    End Property

    Public ReadOnly Property ConnectionString() As String Implements UIShared.ClientContext.ConnectionString
        Get
            ' The connection string exposed here is just the connection's server name.
            Return connection.ServerName
        End Get
    End Property

    ''' <summary>A server of this version has no instance ID.</summary>
    Public ReadOnly Property InstanceID() As Nullable(Of Guid) Implements UIShared.ClientContext.InstanceID
        Get
            ' Nothing converts to an empty Nullable(Of Guid), so callers see HasValue as False.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property IsConnected() As Boolean Implements UIShared.ClientContext.IsConnected
        Get
            Return connection.IsConnected
        End Get
    End Property

    Public ReadOnly Property IsController() As Boolean Implements UIShared.ClientContext.IsController
        Get
            Return connection.IsMaster
        End Get
    End Property

    Public ReadOnly Property IsRestrictedAgent() As Boolean Implements UIShared.ClientContext.IsRestrictedAgent
        Get
            Return connection.IsRestrictedAgent
        End Get
    End Property

    Public ReadOnly Property IsAgent() As Boolean Implements UIShared.ClientContext.IsAgent
        Get
            Return connection.IsAgent
        End Get
    End Property

    Public ReadOnly Property CanMakeChanges() As Boolean Implements UIShared.ClientContext.CanMakeChanges
        Get
            Return connection.CanMakeChanges
        End Get
    End Property

    Public ReadOnly Property IsStandalone() As Boolean Implements UIShared.ClientContext.IsStandalone
        Get
            ' Standalone requires an open connection that is neither master nor agent, so a
            ' disconnected context is never standalone.
            Return connection.IsConnected AndAlso Not connection.IsMaster AndAlso Not connection.IsAgent
        End Get
    End Property

    Public ReadOnly Property IsLocalComputer() As Boolean Implements UIShared.ClientContext.IsLocalComputer
        Get
            Return connection.IsLocalComputer
        End Get
    End Property

    ''' <summary>
    ''' The list is rebuilt on each call, in the order GetRemoteServers returns the connections, and
    ''' holds each remote connection's own Context.
    ''' </summary>
    Public Function AdditionalConnectedServers() As List(Of UIShared.ClientContext) Implements UIShared.ClientContext.AdditionalConnectedServers
        Dim ret As New List(Of UIShared.ClientContext)
        For Each c As ServerConnection In connection.GetRemoteServers
            ret.Add(c.Context)
        Next
        Return ret
    End Function

    Public Function GetAdditionalServer(ByVal serverId As Guid) As UIShared.ClientContext Implements UIShared.ClientContext.GetAdditionalServer
        For Each c As UIShared.ClientContext In AdditionalConnectedServers()
            ' Contexts without an InstanceID value are skipped, and Nothing is returned when no
            ' context matches.
            If c.InstanceID.HasValue AndAlso c.InstanceID.Value = serverId Then Return c
        Next
        Return Nothing
    End Function

    Public Function ApplicationPath(Optional ByVal subpath As String = "") As String Implements UIShared.ClientContext.ApplicationPath
        Return connection.Host.ApplicationPath(subpath)
    End Function

    Public Sub RefreshConsole(ByVal refreshTree As Boolean) Implements UIShared.ClientContext.RefreshConsole
        connection.Host.RefreshConsole()
    End Sub

    Public Function CanPerformOnTemplate(ByVal templateOID As OID, ByVal action As SecurityPermission) As Boolean Implements UIShared.ClientContext.CanPerformOnTemplate
        ' The template is looked up by the OID's string form. A missing object gives False instead
        ' of an error, and the permission value is cast by number to the scheduler's action enum.
        Dim template As IADTObject = Scheduler.GetObject(templateOID.ToString)
        Return template IsNot Nothing AndAlso template.CanPerform(CType(action, SecurityActionsEnum))
    End Function

    Public Function NewContext() As UIShared.ClientContext Implements UIShared.ClientContext.NewContext
        Return connection.Duplicate.Context
    End Function

    Public Function TestServerVersion(ByVal versionToCompare As Version) As Integer Implements UIShared.ClientContext.TestServerVersion
        ' When not connected, the method returns -1 without contacting the server.
        If Not IsConnected Then Return -1
        Dim server As New Version(Scheduler.GetServerVersion)
        Dim a As New Version(versionToCompare.Major, versionToCompare.Minor, Math.Max(versionToCompare.Build, 0))
        Dim b As New Version(server.Major, server.Minor, Math.Max(server.Build, 0))
        Return a.CompareTo(b)
    End Function

    Public Function ServerVersionIsAtLeast(ByVal vMajor As Integer, Optional ByVal vMinor As Integer = 0, Optional ByVal vBuild As Integer = 0, Optional ByVal vRevision As Integer = 0) As Boolean Implements UIShared.ClientContext.ServerVersionIsAtLeast
        If Not IsConnected Then Return False
        Return New Version(Scheduler.GetServerVersion) >= New Version(vMajor, vMinor, vBuild, vRevision)
    End Function

    Public ReadOnly Property RichTextRule() As UIShared.RichTextSupport Implements UIShared.ClientContext.RichTextRule
        Get
            Return UIShared.RichTextSupport.Allowed
        End Get
    End Property

    Public Sub ServerSettingsChanged() Implements UIShared.ClientContext.ServerSettingsChanged
        ' Does nothing when disconnected; otherwise it asks the scheduler to refresh its objects.
        If IsConnected Then Scheduler.RefreshObjects(0)
    End Sub

    ''' <summary>Closes the connection of a context made by NewContext; the console's own connections
    ''' stay open.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disconnects only when there is no manager or the manager's Connections list does not
        ' contain this connection. A listed connection stays open.
        If connection.ConnectionManager Is Nothing OrElse Not connection.ConnectionManager.Connections.Contains(connection) Then connection.Disconnect()
    End Sub
End Class
