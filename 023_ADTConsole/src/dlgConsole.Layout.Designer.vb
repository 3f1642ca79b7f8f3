Partial Class dlgConsole
    Inherits System.Windows.Forms.Form
    Implements RenroTia.adTempus.UI.Host

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgConsole))
        Me.mnuMain = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuConnectServer = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.mnuTools = New System.Windows.Forms.MenuItem()
        Me.mnuCredentialProfiles = New System.Windows.Forms.MenuItem()
        Me.mnuImportExport = New System.Windows.Forms.MenuItem()
        Me.mnuDataImport = New System.Windows.Forms.MenuItem()
        Me.mnuDataExport = New System.Windows.Forms.MenuItem()
        Me.cmCreateTemplate = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.mnuADSImport = New System.Windows.Forms.MenuItem()
        Me.MenuItem44 = New System.Windows.Forms.MenuItem()
        Me.mnuSearchReplace = New System.Windows.Forms.MenuItem()
        Me.mnuGotoJob = New System.Windows.Forms.MenuItem()
        Me.MenuItem17 = New System.Windows.Forms.MenuItem()
        Me.mnuServerOptions = New System.Windows.Forms.MenuItem()
        Me.mnuGeneralOptions = New System.Windows.Forms.MenuItem()
        Me.mnuNotificationSetup = New System.Windows.Forms.MenuItem()
        Me.mnuConsoleOptions = New System.Windows.Forms.MenuItem()
        Me.mnuView = New System.Windows.Forms.MenuItem()
        Me.mnuRefresh = New System.Windows.Forms.MenuItem()
        Me.mnuTesting = New System.Windows.Forms.MenuItem()
        Me.mnuBrowserDialog = New System.Windows.Forms.MenuItem()
        Me.mnuConsoleRefresh = New System.Windows.Forms.MenuItem()
        Me.mnuCacheContents = New System.Windows.Forms.MenuItem()
        Me.mnuServerCacheContents = New System.Windows.Forms.MenuItem()
        Me.mnuDataFetch = New System.Windows.Forms.MenuItem()
        Me.mnuToggleTimeLocalize = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuHelpContents = New System.Windows.Forms.MenuItem()
        Me.mnuHelpCurrentView = New System.Windows.Forms.MenuItem()
        Me.mnuCheckForUpdatesSeparator = New System.Windows.Forms.MenuItem()
        Me.mnuCheckForUpdates = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        Me.sbLocalClock = New System.Windows.Forms.StatusBarPanel()
        Me.sbServerClock = New System.Windows.Forms.StatusBarPanel()
        Me.sbTimezone = New System.Windows.Forms.StatusBarPanel()
        Me.sbDebugInfo = New System.Windows.Forms.StatusBarPanel()
        Me.TreeImages = New System.Windows.Forms.ImageList(Me.components)
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.rightPanel = New System.Windows.Forms.Panel()
        Me.errorIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.jobStatusIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.cmServerRoot = New System.Windows.Forms.ContextMenu()
        Me.cmAddServer = New System.Windows.Forms.MenuItem()
        Me.cmServerNode = New System.Windows.Forms.ContextMenu()
        Me.cmDisconnectServer = New System.Windows.Forms.MenuItem()
        Me.cmRemoveServer = New System.Windows.Forms.MenuItem()
        Me.cmConnectionProperties = New System.Windows.Forms.MenuItem()
        Me.cmQueuesNode = New System.Windows.Forms.ContextMenu()
        Me.cmQueuesNodeNewQueue = New System.Windows.Forms.MenuItem()
        Me.MenuItem16 = New System.Windows.Forms.MenuItem()
        Me.cmQueueSecurity = New System.Windows.Forms.MenuItem()
        Me.cmQueueNode = New System.Windows.Forms.ContextMenu()
        Me.cmEditQueue = New System.Windows.Forms.MenuItem()
        Me.cmDeleteQueue = New System.Windows.Forms.MenuItem()
        Me.cmNewQueue = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.cmHoldQueue = New System.Windows.Forms.MenuItem()
        Me.cmReleaseQueue = New System.Windows.Forms.MenuItem()
        Me.MenuItem11 = New System.Windows.Forms.MenuItem()
        Me.cmNewJobInQueue = New System.Windows.Forms.MenuItem()
        Me.cmJobsNode = New System.Windows.Forms.ContextMenu()
        Me.cmNewJob = New System.Windows.Forms.MenuItem()
        Me.cmNewJobWizard = New System.Windows.Forms.MenuItem()
        Me.cmNewJobTemplate = New System.Windows.Forms.MenuItem()
        Me.MenuItem13 = New System.Windows.Forms.MenuItem()
        Me.cmNewRootGroup = New System.Windows.Forms.MenuItem()
        Me.cmJobGroupNode = New System.Windows.Forms.ContextMenu()
        Me.cmNewJobForGroup = New System.Windows.Forms.MenuItem()
        Me.cmNewJobWizardForGroup = New System.Windows.Forms.MenuItem()
        Me.cmNewJobFromTemplate = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.cmEditGroup = New System.Windows.Forms.MenuItem()
        Me.cmNewSubGroup = New System.Windows.Forms.MenuItem()
        Me.mnuDeleteGroup = New System.Windows.Forms.MenuItem()
        Me.mnuDuplicateGroup = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.cmHoldAllInGroup = New System.Windows.Forms.MenuItem()
        Me.cmReleaseAllInGroup = New System.Windows.Forms.MenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmScriptsNode = New System.Windows.Forms.ContextMenu()
        Me.cmScriptsSecurity = New System.Windows.Forms.MenuItem()
        Me.cmHolidaysNode = New System.Windows.Forms.ContextMenu()
        Me.cmNewHolidaySet = New System.Windows.Forms.MenuItem()
        Me.MenuItem27 = New System.Windows.Forms.MenuItem()
        Me.cmHolidaySecurity = New System.Windows.Forms.MenuItem()
        Me.cmSchedulesNode = New System.Windows.Forms.ContextMenu()
        Me.cmNewSharedSchedule = New System.Windows.Forms.MenuItem()
        Me.MenuItem30 = New System.Windows.Forms.MenuItem()
        Me.cmSharedScheduleSecurity = New System.Windows.Forms.MenuItem()
        Me.cmScriptNode = New System.Windows.Forms.ContextMenu()
        Me.cmNewSharedScript = New System.Windows.Forms.MenuItem()
        Me.MenuItem34 = New System.Windows.Forms.MenuItem()
        Me.cmSharedScriptSecurity = New System.Windows.Forms.MenuItem()
        Me.cmScriptLibraryNode = New System.Windows.Forms.ContextMenu()
        Me.cmNewScriptLibrary = New System.Windows.Forms.MenuItem()
        Me.MenuItem37 = New System.Windows.Forms.MenuItem()
        Me.cmScriptLibrarySecurity = New System.Windows.Forms.MenuItem()
        Me.cmRemoteAgentsNode = New System.Windows.Forms.ContextMenu()
        Me.cmNewRemoteAgent = New System.Windows.Forms.MenuItem()
        Me.MenuItem40 = New System.Windows.Forms.MenuItem()
        Me.cmRemoteAgentSecurity = New System.Windows.Forms.MenuItem()
        Me.consoleTree = New ADTConsole.MainConsoleTree()
        CType(Me.sbLocalClock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbServerClock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbTimezone, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbDebugInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuTools, Me.mnuView, Me.mnuTesting, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConnectServer, Me.mnuExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuConnectServer
        '
        Me.mnuConnectServer.Index = 0
        Me.mnuConnectServer.Text = "&Connect Server..."
        '
        'mnuExit
        '
        Me.mnuExit.Index = 1
        Me.mnuExit.Text = "E&xit"
        '
        'mnuTools
        '
        Me.mnuTools.Index = 1
        Me.mnuTools.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCredentialProfiles, Me.mnuImportExport, Me.MenuItem44, Me.mnuSearchReplace, Me.mnuGotoJob, Me.MenuItem17, Me.mnuServerOptions, Me.mnuConsoleOptions})
        Me.mnuTools.Text = "&Tools"
        '
        'mnuCredentialProfiles
        '
        Me.mnuCredentialProfiles.Index = 0
        Me.mnuCredentialProfiles.Text = "Credential Profiles..."
        '
        'mnuImportExport
        '
        Me.mnuImportExport.Index = 1
        Me.mnuImportExport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDataImport, Me.mnuDataExport, Me.cmCreateTemplate, Me.MenuItem7, Me.mnuADSImport})
        Me.mnuImportExport.Text = "&Import/Export"
        '
        'mnuDataImport
        '
        Me.mnuDataImport.Index = 0
        Me.mnuDataImport.Text = "&Import..."
        '
        'mnuDataExport
        '
        Me.mnuDataExport.Index = 1
        Me.mnuDataExport.Text = "&Export..."
        '
        'cmCreateTemplate
        '
        Me.cmCreateTemplate.Index = 2
        Me.cmCreateTemplate.Text = "Create Job &Template..."
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 3
        Me.MenuItem7.Text = "-"
        '
        'mnuADSImport
        '
        Me.mnuADSImport.Index = 4
        Me.mnuADSImport.Text = "&Arcana Scheduler Import..."
        '
        'MenuItem44
        '
        Me.MenuItem44.Index = 2
        Me.MenuItem44.Text = "-"
        '
        'mnuSearchReplace
        '
        Me.mnuSearchReplace.Enabled = False
        Me.mnuSearchReplace.Index = 3
        Me.mnuSearchReplace.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.mnuSearchReplace.Text = "&Find and Replace..."
        '
        'mnuGotoJob
        '
        Me.mnuGotoJob.Enabled = False
        Me.mnuGotoJob.Index = 4
        Me.mnuGotoJob.Shortcut = System.Windows.Forms.Shortcut.CtrlG
        Me.mnuGotoJob.Text = "&Go to Job"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 5
        Me.MenuItem17.Text = "-"
        '
        'mnuServerOptions
        '
        Me.mnuServerOptions.Index = 6
        Me.mnuServerOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuGeneralOptions, Me.mnuNotificationSetup})
        Me.mnuServerOptions.Text = "Server &Options"
        '
        'mnuGeneralOptions
        '
        Me.mnuGeneralOptions.Index = 0
        Me.mnuGeneralOptions.Text = "General &Options..."
        '
        'mnuNotificationSetup
        '
        Me.mnuNotificationSetup.Index = 1
        Me.mnuNotificationSetup.Text = "&Notification Setup..."
        '
        'mnuConsoleOptions
        '
        Me.mnuConsoleOptions.Index = 7
        Me.mnuConsoleOptions.Text = "&Console Options..."
        '
        'mnuView
        '
        Me.mnuView.Index = 2
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRefresh})
        Me.mnuView.Text = "&View"
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Index = 0
        Me.mnuRefresh.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.mnuRefresh.Text = "&Refresh"
        '
        'mnuTesting
        '
        Me.mnuTesting.Index = 3
        Me.mnuTesting.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBrowserDialog, Me.mnuConsoleRefresh, Me.mnuCacheContents, Me.mnuServerCacheContents, Me.mnuDataFetch, Me.mnuToggleTimeLocalize})
        Me.mnuTesting.Text = "Testing"
        '
        'mnuBrowserDialog
        '
        Me.mnuBrowserDialog.Index = 0
        Me.mnuBrowserDialog.Text = "Browser Dialog"
        '
        'mnuConsoleRefresh
        '
        Me.mnuConsoleRefresh.Index = 1
        Me.mnuConsoleRefresh.Text = "Console Refresh"
        '
        'mnuCacheContents
        '
        Me.mnuCacheContents.Index = 2
        Me.mnuCacheContents.Text = "List Cache Contents"
        '
        'mnuServerCacheContents
        '
        Me.mnuServerCacheContents.Index = 3
        Me.mnuServerCacheContents.Text = "List Server Cache Contents"
        '
        'mnuDataFetch
        '
        Me.mnuDataFetch.Index = 4
        Me.mnuDataFetch.Text = "Data Fetch"
        '
        'mnuToggleTimeLocalize
        '
        Me.mnuToggleTimeLocalize.Index = 5
        Me.mnuToggleTimeLocalize.Text = "Toggle Time Localize"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 4
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpContents, Me.mnuHelpCurrentView, Me.mnuCheckForUpdatesSeparator, Me.mnuCheckForUpdates, Me.MenuItem9, Me.mnuHelpAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpContents
        '
        Me.mnuHelpContents.Index = 0
        Me.mnuHelpContents.Text = "&Contents"
        '
        'mnuHelpCurrentView
        '
        Me.mnuHelpCurrentView.Index = 1
        Me.mnuHelpCurrentView.Text = "&Help for current view"
        '
        'mnuCheckForUpdatesSeparator
        '
        Me.mnuCheckForUpdatesSeparator.Index = 2
        Me.mnuCheckForUpdatesSeparator.Text = "-"
        '
        'mnuCheckForUpdates
        '
        Me.mnuCheckForUpdates.Index = 3
        Me.mnuCheckForUpdates.Text = "Chec&k for updates..."
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 4
        Me.MenuItem9.Text = "-"
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Index = 5
        Me.mnuHelpAbout.Text = "&About adTempus"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 374)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbLocalClock, Me.sbServerClock, Me.sbTimezone, Me.sbDebugInfo})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(759, 22)
        Me.StatusBar1.TabIndex = 0
        Me.StatusBar1.Text = "StatusBar1"
        '
        'sbLocalClock
        '
        Me.sbLocalClock.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbLocalClock.Name = "sbLocalClock"
        Me.sbLocalClock.Width = 10
        '
        'sbServerClock
        '
        Me.sbServerClock.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbServerClock.Name = "sbServerClock"
        Me.sbServerClock.Width = 10
        '
        'sbTimezone
        '
        Me.sbTimezone.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbTimezone.Name = "sbTimezone"
        Me.sbTimezone.Width = 10
        '
        'sbDebugInfo
        '
        Me.sbDebugInfo.Alignment = System.Windows.Forms.HorizontalAlignment.Right
        Me.sbDebugInfo.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbDebugInfo.Name = "sbDebugInfo"
        Me.sbDebugInfo.Width = 712
        '
        'TreeImages
        '
        Me.TreeImages.ImageStream = CType(resources.GetObject("TreeImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeImages.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeImages.Images.SetKeyName(0, "")
        Me.TreeImages.Images.SetKeyName(1, "")
        Me.TreeImages.Images.SetKeyName(2, "")
        Me.TreeImages.Images.SetKeyName(3, "")
        Me.TreeImages.Images.SetKeyName(4, "log.gif")
        Me.TreeImages.Images.SetKeyName(5, "disconnectedserver.gif")
        Me.TreeImages.Images.SetKeyName(6, "connectedserver.gif")
        Me.TreeImages.Images.SetKeyName(7, "servers.gif")
        Me.TreeImages.Images.SetKeyName(8, "smallicon.gif")
        Me.TreeImages.Images.SetKeyName(9, "query.gif")
        Me.TreeImages.Images.SetKeyName(10, "notification.gif")
        Me.TreeImages.Images.SetKeyName(11, "notificationperson.gif")
        Me.TreeImages.Images.SetKeyName(12, "notificationgroup.gif")
        Me.TreeImages.Images.SetKeyName(13, "notificationprovider.gif")
        Me.TreeImages.Images.SetKeyName(14, "calendar.gif")
        Me.TreeImages.Images.SetKeyName(15, "holidays.gif")
        Me.TreeImages.Images.SetKeyName(16, "agents.gif")
        Me.TreeImages.Images.SetKeyName(17, "reports.gif")
        Me.TreeImages.Images.SetKeyName(18, "script.gif")
        Me.TreeImages.Images.SetKeyName(19, "scriptlibrary.gif")
        Me.TreeImages.Images.SetKeyName(20, "serverwitherrors.gif")
        Me.TreeImages.Images.SetKeyName(21, "error.gif")
        Me.TreeImages.Images.SetKeyName(22, "errordimmed.gif")
        Me.TreeImages.Images.SetKeyName(23, "folderopenwarning.gif")
        Me.TreeImages.Images.SetKeyName(24, "folderopenerror.gif")
        Me.TreeImages.Images.SetKeyName(25, "folderclosedwarning.gif")
        Me.TreeImages.Images.SetKeyName(26, "folderclosederror.gif")
        Me.TreeImages.Images.SetKeyName(27, "folderopenrunning.gif")
        Me.TreeImages.Images.SetKeyName(28, "folderclosedrunning.gif")
        Me.TreeImages.Images.SetKeyName(29, "alerts.gif")
        Me.TreeImages.Images.SetKeyName(30, "alertsinfo.gif")
        Me.TreeImages.Images.SetKeyName(31, "alertswarning.gif")
        Me.TreeImages.Images.SetKeyName(32, "alertserror.gif")
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(158, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 374)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'rightPanel
        '
        Me.rightPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rightPanel.Location = New System.Drawing.Point(161, 0)
        Me.rightPanel.Name = "rightPanel"
        Me.rightPanel.Size = New System.Drawing.Size(598, 374)
        Me.rightPanel.TabIndex = 3
        '
        'errorIcons
        '
        Me.errorIcons.ImageStream = CType(resources.GetObject("errorIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.errorIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.errorIcons.Images.SetKeyName(0, "")
        Me.errorIcons.Images.SetKeyName(1, "")
        Me.errorIcons.Images.SetKeyName(2, "")
        '
        'jobStatusIcons
        '
        Me.jobStatusIcons.ImageStream = CType(resources.GetObject("jobStatusIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.jobStatusIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.jobStatusIcons.Images.SetKeyName(0, "")
        Me.jobStatusIcons.Images.SetKeyName(1, "")
        Me.jobStatusIcons.Images.SetKeyName(2, "")
        Me.jobStatusIcons.Images.SetKeyName(3, "")
        Me.jobStatusIcons.Images.SetKeyName(4, "")
        Me.jobStatusIcons.Images.SetKeyName(5, "")
        Me.jobStatusIcons.Images.SetKeyName(6, "folderopenwarning.gif")
        Me.jobStatusIcons.Images.SetKeyName(7, "folderopenerror.gif")
        Me.jobStatusIcons.Images.SetKeyName(8, "folderclosedwarning.gif")
        Me.jobStatusIcons.Images.SetKeyName(9, "folderclosederror.gif")
        Me.jobStatusIcons.Images.SetKeyName(10, "folderopenrunning.gif")
        Me.jobStatusIcons.Images.SetKeyName(11, "folderclosedrunning.gif")
        '
        'cmServerRoot
        '
        Me.cmServerRoot.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmAddServer})
        '
        'cmAddServer
        '
        Me.cmAddServer.Index = 0
        Me.cmAddServer.Text = "Add Server..."
        '
        'cmServerNode
        '
        Me.cmServerNode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmDisconnectServer, Me.cmRemoveServer, Me.cmConnectionProperties})
        '
        'cmDisconnectServer
        '
        Me.cmDisconnectServer.Index = 0
        Me.cmDisconnectServer.Text = "&Disconnect Server"
        '
        'cmRemoveServer
        '
        Me.cmRemoveServer.Index = 1
        Me.cmRemoveServer.Text = "&Remove Server"
        '
        'cmConnectionProperties
        '
        Me.cmConnectionProperties.Index = 2
        Me.cmConnectionProperties.Text = "Connection &Properties..."
        '
        'cmQueuesNode
        '
        Me.cmQueuesNode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmQueuesNodeNewQueue, Me.MenuItem16, Me.cmQueueSecurity})
        '
        'cmQueuesNodeNewQueue
        '
        Me.cmQueuesNodeNewQueue.Index = 0
        Me.cmQueuesNodeNewQueue.Text = "&New Queue..."
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 1
        Me.MenuItem16.Text = "-"
        '
        'cmQueueSecurity
        '
        Me.cmQueueSecurity.Index = 2
        Me.cmQueueSecurity.Text = "Queue &Security..."
        '
        'cmQueueNode
        '
        Me.cmQueueNode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmEditQueue, Me.cmDeleteQueue, Me.cmNewQueue, Me.MenuItem10, Me.cmHoldQueue, Me.cmReleaseQueue, Me.MenuItem11, Me.cmNewJobInQueue})
        '
        'cmEditQueue
        '
        Me.cmEditQueue.Index = 0
        Me.cmEditQueue.Text = "&Edit..."
        '
        'cmDeleteQueue
        '
        Me.cmDeleteQueue.Index = 1
        Me.cmDeleteQueue.Text = "&Delete"
        '
        'cmNewQueue
        '
        Me.cmNewQueue.Index = 2
        Me.cmNewQueue.Text = "&New Queue..."
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 3
        Me.MenuItem10.Text = "-"
        '
        'cmHoldQueue
        '
        Me.cmHoldQueue.Index = 4
        Me.cmHoldQueue.Text = "&Hold"
        '
        'cmReleaseQueue
        '
        Me.cmReleaseQueue.Index = 5
        Me.cmReleaseQueue.Text = "&Release"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 6
        Me.MenuItem11.Text = "-"
        '
        'cmNewJobInQueue
        '
        Me.cmNewJobInQueue.Index = 7
        Me.cmNewJobInQueue.Text = "New &Job in Queue..."
        '
        'cmJobsNode
        '
        Me.cmJobsNode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmNewJob, Me.cmNewJobWizard, Me.cmNewJobTemplate, Me.MenuItem13, Me.cmNewRootGroup})
        '
        'cmNewJob
        '
        Me.cmNewJob.Index = 0
        Me.cmNewJob.Text = "&New Job..."
        '
        'cmNewJobWizard
        '
        Me.cmNewJobWizard.Index = 1
        Me.cmNewJobWizard.Text = "New Job &Wizard..."
        '
        'cmNewJobTemplate
        '
        Me.cmNewJobTemplate.Index = 2
        Me.cmNewJobTemplate.Text = "New Job from &Template..."
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 3
        Me.MenuItem13.Text = "-"
        '
        'cmNewRootGroup
        '
        Me.cmNewRootGroup.Index = 4
        Me.cmNewRootGroup.Text = "New &Group"
        '
        'cmJobGroupNode
        '
        Me.cmJobGroupNode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmNewJobForGroup, Me.cmNewJobWizardForGroup, Me.cmNewJobFromTemplate, Me.MenuItem14, Me.cmEditGroup, Me.cmNewSubGroup, Me.mnuDeleteGroup, Me.mnuDuplicateGroup, Me.MenuItem15, Me.cmHoldAllInGroup, Me.cmReleaseAllInGroup})
        '
        'cmNewJobForGroup
        '
        Me.cmNewJobForGroup.Index = 0
        Me.cmNewJobForGroup.Text = "&New Job..."
        '
        'cmNewJobWizardForGroup
        '
        Me.cmNewJobWizardForGroup.Index = 1
        Me.cmNewJobWizardForGroup.Text = "New Job &Wizard..."
        '
        'cmNewJobFromTemplate
        '
        Me.cmNewJobFromTemplate.Index = 2
        Me.cmNewJobFromTemplate.Text = "New Job from &Template..."
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 3
        Me.MenuItem14.Text = "-"
        '
        'cmEditGroup
        '
        Me.cmEditGroup.Index = 4
        Me.cmEditGroup.Text = "&Edit Group..."
        '
        'cmNewSubGroup
        '
        Me.cmNewSubGroup.Index = 5
        Me.cmNewSubGroup.Text = "New &Group..."
        '
        'mnuDeleteGroup
        '
        Me.mnuDeleteGroup.Index = 6
        Me.mnuDeleteGroup.Text = "&Delete Group..."
        '
        'mnuDuplicateGroup
        '
        Me.mnuDuplicateGroup.Index = 7
        Me.mnuDuplicateGroup.Text = "D&uplicate Group..."
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 8
        Me.MenuItem15.Text = "-"
        '
        'cmHoldAllInGroup
        '
        Me.cmHoldAllInGroup.Index = 9
        Me.cmHoldAllInGroup.Text = "Hold &all jobs in group"
        '
        'cmReleaseAllInGroup
        '
        Me.cmReleaseAllInGroup.Index = 10
        Me.cmReleaseAllInGroup.Text = "Release a&ll jobs in group"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'cmScriptsNode
        '
        Me.cmScriptsNode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmScriptsSecurity})
        '
        'cmScriptsSecurity
        '
        Me.cmScriptsSecurity.Index = 0
        Me.cmScriptsSecurity.Text = "Script &Security..."
        '
        'cmHolidaysNode
        '
        Me.cmHolidaysNode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmNewHolidaySet, Me.MenuItem27, Me.cmHolidaySecurity})
        '
        'cmNewHolidaySet
        '
        Me.cmNewHolidaySet.Index = 0
        Me.cmNewHolidaySet.Text = "&New Holiday Set..."
        '
        'MenuItem27
        '
        Me.MenuItem27.Index = 1
        Me.MenuItem27.Text = "-"
        '
        'cmHolidaySecurity
        '
        Me.cmHolidaySecurity.Index = 2
        Me.cmHolidaySecurity.Text = "Holiday &Security"
        '
        'cmSchedulesNode
        '
        Me.cmSchedulesNode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmNewSharedSchedule, Me.MenuItem30, Me.cmSharedScheduleSecurity})
        '
        'cmNewSharedSchedule
        '
        Me.cmNewSharedSchedule.Index = 0
        Me.cmNewSharedSchedule.Text = "&New Shared Schedule..."
        '
        'MenuItem30
        '
        Me.MenuItem30.Index = 1
        Me.MenuItem30.Text = "-"
        '
        'cmSharedScheduleSecurity
        '
        Me.cmSharedScheduleSecurity.Index = 2
        Me.cmSharedScheduleSecurity.Text = "Shared Schedule &Security"
        '
        'cmScriptNode
        '
        Me.cmScriptNode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmNewSharedScript, Me.MenuItem34, Me.cmSharedScriptSecurity})
        '
        'cmNewSharedScript
        '
        Me.cmNewSharedScript.Index = 0
        Me.cmNewSharedScript.Text = "&New Shared Script..."
        '
        'MenuItem34
        '
        Me.MenuItem34.Index = 1
        Me.MenuItem34.Text = "-"
        '
        'cmSharedScriptSecurity
        '
        Me.cmSharedScriptSecurity.Index = 2
        Me.cmSharedScriptSecurity.Text = "Script &Security..."
        '
        'cmScriptLibraryNode
        '
        Me.cmScriptLibraryNode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmNewScriptLibrary, Me.MenuItem37, Me.cmScriptLibrarySecurity})
        '
        'cmNewScriptLibrary
        '
        Me.cmNewScriptLibrary.Index = 0
        Me.cmNewScriptLibrary.Text = "&New Script Library..."
        '
        'MenuItem37
        '
        Me.MenuItem37.Index = 1
        Me.MenuItem37.Text = "-"
        '
        'cmScriptLibrarySecurity
        '
        Me.cmScriptLibrarySecurity.Index = 2
        Me.cmScriptLibrarySecurity.Text = "Script Library &Security..."
        '
        'cmRemoteAgentsNode
        '
        Me.cmRemoteAgentsNode.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cmNewRemoteAgent, Me.MenuItem40, Me.cmRemoteAgentSecurity})
        '
        'cmNewRemoteAgent
        '
        Me.cmNewRemoteAgent.Index = 0
        Me.cmNewRemoteAgent.Text = "&New Remote Agent..."
        '
        'MenuItem40
        '
        Me.MenuItem40.Index = 1
        Me.MenuItem40.Text = "-"
        '
        'cmRemoteAgentSecurity
        '
        Me.cmRemoteAgentSecurity.Index = 2
        Me.cmRemoteAgentSecurity.Text = "Remote Agent &Security..."
        '
        'consoleTree
        '
        Me.consoleTree.AllowDrop = True
        Me.consoleTree.Dock = System.Windows.Forms.DockStyle.Left
        Me.consoleTree.HideSelection = False
        Me.consoleTree.ImageIndex = 0
        Me.consoleTree.ImageList = Me.TreeImages
        Me.consoleTree.Location = New System.Drawing.Point(0, 0)
        Me.consoleTree.Name = "consoleTree"
        Me.consoleTree.SelectedImageIndex = 0
        Me.consoleTree.Size = New System.Drawing.Size(158, 374)
        Me.consoleTree.TabIndex = 1
        '
        'dlgConsole
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(759, 396)
        Me.Controls.Add(Me.rightPanel)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.consoleTree)
        Me.Controls.Add(Me.StatusBar1)
        Me.Menu = Me.mnuMain
        Me.Name = "dlgConsole"
        Me.Text = "adTempus Console"
        CType(Me.sbLocalClock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbServerClock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbTimezone, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbDebugInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mnuDuplicateGroup As System.Windows.Forms.MenuItem
End Class
