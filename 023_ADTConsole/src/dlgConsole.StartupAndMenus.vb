' Holds the console window's startup sequence, its menu handlers, the background refresh loop and
' the members it exposes to UI components through the Host interface. The Load handler drives
' startup in a fixed order: it migrates and loads settings, runs Initialize (logging, connection
' manager, registry values), loads add-ins, wizards, plugins, templates, reports and the welcome
' page, reads the local service state and then loads server nodes. Load assigns the cross-thread
' delegates before it starts a background thread running RefreshLoop. RefreshLoop counts down in
' one-second steps, takes a snapshot of the server nodes on the UI thread, and calls RefreshNode.
' RefreshNode does slow work on the caller's thread and then marshals the tree update back to the
' UI thread.
#Region " Imports "

Imports System.Resources
Imports System.Threading
Imports RenroTia.adTempus.UI
Imports RenroTia.adTempus.Client
Imports RenroTia.ADScheduler
Imports RenroTia.adTempus.Utilities
Imports RenroTia.adTempus.UIClasses
Imports RenroTia.adTempus.AddinManager

#End Region ' Imports

#Region "Console Form"

Partial Public Class dlgConsole
    Inherits System.Windows.Forms.Form
    Implements RenroTia.adTempus.UI.Host

#Region " Variable Declaration "

    Friend options As New ConsoleOptions
    Private log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)
    Private connectionManager As ConnectionManager
    Private reportingInstalled As Boolean = False
    Private reportPath As String = ""
    Private pluginPath As String = ""
    Private templatePath As String = ""
    Private userTemplatePath As String = ""
    Private localTest As Boolean = False
    Public TemplateManager As New RenroTia.adTempus.UI.TemplateManager()
    Private useWelcomePage As Boolean = True
    Private liveWelcomePage As Boolean = True
    Private welcomePageprimaryURL As String = ""
    Private welcomePagesecondaryURL As String = ""
    ''' <summary>
    ''' Default product identifier, replaced in Initialize by the registry's ProductID value when
    ''' one is present.
    ''' </summary>
    Private ProductID As String = "{6FACFD13-A38B-4379-959A-2EE0B3864FE4}"
    Private theAddinManager As New AddinManager
    Private theWizardManager As New WizardManager
    Private pluginManager As New PluginManager
    Public ReportManager As New RenroTia.adTempus.UI.ReportManager
    ''' <summary>
    ''' Read only by the Load handler, together with the two fields below, to decide whether the
    ''' splash screen stays up with a progress bar while server connections finish.
    ''' </summary>
    Private splashDuringConnect As Boolean = False
    Private connectionWaitInterval As Integer = 0
    Private serversConnected As Boolean = False
    Private _helpfile As String = ""
    Private _appPath As String = ""
    Private htmlFolder As String = ""
    Private htmlroot As String = ""
    Private tempDirectoryName As String = ""
    ''' <summary>
    ''' Seconds left until the next refresh pass; it starts at 0 so the first pass runs after the
    ''' loop's first one-second sleep.
    ''' </summary>
    Private refreshCountdown As Integer = 0
    ''' <summary>
    ''' Refresh passes left until collapsed server nodes are refreshed as well; expanded nodes are
    ''' refreshed on every pass.
    ''' </summary>
    Private collapsedRefreshCountdown As Integer = 4

#End Region ' Variable Declaration

#Region " Form Startup "

    ''' <summary>
    ''' Loads the window icon from the resource embedded next to this type in its assembly.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.Icon = New Icon(GetType(dlgConsole), "adtempus.ico")
    End Sub

    ''' <summary>
    ''' Starts logging into a logs folder beside the executable, creates the connection manager
    ''' bound to this form, and reads version, product, update-check and welcome-page values from
    ''' the registry. It returns True in every case, and any registry failure is swallowed so the
    ''' earlier values stay.
    ''' </summary>
    Private Function Initialize() As Boolean

        _appPath = System.IO.Path.GetDirectoryName(Application.ExecutablePath)

        adtApp = New RenroTia.adTempus.Client.ApplicationClass
        adtApp.LogPath = _appPath & "\logs"
        adtApp.LogName = "adtconsole"
        adtApp.StartLogging()
        connectionManager = New ConnectionManager(adtApp, Me)

        Dim versionInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        consoleVersion = versionInfo.FileVersion.Replace(",", "").Replace(" ", "")

        'Open the Registry Key to the path Software\RenroTia\adTempus\3.0
        Try
            ' The key is opened read-only first and is only created if it is absent; creating it
            ' under LocalMachine needs write access, and a failure there lands in the Catch below.
            registrySettings = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\RenroTia\adTempus\3.0", False)
            'Check to see if the RegistryKey is nothing, if it is then create the RegistryKey if not then it is
            'not nothing and that means that it existed
            If (registrySettings Is Nothing) Then
                registrySettings = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\RenroTia\adTempus\3.0", Microsoft.Win32.RegistryKeyPermissionCheck.Default)
            End If
            If (Not registrySettings Is Nothing) Then
                'Set the value of the registrySetting to the value of the VersionSettings in the RegistryKey
                Dim registrySetting As String = registrySettings.GetValue("VersionSettings", "")
                'Check to see if the registrySetting has a size greater than zero and if it is then open the 
                'RegistryKey that it describes
                If (registrySetting.Length > 0) Then
                    registrySettings.Close()
                    registrySettings = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\RenroTia\adTempus\" & registrySetting, False)
                End If
            End If
            ' GetValue returns the supplied default when the value is missing, so each field keeps
            ' its current value unless the registry has one.
            consoleVersion = registrySettings.GetValue("InstalledVersion", consoleVersion)
            ProductID = registrySettings.GetValue("ProductID", ProductID)
            'Read the last update check version and the welcome page client data from the registry
            lastUpdateCheckVersion = ""
            clientData = ""
            lastUpdateCheckVersion = registrySettings.GetValue("LastUpdateCheckVersion", lastUpdateCheckVersion)
            clientData = registrySettings.GetValue("WelcomeClientData", clientData)

        Catch ex As Exception
            'Do nothing if reading the registry settings fails
        End Try

        'Hide ADSImport options if ADS is not installed
        If Not IsADSInstalled() Then
            mnuADSImport.Visible = False
            MenuItem7.Visible = False
        End If

        Return True

    End Function

#End Region ' Form Startup

    ''' <summary>
    ''' Detects the import library by trying to construct a session. Any exception during
    ''' construction, such as an unregistered component, counts as not installed.
    ''' </summary>
    Private Function IsADSInstalled() As Boolean

        Dim theSession As ADSSession = Nothing
        Try
            theSession = New ADSSession
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

#Region " Form Closing "

    Private registryKey As Microsoft.Win32.RegistryKey
    Private serverRegKey As Microsoft.Win32.RegistryKey
    ''' <summary>
    ''' Startup order matters here: settings are migrated and loaded before Initialize reads the
    ''' registry, and the splash text is updated before each stage. Any exception aborts the whole
    ''' sequence, shows the error and closes the form.
    ''' </summary>
    Private Sub dlgConsole_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            ShowHourglass(True)
            ' The testing menu is removed from the main menu on every start.
            mnuMain.MenuItems.Remove(mnuTesting)
            main.ShowSplashStatus("Loading settings")
            MigrateRegistrySettings()
            LoadWindowSettings()
            Initialize()
            LoadSettings()

            'Store the location of the help file for use elsewhere in the program
            _helpfile = _appPath & "\adtempus.chm"
            ' The help path is pushed into the shared UI settings so that other components can
            ' open help without asking the form.
            RenroTia.adTempus.UI.settings.GetSettings.HelpFileName = _helpfile
            main.ShowSplashStatus("Loading addins")
            LoadAddins()

            main.ShowSplashStatus("Loading wizards")
            LoadWizards()

            main.ShowSplashStatus("Loading plugins")
            LoadPlugins()

            main.ShowSplashStatus("Loading templates")
            LoadTemplates()

            main.ShowSplashStatus("Loading reports")
            LoadReports()

            main.ShowSplashStatus("Updating Welcome page")
            LoadWelcomePage()
            AutoCheckForUpdates()

            main.ShowSplashStatus("Loading server connections")
            ' The service state is captured before servers load; it is only used for the warning
            ' at the end of this method.
            serviceStatus = GetServiceStatus()
            LoadServers()

            main.ShowSplashStatus("Opening")
            ServersNode.Expand()
            ' When there is no welcome node, the first server is selected instead.
            If (WelcomeNode Is Nothing) Then
                SelectFirstServer()
            Else
                SelectNode(WelcomeNode)
            End If
            Timer1.Start()

            ' The wait happens only when the splash option is on, at least one server node exists
            ' and the servers are not already connected; connectionWaitInterval sizes the progress
            ' bar.
            If splashDuringConnect AndAlso ServersNode.Nodes.Count > 0 AndAlso Not serversConnected Then
                main.ShowSplashStatus("Connecting")
                main.ShowSplashProgressBar(connectionWaitInterval, 1)
                WaitForConnections()
            End If

            ' These delegates must be assigned before the refresh thread starts, because
            ' RefreshNode skips the UI-thread phase while InvokeRefreshNode is Nothing.
            InvokeRemovePanel = New RemovePanelDelegate(AddressOf DoRemovePanel)
            InvokeRefreshNode = New RefreshNodeDelegate(AddressOf DoRefreshNode)
            InvokeConnectionFailed = New ConnectionFailedDelegate(AddressOf DoConnectionFailed)
            ' A background thread does not keep the process alive once the form closes; it runs in
            ' the multithreaded apartment.
            refreshThread = New Thread(AddressOf RefreshLoop)
            refreshThread.IsBackground = True
            refreshThread.Priority = ThreadPriority.Normal
            refreshThread.SetApartmentState(ApartmentState.MTA)
            refreshThread.Start()

            'Dump the splash screen and raise the curtain to reveal adTempus
            If Not main.SplashScreen Is Nothing Then
                main.SplashScreen.Close()
                main.SplashScreen = Nothing
            End If

            ShowHourglass(False)

            'Check for no schedulers
            If (ServersNode.Nodes.Count = 0) Then
                ErrorHandling.ShowMessage("The adTempus service is not installed on this computer. To administer the adTempus service on a different computer, select ""Connect Server"" from the File menu.", ADErrorSeverity.Informational, "", Me)
                Return
            End If

            'Check service status
            If serviceStatus = ServiceStatusEnum.Installed Then
                ErrorHandling.ShowMessage("The adTempus service installed on this computer but is not running. To adTempus on this computer, you must start the adTempus service using the Services tool in the Windows Control Panel.", ADErrorSeverity.Informational, "", Me)
            End If

        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Maps the local service to three states. It returns NotInstalled when the controller lookup
    ''' throws or returns Nothing, Running when the status is Running, and Installed for every other
    ''' status. The controller is disposed on both return paths.
    ''' </summary>
    Private Function GetServiceStatus() As ServiceStatusEnum
        Dim controller As ServiceProcess.ServiceController = Nothing
        Try
            controller = GetServiceController("adtempus")
        Catch ex As Exception
        End Try

        If controller Is Nothing Then Return ServiceStatusEnum.NotInstalled

        Try
            If controller.Status = ServiceProcess.ServiceControllerStatus.Running Then
                Return ServiceStatusEnum.Running
            End If

            Return ServiceStatusEnum.Installed
        Finally
            controller.Dispose()
        End Try
    End Function

#End Region ' Form Closing

#Region " Menu Event Handlers "

    Private Sub mnuConnectServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConnectServer.Click, cmAddServer.Click
        AddNewConnection()
    End Sub

    ''' <summary>
    ''' Creates a new connection object from the manager and lets the user edit it in a dialog; a
    ''' server node is added only on OK. The new node is expanded only when the connection is
    ''' already live.
    ''' </summary>
    Friend Sub AddNewConnection()

        Try
            Dim conn As RenroTia.adTempus.UI.ServerConnection = connectionManager.NewConnection()
            Dim dlg As RenroTia.adTempus.UI.dlgServerConnection = New RenroTia.adTempus.UI.dlgServerConnection(conn)
            dlg.ShowDialog(Me)
            If (dlg.DialogResult = DialogResult.OK) Then
                Dim newNode As ServerNode = AddServer(conn, True, False)
                ServersNode.Expand()
                If conn.IsConnected Then
                    newNode.Expand()
                End If
            End If
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Me)
        Finally
        End Try

    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuConsoleOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub mnuGeneralOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGeneralOptions.Click
        ' Each server-scoped dialog needs a selected server and silently does nothing without one.
        Dim server As ServerConnection = GetSelectedServer()
        If server Is Nothing Then Return

        Dim dlg As dlgSchedulerOptions = New dlgSchedulerOptions(server.Context)
        dlg.ShowDialog(Me)
    End Sub

    Private Sub mnuNotificationSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotificationSetup.Click
        Dim server As ServerConnection = GetSelectedServer()
        If server Is Nothing Then Return
        Dim dlg As dlgNotificationOptions = New dlgNotificationOptions(server.Context)
        dlg.ShowDialog(Me)
    End Sub

    Private Sub mnuCredentialProfiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCredentialProfiles.Click
        Dim server As ServerConnection = GetSelectedServer()
        If server Is Nothing Then Return
        Dim dlg As dlgCredentialProfiles = New dlgCredentialProfiles(server.Context)
        dlg.ShowDialog(Me)
    End Sub

    Private Sub mnuADSImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuADSImport.Click
        Dim server As ServerConnection = GetSelectedServer()
        If server Is Nothing Then Return

        Dim lock As RenroTia.adTempus.Client.ILock = Nothing

        Try
            Dim dlg As dlgADSImportWizard = New dlgADSImportWizard(server.Context)
            dlg.ShowDialog(Me)
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        Finally
            utils.ReleaseCOMObject(lock)
        End Try

    End Sub

#Region " Import/Export "

    ''' <summary>
    ''' The import wizard runs on a duplicate of the selected connection, so it works in its own
    ''' session; the duplicate is disconnected once the wizard closes. Nothing happens for a missing
    ''' or disconnected selection.
    ''' </summary>
    Private Sub mnuDataImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDataImport.Click
        Dim selectedServerNode As ServerNode = GetSelectedServerNode()
        If selectedServerNode Is Nothing Then Return
        If Not selectedServerNode.Server.IsConnected() Then Return

        Dim secondInstance As RenroTia.adTempus.UI.ServerConnection
        Try
            ' A failure to duplicate is reported with its message, and the import is abandoned.
            secondInstance = selectedServerNode.Server.Duplicate()
        Catch ex As Exception
            ErrorHandling.ShowError("Could not create connection to server for import: " & ex.Message)
            Return
        End Try

        Dim dlg As dlgImportWizard = New dlgImportWizard(secondInstance.Context)
        dlg.ShowDialog(Me)
        secondInstance.Disconnect()
    End Sub

    ''' <summary>
    ''' Unlike import, export uses the selected node's own connection.
    ''' </summary>
    Private Sub mnuDataExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDataExport.Click
        Dim selectedServerNode As ServerNode = GetSelectedServerNode()
        If selectedServerNode Is Nothing Then Return
        If Not selectedServerNode.Server.IsConnected() Then Return
        Dim dlg As dlgExport = New dlgExport(selectedServerNode.Server.Context)
        dlg.ShowDialog(Me)
    End Sub

#End Region ' Import/Export 

#Region " View "

    Private Sub mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRefresh.Click
        ' The hourglass covers a synchronous, forced refresh of the selected server.
        ShowHourglass(True)
        RefreshSelectedServer()
        ShowHourglass(False)
    End Sub

#End Region ' View

#Region " Help "

    Private Sub mnuHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpContents.Click
        System.Windows.Forms.Help.ShowHelp(Me, _helpfile, HelpNavigator.TableOfContents, Nothing)
    End Sub

    Private Sub mnuHelpCurrentView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpCurrentView.Click
        ' Help is shown only for console tree nodes, using their keyword; any other selection does
        ' nothing.
        If TypeOf selectedNode Is ConsoleTreeNode Then
            RenroTia.adTempus.UI.help.ShowHelp(DirectCast(selectedNode, ConsoleTreeNode).HelpKeyword, Me, Nothing)
        End If
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim server As RenroTia.adTempus.UI.ServerConnection = GetSelectedServer()
        Dim aboutDialog As dlgAbout
        ' The About dialog receives the selected server's scheduler, or Nothing when no server is
        ' selected.
        If server Is Nothing Then
            aboutDialog = New dlgAbout(Nothing)
        Else
            aboutDialog = New dlgAbout(server.Scheduler)
        End If
        aboutDialog.ShowDialog(Me)

    End Sub

    Private Sub mnuConsoleRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConsoleRefresh.Click
        RefreshConsole(False)
    End Sub

#End Region ' Help

#End Region ' Menu Event Handlers


    ''' <summary>
    ''' Runs on the background thread for the form's lifetime, waking every second. When
    ''' refreshCountdown expires it refreshes each connected, non-frozen server, reports servers
    ''' whose connection failed, and resets the countdowns. Only a thread abort ends the loop; every
    ''' other exception is ignored and the loop keeps going.
    ''' </summary>
    Private Sub RefreshLoop()
        While (True)

            Try

                Thread.Sleep(1000)

                refreshCountdown -= 1
                If refreshCountdown <= 0 Then
                    collapsedRefreshCountdown -= 1

                    ' The tree belongs to the UI thread, so the node array is built there through
                    ' a blocking Invoke, and the loop then works on that snapshot.
                    Dim serverNodes As ServerNode() = DirectCast(Invoke(New GetServerNodesDelegate(AddressOf GetServerNodes)), ServerNode())
                    For Each scheduler As ServerNode In serverNodes
                        ' Errors are caught per server so that one failing server does not stop
                        ' the others from refreshing.
                        Try
                            If scheduler.Server.IsConnected() Then
                                If scheduler.Server.Scheduler.ConnectionStatus = ConnectionStatusEnum.csConnectionFailed Then
                                    ConnectionFailed(scheduler)
                                ElseIf Not scheduler.Server.Scheduler.IsFrozen Then
                                    ' Collapsed nodes refresh only when the collapsed countdown
                                    ' has run out; expanded nodes refresh on every pass.
                                    If collapsedRefreshCountdown <= 0 OrElse scheduler.IsExpanded Then
                                        RefreshNode(scheduler, False)
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                    Next

                    ' The refresh interval comes from the RefreshInterval option, defaults to 15
                    ' seconds and is never less than 5.
                    refreshCountdown = Math.Max(5, CInt(Settings.GetLongOption("RefreshInterval", 15)))
                    If collapsedRefreshCountdown <= 0 Then
                        ' This spaces collapsed refreshes about a minute apart: an interval of 15
                        ' gives 60/15 = 4 passes, and an interval of 7 gives 8.57, which rounds to
                        ' 9. Intervals above 60 give 1 or 0, so collapsed nodes refresh on every
                        ' pass.
                        collapsedRefreshCountdown = CInt(60 / refreshCountdown)
                    End If
                End If

            Catch exThreadAbort As ThreadAbortException
                Exit While
            Catch ex As Exception
            End Try

        End While

    End Sub

#Region " Refreshing "

    Private Delegate Function GetServerNodesDelegate() As ServerNode()

    ''' <summary>
    ''' The array is sized to the child count; every child of ServersNode must be a ServerNode or
    ''' the copy fails.
    ''' </summary>
    Private Function GetServerNodes() As ServerNode()
        Dim nodes(ServersNode.Nodes.Count - 1) As ServerNode
        ServersNode.Nodes.CopyTo(nodes, 0)
        Return nodes
    End Function

    Delegate Sub RefreshNodeDelegate(ByVal node As ConsoleTreeNode, ByVal forceRefresh As Boolean)
    ''' <summary>
    ''' Two phases: BackgroundRefresh runs on the calling thread, then Refresh is run on the UI
    ''' thread through a blocking Invoke. When the caller is already the UI thread, both phases run
    ''' there in sequence.
    ''' </summary>
    Public Sub RefreshNode(ByVal node As ConsoleTreeNode, ByVal forceRefresh As Boolean)
        node.BackgroundRefresh(forceRefresh)

        If Not (InvokeRefreshNode Is Nothing) Then Invoke(InvokeRefreshNode, New Object() {node, forceRefresh})

    End Sub

    Private Sub DoRefreshNode(ByVal node As ConsoleTreeNode, ByVal forceRefresh As Boolean)
        node.Refresh(forceRefresh)
    End Sub

    ''' <summary>
    ''' Refreshes only a selected server that is connected, and always forces the refresh.
    ''' </summary>
    Public Sub RefreshSelectedServer()
        Dim node As ServerNode = GetSelectedServerNode()
        If node Is Nothing Then Return
        If Not node.IsConnected Then Return

        RefreshNode(node, True)
    End Sub

    ''' <summary>
    ''' Refreshes every connected server for Host callers; errors are shown to the user instead of
    ''' being passed back to the caller.
    ''' </summary>
    Public Sub RefreshConsole(ByVal forceRefresh As Boolean) Implements Host.RefreshConsole
        Try
            For Each node As ServerNode In ServersNode.Nodes
                If node.IsConnected Then
                    RefreshNode(node, forceRefresh)
                End If
            Next
        Catch ex As Exception
            ErrorHandling.ShowError(ex, Nothing)
        Finally
        End Try
    End Sub

#End Region ' Refreshing

#Region " Host Interface "

    Public Function GetForm() As System.Windows.Forms.Form Implements Host.GetForm
        Return Me
    End Function

    Public ReadOnly Property AppPath() As String Implements Host.AppPath
        Get
            Return _appPath
        End Get
    End Property

    Public ReadOnly Property HelpFile() As String Implements Host.HelpFile
        Get
            Return _helpfile
        End Get
    End Property

    ''' <summary>
    ''' Sets or clears the wait cursor for the current thread.
    ''' </summary>
    Public Sub ShowHourglass(ByVal setting As Boolean) Implements Host.ShowHourglass
        If setting Then
            Cursor.Current = Cursors.WaitCursor
        Else
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Public Function GetIcon() As System.Drawing.Icon Implements Host.GetIcon
        Return Me.Icon
    End Function

    Public Function GetStringResource(ByVal key As String) As String Implements Host.GetStringResource
        Return RenroTia.adTempus.UI.GlobalResources.GetStringResource(key)
    End Function

    Public Function GetStringResource(ByVal key As String, ByVal ParamArray tokens() As String) As String Implements Host.GetStringResource
        Return RenroTia.adTempus.UI.GlobalResources.GetStringResource(key, tokens)
    End Function

    ''' <summary>
    ''' These path getters return the fields as they stand, which start as empty strings.
    ''' </summary>
    Public Function GetTemplatePath() As String Implements Host.GetTemplatePath
        Return templatePath
    End Function

    Public Function GetUserTemplatePath() As String Implements Host.GetUserTemplatePath
        Return userTemplatePath
    End Function

    Public Function GetReportPath() As String Implements Host.GetReportPath
        Return reportPath
    End Function

    Public Function IsReportingInstalled() As Boolean Implements Host.IsReportingInstalled
        Return reportingInstalled
    End Function

    ''' <summary>
    ''' Reports the assembly version, which is separate from the version string that Initialize
    ''' reads from the file version and the registry.
    ''' </summary>
    Private ReadOnly Property HostConsoleVersion() As Version Implements Host.ConsoleVersion
        Get
            Return GetType(dlgConsole).Assembly.GetName().Version
        End Get
    End Property

#End Region ' Host Interface

End Class

#End Region ' Console Form
