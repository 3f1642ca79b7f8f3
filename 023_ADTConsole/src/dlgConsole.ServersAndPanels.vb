' Handles the console's startup configuration, its list of scheduler server connections, the
' navigation tree and right-hand panels, a per-run temporary folder, and the server context-menu
' commands. Settings come from machine and user registry keys, then application options, then
' config-file options. The folder and welcome-page values they set are used later to build the
' tree's Welcome and Servers nodes. Each server appears in two places that must be kept in step:
' an entry in connectionManager.Connections and a ServerNode under ServersNode, linked through the
' connection's TreeNode property. On closing, every connection is disconnected before the window,
' options and server list are written back and the temporary folder is deleted. With Option
' Compare Text, all string comparisons done with = in this file ignore case.
Option Compare Text

#Region "Imports"

Imports RenroTia
Imports RenroTia.adLM
Imports log4net

#End Region


Partial Public Class dlgConsole
    Inherits System.Windows.Forms.Form
    Implements RenroTia.adTempus.UI.Host

#Region "Connection Manager"
#End Region

#Region "Controls"

#Region "Welcome Page"
#End Region

    'Currently displayed panel


#End Region

    ''' <summary>
    ''' Scans every installed service on each call and returns the first whose name matches,
    ''' ignoring case. Returns Nothing when no service matches.
    ''' </summary>
    Private Function GetServiceController(ByVal serviceName As String) As ServiceProcess.ServiceController

        Dim s As ServiceProcess.ServiceController
        Dim a() As ServiceProcess.ServiceController = ServiceProcess.ServiceController.GetServices
        For Each s In a
            If s.ServiceName = serviceName Then Return s
        Next

        Return Nothing

    End Function

    Private Sub WaitForConnections()
        ' Pumps the message loop until serversConnected is True. In the code here, only
        ' LoadServers sets it, when no saved connection exists and the local service is installed
        ' but not running.
        Do Until serversConnected
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Shows the first server at startup. If that server is connected, its job node is shown;
    ''' otherwise the server node itself is selected. Any exception is swallowed so startup goes on.
    ''' </summary>
    Private Sub SelectFirstServer()

        Try

            If ServersNode.Nodes.Count = 0 Then Exit Sub

            Dim n As ServerNode
            ' The assignment takes it for granted that ServersNode holds only ServerNode children,
            ' which AddServer keeps true.
            n = ServersNode.Nodes.Item(0)
            If n.GetServerConnection.IsConnected Then
                n.Expand()
                SelectNode(n.JobNode)
            Else
                SelectNode(n)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Runs only once connectionManager exists, so a form that closes before servers were loaded
    ''' saves nothing. Every connection is disconnected before anything is persisted.
    ''' </summary>
    Private Sub dlgConsole_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If connectionManager Is Nothing Then
            Exit Sub
        End If

        For Each sc As RenroTia.adTempus.UI.ServerConnection In connectionManager.Connections
            sc.Disconnect()
        Next

        ' Restoring the normal state first means SaveWindowSettings reads the form while it has
        ' its normal-state bounds.
        If WindowState <> FormWindowState.Normal Then WindowState = FormWindowState.Normal

        ' Passing Nothing makes SelectNode deselect the current console node and fall back to
        ' ServersNode.
        SelectNode(Nothing)
        SaveWindowSettings()
        RenroTia.adTempus.UI.settings.ApplicationSettings.SaveFile()
        ' Rewrites the Connections key from the current list. Servers removed during the session
        ' are therefore no longer stored.
        SaveServers()
        RemoveTempDirectory()

    End Sub

    Private Sub LoadSettings()

        ' The registry and application settings are read first, so that the config file's
        ' welcome page URLs follow the liveWelcomePage they set.
        LoadRegistrySettings()
        LoadConfigFileSettings()

    End Sub

    ''' <summary>
    ''' liveWelcomePage is resolved in layers, and each later source overrides the one before it.
    ''' The layers are the field's current value, then the machine key, then the user key, then the
    ''' application option. Example: with the machine value at 1 and the user value at 0, the user's
    ''' 0 wins before the application option is read.
    ''' </summary>
    Private Sub LoadRegistrySettings()

        ' Reset first so that a failed registry read leaves reporting turned off.
        reportingInstalled = False

        Try

            Dim settings As Microsoft.Win32.RegistryKey
            settings = RenroTia.adTempus.UI.settings.GetSettings.MachineSettings("")
            ' Only a stored value of exactly 1 turns the feature on. Any other number leaves it
            ' off.
            If CInt(settings.GetValue("ReportingInstalled", 0)) = 1 Then
                reportingInstalled = True
            End If
            ' Screen-capture mode fixes the border and forces an 800 by 600 window.
            If CInt(settings.GetValue("ScreenCaptureMode", 0)) = 1 Then
                Me.FormBorderStyle = FormBorderStyle.FixedSingle
                Me.Width = 800
                Me.Height = 600
            End If

            ' RegistryKey.GetValue returns the supplied default when the name is missing. The
            ' machine read therefore falls back to the current flag, and the user read then falls
            ' back to the machine result.
            Dim welcomeValue As Integer = CInt(settings.GetValue("LiveWelcomePage", IIf(liveWelcomePage, 1, 0)))
            welcomeValue = CInt(RenroTia.adTempus.UI.settings.GetSettings.UserSettings("").GetValue("LiveWelcomePage", welcomeValue))
            If welcomeValue = 1 Then
                liveWelcomePage = True
            Else
                liveWelcomePage = False
            End If
        Catch ex As Exception

        End Try


        ' This line sits outside the Try, so it runs even when the registry reads throw. The
        ' registry result is passed as the default.
        liveWelcomePage = RenroTia.adTempus.UI.settings.ApplicationSettings.GetBooleanOption("LiveWelcomePage", liveWelcomePage)
    End Sub

    ''' <summary>
    ''' Must run after LoadRegistrySettings, because the welcome URLs depend on liveWelcomePage. The
    ''' folder paths fall back to subfolders of _appPath. The user template path is always under the
    ''' user's documents folder and cannot be configured here.
    ''' </summary>
    Private Sub LoadConfigFileSettings()

        htmlFolder = Settings.GetStringOption("Folders/HTMLDocs", _appPath & "\htmldocs")
        reportPath = Settings.GetStringOption("Folders/Reports", _appPath & "\reports")
        templatePath = Settings.GetStringOption("Folders/Templates", _appPath & "\templates")
        userTemplatePath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "adTempus\templates")
        pluginPath = Settings.GetStringOption("Folders/Plugins", _appPath & "\plugins")

        ' The query string carries consoleVersion, lastUpdateCheckVersion and clientData to the
        ' remote welcome page.
        welcomePageprimaryURL = "http://www.vendor.example/adtempus/welcome/welcome300.aspx?version=" & consoleVersion & "&LastUpdateCheckVersion=" & lastUpdateCheckVersion & "&clientData=" & clientData
        ' The fallback page is a local file URI. It becomes an empty string if htmlFolder is not
        ' an absolute path.
        welcomePagesecondaryURL = PathToURI(htmlFolder & "\staticwelcome.htm")
        useWelcomePage = Settings.GetBooleanOption("WelcomePage/visible", True)
        ' The config-file WelcomePage section is read only when the page is visible, the live page
        ' is still enabled, and the section exists. live=false switches to the static page.
        ' Otherwise, url and backupUrl may replace both addresses.
        If useWelcomePage AndAlso liveWelcomePage AndAlso Settings.OptionSpecified("WelcomePage") Then

            If Not Settings.GetBooleanOption("WelcomePage/live", True) Then
                liveWelcomePage = False
                welcomePageprimaryURL = PathToURI(htmlFolder & "\staticwelcome.htm")
            Else
                welcomePageprimaryURL = Settings.GetStringOption("WelcomePage/url", welcomePageprimaryURL)
                welcomePagesecondaryURL = Settings.GetStringOption("WelcomePage/backupUrl", welcomePagesecondaryURL)
            End If
        End If
        ' Final guard for when the live page is off, whether from registry, application or config
        ' settings. Example: a registry LiveWelcomePage of 0 skips the block above, and this line
        ' then points the primary URL at the static file.
        If Not liveWelcomePage Then welcomePageprimaryURL = PathToURI(htmlFolder & "\staticwelcome.htm")
    End Sub

    ''' <summary>
    ''' An addin load failure is logged and not rethrown, so the console still starts without
    ''' addins.
    ''' </summary>
    Private Sub LoadAddins()

        Try

            theAddinManager.LoadAddins()

        Catch ex As Exception
            log.Error("Error while loading addins", ex)
        End Try

    End Sub

    ''' <summary>
    ''' The built-in job wizard is added after the Try, so it is present even when loading the other
    ''' wizards fails. Sorting comes afterwards so it takes its sorted place.
    ''' </summary>
    Private Sub LoadWizards()

        Try
            theWizardManager.LoadWizards()
        Catch ex As Exception
            log.Error("Error while loading wizards", ex)
        End Try

        theWizardManager.AddWizard(New adTempus.UI.BasicJobWizard)
        theWizardManager.SortWizards()

    End Sub

    ''' <summary>
    ''' pluginPath comes from LoadConfigFileSettings, which must have run first. Failures are only
    ''' logged.
    ''' </summary>
    Private Sub LoadPlugins()

        Try
            pluginManager.LoadPlugins(pluginPath, True)
        Catch ex As Exception
            log.Error("Error while loading plugins", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Uses useWelcomePage and the URLs chosen in LoadConfigFileSettings. When the page is hidden,
    ''' no Welcome node is created.
    ''' </summary>
    Private Sub LoadWelcomePage()

        If Not useWelcomePage Then Exit Sub

        WelcomeNode = CreateBrowserNode("Welcome", welcomePageprimaryURL, welcomePagesecondaryURL)
        WelcomeNode.ImageIndex = 8
        WelcomeNode.HelpKeyword = ">Nodes/Welcome"
        consoleTree.Nodes.Add(WelcomeNode)

    End Sub

    Public Function PathToURI(ByVal path As String) As String

        Try
            Dim u As Uri = New Uri(path)
            Return u.AbsoluteUri.ToString
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Same conversion as PathToURI, for a file name joined to htmlFolder with a backslash.
    ''' </summary>
    Public Function HTMLFileURI(ByVal filename As String) As String

        Try
            Dim u As Uri = New Uri(htmlFolder & "\" & filename)
            Return u.AbsoluteUri.ToString
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Restores the form's saved placement, the tree width (150 by default) and both clock options,
    ''' using their current values as defaults. The 100-pixel minimum keeps a tiny saved size from
    ''' leaving the window unusable. Any error leaves the remaining values as they were.
    ''' </summary>
    Private Sub LoadWindowSettings()

        Try

            adTempus.UI.settings.ApplicationSettings.LoadSettings("Console", Me)

            consoleTree.Width = CInt(Settings.GetLongOption("MainTree/Width", 150))

            options.showServerClock = Settings.GetBooleanOption("ShowServerClock", options.showServerClock)
            options.showLocalClock = Settings.GetBooleanOption("ShowLocalClock", options.showLocalClock)

            If Me.Height < 100 Then Me.Height = 100
            If Me.Width < 100 Then Me.Width = 100

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Uses the same keys that LoadWindowSettings reads, so a key name changed here must also
    ''' change there. There is no Try here, so an exception stops the later save steps in the
    ''' Closing handler.
    ''' </summary>
    Private Sub SaveWindowSettings()

        Settings.SaveSettings("Console", Me)
        Settings.SetOption("MainTree/Width", consoleTree.Width)

        Settings.SetOption("ShowServerClock", options.showServerClock)
        Settings.SetOption("ShowLocalClock", options.showLocalClock)

    End Sub

    ''' <summary>
    ''' Migration happens only on the first run, when the per-user versioned key does not exist yet.
    ''' That key is created, and the Console subtree of the older parent key is copied into it. Once
    ''' the key exists, later runs exit at the check below, even if an earlier copy failed. Finally
    ''' closes both keys, and it also runs on that early Exit Sub.
    ''' </summary>
    Private Sub MigrateRegistrySettings()
        Dim newSettingsKey As Microsoft.Win32.RegistryKey = Nothing
        Dim oldSettingsKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            Try
                newSettingsKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\RenroTia\adTempus\3.0")
            Catch ex As Exception
            End Try


            If Not newSettingsKey Is Nothing Then Exit Sub

            ' The earlier OpenSubKey result is read-only. CreateSubKey returns a writable key,
            ' which CopyKey needs as its target.
            newSettingsKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\RenroTia\adTempus\3.0", Microsoft.Win32.RegistryKeyPermissionCheck.Default)


            Try
                oldSettingsKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\RenroTia\adTempus")
            Catch ex As Exception
            End Try


            If Not oldSettingsKey Is Nothing Then

                CopyKey(oldSettingsKey, "Console", newSettingsKey)

            End If

        Catch ex As Exception
            log.Error("Migration of Registry entries failed", ex)
        Finally
            If newSettingsKey IsNot Nothing Then newSettingsKey.Close()
            If oldSettingsKey IsNot Nothing Then oldSettingsKey.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Copies depth-first: first all values of the source key, then each subkey by recursion.
    ''' Nothing happens when the source subkey is missing. CreateSubKey opens an existing target, so
    ''' values with the same name are overwritten. Each value's registry kind is inferred from the
    ''' object GetValue returns.
    ''' </summary>
    Private Sub CopyKey(ByVal sourceParent As Microsoft.Win32.RegistryKey, ByVal keyName As String, ByVal targetParent As Microsoft.Win32.RegistryKey)

        Dim sourceKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            sourceKey = sourceParent.OpenSubKey(keyName, False)
        Catch ex As Exception
        End Try

        If sourceKey Is Nothing Then
            Exit Sub
        End If

        Dim targetKey As Microsoft.Win32.RegistryKey
        targetKey = targetParent.CreateSubKey(keyName)

        Dim valueNames() As String
        valueNames = sourceKey.GetValueNames()
        Dim v As String
        For Each v In valueNames
            targetKey.SetValue(v, sourceKey.GetValue(v))
        Next

        ' The array is reused, now holding subkey names instead of value names.
        valueNames = sourceKey.GetSubKeyNames()
        Dim s As String
        For Each s In valueNames
            CopyKey(sourceKey, s, targetKey)
        Next
        targetKey.Close()
        sourceKey.Close()


    End Sub

#Region "Servers"

    ''' <summary>
    ''' Builds the Servers root node and then one ServerNode per subkey of the user's Connections
    ''' key. A connection is added only when its LoadFrom returns True, and its connectOnStartup
    ''' flag decides whether a background connect starts. The splash and wait-interval options read
    ''' here are stored for use outside this method.
    ''' </summary>
    Private Sub LoadServers()

        ServersNode = CreateBrowserNode("adTempus Servers", HTMLFileURI("servers.htm"), "")
        ServersNode.HelpKeyword = ">Nodes/Servers"
        ServersNode.ContextMenu = cmServerRoot
        ServersNode.ImageIndex = 7
        consoleTree.Nodes.Add(ServersNode)

        RenroTia.adTempus.UI.ErrorHandling.TraceMessage("Loading servers", "")
        Dim connectionsKey As Microsoft.Win32.RegistryKey
        connectionsKey = RenroTia.adTempus.UI.settings.GetSettings.UserSettings("Connections")
        Dim subkey As Microsoft.Win32.RegistryKey
        Dim connectionNames() As String
        Dim thisServer As RenroTia.adTempus.UI.ServerConnection = Nothing
        connectionNames = connectionsKey.GetSubKeyNames
        splashDuringConnect = Settings.GetBooleanOption("SplashDuringConnect", True)
        connectionWaitInterval = CInt(Settings.GetLongOption("ServerConnectWaitInterval", 30))

        For I As Integer = 0 To connectionsKey.SubKeyCount - 1
            ' Example: with three saved connections the splash shows "(1 of 3)" through "(3 of
            ' 3)".
            ShowSplashStatus("Loading servers (" & (I + 1) & " of " & connectionsKey.SubKeyCount & ")")
            subkey = connectionsKey.OpenSubKey(connectionNames(I))
            RenroTia.adTempus.UI.ErrorHandling.TraceMessage("Loading " & subkey.Name, "")
            thisServer = connectionManager.NewConnection
            If thisServer.LoadFrom(subkey) Then
                AddServer(thisServer, thisServer.connectOnStartup, True)
            End If
            subkey.Close()
        Next
        connectionsKey.Close()

        ' Fallback when no saved server loaded. If the local service is running, a default
        ' connection is added and connected in the background. If it is only installed, the
        ' connection is added unconnected and serversConnected is set, so WaitForConnections
        ' returns at once.
        If ServersNode.Nodes.Count = 0 Then
            If serviceStatus = ServiceStatusEnum.Installed OrElse serviceStatus = ServiceStatusEnum.Running Then
                thisServer = connectionManager.NewConnection
                AddServer(thisServer, serviceStatus = ServiceStatusEnum.Running, True)
                If serviceStatus = ServiceStatusEnum.Installed Then serversConnected = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds the connection to Connections, adds its node under ServersNode, and sets the
    ''' connection's TreeNode back-pointer that FindNodeForServer relies on. When connectNow is
    ''' True, backgroundConnect chooses between BackgroundConnect and the blocking ConnectServer.
    ''' </summary>
    Private Function AddServer(ByVal connection As RenroTia.adTempus.UI.ServerConnection, ByVal connectNow As Boolean, ByVal backgroundConnect As Boolean) As ServerNode

        RenroTia.adTempus.UI.ErrorHandling.TraceMessage("Adding server " & connection.ServerName, "")
        connectionManager.Connections.Add(connection)

        Dim n As ServerNode = New ServerNode(connection)
        ServersNode.Nodes.Add(n)
        connection.TreeNode = n
        If connectNow Then
            If backgroundConnect Then
                connection.BackgroundConnect(adtApp)

            Else
                ConnectServer(n)
            End If
        End If
        Return n

    End Function

    ''' <summary>
    ''' Shows the hourglass around the blocking Connect and returns its result. If Connect throws,
    ''' the exception propagates before the hourglass is cleared.
    ''' </summary>
    Friend Function ConnectServer(ByVal sn As ServerNode) As Boolean

        RenroTia.adTempus.UI.ErrorHandling.TraceMessage("Connecting server " & sn.Server.ServerName, "")
        ShowHourglass(True)
        Dim ret As Boolean = sn.Server.Connect(adtApp)
        ShowHourglass(False)
        Return ret

    End Function

    ''' <summary>
    ''' Matches by object identity, not by server name. Exiting right after Remove means the
    ''' enumeration never advances over the changed collection.
    ''' </summary>
    Private Sub RemoveServer(ByVal s As RenroTia.adTempus.UI.ServerConnection)

        For Each x As RenroTia.adTempus.UI.ServerConnection In connectionManager.Connections
            If x Is s Then
                connectionManager.Connections.Remove(s)
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Deletes the whole Connections subtree and writes it again from the live list, so order and
    ''' membership follow Connections exactly. With no connections, an empty key remains, and the
    ''' next LoadServers falls back to the local-service default.
    ''' </summary>
    Private Sub SaveServers()

        Dim settings As Microsoft.Win32.RegistryKey
        settings = RenroTia.adTempus.UI.settings.GetSettings.UserSettings("")

        If RenroTia.adTempus.UI.settings.SubkeyExists(settings, "Connections") Then
            settings.DeleteSubKeyTree("Connections")
        End If

        Dim cx As Microsoft.Win32.RegistryKey
        cx = settings.CreateSubKey("Connections")

        For Each sc As RenroTia.adTempus.UI.ServerConnection In connectionManager.Connections
            sc.SaveTo(cx)
        Next
        cx.Close()
        settings.Close()

    End Sub

#End Region

#Region "Selection"

    ''' <summary>
    ''' Returns the node last recorded by consoleTree_AfterSelect.
    ''' </summary>
    Friend Function GetSelectedNode() As System.Windows.Forms.TreeNode
        Return selectedNode
    End Function

#End Region

#Region "Retrieve Special Nodes"

    ''' <summary>
    ''' Relies on the TreeNode back-pointer set in AddServer. The result is Nothing when the
    ''' connection or its TreeNode is Nothing.
    ''' </summary>
    Public Function FindNodeForServer(ByVal connection As RenroTia.adTempus.UI.ServerConnection) As ServerNode
        If connection Is Nothing Then
            Return Nothing
        End If
        Return CType(connection.TreeNode, ServerNode)
    End Function

#End Region

#Region "Data retrieval"

    Private Function GetSelectedServer() As RenroTia.adTempus.UI.ServerConnection

        Dim n As ServerNode = GetSelectedServerNode()
        If n Is Nothing Then Return Nothing
        Return n.Server

    End Function

    ''' <summary>
    ''' Any console node, whether job, queue or server, resolves upward to its server through
    ''' GetServerNode. A plain TreeNode or no selection gives Nothing.
    ''' </summary>
    Private Function GetSelectedServerNode() As ServerNode

        Dim node As System.Windows.Forms.TreeNode = GetSelectedNode()
        If Not TypeOf node Is ConsoleTreeNode Then Return Nothing
        Return CType(node, ConsoleTreeNode).GetServerNode

    End Function

    ''' <summary>
    ''' The Calling* helpers use the node the context menu was opened on, which can differ from the
    ''' selected node.
    ''' </summary>
    Private Function GetCallingGroupNode() As JobListNode

        If consoleTree.ContextMenuSource Is Nothing Then Return Nothing
        If Not TypeOf (consoleTree.ContextMenuSource) Is JobListNode Then Return Nothing

        Return CType(consoleTree.ContextMenuSource, JobListNode)
    End Function

    Private Function GetCallingQueueNode() As QueueNode

        If consoleTree.ContextMenuSource Is Nothing Then Return Nothing
        If Not TypeOf (consoleTree.ContextMenuSource) Is QueueNode Then Return Nothing

        Return CType(consoleTree.ContextMenuSource, QueueNode)
    End Function

    Private Function GetCallingServerNode() As ServerNode

        If consoleTree.ContextMenuSource Is Nothing Then Return Nothing
        Return consoleTree.ContextMenuSource.GetServerNode

    End Function

#End Region

#Region "Panel Handling"

    ''' <summary>
    ''' Invoke runs the delegate on the form's UI thread and blocks the caller until it finishes, so
    ''' other threads can ask for a panel to be removed. Any failure is ignored.
    ''' </summary>
    Friend Sub RemovePanel(ByVal p As ConsolePanel)
        Try
            Invoke(InvokeRemovePanel, New Object() {p})
        Catch e As Exception
        End Try
    End Sub

    Private Sub DoRemovePanel(ByVal p As ConsolePanel)
        Try
            rightPanel.Controls.Remove(p)
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Docks the panel to fill the right pane. Bringing CurrentPanel back to the front keeps the
    ''' visible panel unchanged when a panel is added in the background.
    ''' </summary>
    Friend Sub AddPanel(ByVal p As ConsolePanel)

        rightPanel.Controls.Add(p)
        p.Dock = DockStyle.Fill
        If CurrentPanel IsNot Nothing Then
            CurrentPanel.BringToFront()
        End If

    End Sub

    ''' <summary>
    ''' Order matters. The panel is added if absent, the old panel is deactivated, and only then is
    ''' the new one shown on top and recorded. Earlier panels stay in rightPanel.Controls behind it.
    ''' If newPanel is already current, it is deactivated and shown again.
    ''' </summary>
    Friend Sub ActivatePanel(ByVal newPanel As ConsolePanel)

        If Not rightPanel.Controls.Contains(newPanel) Then
            AddPanel(newPanel)
        End If

        If CurrentPanel IsNot Nothing Then
            CurrentPanel.Deactivate()
        End If

        newPanel.Visible = True
        newPanel.BringToFront()
        CurrentPanel = newPanel

    End Sub

    ''' <summary>
    ''' Each browser node gets its own BrowserPanel, with a primary URL and a fallback URL.
    ''' </summary>
    Friend Function CreateBrowserNode(ByVal nodeName As String, ByVal primaryURL As String, ByVal secondaryURL As String) As PanelNode
        Return New PanelNode(Nothing, nodeName, New BrowserPanel(Nothing, primaryURL, secondaryURL), "", Nothing)
    End Function

    ''' <summary>
    ''' The previous console node is deselected only when the selection really changes. Nothing is
    ''' redirected to ServersNode. Assigning consoleTree.SelectedNode raises AfterSelect, which
    ''' calls back in with the same node. On that inner pass, only the ConsoleTreeNode.SelectNode
    ''' step runs.
    ''' </summary>
    Friend Sub SelectNode(ByVal node As System.Windows.Forms.TreeNode)

        ShowHourglass(True)
        If consoleTree.SelectedNode IsNot node And TypeOf consoleTree.SelectedNode Is ConsoleTreeNode Then CType(consoleTree.SelectedNode, ConsoleTreeNode).DeselectNode()
        If node Is Nothing Then node = ServersNode
        If consoleTree.SelectedNode IsNot node Then consoleTree.SelectedNode = node
        If TypeOf node Is ConsoleTreeNode Then CType(consoleTree.SelectedNode, ConsoleTreeNode).SelectNode()

        ShowHourglass(False)

    End Sub

    ''' <summary>
    ''' Mouse and keyboard selections pass through SelectNode so they get the same deselect and
    ''' select handling.
    ''' </summary>
    Private Sub consoleTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles consoleTree.AfterSelect
        selectedNode = e.Node
        SelectNode(e.Node)
    End Sub

    ''' <summary>
    ''' A console node can refuse expansion through CanExpand. Plain tree nodes always expand.
    ''' </summary>
    Private Sub consoleTree_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles consoleTree.BeforeExpand
        If TypeOf e.Node Is ConsoleTreeNode Then
            If Not CType(e.Node, ConsoleTreeNode).CanExpand Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub consoleTree_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles consoleTree.AfterExpand
        ShowHourglass(True)
        If TypeOf e.Node Is ConsoleTreeNode Then
            CType(e.Node, ConsoleTreeNode).AfterExpand()
        End If
        ShowHourglass(False)
    End Sub

    Private Sub consoleTree_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles consoleTree.AfterCollapse
        ShowHourglass(True)
        If TypeOf e.Node Is ConsoleTreeNode Then
            CType(e.Node, ConsoleTreeNode).AfterCollapse()
        End If
        ShowHourglass(False)
    End Sub


#End Region

#Region "Temp Directory Management"

    ''' <summary>
    ''' Deletes the folder and everything in it. Nothing happens when no folder was ever created,
    ''' and errors such as locked files are ignored. The name is kept, so a later GetTempDirectory
    ''' reuses the same path.
    ''' </summary>
    Public Sub RemoveTempDirectory()

        Try

            If String.IsNullOrEmpty(tempDirectoryName) Then Exit Sub
            Dim info As System.IO.DirectoryInfo
            info = New System.IO.DirectoryInfo(tempDirectoryName)
            If info.Exists Then info.Delete(True)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The name is chosen once per run from the temp path, a prefix and a new GUID, ending in a
    ''' backslash. In VB, a Nothing string also equals "". The folder is created again if it was
    ''' deleted.
    ''' </summary>
    Public Function GetTempDirectory() As String

        If tempDirectoryName = "" Then
            Dim guid As System.Guid
            guid = System.Guid.NewGuid
            tempDirectoryName = System.IO.Path.GetTempPath & "adTempus" & guid.ToString & "\"
        End If

        Dim info As System.IO.DirectoryInfo
        info = New System.IO.DirectoryInfo(tempDirectoryName)
        If Not info.Exists Then info.Create()

        Return tempDirectoryName

    End Function


#End Region


#Region "Server Context Menu"

    ''' <summary>
    ''' Acts only when the menu was opened on a server node.
    ''' </summary>
    Private Sub cmDisconnectServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmDisconnectServer.Click

        If consoleTree.ContextMenuSource Is Nothing Then Exit Sub
        If Not TypeOf (consoleTree.ContextMenuSource) Is ServerNode Then Exit Sub
        DisconnectServer(CType(consoleTree.ContextMenuSource, ServerNode))

    End Sub

    ''' <summary>
    ''' Finds the node by connection identity among the Servers children. Nothing happens if no node
    ''' matches.
    ''' </summary>
    Public Sub DisconnectServer(ByVal connection As RenroTia.adTempus.UI.ServerConnection)

        For Each n As ServerNode In ServersNode.Nodes
            If n.Server Is connection Then
                DisconnectServer(n)
                Exit Sub
            End If
        Next
    End Sub

    Friend Sub DisconnectServer(ByVal node As ServerNode)

        ' When something under this server is being viewed, selection moves to the server node
        ' itself before its children collapse.
        If GetSelectedServerNode() Is node Then consoleTree.SelectedNode = node
        node.Server.Disconnect()
        ' Both the normal and the selected image are set to index 5.
        node.ImageIndex = 5
        node.SelectedImageIndex = 5
        node.Collapse()

    End Sub

    ''' <summary>
    ''' Marshals to the UI thread and waits there.
    ''' </summary>
    Friend Sub ConnectionFailed(ByVal node As ServerNode)
        Invoke(InvokeConnectionFailed, New Object() {node})
    End Sub

    Private Sub DoConnectionFailed(ByVal node As ServerNode)
        ' The node is disconnected before the modal error appears, so the tree already shows the
        ' lost state.
        Dim e As adTempus.Client.ADError = RenroTia.adTempus.UI.ErrorHandling.CreateADError("The connection to server """ & node.Text & """ has been lost.", adTempus.Client.ADErrorSeverity.Critical)
        DisconnectServer(node)
        RenroTia.adTempus.UI.ErrorHandling.ShowError(e, Me)
    End Sub

    ''' <summary>
    ''' Moves the selection off any node of this server, then disconnects it and removes it from
    ''' both the tree and Connections. The next SaveServers therefore drops it.
    ''' </summary>
    Private Sub cmRemoveServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmRemoveServer.Click

        If consoleTree.ContextMenuSource Is Nothing Then Exit Sub
        If Not TypeOf (consoleTree.ContextMenuSource) Is ServerNode Then Exit Sub

        Dim n As ServerNode = CType(consoleTree.ContextMenuSource, ServerNode)

        'If we are currently looking at a node from this server, deselect it
        If TypeOf consoleTree.SelectedNode Is ConsoleTreeNode Then

            If CType(consoleTree.SelectedNode, ConsoleTreeNode).GetServerNode Is n Then
                SelectNode(ServersNode)
            End If

        End If

        n.Server.Disconnect()
        ServersNode.Nodes.Remove(n)
        RemoveServer(n.Server)

    End Sub

    Private Sub cmConnectionProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmConnectionProperties.Click

        If consoleTree.ContextMenuSource Is Nothing Then Exit Sub
        If Not TypeOf (consoleTree.ContextMenuSource) Is ServerNode Then Exit Sub

        ' The assignment converts the menu source to ServerNode implicitly. The type check above
        ' guarantees it is one.
        Dim server As ServerNode = consoleTree.ContextMenuSource
        Dim p As RenroTia.adTempus.UI.dlgServerConnection = New RenroTia.adTempus.UI.dlgServerConnection(server.Server)
        p.allowServerChange = False
        ' The dialog's result is not used, and server changes are disabled in it.
        p.ShowDialog(Me)

    End Sub

    Private Sub cmNewJob_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmNewJob.Click
        NewJob(GetCallingServerNode(), Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns an unsaved job or Nothing. Example: with no group and no queue, the job goes into
    ''' the server's root group, with no permission check, and no queue. A supplied group or queue
    ''' must allow atsaNewJob, or an error is shown and Nothing returned.
    ''' </summary>
    Friend Function CreateJob(ByVal node As ServerNode, ByVal parentGroup As adTempus.Client.JobGroup, ByVal queue As adTempus.Client.JobQueue) As adTempus.Client.Job


        If node Is Nothing Then Return Nothing

        If parentGroup Is Nothing Then
            parentGroup = node.GetServerConnection.GetRootGroup
        Else
            If Not parentGroup.CanPerform(adTempus.Client.SecurityActionsEnum.atsaNewJob) Then
                RenroTia.adTempus.UI.ErrorHandling.ShowError("You do not have permission to assign jobs to group """ & parentGroup.Name & """")
                Return Nothing
            End If
        End If

        If Not queue Is Nothing Then
            If Not queue.CanPerform(adTempus.Client.SecurityActionsEnum.atsaNewJob) Then
                RenroTia.adTempus.UI.ErrorHandling.ShowError("You do not have permission to assign jobs to queue """ & queue.Name & """")
                Return Nothing
            End If
        End If


        Try
            Dim newJob As adTempus.Client.Job
            newJob = CType(node.Server.Scheduler.CreateObject(adTempus.Client.ClassIDEnum.atmClassJob), adTempus.Client.Job)
            If Not parentGroup Is Nothing Then
                newJob.Group = parentGroup
            End If
            If Not queue Is Nothing Then
                newJob.JobQueue = queue
            End If
            Return newJob

        Catch ex As Exception
            RenroTia.adTempus.UI.ErrorHandling.ShowError(ex, Nothing)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Freezes the scheduler for the whole edit dialog. The lock is released in Finally, which also
    ''' runs on the early Exit Sub. A Nothing node makes Freeze throw, and that error is shown. The
    ''' node is refreshed only when the dialog returns OK.
    ''' </summary>
    Friend Sub NewJob(ByVal node As ServerNode, ByVal parentGroup As adTempus.Client.JobGroup, ByVal queue As adTempus.Client.JobQueue)

        Dim tempLock As adTempus.Client.ILock = Nothing

        Try

            tempLock = node.Server.Scheduler.Freeze()

            Dim newJob As adTempus.Client.Job = CreateJob(node, parentGroup, queue)
            If newJob Is Nothing Then Exit Sub

            Dim editDialog As RenroTia.adTempus.UI.dlgEditJob
            editDialog = New RenroTia.adTempus.UI.dlgEditJob(node.Server.Context, newJob)

            If editDialog.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                node.Refresh(False)
            End If

        Catch ex As Exception
            RenroTia.adTempus.UI.ErrorHandling.ShowError(ex, Nothing)
        Finally
            adTempus.UI.utils.ReleaseCOMObject(tempLock)
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same server lookup as cmNewJob_Click, but opens the wizard path.
    ''' </summary>
    Private Sub cmNewJobWizard_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmNewJobWizard.Click
        NewJobWizard(GetCallingServerNode(), Nothing, Nothing)
    End Sub

#End Region




End Class
