' Represents one configured scheduler server: it holds the server name and credentials, persists
' them to and from the registry, and opens a client Scheduler session either directly or on a
' background thread. Connect, BackgroundConnect and Duplicate all end in ConnectWithThrow, which
' sets the Scheduler field. Every other query method checks that field through IsConnected, so
' they return Nothing or False until a connection succeeds. Option Compare Text makes the "=" and
' "<>" string tests below case-insensitive.
Option Compare Text

Imports ADTClient = RenroTia.adTempus.Client
Imports Microsoft.Win32
Imports System.ComponentModel
Imports RenroTia.adTempus.Server

Public Class ServerConnection
    Public userID As String
    Public password As String
    Public connectOnStartup As Boolean
    Public Scheduler As ADTClient.Scheduler
    Private m_connectionFailed As Boolean = False
    Private m_Application As ADTClient.Application = Nothing
    Public reportingUserID As String = ""
    Public reportingPassword As String = ""
    Public TreeNode As Object
    Private m_ServerName As String = ""
    ''' <summary>
    ''' ek and iv are passed to both EncryptString in SaveTo and DecryptString in LoadFrom, so
    ''' changing either makes previously saved credentials unreadable.
    ''' </summary>
    Private ek() As Byte = {1, 2, 3, 4, 5, 6, 7, 8}
    Private iv() As Byte = {8, 7, 6, 5, 4, 3, 2, 1}

    Private m_Manager As ConnectionManager
    Public Sub New(manager As ConnectionManager, host As Host, Optional ByVal _name As String = "")
        theHost = host
        connectOnStartup = True
        userID = ""
        password = ""
        m_ServerName = _name
        m_Manager = manager
        theContext = New ClientContextImpl(Me)

    End Sub

    Private theHost As Host
    Public ReadOnly Property Host As Host
        Get
            Return theHost
        End Get
    End Property

    Public ReadOnly Property ConnectionManager As ConnectionManager
        Get
            Return m_Manager
        End Get
    End Property

    Public Function IsLocalComputer() As Boolean
        If m_ServerName.Length = 0 Then Return True
        If m_ServerName <> "." AndAlso String.Compare(m_ServerName, "LocalMachine", False) <> 0 Then
            If m_ServerName = "127.0.0.1" Then
            Else
                If String.Compare(m_ServerName, "localhost") <> 0 Then
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    Public Property ServerName() As String
        Get
            Return m_ServerName
        End Get
        Set(ByVal Value As String)
            m_ServerName = Value
        End Set
    End Property

    ''' <summary>
    ''' Before connecting, this falls back to the configured name, or the local computer name when
    ''' that is empty. Once connected, it reports the Scheduler's HostComputer instead.
    ''' </summary>
    Public ReadOnly Property HostName As String
        Get
            If Scheduler Is Nothing Then
                If m_ServerName.Length = 0 Then Return SystemInformation.ComputerName
                Return m_ServerName
            Else
                Return Scheduler.HostComputer
            End If

        End Get
    End Property

    Public ReadOnly Property DisplayName() As String
        Get
            Return HostName()
        End Get
    End Property

    Public Sub Refresh()
        Scheduler.RefreshObjects(0)
    End Sub

    ''' <summary>
    ''' forceRefresh chooses between a fresh server query and the cache. Only objects passing
    ''' CanPerform for requiredPermissions are kept. An exception while enumerating returns Nothing
    ''' rather than a partial list, but a failure in the query call itself is outside the Try and
    ''' propagates.
    ''' </summary>
    Public Function GetObjectsForClass(ByVal classID As ADTClient.ClassIDEnum, ByVal forceRefresh As Boolean, Optional ByVal requiredPermissions As ADTClient.SecurityActionsEnum = ADTClient.SecurityActionsEnum.sea_View) As ADTClient.ADTObjects
        If IsConnected() = False Then Return Nothing
        Dim objList As ADTClient.IADTObjects
        Dim ob As ADTClient.IADTObject
        Dim ret As ADTClient.ADTObjects = New ADTClient.ADTObjectsClass
        If forceRefresh Then
            objList = Scheduler.GetObjectsForClass(classID)
        Else
            objList = Scheduler.GetObjectsForClassFromCache(classID)
        End If
        Try
            For Each ob In objList
                If ob.CanPerform(requiredPermissions) Then
                    ret.Add(ob)
                End If
            Next
        Catch ex As Exception
            Return Nothing
        End Try
        Return ret
    End Function

    Public Function GetRootGroup() As ADTClient.JobGroup
        If Me.IsConnected = False Then Return Nothing
        Return Scheduler.GetObject("{2C13CBB7-57D7-44A7-A74C-92B9F92A2A01}:{9A3EA996-9137-4EA7-8CAC-55E70695B473}")
    End Function

    Public Function GetDefaultJobQueue() As ADTClient.JobQueue
        If Me.IsConnected = False Then Return Nothing
        Return Scheduler.GetObject("{87B298FE-71CE-4540-805C-A1F56582BBDD}:{8BBDEEAF-7398-459B-B3FC-5957E08B7FFC}")
    End Function

    ''' <summary>
    ''' Any failure while opening or writing the key is swallowed, and the parent key is closed in
    ''' every case.
    ''' </summary>
    Public Sub SaveSettings()
        Dim regKey As RegistryKey = Nothing
        Try
            regKey = settings.GetSettings.UserSettings("Connections")
            SaveTo(regKey)
        Catch ex As Exception

        Finally
            If regKey IsNot Nothing Then regKey.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The subkey name and its default value are the same string, and LoadFrom reads that default
    ''' value back as the server name. The empty local name is stored as "LocalMachine".
    ''' </summary>
    Public Sub SaveTo(parentKey As Microsoft.Win32.RegistryKey)
        Dim k As RegistryKey
        If m_ServerName = "" Then
            k = parentKey.CreateSubKey("LocalMachine")
            k.SetValue("", "LocalMachine")
        Else
            k = parentKey.CreateSubKey(m_ServerName)
            k.SetValue("", m_ServerName)
        End If
        Try
            k.SetValue("connectOnStartup", connectOnStartup)
            ' Credentials are written only when userID is non-empty, so clearing userID leaves any
            ' previously stored encrypted values in place.
            If userID <> "" Then
                k.SetValue("userID", encryption.EncryptString(userID, ek, iv))
                k.SetValue("password", encryption.EncryptString(password, ek, iv))
            End If
        Finally
            k.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Fields whose registry values are missing keep their current values: connectOnStartup uses
    ''' itself as the default, and an empty userID or password value is not decrypted.
    ''' </summary>
    Public Function LoadFrom(k As RegistryKey) As Boolean
        Dim st As String
        m_ServerName = k.GetValue("")
        If m_ServerName = "LocalMachine" Then m_ServerName = ""
        connectOnStartup = k.GetValue("connectOnStartup", connectOnStartup)
        st = k.GetValue("userID", "")
        If st.Length > 0 Then
            userID = encryption.DecryptString(st, ek, iv)
        End If
        st = k.GetValue("password", "")
        If st.Length > 0 Then
            password = encryption.DecryptString(st, ek, iv)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Errors from StopAutoRefresh are ignored, and the Finally clears Scheduler regardless, so
    ''' IsConnected is False afterwards.
    ''' </summary>
    Public Sub Disconnect()
        If Not Scheduler Is Nothing Then
            Try
                Scheduler.StopAutoRefresh()
            Catch ex As Exception

            Finally
                Scheduler = Nothing
            End Try
        End If
    End Sub

    Public ReadOnly Property ConnectionFailed() As Boolean
        Get
            Return m_connectionFailed
        End Get
    End Property

    Public Function IsConnected() As Boolean
        If Scheduler Is Nothing Then Return False
        Return True
    End Function

    Public Function IsMaster() As Boolean
        If Not Me.IsConnected() Then Return False
        Return TestFlag(Scheduler.EngineMode, ADTClient.EngineModeEnum.em_Master)
    End Function

    Public Function CanMakeChanges() As Boolean
        Return Not IsRestrictedAgent()
    End Function

    Public Function IsRestrictedAgent() As Boolean
        If Not Me.IsConnected() Then Return False
        Return TestFlag(Scheduler.EngineMode, ADTClient.EngineModeEnum.em_Agent_Restricted)
    End Function

    ''' <summary>
    ''' True when EngineMode passes the TestFlag check for either em_Slave or em_Agent_Restricted.
    ''' </summary>
    Public Function IsAgent() As Boolean
        If Not Me.IsConnected Then Return False
        If TestFlag(Scheduler.EngineMode, ADTClient.EngineModeEnum.em_Slave) = False Then
            If TestFlag(Scheduler.EngineMode, ADTClient.EngineModeEnum.em_Agent_Restricted) = False Then Return False
        End If
        Return True
    End Function

    Public Event ServerConnected()

    ''' <summary>
    ''' Runs on the thread started by BackgroundConnect and calls Connect with showErrors False, so
    ''' failures only set m_connectionFailed. Clearing the thread field at the end is what makes
    ''' IsConnecting return False.
    ''' </summary>
    Private Sub BackgroundConnectSub()
        Dim ret As Boolean

        ret = Connect(app, False)

        If ret = False Then
            m_connectionFailed = True
        End If

        backgroundConnectionThread = Nothing
    End Sub

    Private backgroundConnectionThread As System.Threading.Thread

    Public Function IsConnecting() As Boolean
        Return Not (backgroundConnectionThread Is Nothing)
    End Function

    ''' <summary>
    ''' The field is copied first because the background thread may set it to Nothing meanwhile. A
    ''' True result only means no connection attempt is still running, not that it succeeded. For
    ''' example, a Join(5000) that completes returns True even if the connection failed.
    ''' </summary>
    Public Function WaitForConnection(ByVal timeout As Integer) As Boolean
        Dim t As System.Threading.Thread = backgroundConnectionThread
        If t Is Nothing Then Return True
        Return t.Join(timeout)
    End Function

    Private app As ADTClient.Application
    Public Sub BackgroundConnect(ByVal adtApp As ADTClient.Application)

        ' A second call while a connection attempt is running is ignored, leaving the first
        ' attempt's app in place.
        If IsConnecting() Then Exit Sub

        app = adtApp

        backgroundConnectionThread = New System.Threading.Thread(AddressOf Me.BackgroundConnectSub)
        backgroundConnectionThread.Start()
    End Sub

    Public Function Connect(ByVal adtApp As ADTClient.Application) As Boolean
        Return Connect(adtApp, True)
    End Function

    Private Function Connect(ByVal adtApp As ADTClient.Application, ByVal showErrors As Boolean) As Boolean
        Try
            Return ConnectWithThrow(adtApp)
        Catch ex As Exception
            If showErrors Then ShowError(ex, Nothing)
            Return False
        End Try
    End Function

    Private theContext As ClientContextImpl
    ''' <summary>
    ''' Any exception from Connect, ConnectRemote or PrimeCache propagates, and if PrimeCache
    ''' throws, Scheduler is already set. The local test here accepts "Local Machine" with a space.
    ''' When this runs from BackgroundConnectSub, ServerConnected handlers run on that background
    ''' thread.
    ''' </summary>
    Private Function ConnectWithThrow(ByVal adtApp As ADTClient.Application) As Boolean
        m_Application = adtApp

        If m_ServerName = "" Or m_ServerName = "." Or m_ServerName = "Local Machine" Then
            Scheduler = adtApp.Connect(Me.userID, Me.password)
        Else
            Scheduler = adtApp.ConnectRemote(m_ServerName, Me.userID, Me.password)
        End If

        Scheduler.PrimeCache()
        m_connectionFailed = False

        RaiseEvent ServerConnected()
        Return True
    End Function

    ''' <summary>
    ''' The copy gets the manager, host, name and credentials, while connectOnStartup reverts to the
    ''' constructor's True. It reuses the application from this object's last connect attempt, and
    ''' connection errors propagate to the caller.
    ''' </summary>
    Public Function Duplicate() As ServerConnection
        Dim ret As New ServerConnection(m_Manager, Me.Host(), m_ServerName)
        ret.userID = userID
        ret.password = password
        ret.ConnectWithThrow(m_Application)
        Return ret
    End Function

    ''' <summary>
    ''' Returns every connected connection in the manager whose server name differs
    ''' case-insensitively from this one. This one is excluded, along with any other entry sharing
    ''' its name.
    ''' </summary>
    Public Function GetRemoteServers() As List(Of ServerConnection)
        Dim retval As New List(Of ServerConnection)
        For Each c As ServerConnection In Me.ConnectionManager.Connections
            If c.IsConnected = True And c.m_ServerName <> m_ServerName Then retval.Add(c)
        Next
        Return retval
    End Function

    Public ReadOnly Property Context() As RenroTia.adTempus.UIShared.ClientContext
        Get
            Return theContext
        End Get
    End Property

End Class
