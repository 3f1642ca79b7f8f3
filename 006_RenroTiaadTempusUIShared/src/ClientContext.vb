Imports RenroTia.adTempus.Shared

''' <summary>
''' One server connection as the console sees it. Because it inherits IDisposable, whoever gets one
''' from NewContext should dispose of it.
''' </summary>
Public Interface ClientContext
    Inherits IDisposable

    ReadOnly Property GlobalSettings() As ISettingsManager
    ReadOnly Property ConnectionSettings() As SettingsContainer
    ReadOnly Property HostApplication() As Host
    ReadOnly Property Settings() As ISettingsManager
    ReadOnly Property Scheduler() As RenroTia.adTempus.Client.Scheduler
    ReadOnly Property HostName() As String
    ReadOnly Property LocalizeTimes() As Boolean
    ''' <summary>
    ''' The console's RenroTia.adTempus.AddinManager.AddinManager. That class lives in the UI library, which
    ''' references this one, so it is typed Object here and its callers bind to it late.
    ''' </summary>
    ReadOnly Property AddinManager() As Object

    Function ApplicationIcon() As System.Drawing.Icon
    Function GetWindowTitle(title As String) As String

    ReadOnly Property ProductVersion As String
    ReadOnly Property DataContext As RenroTia.adTempus.Client.DataContext
    ReadOnly Property ServerAndInstanceName As String
    ReadOnly Property DisplayName As String
    ReadOnly Property ConnectionString As String
    ''' <summary>
    ''' This is Nullable, so callers must handle Nothing.
    ''' </summary>
    ReadOnly Property InstanceID As Nullable(Of Guid)

    ReadOnly Property IsConnected As Boolean
    ReadOnly Property IsController As Boolean
    ReadOnly Property IsRestrictedAgent As Boolean
    ReadOnly Property IsAgent As Boolean
    ReadOnly Property CanMakeChanges As Boolean
    ReadOnly Property IsStandalone As Boolean

    ''' <summary>
    ''' These are full ClientContext objects for other servers; GetAdditionalServer picks one of
    ''' them by server ID.
    ''' </summary>
    Function AdditionalConnectedServers() As List(Of ClientContext)
    Function GetAdditionalServer(serverId As Guid) As ClientContext

    ''' <summary>
    ''' This is a flags value, so it can hold Server and Client together and can also have
    ''' IncludeTimeZoneOffset added.
    ''' </summary>
    ReadOnly Property DateTimeDisplayMode As enums.DateTimeDisplayOption

    Function ApplicationPath(Optional subpath As String = "") As String
    ReadOnly Property IsLocalComputer As Boolean

    Sub RefreshConsole(ByVal refreshTree As Boolean)

    Function CanPerformOnTemplate(templateOID As OID, action As SecurityPermission) As Boolean
    Function NewContext() As ClientContext

    ''' <summary>
    ''' Returns 1 if the versionToCompare is greater than the server version,
    ''' 0 if the version is equal (but maybe not the exact revision), or
    ''' -1 if the version is less than the server version, or
    '''        if the server isn't connected.
    ''' </summary>
    Function TestServerVersion(versionToCompare As Version) As Integer
    ''' <summary>
    ''' Parts that are left out default to 0, so ServerVersionIsAtLeast(5, 2) tests against version
    ''' 5.2.0.0.
    ''' </summary>
    Function ServerVersionIsAtLeast(vMajor As Integer,
                                    Optional vMinor As Integer = 0,
                                    Optional vBuild As Integer = 0,
                                    Optional vRevision As Integer = 0) As Boolean

    ReadOnly Property RichTextRule As RichTextSupport

    Sub ServerSettingsChanged()
End Interface
