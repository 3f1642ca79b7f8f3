' Runs a multi-page setup wizard that gathers database choices and then carries out the chosen
' setup steps on a background thread. Each page's Next handler cancels the wizard's default
' advance and calls GoToPage itself, branching on radio buttons and on flags reported by
' expressInstaller and converter. Choices are stored in the doInstall and convertMSDE fields and
' in converter properties. The ready page summarizes them, and DoProcessing starts
' ImportThreadProc, which runs either the conversion sequence or the install, ProcessCommands and
' restart sequence. Both helpers report through this form's LogMessage, which marshals text to the
' UI thread, and ProcessingCompleteProc re-enables Finish when the thread ends.
Option Compare Text

Imports System.Threading
Imports System.Text

Public Class dbinstall
    Inherits adWizardForm
    Implements IOutputDevice

    ''' <summary>
    ''' Logger named after the declaring type; only ImportThreadProc's exception handler writes to
    ''' it.
    ''' </summary>
    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger( _
        System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    ''' <summary>
    ''' Worker thread started by DoProcessing. It is never joined; its end is signalled by invoking
    ''' DoProcessingComplete.
    ''' </summary>
    Dim processingThread As System.Threading.Thread
    Delegate Sub ProcessingCompleteDelegate()
    ''' <summary>
    ''' Bound in the constructor to ProcessingCompleteProc so the worker thread can run it on the UI
    ''' thread through Invoke.
    ''' </summary>
    Dim DoProcessingComplete As ProcessingCompleteDelegate
    ''' <summary>
    ''' Set only by the express installation options page. It decides whether PrepareSelectActions
    ''' shows a locked install checkbox and whether ImportThreadProc calls Install.
    ''' </summary>
    Dim doInstall As Boolean = False
    Delegate Sub ShowStatusDelegate(ByVal txt As String)
    Dim DoShowStatus As ShowStatusDelegate
    Friend allSucceeded As Boolean = False
    ''' <summary>
    ''' Set only by the MSDE upgrade page. When True, both the ready summary and the worker take the
    ''' conversion branch and ignore the action checkboxes.
    ''' </summary>
    Dim convertMSDE As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DoProcessingComplete = AddressOf ProcessingCompleteProc
        DoShowStatus = AddressOf ShowStatus

        ' Points both helpers at this form so their messages reach LogMessage; this must happen
        ' before any helper call that reports.
        expressInstaller.OutputDevice = Me
        converter.OutputDevice = Me

        sqlInstallDir.Text = expressInstaller.InstallSQLDir
        cbShowSQLUi.Checked = expressInstaller.ShowUI

        sqlServerName.Text = converter.ServerName
        sqlServerInstanceName.Text = converter.InstanceName
        sqlServerDatabaseName.Text = converter.DatabaseName

        cbCreateDatabase.Checked = True
        cbSetRegistry.Checked = True

        ' A non-empty stored user ID selects user/password authentication and prefills both boxes;
        ' an empty one (length 0) selects Windows authentication.
        If converter.ConnectionUserID.Length > 0 Then
            sqlServerSSAuthentication.Checked = True
            sqlServerUserID.Text = converter.ConnectionUserID
            sqlServerPassword.Text = converter.ConnectionPassword
        Else
            sqlServerWindowsAuthentication.Checked = True
        End If

    End Sub

#Region "SelectActions page"

    ''' <summary>
    ''' Refreshes the actions page every time it becomes selected, because doInstall depends on
    ''' which path led there.
    ''' </summary>
    Protected Overrides Sub OnSelectionChanged(ByVal e As System.EventArgs)
        MyBase.OnSelectionChanged(e)
        If Wizard.SelectedPage Is PageSelectActions Then
            PrepareSelectActions()
        End If
    End Sub

    Sub PrepareSelectActions()
        ' On the install path the checkbox is checked but disabled so the install step cannot be
        ' deselected; otherwise it is hidden and unchecked, so ShowReadyToInstall lists no install
        ' step.
        If doInstall Then
            cbInstallSQLExpress.Checked = True
            cbInstallSQLExpress.Visible = True
            cbInstallSQLExpress.Enabled = False
        Else
            cbInstallSQLExpress.Checked = False
            cbInstallSQLExpress.Visible = False
        End If
    End Sub

#End Region

    Private Sub welcomePage_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageWelcome.NextButtonClick
        ' Order of the checks sets priority: if both IsMSDEInstalled and IsAlreadyInstalled are
        ' True, the MSDE page wins; the download page is the fallback when no installer is
        ' available.
        e.Cancel = True
        If expressInstaller.IsMSDEInstalled Then
            GoToPage(PageMSDEDetected)
        ElseIf expressInstaller.IsAlreadyInstalled Then
            rbUseMSDE.Checked = True
            GoToPage(PageExpressAvailable)
        ElseIf expressInstaller.InstallerAvailable() Then
            GoToPage(PageInstallOrConfigure)
        Else
            GoToPage(PageSQLDownload)
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Wraps to zero when full, so the bar keeps cycling for as long as the timer runs, from
        ' DoProcessing until ProcessingCompleteProc.
        If ProgressBar1.Value >= ProgressBar1.Maximum Then
            ProgressBar1.Value = 0
        End If
        ProgressBar1.PerformStep()
    End Sub

    ''' <summary>
    ''' Closes the form without calling the base handler.
    ''' </summary>
    Protected Overrides Sub OnFinishButtonClick(ByVal e As System.EventArgs)
        Close()
    End Sub

    Protected Overrides Sub OnCancelButtonClick(ByVal e As System.EventArgs)
        ' The wording depends on options.IsInstalling. Only in that case does a second box tell
        ' the user which executable path to run to finish setup.
        If options.IsInstalling Then
            If MsgBox( _
                "If you cancel database setup now, you will not be able to start the adTempus service until you run the database configuration tool." & Environment.NewLine & _
                Environment.NewLine & _
                "Are you sure you want to cancel database setup?", _
                MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Confirm Cancellation") = MsgBoxResult.Yes Then
                MsgBox( _
                    "To complete database setup, run the """ & Application.ExecutablePath() & """ program.", _
                    MsgBoxStyle.Information, "Database Setup Canceled")
                Close()
            End If
        ElseIf MsgBox( _
            "If you cancel database setup now, you may not be able to start the adTempus service until you rerun the database configuration tool to complete configuration." & Environment.NewLine & _
            Environment.NewLine & _
            "Are you sure you want to cancel database setup?", _
            MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Confirm Cancellation") = MsgBoxResult.Yes Then
            Close()
        End If
    End Sub

    Protected Overrides Sub OnHelpButtonClick(ByVal e As System.EventArgs)
        Try
            ' The help file is looked for in the parent of the executable's folder. For example,
            ' an executable in C:\App\bin gives C:\App\<help file>.
            Dim app_dir As New System.IO.DirectoryInfo _
                (System.IO.Path.GetDirectoryName(Application.ExecutablePath))
            Dim helpFilename As String = _
                System.IO.Path.Combine(app_dir.Parent.FullName, "adtempus.chm")
            ' A missing file is reported and the method returns. Other failures, such as Parent
            ' being Nothing when the executable sits in a root folder, are caught below.
            If Not System.IO.File.Exists(helpFilename) Then
                MsgBox("Help not available: help file """ & helpFilename & """ not found", _
                    MsgBoxStyle.Exclamation, "Help Error")
                Return
            End If
            Help.ShowHelp(Parent, helpFilename, _
                HelpNavigator.Topic, _
                "/installation/database/Database_Installation_and_Configuration.htm")
        Catch ex As Exception
            MsgBox("Help not available: " & ex.Message, MsgBoxStyle.Exclamation, "Help Error")
        End Try
    End Sub

    Private Sub dbinstall_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reads the install folder again at load, repeating what the constructor set.
        Me.sqlInstallDir.Text = expressInstaller.InstallSQLDir
    End Sub

    Private Sub PageMSDEDetected_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageMSDEDetected.NextButtonClick
        e.Cancel = True
        ' Continuing goes straight to the actions page; otherwise the upgrade page follows, and
        ' its Next handler sets convertMSDE.
        If rbContinueMSDE.Checked Then
            GoToPage(PageSelectActions)
        Else
            GoToPage(PageMSDEUpgrade)
        End If
    End Sub

    Private Sub lnkMSDEUpgradeInfo_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkMSDEUpgradeInfo.LinkClicked
        Process.Start("http://www.product-vendor.example/go.aspx?a=1974")
    End Sub

    Private Sub PageInstallOrConfigure_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageInstallOrConfigure.NextButtonClick
        e.Cancel = True
        If rbInstallSQLExpress.Checked Then
            GoToPage(PageExpressInstallationOptions)
        Else
            GoToPage(PageSQLServerOptions)
        End If
    End Sub

    Private Sub PageExpressInstallationOptions_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageExpressInstallationOptions.NextButtonClick
        e.Cancel = True
        ' This path never visits the server options pages, so SetConverterConnectionProperties
        ' does not run and converter keeps its own connection settings.
        converter.UseMSDE = True
        doInstall = True
        GoToPage(PageSelectActions)
    End Sub

    Private Sub PageSelectActions_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageSelectActions.NextButtonClick
        e.Cancel = True
        ' Copied into converter before branching because ShowReadyToInstall and the worker read
        ' converter's values, not the checkboxes.
        converter.DoCreation = cbCreateDatabase.Checked
        converter.DoSetRegistry = cbSetRegistry.Checked
        ' The Access page appears only when a legacy database exists and none was configured
        ' before; otherwise UpgradeAccess keeps whatever value it already had.
        If converter.LegacyAccessDatabasePresent And Not converter.DatabasePreviouslyConfigured Then
            GoToPage(PageConvertAccess)
        Else
            ShowReadyToInstall()
        End If
    End Sub

    Private Sub ShowReadyToInstall()
        Dim txt As New StringBuilder()
        ' The conversion summary is a fixed list in the same order DoMSDEConversion performs its
        ' steps.
        If convertMSDE Then
            txt.Append("Detach the adTempus database from MSDE" & Environment.NewLine)
            txt.Append("Uninstall MSDE" & Environment.NewLine)
            txt.Append("Install SQL Server Express" & Environment.NewLine)
            txt.Append("Attach the adTempus database to MSDE" & Environment.NewLine)
            txt.Append("Restart the adTempus service" & Environment.NewLine)
        Else
            If cbInstallSQLExpress.Checked Then
                txt.Append("Install SQL Server Express" & Environment.NewLine)
            End If
            If converter.DoCreation Then
                txt.Append("Create the adTempus database on the selected database server" & Environment.NewLine)
            End If
            If converter.UpgradeAccess Then
                txt.Append("Import data from the existing Microsoft Access database" & Environment.NewLine)
            End If
            If converter.DoSetRegistry Then
                txt.Append("Configure adTempus to use the specified database" & Environment.NewLine)
            End If
            If cbRestartService.Checked Then
                txt.Append("Restart the adTempus service" & Environment.NewLine)
            End If
        End If
        setupSummary.Text = txt.ToString()
        GoToPage(PageReadyToInstall)
    End Sub

    Private Sub PageSQLServerOptions_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageSQLServerOptions.NextButtonClick
        e.Cancel = True
        ' retval marks a validation failure. Both fields are checked before returning so both
        ' error icons appear together; an empty message clears an icon.
        Dim retval As Boolean = False
        If sqlServerRemote.Checked And sqlServerName.Text.Length = 0 Then
            ErrorProvider1.SetError(sqlServerName, "You must enter the server name")
            retval = True
        Else
            ErrorProvider1.SetError(sqlServerName, "")
        End If
        If sqlServerUseNamedInstance.Checked And sqlServerInstanceName.Text.Length = 0 Then
            ErrorProvider1.SetError(sqlServerInstanceName, "You must enter the instance name")
            retval = True
        Else
            ErrorProvider1.SetError(sqlServerInstanceName, "")
        End If
        If retval Then Return
        GoToPage(PageSQLServerAuthentication)
    End Sub

    Private Sub PageSQLServerAuthentication_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageSQLServerAuthentication.NextButtonClick
        ' Uses the same validate-both-then-return pattern as the server options page; only on
        ' success are the values copied into converter.
        Dim retval As Boolean = False
        e.Cancel = True
        If sqlServerSSAuthentication.Checked And sqlServerUserID.Text.Length = 0 Then
            ErrorProvider1.SetError(sqlServerUserID, "You must enter a user ID")
            retval = True
        Else
            ErrorProvider1.SetError(sqlServerUserID, "")
        End If
        If sqlServerSSAuthentication.Checked And sqlServerPassword.Text.Length = 0 Then
            ErrorProvider1.SetError(sqlServerPassword, "You must enter a password")
            retval = True
        Else
            ErrorProvider1.SetError(sqlServerPassword, "")
        End If
        If retval Then Return
        SetConverterConnectionProperties()
        GoToPage(PageSelectActions)
    End Sub

    Private Sub sqlServerRemote_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sqlServerRemote.CheckedChanged
        sqlServerName.Enabled = sqlServerRemote.Checked
    End Sub

    Private Sub sqlServerUseNamedInstance_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sqlServerUseNamedInstance.CheckedChanged
        sqlServerInstanceName.Enabled = sqlServerUseNamedInstance.Checked
    End Sub

    Private Sub sqlServerSSAuthentication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles sqlServerSSAuthentication.CheckedChanged
        sqlServerUserID.Enabled = sqlServerSSAuthentication.Checked
        sqlServerPassword.Enabled = sqlServerSSAuthentication.Checked
    End Sub

    Private Sub SetConverterConnectionProperties()
        ' When UseMSDE is True, converter's connection properties are left unchanged.
        If Not converter.UseMSDE Then
            converter.DatabaseName = sqlServerDatabaseName.Text
            If sqlServerRemote.Checked Then
                converter.ServerName = sqlServerName.Text
            Else
                ' An empty server name is stored when the local server is chosen, and an empty
                ' instance name below when no named instance is chosen.
                converter.ServerName = ""
            End If
            If sqlServerUseNamedInstance.Checked Then
                converter.InstanceName = sqlServerInstanceName.Text
            Else
                converter.InstanceName = ""
            End If
            If sqlServerSSAuthentication.Checked Then
                converter.ConnectionUserID = sqlServerUserID.Text
                converter.ConnectionPassword = sqlServerPassword.Text
            Else
                converter.ConnectionUserID = ""
                converter.ConnectionPassword = ""
            End If
        End If
    End Sub

    Private Sub PageExpressAvailable_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageExpressAvailable.NextButtonClick
        e.Cancel = True
        ' Choosing the existing installation skips connection entry; the alternative clears
        ' UseMSDE and asks for server details.
        If rbUseMSDE.Checked Then
            converter.UseMSDE = True
            GoToPage(PageSelectActions)
        Else
            converter.UseMSDE = False
            GoToPage(PageSQLServerOptions)
        End If
    End Sub

    Private Sub PageSQLDownload_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageSQLDownload.NextButtonClick
        e.Cancel = True
        ' No installer is available on this path, so an existing server must be configured.
        converter.UseMSDE = False
        GoToPage(PageSQLServerOptions)
    End Sub

    Private Sub lnkExpressInfo_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkExpressInfo.LinkClicked
        Process.Start("http://www.product-vendor.example/go.aspx?a=1975")
    End Sub

    Private Sub PageReadyToInstall_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageReadyToInstall.NextButtonClick
        e.Cancel = True
        DoProcessing()
    End Sub

    Private Sub DoProcessing()
        ' Copies UI values into the installer before the worker starts, so the worker does not
        ' need to read these controls.
        expressInstaller.InstallSQLDir = Me.sqlInstallDir.Text
        expressInstaller.ShowUI = Me.cbShowSQLUi.Checked
        GoToPage(PageProgress)
        ' Every navigation button, Cancel included, stays disabled while the worker runs;
        ' ProcessingCompleteProc re-enables only Finish.
        Wizard.BackButtonEnabled = False
        Wizard.NextButtonEnabled = False
        Wizard.CancelButtonEnabled = False
        Wizard.FinishButtonEnabled = False
        Me.Cursor = Cursors.WaitCursor
        Timer1.Start()

        ' Running the work off the UI thread keeps the timer and the output box updating.
        processingThread = New System.Threading.Thread(AddressOf Me.ImportThreadProc)
        processingThread.Start()
    End Sub

    ''' <summary>
    ''' Stops and returns False at the first failing step of detach, install or attach. If
    ''' InstallSQLDataDir is empty, InstallSQLDir is used as the database file folder instead.
    ''' </summary>
    Private Function DoMSDEConversion() As Boolean
        If expressInstaller.InstallSQLDataDir.Length = 0 Then
            converter.DatabaseFileDirectory = expressInstaller.InstallSQLDir
        Else
            converter.DatabaseFileDirectory = expressInstaller.InstallSQLDataDir
        End If

        If Not converter.DetachMSDEDatabase() Then
            Return False
        End If

        expressInstaller.RemoveMSDE()

        If expressInstaller.Install() <> SQLExpressInstaller.InstallResultEnum.Success Then
            Return False
        End If

        If Not converter.AttachDatabase() Then
            Return False
        End If

        adtdbconfig.main.RestartService(Me)

        Return True
    End Function

    ' Import thread procedure
    Private Sub ImportThreadProc()
        Try
            ' Reset at the start of each run; any failing step below clears it.
            allSucceeded = True
            If convertMSDE Then
                If Not DoMSDEConversion() Then
                    LogMessage("The MSDE installation could not be upgraded. Please review the preceding messages, or contact technical support for assistance.", IOutputDevice.MessageTypeEnum.ResultMessage, Nothing)
                    allSucceeded = False
                End If
            Else
                ' Install's outcome is read afterwards through the Result property.
                If doInstall Then
                    expressInstaller.Install()
                    If expressInstaller.Result = SQLExpressInstaller.InstallResultEnum.Success Then
                        LogMessage("SQL Server Express installed successfully", IOutputDevice.MessageTypeEnum.ResultMessage, Nothing)
                    Else
                        allSucceeded = False
                    End If
                End If
                ' AndAlso short-circuits, so a failed install skips the database commands and,
                ' below, the service restart.
                If allSucceeded AndAlso (converter.DoCreation Or converter.DoSetRegistry) Then
                    converter.ProcessCommands()
                    If Not converter.Success Then allSucceeded = False
                End If
                If allSucceeded AndAlso cbRestartService.Checked Then
                    adtdbconfig.main.RestartService(Me)
                End If
            End If
        Catch ex As Exception
            allSucceeded = False
            log.Error("Exception", ex)
            LogMessage("An error has occurred", IOutputDevice.MessageTypeEnum.ErrorMessage, ex)
        Finally
            ' The Finally block guarantees the UI is restored even after an exception. Invoke
            ' blocks the worker until ProcessingCompleteProc has run on the UI thread.
            Invoke(DoProcessingComplete)
        End Try
    End Sub

    ' Called when processing complete
    Private Sub ProcessingCompleteProc()
        Timer1.Stop()
        ProgressBar1.Visible = False
        Cursor = Cursors.Default
        Wizard.FinishButtonEnabled = True
        ' Finish stays enabled in both outcomes; only the button text and the page caption show
        ' which outcome occurred.
        If allSucceeded Then
            LogMessage("Database setup is complete. Click Finish to exit.", IOutputDevice.MessageTypeEnum.ResultMessage)
            Wizard.FinishButtonText = "Finish"
            PageProgress.PageCaption = "Setup Succeeded"
            PageProgress.PageDescription = "SQL Server setup succeeded"
        Else
            Wizard.FinishButtonText = "Close"
            PageProgress.PageCaption = "Setup Failed"
            PageProgress.PageDescription = "SQL Server setup failed"
        End If
    End Sub

    ' Show a status message
    Private Sub ShowStatus(ByVal txt As String)
        ' Each message ends with CRLF, so the text is at least two characters long and Length - 1
        ' is never negative. The caret lands just before the final character, and ScrollToCaret
        ' brings the newest line into view.
        outputBox.Text = outputBox.Text & txt & vbCrLf
        outputBox.SelectionStart = outputBox.Text.Length - 1
        outputBox.SelectionLength = 0
        outputBox.ScrollToCaret()
    End Sub

#Region "IOuputDevice Implementation"
    Public Sub LogMessage(ByVal msg As String, ByVal messageType As IOutputDevice.MessageTypeEnum, Optional ByVal ex As Exception = Nothing) Implements IOutputDevice.LogMessage
        Dim m As String
        ' An exception's message is appended after a colon, for example "An error has occurred: "
        ' followed by ex.Message.
        If ex Is Nothing Then
            m = msg
        Else
            m = msg & ": " & ex.Message
        End If

        ' Only the four listed message types are shown; any other MessageTypeEnum value is dropped
        ' silently. Invoke lets this be called from the worker thread as well as from the UI
        ' thread.
        Select Case messageType
            Case IOutputDevice.MessageTypeEnum.ResultMessage, _
                    IOutputDevice.MessageTypeEnum.WarningMessage, _
                    IOutputDevice.MessageTypeEnum.ErrorMessage, _
                    IOutputDevice.MessageTypeEnum.ProgressMessage
                Invoke(DoShowStatus, m)
        End Select
    End Sub
#End Region

    Private Sub PageConvertAccess_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageConvertAccess.NextButtonClick
        e.Cancel = True
        ' Records the import choice, then builds the summary directly instead of returning to the
        ' actions page.
        converter.UpgradeAccess = rbImportAccessYes.Checked
        ShowReadyToInstall()
    End Sub

    Private Sub PageMSDEUpgrade_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles PageMSDEUpgrade.NextButtonClick
        e.Cancel = True
        ' Setting this flag makes the summary and the worker follow the conversion sequence.
        convertMSDE = True
        ShowReadyToInstall()
    End Sub
End Class
