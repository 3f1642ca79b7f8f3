<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dbinstall
    Inherits adWizardForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim WindowsClassicWizardRenderer1 As ActiproSoftware.Wizard.WindowsClassicWizardRenderer = New ActiproSoftware.Wizard.WindowsClassicWizardRenderer()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dbinstall))
        Me.PageWelcome = New ActiproSoftware.Wizard.WizardWelcomePage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PageExpressInstallationOptions = New ActiproSoftware.Wizard.WizardPage()
        Me.cbShowSQLUi = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.sqlInstallDir = New System.Windows.Forms.TextBox()
        Me.PageReadyToInstall = New ActiproSoftware.Wizard.WizardPage()
        Me.setupSummary = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PageProgress = New ActiproSoftware.Wizard.WizardPage()
        Me.outputBox = New System.Windows.Forms.TextBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PageSelectActions = New ActiproSoftware.Wizard.WizardPage()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbRestartService = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cbInstallSQLExpress = New System.Windows.Forms.CheckBox()
        Me.cbSetRegistry = New System.Windows.Forms.CheckBox()
        Me.cbCreateDatabase = New System.Windows.Forms.CheckBox()
        Me.PageMSDEDetected = New ActiproSoftware.Wizard.WizardPage()
        Me.rbContinueMSDE = New System.Windows.Forms.RadioButton()
        Me.rbUpgradeMSDE = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PageMSDEUpgrade = New ActiproSoftware.Wizard.WizardPage()
        Me.lnkMSDEUpgradeInfo = New System.Windows.Forms.LinkLabel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PageSQLDownload = New ActiproSoftware.Wizard.WizardPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lnkExpressInfo = New System.Windows.Forms.LinkLabel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.PageInstallOrConfigure = New ActiproSoftware.Wizard.WizardPage()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.rbUseExternalDatabase = New System.Windows.Forms.RadioButton()
        Me.rbInstallSQLExpress = New System.Windows.Forms.RadioButton()
        Me.PageSQLServerOptions = New ActiproSoftware.Wizard.WizardPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.sqlServerDatabaseName = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.sqlServerInstanceName = New System.Windows.Forms.TextBox()
        Me.sqlServerUseNamedInstance = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.sqlServerName = New System.Windows.Forms.TextBox()
        Me.sqlServerRemote = New System.Windows.Forms.RadioButton()
        Me.sqlServerLocal = New System.Windows.Forms.RadioButton()
        Me.PageSQLServerAuthentication = New ActiproSoftware.Wizard.WizardPage()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.sqlServerPassword = New System.Windows.Forms.TextBox()
        Me.sqlServerUserID = New System.Windows.Forms.TextBox()
        Me.sqlServerSSAuthentication = New System.Windows.Forms.RadioButton()
        Me.sqlServerWindowsAuthentication = New System.Windows.Forms.RadioButton()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.PageExpressAvailable = New ActiproSoftware.Wizard.WizardPage()
        Me.rbExternalInstance = New System.Windows.Forms.RadioButton()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.rbUseMSDE = New System.Windows.Forms.RadioButton()
        Me.PageConvertAccess = New ActiproSoftware.Wizard.WizardPage()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.rbImportAccessYes = New System.Windows.Forms.RadioButton()
        CType(Me.Wizard, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PageWelcome.SuspendLayout()
        Me.PageExpressInstallationOptions.SuspendLayout()
        Me.PageReadyToInstall.SuspendLayout()
        Me.PageProgress.SuspendLayout()
        Me.PageSelectActions.SuspendLayout()
        Me.PageMSDEDetected.SuspendLayout()
        Me.PageMSDEUpgrade.SuspendLayout()
        Me.PageSQLDownload.SuspendLayout()
        Me.PageInstallOrConfigure.SuspendLayout()
        Me.PageSQLServerOptions.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PageSQLServerAuthentication.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PageExpressAvailable.SuspendLayout()
        Me.PageConvertAccess.SuspendLayout()
        Me.SuspendLayout()
        '
        'Wizard
        '
        Me.Wizard.CancelButtonDialogResult = System.Windows.Forms.DialogResult.None
        Me.Wizard.FinishButtonDialogResult = System.Windows.Forms.DialogResult.None
        Me.Wizard.Pages.AddRange(New ActiproSoftware.Wizard.WizardPage() {Me.PageWelcome, Me.PageSelectActions, Me.PageExpressInstallationOptions, Me.PageReadyToInstall, Me.PageProgress, Me.PageMSDEDetected, Me.PageMSDEUpgrade, Me.PageSQLDownload, Me.PageInstallOrConfigure, Me.PageSQLServerOptions, Me.PageSQLServerAuthentication, Me.PageExpressAvailable, Me.PageConvertAccess})
        Me.Wizard.Renderer = WindowsClassicWizardRenderer1
        '
        'PageWelcome
        '
        Me.PageWelcome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageWelcome.BackColor = System.Drawing.SystemColors.Window
        Me.PageWelcome.CancelButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageWelcome.Controls.Add(Me.Label3)
        Me.PageWelcome.Controls.Add(Me.Label2)
        Me.PageWelcome.Controls.Add(Me.Label1)
        Me.PageWelcome.IsInteriorPage = False
        Me.PageWelcome.Location = New System.Drawing.Point(0, 0)
        Me.PageWelcome.Name = "PageWelcome"
        Me.PageWelcome.PageCaption = ""
        Me.PageWelcome.PageDescription = ""
        Me.PageWelcome.Size = New System.Drawing.Size(517, 349)
        Me.PageWelcome.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(178, 321)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(120, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "To continue, click Next."
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(178, 89)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(316, 224)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "This program will install and/or configure the adTempus database."
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Verdana", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(176, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(309, 55)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Welcome to the adTempus Database Installation and Configuration Wizard"
        '
        'PageExpressInstallationOptions
        '
        Me.PageExpressInstallationOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageExpressInstallationOptions.CancelButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageExpressInstallationOptions.Controls.Add(Me.cbShowSQLUi)
        Me.PageExpressInstallationOptions.Controls.Add(Me.Label4)
        Me.PageExpressInstallationOptions.Controls.Add(Me.sqlInstallDir)
        Me.PageExpressInstallationOptions.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.PageExpressInstallationOptions.FinishButtonVisible = False
        Me.PageExpressInstallationOptions.Location = New System.Drawing.Point(16, 76)
        Me.PageExpressInstallationOptions.Name = "PageExpressInstallationOptions"
        Me.PageExpressInstallationOptions.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageExpressInstallationOptions.PageCaption = "SQL Server Express Options"
        Me.PageExpressInstallationOptions.PageDescription = "Specify settings for SQL Server Express"
        Me.PageExpressInstallationOptions.Size = New System.Drawing.Size(485, 257)
        Me.PageExpressInstallationOptions.TabIndex = 1
        '
        'cbShowSQLUi
        '
        Me.cbShowSQLUi.AutoSize = True
        Me.cbShowSQLUi.Location = New System.Drawing.Point(3, 89)
        Me.cbShowSQLUi.Name = "cbShowSQLUi"
        Me.cbShowSQLUi.Size = New System.Drawing.Size(250, 17)
        Me.cbShowSQLUi.TabIndex = 2
        Me.cbShowSQLUi.Text = "Show SQL Server installation progress windows"
        Me.cbShowSQLUi.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(482, 36)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "The SQL Server program files will be installed to the following directory (approx" & _
            "imately 270MB required):"
        '
        'sqlInstallDir
        '
        Me.sqlInstallDir.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.sqlInstallDir.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.FileSystem
        Me.sqlInstallDir.Location = New System.Drawing.Point(3, 39)
        Me.sqlInstallDir.Name = "sqlInstallDir"
        Me.sqlInstallDir.Size = New System.Drawing.Size(479, 20)
        Me.sqlInstallDir.TabIndex = 0
        '
        'PageReadyToInstall
        '
        Me.PageReadyToInstall.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageReadyToInstall.Controls.Add(Me.setupSummary)
        Me.PageReadyToInstall.Controls.Add(Me.Label10)
        Me.PageReadyToInstall.Controls.Add(Me.Label5)
        Me.PageReadyToInstall.FinishButtonVisible = False
        Me.PageReadyToInstall.Location = New System.Drawing.Point(16, 76)
        Me.PageReadyToInstall.Name = "PageReadyToInstall"
        Me.PageReadyToInstall.PageCaption = "Ready to Install"
        Me.PageReadyToInstall.PageDescription = "Setup is ready to install or configure the adTempus database"
        Me.PageReadyToInstall.Size = New System.Drawing.Size(485, 257)
        Me.PageReadyToInstall.TabIndex = 2
        '
        'setupSummary
        '
        Me.setupSummary.Location = New System.Drawing.Point(14, 36)
        Me.setupSummary.Name = "setupSummary"
        Me.setupSummary.Size = New System.Drawing.Size(449, 191)
        Me.setupSummary.TabIndex = 3
        Me.setupSummary.Text = "Actions"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 11)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(192, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "The following actions will be performed:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 227)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Click Next to begin."
        '
        'PageProgress
        '
        Me.PageProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageProgress.BackButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.PageProgress.BackButtonVisible = False
        Me.PageProgress.CancelButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.PageProgress.CancelButtonVisible = False
        Me.PageProgress.Controls.Add(Me.outputBox)
        Me.PageProgress.Controls.Add(Me.ProgressBar1)
        Me.PageProgress.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageProgress.Location = New System.Drawing.Point(16, 76)
        Me.PageProgress.Name = "PageProgress"
        Me.PageProgress.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.PageProgress.NextButtonVisible = False
        Me.PageProgress.PageCaption = "Installing"
        Me.PageProgress.PageDescription = "Please wait while setup performs the selected actions"
        Me.PageProgress.Size = New System.Drawing.Size(485, 257)
        Me.PageProgress.TabIndex = 3
        '
        'outputBox
        '
        Me.outputBox.AcceptsReturn = True
        Me.outputBox.AcceptsTab = True
        Me.outputBox.Location = New System.Drawing.Point(2, 8)
        Me.outputBox.Multiline = True
        Me.outputBox.Name = "outputBox"
        Me.outputBox.ReadOnly = True
        Me.outputBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.outputBox.Size = New System.Drawing.Size(480, 217)
        Me.outputBox.TabIndex = 2
        Me.outputBox.WordWrap = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 231)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(486, 23)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 1
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'PageSelectActions
        '
        Me.PageSelectActions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageSelectActions.Controls.Add(Me.Label9)
        Me.PageSelectActions.Controls.Add(Me.cbRestartService)
        Me.PageSelectActions.Controls.Add(Me.Label22)
        Me.PageSelectActions.Controls.Add(Me.cbInstallSQLExpress)
        Me.PageSelectActions.Controls.Add(Me.cbSetRegistry)
        Me.PageSelectActions.Controls.Add(Me.cbCreateDatabase)
        Me.PageSelectActions.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.PageSelectActions.Location = New System.Drawing.Point(16, 76)
        Me.PageSelectActions.Name = "PageSelectActions"
        Me.PageSelectActions.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageSelectActions.PageCaption = "Select Actions"
        Me.PageSelectActions.PageDescription = "Select the setup and configuration actions you want to perform"
        Me.PageSelectActions.Size = New System.Drawing.Size(485, 257)
        Me.PageSelectActions.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(35, 210)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(308, 13)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "The service must be restarted for the new settings to take effect"
        '
        'cbRestartService
        '
        Me.cbRestartService.Checked = True
        Me.cbRestartService.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbRestartService.Location = New System.Drawing.Point(15, 189)
        Me.cbRestartService.Name = "cbRestartService"
        Me.cbRestartService.Size = New System.Drawing.Size(272, 24)
        Me.cbRestartService.TabIndex = 10
        Me.cbRestartService.Text = "Restart the adTempus service"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(-3, 4)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(192, 13)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "Setup will perform the following actions:"
        '
        'cbInstallSQLExpress
        '
        Me.cbInstallSQLExpress.Checked = True
        Me.cbInstallSQLExpress.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbInstallSQLExpress.Enabled = False
        Me.cbInstallSQLExpress.Location = New System.Drawing.Point(15, 39)
        Me.cbInstallSQLExpress.Name = "cbInstallSQLExpress"
        Me.cbInstallSQLExpress.Size = New System.Drawing.Size(272, 24)
        Me.cbInstallSQLExpress.TabIndex = 8
        Me.cbInstallSQLExpress.Text = "Install SQL Server Express"
        Me.cbInstallSQLExpress.Visible = False
        '
        'cbSetRegistry
        '
        Me.cbSetRegistry.Location = New System.Drawing.Point(15, 139)
        Me.cbSetRegistry.Name = "cbSetRegistry"
        Me.cbSetRegistry.Size = New System.Drawing.Size(272, 24)
        Me.cbSetRegistry.TabIndex = 7
        Me.cbSetRegistry.Text = "Configure adTempus to use the database"
        '
        'cbCreateDatabase
        '
        Me.cbCreateDatabase.Location = New System.Drawing.Point(15, 89)
        Me.cbCreateDatabase.Name = "cbCreateDatabase"
        Me.cbCreateDatabase.Size = New System.Drawing.Size(272, 24)
        Me.cbCreateDatabase.TabIndex = 4
        Me.cbCreateDatabase.Text = "Create the adTempus database"
        '
        'PageMSDEDetected
        '
        Me.PageMSDEDetected.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageMSDEDetected.CancelButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageMSDEDetected.Controls.Add(Me.rbContinueMSDE)
        Me.PageMSDEDetected.Controls.Add(Me.rbUpgradeMSDE)
        Me.PageMSDEDetected.Controls.Add(Me.Label7)
        Me.PageMSDEDetected.FinishButtonVisible = False
        Me.PageMSDEDetected.Location = New System.Drawing.Point(16, 76)
        Me.PageMSDEDetected.Name = "PageMSDEDetected"
        Me.PageMSDEDetected.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageMSDEDetected.PageCaption = "MSDE Detected"
        Me.PageMSDEDetected.PageDescription = "An earlier version of the adTempus database engine has been detected"
        Me.PageMSDEDetected.Size = New System.Drawing.Size(485, 257)
        Me.PageMSDEDetected.TabIndex = 8
        '
        'rbContinueMSDE
        '
        Me.rbContinueMSDE.AutoSize = True
        Me.rbContinueMSDE.Location = New System.Drawing.Point(3, 117)
        Me.rbContinueMSDE.Name = "rbContinueMSDE"
        Me.rbContinueMSDE.Size = New System.Drawing.Size(237, 17)
        Me.rbContinueMSDE.TabIndex = 3
        Me.rbContinueMSDE.Text = "Continue using the existing MSDE installation"
        Me.rbContinueMSDE.UseVisualStyleBackColor = True
        '
        'rbUpgradeMSDE
        '
        Me.rbUpgradeMSDE.AutoSize = True
        Me.rbUpgradeMSDE.Checked = True
        Me.rbUpgradeMSDE.Location = New System.Drawing.Point(3, 94)
        Me.rbUpgradeMSDE.Name = "rbUpgradeMSDE"
        Me.rbUpgradeMSDE.Size = New System.Drawing.Size(66, 17)
        Me.rbUpgradeMSDE.TabIndex = 2
        Me.rbUpgradeMSDE.TabStop = True
        Me.rbUpgradeMSDE.Text = "Upgrade"
        Me.rbUpgradeMSDE.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(-3, 9)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(488, 82)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = resources.GetString("Label7.Text")
        '
        'PageMSDEUpgrade
        '
        Me.PageMSDEUpgrade.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageMSDEUpgrade.BackButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageMSDEUpgrade.Controls.Add(Me.lnkMSDEUpgradeInfo)
        Me.PageMSDEUpgrade.Controls.Add(Me.Label8)
        Me.PageMSDEUpgrade.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.PageMSDEUpgrade.Location = New System.Drawing.Point(16, 76)
        Me.PageMSDEUpgrade.Name = "PageMSDEUpgrade"
        Me.PageMSDEUpgrade.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageMSDEUpgrade.PageCaption = "MSDE Upgrade"
        Me.PageMSDEUpgrade.PageDescription = "Upgrade MSDE to SQL Server Express"
        Me.PageMSDEUpgrade.Size = New System.Drawing.Size(485, 257)
        Me.PageMSDEUpgrade.TabIndex = 9
        '
        'lnkMSDEUpgradeInfo
        '
        Me.lnkMSDEUpgradeInfo.AutoSize = True
        Me.lnkMSDEUpgradeInfo.Location = New System.Drawing.Point(3, 235)
        Me.lnkMSDEUpgradeInfo.Name = "lnkMSDEUpgradeInfo"
        Me.lnkMSDEUpgradeInfo.Size = New System.Drawing.Size(274, 13)
        Me.lnkMSDEUpgradeInfo.TabIndex = 1
        Me.lnkMSDEUpgradeInfo.TabStop = True
        Me.lnkMSDEUpgradeInfo.Text = "Click for more information on the MSDE upgrade process"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(479, 135)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = resources.GetString("Label8.Text")
        '
        'PageSQLDownload
        '
        Me.PageSQLDownload.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageSQLDownload.Controls.Add(Me.Label21)
        Me.PageSQLDownload.Controls.Add(Me.lnkExpressInfo)
        Me.PageSQLDownload.Controls.Add(Me.Label20)
        Me.PageSQLDownload.FinishButtonVisible = False
        Me.PageSQLDownload.Location = New System.Drawing.Point(16, 76)
        Me.PageSQLDownload.Name = "PageSQLDownload"
        Me.PageSQLDownload.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageSQLDownload.PageCaption = "SQL Server Required"
        Me.PageSQLDownload.PageDescription = "adTempus requires a SQL Server database"
        Me.PageSQLDownload.Size = New System.Drawing.Size(485, 257)
        Me.PageSQLDownload.TabIndex = 10
        Me.PageSQLDownload.Text = "WizardPage1"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(3, 144)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(478, 101)
        Me.Label21.TabIndex = 6
        Me.Label21.Text = "If you plan to use SQL Server Express, click Cancel to abort setup, then download" & _
            " and run the SQL Server Express setup." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click Next to conti" & _
            "nue setup using an existing SQL Server instance." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'lnkExpressInfo
        '
        Me.lnkExpressInfo.AutoSize = True
        Me.lnkExpressInfo.Location = New System.Drawing.Point(3, 115)
        Me.lnkExpressInfo.Name = "lnkExpressInfo"
        Me.lnkExpressInfo.Size = New System.Drawing.Size(198, 13)
        Me.lnkExpressInfo.TabIndex = 5
        Me.lnkExpressInfo.TabStop = True
        Me.lnkExpressInfo.Text = "More information on SQL Server Express"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(3, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(478, 101)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = resources.GetString("Label20.Text")
        '
        'PageInstallOrConfigure
        '
        Me.PageInstallOrConfigure.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageInstallOrConfigure.BackButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageInstallOrConfigure.CancelButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageInstallOrConfigure.Controls.Add(Me.Label6)
        Me.PageInstallOrConfigure.Controls.Add(Me.rbUseExternalDatabase)
        Me.PageInstallOrConfigure.Controls.Add(Me.rbInstallSQLExpress)
        Me.PageInstallOrConfigure.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.PageInstallOrConfigure.Location = New System.Drawing.Point(16, 76)
        Me.PageInstallOrConfigure.Name = "PageInstallOrConfigure"
        Me.PageInstallOrConfigure.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageInstallOrConfigure.PageCaption = "SQL Server Express Available"
        Me.PageInstallOrConfigure.PageDescription = "The adTempus database engine is available for installation"
        Me.PageInstallOrConfigure.Size = New System.Drawing.Size(485, 257)
        Me.PageInstallOrConfigure.TabIndex = 11
        Me.PageInstallOrConfigure.Text = "WizardPage1"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(1, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(481, 55)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = resources.GetString("Label6.Text")
        '
        'rbUseExternalDatabase
        '
        Me.rbUseExternalDatabase.AutoSize = True
        Me.rbUseExternalDatabase.Location = New System.Drawing.Point(4, 92)
        Me.rbUseExternalDatabase.Name = "rbUseExternalDatabase"
        Me.rbUseExternalDatabase.Size = New System.Drawing.Size(377, 17)
        Me.rbUseExternalDatabase.TabIndex = 1
        Me.rbUseExternalDatabase.Text = "Use an existing SQL Server instance on this computer or another computer"
        Me.rbUseExternalDatabase.UseVisualStyleBackColor = True
        '
        'rbInstallSQLExpress
        '
        Me.rbInstallSQLExpress.AutoSize = True
        Me.rbInstallSQLExpress.Checked = True
        Me.rbInstallSQLExpress.Location = New System.Drawing.Point(4, 68)
        Me.rbInstallSQLExpress.Name = "rbInstallSQLExpress"
        Me.rbInstallSQLExpress.Size = New System.Drawing.Size(150, 17)
        Me.rbInstallSQLExpress.TabIndex = 0
        Me.rbInstallSQLExpress.TabStop = True
        Me.rbInstallSQLExpress.Text = "Install SQL Server Express"
        Me.rbInstallSQLExpress.UseVisualStyleBackColor = True
        '
        'PageSQLServerOptions
        '
        Me.PageSQLServerOptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageSQLServerOptions.Controls.Add(Me.Label11)
        Me.PageSQLServerOptions.Controls.Add(Me.sqlServerDatabaseName)
        Me.PageSQLServerOptions.Controls.Add(Me.Label12)
        Me.PageSQLServerOptions.Controls.Add(Me.sqlServerInstanceName)
        Me.PageSQLServerOptions.Controls.Add(Me.sqlServerUseNamedInstance)
        Me.PageSQLServerOptions.Controls.Add(Me.GroupBox2)
        Me.PageSQLServerOptions.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.PageSQLServerOptions.FinishButtonVisible = False
        Me.PageSQLServerOptions.Location = New System.Drawing.Point(16, 76)
        Me.PageSQLServerOptions.Name = "PageSQLServerOptions"
        Me.PageSQLServerOptions.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageSQLServerOptions.PageCaption = "SQL Server Options"
        Me.PageSQLServerOptions.PageDescription = "Specify options for the SQL Server database"
        Me.PageSQLServerOptions.Size = New System.Drawing.Size(485, 257)
        Me.PageSQLServerOptions.TabIndex = 12
        Me.PageSQLServerOptions.Text = "WizardPage1"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(10, 174)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(464, 32)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Each adTempus instance must have its own database on the database server. Specify" & _
            " a unique database name here; the database will be created by the conversion prog" & _
            "ram."
        '
        'sqlServerDatabaseName
        '
        Me.sqlServerDatabaseName.Location = New System.Drawing.Point(10, 206)
        Me.sqlServerDatabaseName.Name = "sqlServerDatabaseName"
        Me.sqlServerDatabaseName.Size = New System.Drawing.Size(184, 20)
        Me.sqlServerDatabaseName.TabIndex = 11
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(10, 158)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 23)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Database Name"
        '
        'sqlServerInstanceName
        '
        Me.sqlServerInstanceName.Enabled = False
        Me.sqlServerInstanceName.Location = New System.Drawing.Point(242, 120)
        Me.sqlServerInstanceName.Name = "sqlServerInstanceName"
        Me.sqlServerInstanceName.Size = New System.Drawing.Size(184, 20)
        Me.sqlServerInstanceName.TabIndex = 9
        '
        'sqlServerUseNamedInstance
        '
        Me.sqlServerUseNamedInstance.Location = New System.Drawing.Point(10, 118)
        Me.sqlServerUseNamedInstance.Name = "sqlServerUseNamedInstance"
        Me.sqlServerUseNamedInstance.Size = New System.Drawing.Size(216, 24)
        Me.sqlServerUseNamedInstance.TabIndex = 8
        Me.sqlServerUseNamedInstance.Text = "Use a named instance of SQL Server:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.sqlServerName)
        Me.GroupBox2.Controls.Add(Me.sqlServerRemote)
        Me.GroupBox2.Controls.Add(Me.sqlServerLocal)
        Me.GroupBox2.Location = New System.Drawing.Point(10, 30)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(432, 72)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "SQL Server Location"
        '
        'sqlServerName
        '
        Me.sqlServerName.Enabled = False
        Me.sqlServerName.Location = New System.Drawing.Point(232, 42)
        Me.sqlServerName.Name = "sqlServerName"
        Me.sqlServerName.Size = New System.Drawing.Size(184, 20)
        Me.sqlServerName.TabIndex = 2
        '
        'sqlServerRemote
        '
        Me.sqlServerRemote.Location = New System.Drawing.Point(8, 40)
        Me.sqlServerRemote.Name = "sqlServerRemote"
        Me.sqlServerRemote.Size = New System.Drawing.Size(216, 24)
        Me.sqlServerRemote.TabIndex = 1
        Me.sqlServerRemote.Text = "SQL Server is on a different computer:"
        '
        'sqlServerLocal
        '
        Me.sqlServerLocal.Checked = True
        Me.sqlServerLocal.Location = New System.Drawing.Point(8, 16)
        Me.sqlServerLocal.Name = "sqlServerLocal"
        Me.sqlServerLocal.Size = New System.Drawing.Size(272, 24)
        Me.sqlServerLocal.TabIndex = 0
        Me.sqlServerLocal.TabStop = True
        Me.sqlServerLocal.Text = "SQL Server is installed on this computer"
        '
        'PageSQLServerAuthentication
        '
        Me.PageSQLServerAuthentication.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageSQLServerAuthentication.Controls.Add(Me.Label14)
        Me.PageSQLServerAuthentication.Controls.Add(Me.Label13)
        Me.PageSQLServerAuthentication.Controls.Add(Me.Label15)
        Me.PageSQLServerAuthentication.Controls.Add(Me.GroupBox3)
        Me.PageSQLServerAuthentication.FinishButtonVisible = False
        Me.PageSQLServerAuthentication.Location = New System.Drawing.Point(16, 76)
        Me.PageSQLServerAuthentication.Name = "PageSQLServerAuthentication"
        Me.PageSQLServerAuthentication.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageSQLServerAuthentication.PageCaption = "SQL Server Authentication"
        Me.PageSQLServerAuthentication.PageDescription = "Specify credentials for connecting to SQL Server"
        Me.PageSQLServerAuthentication.Size = New System.Drawing.Size(485, 257)
        Me.PageSQLServerAuthentication.TabIndex = 13
        Me.PageSQLServerAuthentication.Text = "WizardPage1"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(14, 44)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(456, 32)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "This account is used only to perform the conversion; it is not used by the adTemp" & _
            "us server itself."
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(14, 76)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(456, 40)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = resources.GetString("Label13.Text")
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(14, 12)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(456, 32)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "The conversion wizard must connect to SQL Server to perform the conversion. Provid" & _
            "e the necessary information for the conversion wizard to connect."
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.sqlServerPassword)
        Me.GroupBox3.Controls.Add(Me.sqlServerUserID)
        Me.GroupBox3.Controls.Add(Me.sqlServerSSAuthentication)
        Me.GroupBox3.Controls.Add(Me.sqlServerWindowsAuthentication)
        Me.GroupBox3.Location = New System.Drawing.Point(14, 116)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(384, 128)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(24, 98)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(72, 16)
        Me.Label17.TabIndex = 5
        Me.Label17.Text = "Password:"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(24, 74)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(48, 16)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "User ID:"
        '
        'sqlServerPassword
        '
        Me.sqlServerPassword.Enabled = False
        Me.sqlServerPassword.Location = New System.Drawing.Point(112, 96)
        Me.sqlServerPassword.Name = "sqlServerPassword"
        Me.sqlServerPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.sqlServerPassword.Size = New System.Drawing.Size(144, 20)
        Me.sqlServerPassword.TabIndex = 3
        '
        'sqlServerUserID
        '
        Me.sqlServerUserID.Enabled = False
        Me.sqlServerUserID.Location = New System.Drawing.Point(112, 72)
        Me.sqlServerUserID.Name = "sqlServerUserID"
        Me.sqlServerUserID.Size = New System.Drawing.Size(144, 20)
        Me.sqlServerUserID.TabIndex = 2
        '
        'sqlServerSSAuthentication
        '
        Me.sqlServerSSAuthentication.Location = New System.Drawing.Point(8, 48)
        Me.sqlServerSSAuthentication.Name = "sqlServerSSAuthentication"
        Me.sqlServerSSAuthentication.Size = New System.Drawing.Size(208, 24)
        Me.sqlServerSSAuthentication.TabIndex = 1
        Me.sqlServerSSAuthentication.Text = "Use SQL Server authentication"
        '
        'sqlServerWindowsAuthentication
        '
        Me.sqlServerWindowsAuthentication.Checked = True
        Me.sqlServerWindowsAuthentication.Location = New System.Drawing.Point(8, 16)
        Me.sqlServerWindowsAuthentication.Name = "sqlServerWindowsAuthentication"
        Me.sqlServerWindowsAuthentication.Size = New System.Drawing.Size(208, 24)
        Me.sqlServerWindowsAuthentication.TabIndex = 0
        Me.sqlServerWindowsAuthentication.TabStop = True
        Me.sqlServerWindowsAuthentication.Text = "Use Windows authentication"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'PageExpressAvailable
        '
        Me.PageExpressAvailable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageExpressAvailable.Controls.Add(Me.rbExternalInstance)
        Me.PageExpressAvailable.Controls.Add(Me.Label19)
        Me.PageExpressAvailable.Controls.Add(Me.rbUseMSDE)
        Me.PageExpressAvailable.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.PageExpressAvailable.FinishButtonVisible = False
        Me.PageExpressAvailable.Location = New System.Drawing.Point(16, 76)
        Me.PageExpressAvailable.Name = "PageExpressAvailable"
        Me.PageExpressAvailable.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageExpressAvailable.PageCaption = "Select Database Type"
        Me.PageExpressAvailable.PageDescription = "Choose the kind of database to use for adTempus"
        Me.PageExpressAvailable.Size = New System.Drawing.Size(485, 257)
        Me.PageExpressAvailable.TabIndex = 14
        Me.PageExpressAvailable.Text = "WizardPage1"
        '
        'rbExternalInstance
        '
        Me.rbExternalInstance.AutoSize = True
        Me.rbExternalInstance.Location = New System.Drawing.Point(6, 107)
        Me.rbExternalInstance.Name = "rbExternalInstance"
        Me.rbExternalInstance.Size = New System.Drawing.Size(195, 17)
        Me.rbExternalInstance.TabIndex = 2
        Me.rbExternalInstance.Text = "Use a different SQL Server instance"
        Me.rbExternalInstance.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(3, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(478, 54)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = resources.GetString("Label19.Text")
        '
        'rbUseMSDE
        '
        Me.rbUseMSDE.AutoSize = True
        Me.rbUseMSDE.Checked = True
        Me.rbUseMSDE.Location = New System.Drawing.Point(6, 75)
        Me.rbUseMSDE.Name = "rbUseMSDE"
        Me.rbUseMSDE.Size = New System.Drawing.Size(142, 17)
        Me.rbUseMSDE.TabIndex = 0
        Me.rbUseMSDE.TabStop = True
        Me.rbUseMSDE.Text = "Use SQL Server Express"
        Me.rbUseMSDE.UseVisualStyleBackColor = True
        '
        'PageConvertAccess
        '
        Me.PageConvertAccess.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PageConvertAccess.BackButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageConvertAccess.CancelButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageConvertAccess.Controls.Add(Me.Label16)
        Me.PageConvertAccess.Controls.Add(Me.RadioButton2)
        Me.PageConvertAccess.Controls.Add(Me.rbImportAccessYes)
        Me.PageConvertAccess.FinishButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[False]
        Me.PageConvertAccess.FinishButtonVisible = False
        Me.PageConvertAccess.Location = New System.Drawing.Point(16, 76)
        Me.PageConvertAccess.Name = "PageConvertAccess"
        Me.PageConvertAccess.NextButtonEnabled = ActiproSoftware.Wizard.WizardButtonEnabledDefault.[True]
        Me.PageConvertAccess.PageCaption = "Import Microsoft Access Database"
        Me.PageConvertAccess.PageDescription = ""
        Me.PageConvertAccess.Size = New System.Drawing.Size(485, 257)
        Me.PageConvertAccess.TabIndex = 15
        Me.PageConvertAccess.Text = "WizardPage1"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(4, 4)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(478, 108)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = resources.GetString("Label16.Text")
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(7, 139)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(183, 17)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.Text = "No (start with an empty database)"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'rbImportAccessYes
        '
        Me.rbImportAccessYes.AutoSize = True
        Me.rbImportAccessYes.Checked = True
        Me.rbImportAccessYes.Location = New System.Drawing.Point(7, 115)
        Me.rbImportAccessYes.Name = "rbImportAccessYes"
        Me.rbImportAccessYes.Size = New System.Drawing.Size(160, 17)
        Me.rbImportAccessYes.TabIndex = 0
        Me.rbImportAccessYes.TabStop = True
        Me.rbImportAccessYes.Text = "Yes (import the existing data)"
        Me.rbImportAccessYes.UseVisualStyleBackColor = True
        '
        'dbinstall
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(517, 388)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "dbinstall"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TitleBarText = "adTempus Database Installation and Configuration"
        CType(Me.Wizard, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageWelcome.ResumeLayout(False)
        Me.PageWelcome.PerformLayout()
        Me.PageExpressInstallationOptions.ResumeLayout(False)
        Me.PageExpressInstallationOptions.PerformLayout()
        Me.PageReadyToInstall.ResumeLayout(False)
        Me.PageReadyToInstall.PerformLayout()
        Me.PageProgress.ResumeLayout(False)
        Me.PageProgress.PerformLayout()
        Me.PageSelectActions.ResumeLayout(False)
        Me.PageSelectActions.PerformLayout()
        Me.PageMSDEDetected.ResumeLayout(False)
        Me.PageMSDEDetected.PerformLayout()
        Me.PageMSDEUpgrade.ResumeLayout(False)
        Me.PageMSDEUpgrade.PerformLayout()
        Me.PageSQLDownload.ResumeLayout(False)
        Me.PageSQLDownload.PerformLayout()
        Me.PageInstallOrConfigure.ResumeLayout(False)
        Me.PageInstallOrConfigure.PerformLayout()
        Me.PageSQLServerOptions.ResumeLayout(False)
        Me.PageSQLServerOptions.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PageSQLServerAuthentication.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PageExpressAvailable.ResumeLayout(False)
        Me.PageExpressAvailable.PerformLayout()
        Me.PageConvertAccess.ResumeLayout(False)
        Me.PageConvertAccess.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PageWelcome As ActiproSoftware.Wizard.WizardWelcomePage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PageExpressInstallationOptions As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents sqlInstallDir As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PageReadyToInstall As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PageProgress As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PageSelectActions As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents cbSetRegistry As System.Windows.Forms.CheckBox
    Friend WithEvents cbCreateDatabase As System.Windows.Forms.CheckBox
    Friend WithEvents PageMSDEDetected As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents PageMSDEUpgrade As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents PageSQLDownload As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents PageInstallOrConfigure As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents rbContinueMSDE As System.Windows.Forms.RadioButton
    Friend WithEvents rbUpgradeMSDE As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lnkMSDEUpgradeInfo As System.Windows.Forms.LinkLabel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents rbUseExternalDatabase As System.Windows.Forms.RadioButton
    Friend WithEvents rbInstallSQLExpress As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cbInstallSQLExpress As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PageSQLServerOptions As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents sqlServerDatabaseName As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents sqlServerInstanceName As System.Windows.Forms.TextBox
    Friend WithEvents sqlServerUseNamedInstance As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents sqlServerName As System.Windows.Forms.TextBox
    Friend WithEvents sqlServerRemote As System.Windows.Forms.RadioButton
    Friend WithEvents sqlServerLocal As System.Windows.Forms.RadioButton
    Friend WithEvents PageSQLServerAuthentication As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents sqlServerPassword As System.Windows.Forms.TextBox
    Friend WithEvents sqlServerUserID As System.Windows.Forms.TextBox
    Friend WithEvents sqlServerSSAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents sqlServerWindowsAuthentication As System.Windows.Forms.RadioButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents PageExpressAvailable As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents rbExternalInstance As System.Windows.Forms.RadioButton
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents rbUseMSDE As System.Windows.Forms.RadioButton
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lnkExpressInfo As System.Windows.Forms.LinkLabel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents setupSummary As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents outputBox As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbRestartService As System.Windows.Forms.CheckBox
    Friend WithEvents PageConvertAccess As ActiproSoftware.Wizard.WizardPage
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbImportAccessYes As System.Windows.Forms.RadioButton
    Friend WithEvents cbShowSQLUi As System.Windows.Forms.CheckBox
End Class
