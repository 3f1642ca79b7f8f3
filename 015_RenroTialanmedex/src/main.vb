' Command-line and launcher entry point for a license manager: with no arguments it opens the main
' window, otherwise it parses options and runs a fixed sequence of license actions against one
' shared LicenseRepository. ProcessCommands imports transport files, activates, returns or checks
' licenses, then may show a dialog or window. The online actions (ActivateLicense,
' ActivateOEMLicense, ReturnLicense) share one pattern: package a request message, send it to the
' web service, unpack the reply, then branch on whether it is a Response or a License. Main must
' run first, because it creates the repository and resource manager that every other routine uses.
' Option Compare Text makes every = and <> on strings here case-insensitive, though the Regex
' calls stay case-sensitive.
Option Compare Text

Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Imports RenroTia.garveza
Imports RenroTia.CommandLineParser

Module main
    ''' <summary>
    ''' Shared repository that every import, activation and return works on; it is created in Main
    ''' and passed to each Form1, so the window and the command-line actions see the same license
    ''' set.
    ''' </summary>
    Private lr As LicenseRepository
    Private LocRM As Resources.ResourceManager
    Private Const LicenseCodeMatchPattern As String = "([^,;]+)(?:,(\d+.\d+.\d+.\d+)(?:,(\d+.\d+.\d+.\d+)){0,1}){0,1}"
    ''' <summary>
    ''' Filled in by the command-line parser through ExtractArgumentsFromClass;
    ''' ShowInformationMessage and ShowErrorMessage read its UILevel even when no arguments were
    ''' parsed.
    ''' </summary>
    Private options As New ProgramOptions
    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    ''' <summary>
    ''' The STA apartment is required for the Windows Forms windows and message boxes shown from
    ''' here.
    ''' </summary>
    <STAThread()>
    Public Function Main(ByVal args() As String) As Integer
        Try
            ' Only the number of arguments is logged.
            log.Info("Command line: " & args.Length.ToString & " argument(s)")

            ' Both objects are created before the argument check, so the window path and the
            ' command path both find them ready.
            lr = New LicenseRepository
            LocRM = New Resources.ResourceManager("RenroTia.lanmedex.resource1", GetType(Form1).Assembly)

            If args.Length = 0 Then
                ShowWindow()
                Return 0
            End If

            Return ProcessCommands(args)
        Catch ex As Exception
            log.Error("Exception caught", ex)
            ShowErrorMessage("Error: " & ex.Message, "Error")
            ' Exit code 255 marks an unhandled failure, the same code that ProcessCommands returns
            ' on a parse error.
            Return &HFF
        Finally
            ' Runs on every exit path, including the early returns.
            log.Info("Ended at " & Date.Now.ToString)
        End Try
    End Function

    Private Sub ShowWindow()
        Try
            Dim newMain As New Form1(lr)

            ' Blocks until the form closes; errors are reported here so they don't reach Main's
            ' handler.
            System.Windows.Forms.Application.Run(newMain)
        Catch ex As Exception
            ShowErrorMessage("Error: " & ex.Message, "Error")
        End Try
    End Sub

    Private Function ProcessCommands(ByVal args() As String) As Integer
        Dim returnCode As Integer

        ' Unflagged arguments are kept as file names to import, unknown options are skipped rather
        ' than failing the parse, and flags match regardless of case.
        With New CommandLineParser.CommandLineParser(args)
            .AllowUnflaggedArguments = True
            .IgnoreUnrecognizedOptions = True
            .CaseSensitiveFlags = False
            .AllowMultiCharacterFlags = True
            .ExtractArgumentsFromClass(options)
            Dim parsed As Boolean = .Parse

            ' The debug box is shown before the parse result is checked, so it also appears when
            ' parsing fails.
            If options.DebugCommandLine Then
                DebugCommandLine(args)
            End If

            If Not parsed Then
                Dim allMessages As New StringBuilder

                For Each newMessage As ParserMessage In .Messages
                    allMessages.Append(newMessage.ToString)
                Next
                MsgBox(allMessages.ToString, MsgBoxStyle.Exclamation, "Invalid Parameters")

                Return &HFF
            End If

            ' Maps the Windows Installer UI level onto the program's own message level. None
            ' leaves UILevel as parsed, and any value not listed falls to ErrorMessagesOnly.
            Select Case options.InstallerUILevel
                Case WindowsInstallerSupport.UILevelEnum.None
                Case WindowsInstallerSupport.UILevelEnum.Basic
                    options.UILevel = ProgramOptions.UILevelEnum.MessagesOnly
                Case WindowsInstallerSupport.UILevelEnum.Reduced
                    options.UILevel = ProgramOptions.UILevelEnum.None
                Case WindowsInstallerSupport.UILevelEnum.FullBackgrounded
                    options.UILevel = ProgramOptions.UILevelEnum.MessagesOnly
                Case WindowsInstallerSupport.UILevelEnum.BasicWithProgress
                    options.UILevel = ProgramOptions.UILevelEnum.ErrorMessagesOnly
                Case WindowsInstallerSupport.UILevelEnum.DefaultUI
                    options.UILevel = ProgramOptions.UILevelEnum.MessagesOnly
                Case Else
                    options.UILevel = ProgramOptions.UILevelEnum.ErrorMessagesOnly
            End Select

            ' The property is set before any import runs, so it is already in place when the
            ' transport files are processed.
            If options.Installing Then
                lr.Properties.Add("__AllowOEMLicenseImport", "True")
            End If
            ' The steps run in a fixed order: imports, activation, OEM return and auto-return all
            ' finish before the license check, so licenses just imported or removed affect its
            ' result.
            If .UnflaggedArguments.Count > 0 Then
                ImportFiles(.UnflaggedArguments)
            End If
            If options.ImportFolder.Length > 0 Then
                ImportFolder(options.ImportFolder)
            End If
            ' Automatic activation needs an account number; without one the flag is silently
            ' ignored.
            If options.AutoActivate And options.AccountNumber.Length > 0 Then
                DoAutomaticActivation()
            End If
            If options.ReturnOEMLicenses Then
                ReturnOEMLicenses()
            End If
            ' Prompting needs some UI. If PromptReturn is set with UILevel None and AutoReturn is
            ' not set, no licenses are returned.
            If options.PromptReturn And options.UILevel <> ProgramOptions.UILevelEnum.None Then
                AutoReturnLicenses(True)
            ElseIf options.AutoReturn Then
                AutoReturnLicenses(False)
            End If

            ' Exit code 0 means a requested license is present and 1 means none is; all later
            ' steps are skipped.
            If options.LicenseCheck Then
                If HasRequestedLicense() Then
                    Return 0
                End If
                Return 1
            End If

            ' The option holds the file name handed to the dialog; exit code 0 is returned whether
            ' or not the dialog was shown.
            If options.NoLicenseDialog.Length > 0 Then
                If Not HasRequestedLicense() Then ShowNoLicenseDialog()
                Return 0
            End If

            If options.UILevel = ProgramOptions.UILevelEnum.Wizard Then
                ShowWindow()
            End If
        End With

        ' returnCode is never assigned, so reaching this line yields 0.
        Return returnCode
    End Function

    Private Sub ImportFolder(ByVal filespec As String)
        Try
            log.Info("Importing " & filespec)
            ' Splits the spec into a folder and a wildcard, e.g. "C:\lic\*.lic" gives folder
            ' "C:\lic" and pattern "*.lic".
            Dim folder As String = Path.GetDirectoryName(filespec)
            Dim filePattern As String = Path.GetFileName(filespec)
            Dim files As String() = Directory.GetFiles(folder, filePattern)
            Dim filename As String

            For Each filename In files
                ' Per-file errors are only logged here, so a folder import never raises a message
                ' box.
                ImportFile(filename, False)
            Next

            ' OEM activation is tied to folder import; it runs after all files are in the
            ' repository.
            If options.OEMActivate Then ActivateOEMLicenses()
        Catch ex As Exception
            log.Error("Import failed", ex)
        End Try
    End Sub

    Private Function ImportFiles(ByVal files As List(Of String)) As Boolean
        Dim filename As String
        Dim success As Boolean = True

        For Each filename In files
            ' Every file is attempted even after a failure; each failure raises its own error
            ' message.
            If Not ImportFile(filename, True) Then success = False
        Next

        ' The success notice appears only when every file imported.
        If success Then
            ShowInformationMessage("License(s) imported. If the application that uses this license is currently running, it must be restarted for the license to be recognized. For service applications, this requires that the service be stopped and restarted.", "Import Succeeded")
        End If
    End Function

    Private Function ImportFile(ByVal filename As String, ByVal showErrors As Boolean) As Boolean
        Try
            log.Info("Importing file " & filename)
            lr.ProcessTransportFile(filename)
            Return True
        Catch ex As Exception
            log.Error("Import failed", ex)

            If showErrors Then
                ShowErrorMessage("Failed to import file """ & filename & """: " & ex.Message, "Import Failed")
            End If
            Return False
        End Try
    End Function

    Public Function GetStringResource(ByVal tag As String) As String
        Try
            Return LocRM.GetString(tag)
        Catch ex As Exception
            ' Any lookup failure, including a call made before Main created LocRM, yields an empty
            ' string rather than an exception.
            Return ""
        End Try
    End Function

    Private Sub ShowInformationMessage(ByVal msg As String, ByVal caption As String)
        log.Info(msg)
        ' Information messages need a higher UI level than error messages. Below that level the
        ' text goes to the console, and it is always logged.
        If options.UILevel >= ProgramOptions.UILevelEnum.MessagesOnly Then
            MsgBox(msg, MsgBoxStyle.Information, caption)
        Else
            Console.WriteLine(msg)
        End If
    End Sub

    Private Sub ShowErrorMessage(ByVal msg As String, ByVal caption As String)
        log.Error(msg)
        If options.UILevel >= ProgramOptions.UILevelEnum.ErrorMessagesOnly Then
            MsgBox(msg, MsgBoxStyle.Critical, caption)
        Else
            Console.WriteLine(msg)
        End If
    End Sub

    Private Sub ShowNoLicenseDialog()
        Dim dlg As New ActivateOrEvaluate
        dlg.filename = options.NoLicenseDialog
        ' NoLicenseButtons is a bit set; each button is enabled only when its flag bit is present
        ' in the mask.
        dlg.ActivateButtonEnabled = (options.NoLicenseButtons And ActivateOrEvaluate.SelectedButtonEnum.Activate) = ActivateOrEvaluate.SelectedButtonEnum.Activate
        dlg.EvaluateButtonEnabled = (options.NoLicenseButtons And ActivateOrEvaluate.SelectedButtonEnum.Evaluate) = ActivateOrEvaluate.SelectedButtonEnum.Evaluate
        dlg.TempLicenseButtonEnabled = (options.NoLicenseButtons And ActivateOrEvaluate.SelectedButtonEnum.RequestTemporary) = ActivateOrEvaluate.SelectedButtonEnum.RequestTemporary

        If dlg.ShowDialog <> DialogResult.OK Then Exit Sub
        ' Choosing Evaluate, or cancelling, returns without opening the main window. Other choices
        ' open Form1 with that action, set to close when it completes.
        If dlg.SelectedButton = ActivateOrEvaluate.SelectedButtonEnum.Evaluate Then Exit Sub

        Dim newMain As New Form1(lr)
        newMain.StartupAction = dlg.SelectedButton
        newMain.AutoExit = True
        System.Windows.Forms.Application.Run(newMain)
    End Sub

    Private Function HasRequestedLicense() As Boolean
        ' The publisher comes from configuration with an empty default; a certificate counts only
        ' when its PublisherID equals it, compared without regard to case.
        Dim publisher As String = util.GetConfigStringOption("Publisher", "")
        log.Info("Checking for licenses for " & options.LicenseCodes)

        Dim matches As MatchCollection = System.Text.RegularExpressions.Regex.Matches(options.LicenseCodes, LicenseCodeMatchPattern)
        ' No parsable license code means no license can match.
        If matches.Count = 0 Then
            Return False
        End If

        For idx As Integer = 0 To lr.LicenseCertificates.Count - 1
            Dim curCert As LicenseCertificate = CType(lr.LicenseCertificates.Item(idx), LicenseCertificate)

            log.Debug("Checking license " & curCert.LicenseNumber)
            For Each curMatch As System.Text.RegularExpressions.Match In matches
                Dim licenseMatch As Boolean = False
                ' The code is anchored at the start only, so it matches as a prefix: code "PRO"
                ' accepts license "PRO-123" but not "XPRO-1". The code text is used as a regular
                ' expression.
                Dim tempString As String = "^" & curMatch.Groups(1).Value
                Dim tempVersion As IVersionString

                If curCert.PublisherID = publisher And System.Text.RegularExpressions.Regex.Match(curCert.LicenseNumber, tempString).Success Then
                    log.Debug("Matches publisher and license code")
                    licenseMatch = True

                    If curMatch.Groups(2).Success Then
                        tempVersion = New VersionString(curMatch.Groups(2).Value)
                        If curCert.MinimumVersion.CompareTo(tempVersion) < 0 Then
                            log.Debug("Doesn't match minimum version")
                            licenseMatch = False
                        End If

                        If curMatch.Groups(3).Success Then
                            tempVersion = New VersionString(curMatch.Groups(3).Value)
                            If curCert.MinimumVersion.CompareTo(tempVersion) > 0 Then
                                log.Debug("Doesn't match maximum version")
                                licenseMatch = False
                            End If
                        End If
                    End If
                End If

                ' The first certificate that fits any requested code ends the search.
                If licenseMatch Then
                    log.Info("Found match")
                    Return True
                End If
            Next
        Next

        Return False
    End Function

    Private Function GetCommandLine(ByVal args() As String) As String
        Dim sb As New StringBuilder

        For Each arg As String In args
            ' Each argument is placed on its own line.
            sb.Append(arg & Environment.NewLine)
        Next

        Return (sb.ToString)
    End Function

    Private Sub DebugCommandLine(ByVal args() As String)
        Dim sb As New StringBuilder
        sb.Append("Command-line parameters:" & Environment.NewLine)
        sb.Append(GetCommandLine(args))
        MsgBox(sb.ToString, MsgBoxStyle.Information, "Command Line")
    End Sub

    Private Sub DoAutomaticActivation()
        Try
            log.Info("Automatic activation")
            ' The result is ignored, and any exception is swallowed, so a failed activation never
            ' stops the remaining steps.
            ActivateLicense(options.AccountNumber, options.AccountPassword, options.LicenseCodes)
        Catch ex As Exception
        End Try
    End Sub

    Private Function ActivateLicense(ByVal accountNumber As String, ByVal password As String, ByVal licenseCode As String) As Boolean
        Try
            log.Info("Activating license " & accountNumber & "," & licenseCode)
            Dim newUtil As New WebServiceUtil

            Dim newService As New ADLMWebService.LicenseManagerService
            newService.Credentials = System.Net.CredentialCache.DefaultCredentials
            Dim requestMsg As New WebService.Messages.RequestLicense
            requestMsg.AccountNumber = accountNumber
            ' The password is hashed before sending; an empty password leaves the field unset.
            If password.Length > 0 Then requestMsg.Password = adlm.util.Hash(password)
            requestMsg.LicenseCode = licenseCode
            requestMsg.HostID = adlm.util.GetHostID
            requestMsg.ComputerName = adlm.util.GetComputerName
            requestMsg.IsTemporary = False
            requestMsg.Comments = "Automatic activation for computer " & adlm.util.GetComputerName

            Dim requestPayload As ADLMWebService.ADLMMessage = newUtil.PackageMessage(requestMsg)
            Dim responsePayload As ADLMWebService.ADLMMessage

            ' Send and unpack failures are caught separately, so the log shows which stage failed;
            ' both return False.
            Try
                responsePayload = newService.ProcessMessage(requestPayload)
            Catch ex As Exception
                log.Error("Web service message failed", ex)
                Return False
            End Try

            Dim responseMsg As WebService.Messages.MessageType
            Try
                responseMsg = newUtil.UnpackageMessage(responsePayload)
            Catch ex As Exception
                log.Error("Failed to unpack web service reply", ex)
                Return False
            End Try

            ' A Response reply carries only an error here; a License reply is imported locally.
            ' Any other reply type returns False.
            If TypeOf responseMsg Is WebService.Messages.Response Then
                log.Error("Error returned by web service: " & DirectCast(responseMsg, WebService.Messages.Response).ErrorMessage)
                Return False
            ElseIf TypeOf responseMsg Is WebService.Messages.License Then
                Dim licenseMsg As WebService.Messages.License = DirectCast(responseMsg, WebService.Messages.License)

                log.Info("Service returned license " & licenseMsg.LicenseNumber)
                Return ImportLicense(licenseMsg)
            End If

            Return False
        Catch ex As Exception
            log.Error("Exception", ex)
            Return False
        End Try
    End Function

    Private Function ImportLicense(ByVal licenseMessage As WebService.Messages.License) As Boolean
        Try
            log.Info("Importing license " & licenseMessage.LicenseNumber)
            Dim licenseCert As New LicenseCertificate
            licenseCert.FromXMLString(licenseMessage.LicenseData)
            ' Parses the certificate XML before adding it, so a malformed payload throws, gets
            ' logged and returns False without touching the repository.
            lr.AddLicense(licenseCert, True)
            log.Info("Success")
            Return True
        Catch ex As Exception
            log.Error("Import failed", ex)
            Return False
        End Try
    End Function

    Private Sub ActivateOEMLicenses()
        Try
            log.Info("ActivateOEMLicenses")
            For idx As Integer = 0 To lr.LicenseCertificates.Count - 1
                Dim curCert As LicenseCertificate = DirectCast(lr.LicenseCertificates.Item(idx), LicenseCertificate)

                ' Only OEM licenses flagged for online activation that are not yet bound to a host
                ' ID are activated.
                If curCert.IsOEM And curCert.OEMOnlineActivate And curCert.HostID.Length = 0 Then
                    ActivateOEMLicense(curCert)
                End If
            Next
        Catch ex As Exception
            log.Error("Activation failed", ex)
        End Try
    End Sub

    Private Function ActivateOEMLicense(ByVal cert As LicenseCertificate) As Boolean
        Try
            log.Info("Activating OEM license " & cert.LicenseNumber)
            For idx As Integer = 0 To lr.LicenseCertificates.Count - 1
                Dim oldCert As LicenseCertificate = DirectCast(lr.LicenseCertificates.Item(idx), LicenseCertificate)
                ' If another host-bound OEM license for the same account, product and feature is
                ' already present, the unbound copy is removed and no request is sent.
                If oldCert.LicenseNumber <> cert.LicenseNumber _
                        AndAlso oldCert.LicenseAccountNumber = cert.LicenseAccountNumber _
                        And oldCert.ProductID = cert.ProductID _
                        And oldCert.FeatureID = cert.FeatureID _
                        And oldCert.IsOEM _
                        And oldCert.HostID.Length > 0 Then
                    ' license exists already for this
                    log.Info("Already have a suitable license")
                    Return lr.RemoveLicense(cert)
                End If
            Next

            Dim newUtil As New WebServiceUtil

            Dim newService As New ADLMWebService.LicenseManagerService
            newService.Credentials = System.Net.CredentialCache.DefaultCredentials
            Dim requestMsg As New WebService.Messages.OEMActivate
            requestMsg.OEMSourceLicense = cert.LicenseNumber
            requestMsg.Password = adlm.util.Hash("OEM_ACTIVATION_PASSWORD")
            requestMsg.HostID = adlm.util.GetHostID
            requestMsg.ComputerName = adlm.util.GetComputerName
            requestMsg.Comments = "OEM license activation for computer " & adlm.util.GetComputerName

            Dim requestPayload As ADLMWebService.ADLMMessage = newUtil.PackageMessage(requestMsg)
            Dim responsePayload As ADLMWebService.ADLMMessage

            Try
                responsePayload = newService.ProcessMessage(requestPayload)
            Catch ex As Exception
                log.Error("Exception from web service", ex)
                Return False
            End Try

            Dim responseMsg As WebService.Messages.MessageType
            Try
                responseMsg = newUtil.UnpackageMessage(responsePayload)
            Catch ex As Exception
                log.Error("Failed to unpack reply", ex)
                Return False
            End Try

            If TypeOf responseMsg Is WebService.Messages.Response Then
                log.Error("Error returned by web service: " & DirectCast(responseMsg, WebService.Messages.Response).ErrorMessage)
                Return False
            ElseIf TypeOf responseMsg Is WebService.Messages.License Then
                Dim licenseMsg As WebService.Messages.License = DirectCast(responseMsg, WebService.Messages.License)

                log.Info("Server returned license " & licenseMsg.LicenseNumber)
                ' The new license must import before the OEM source license is removed; if the
                ' import fails, the source stays in the repository.
                If Not ImportLicense(licenseMsg) Then
                    Return False
                End If

                Return lr.RemoveLicense(cert)
            Else
                Return False
            End If
        Catch ex As Exception
            log.Error("Exception", ex)
            Return False
        End Try
    End Function

    Private Sub ReturnOEMLicenses()
        log.Info("ReturnOEMLicenses")
        Dim matches As MatchCollection = Regex.Matches(options.LicenseCodes, LicenseCodeMatchPattern)

        Try
            For idx As Integer = 0 To lr.LicenseCertificates.Count - 1
                Dim curCert As LicenseCertificate = DirectCast(lr.LicenseCertificates.Item(idx), LicenseCertificate)
                Dim curMatch As Match
                Dim tempString As String

                log.Info("Looking at license " & curCert.LicenseNumber)
                If curCert.IsOEM Then
                    ' A certificate that matches more than one requested code goes to
                    ' ReturnLicense once per matching code. Exceptions end the scan silently.
                    For Each curMatch In matches
                        tempString = "^" & curMatch.Groups(1).Value

                        If Regex.IsMatch(curCert.LicenseNumber, tempString) Then
                            ReturnLicense(curCert)
                        End If
                    Next
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub AutoReturnLicenses(ByVal promptFirst As Boolean)
        Dim licensesToReturn As New Collection

        log.Info("AutoReturnLicenses")
        Dim matches As MatchCollection = Regex.Matches(options.LicenseCodes, LicenseCodeMatchPattern)

        Try
            For idx As Integer = 0 To lr.LicenseCertificates.Count - 1
                Dim curCert As LicenseCertificate = DirectCast(lr.LicenseCertificates.Item(idx), LicenseCertificate)
                Dim curMatch As Match
                Dim tempString As String

                log.Info("Looking at license " & curCert.LicenseNumber)
                For Each curMatch In matches
                    tempString = "^" & curMatch.Groups(1).Value

                    ' Temporary licenses are never returned. OEM licenses are returned at once
                    ' even when prompting; others wait for the user when promptFirst is set.
                    If Regex.IsMatch(curCert.LicenseNumber, tempString) And Not curCert.IsTemporary Then
                        If curCert.IsOEM Then
                            ReturnLicense(curCert)
                        ElseIf promptFirst Then
                            licensesToReturn.Add(curCert)
                        Else
                            ReturnLicense(curCert)
                        End If
                    End If
                Next
            Next

            If promptFirst And licensesToReturn.Count > 0 Then
                Dim anyFailed As Boolean = False
                ' PromptWaitLimit is passed to the dialog. Any answer other than Yes leaves the
                ' collected licenses in place.
                Dim dlg As New PromptReturnLicense(options.PromptWaitLimit)

                If dlg.ShowDialog <> DialogResult.Yes Then
                    Exit Sub
                End If

                util.ShowHourglass(True)
                For Each curCert As LicenseCertificate In licensesToReturn
                    If Not ReturnLicense(curCert) Then
                        anyFailed = True
                    End If
                Next
                util.ShowHourglass(False)
                If anyFailed Then
                    ' These boxes use MsgBox directly; this branch runs only with promptFirst,
                    ' which ProcessCommands passes only when UILevel is not None.
                    MsgBox("One or more licenses could not be returned to your account. You will need to return them manually through the online license management system.", MsgBoxStyle.Information, "Errors Encountered")
                Else
                    MsgBox("License(s) were returned.", MsgBoxStyle.Information, "Success")
                End If
            End If
        Catch ex As Exception
        Finally
            ' Clears the hourglass even if a return throws partway through the loop.
            util.ShowHourglass(False)
        End Try
    End Sub

    Private Function ReturnLicense(ByVal cert As LicenseCertificate) As Boolean
        Try
            log.Info("Returning license " & cert.LicenseNumber)
            ' OEM licenses that are not online-activated, or not yet bound to a host, are dropped
            ' locally without contacting the server, and count as returned.
            If cert.IsOEM And (Not cert.OEMOnlineActivate Or cert.HostID.Length = 0) Then
                log.Info("Non-online OEM; removing")
                lr.RemoveLicense(cert)
                Return True
            End If

            Dim newUtil As New WebServiceUtil
            Dim newService As New ADLMWebService.LicenseManagerService

            newService.Credentials = System.Net.CredentialCache.DefaultCredentials
            Dim requestMsg As New WebService.Messages.ReturnLicense
            requestMsg.AccountNumber = cert.LicenseAccountNumber
            requestMsg.Password = adlm.util.Hash("OEM_ACTIVATION_PASSWORD")
            requestMsg.HostID = adlm.util.GetHostID
            requestMsg.LicenseNumber = cert.LicenseNumber

            Dim requestPayload As ADLMWebService.ADLMMessage = newUtil.PackageMessage(requestMsg)
            Dim responsePayload As ADLMWebService.ADLMMessage

            Try
                responsePayload = newService.ProcessMessage(requestPayload)
            Catch ex As Exception
                log.Error("Exception from web service", ex)
                Return False
            End Try

            Dim responseMsg As WebService.Messages.MessageType
            Try
                responseMsg = newUtil.UnpackageMessage(responsePayload)
            Catch ex As Exception
                log.Error("Failed to unpack reply", ex)
                Return False
            End Try

            If TypeOf responseMsg Is WebService.Messages.Response Then
                Dim serverResponse As WebService.Messages.Response = DirectCast(responseMsg, WebService.Messages.Response)
                ' The local copy is removed only after the server reports success; any error or
                ' other reply type keeps it and returns False.
                If serverResponse.ResponseType = WebService.Messages.ResponseResponseType.Success Then
                    log.Info("Removed from server")
                    lr.RemoveLicense(cert)
                    Return True
                Else
                    log.Error("Error from server: " & serverResponse.ErrorMessage)
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            log.Error("Exception", ex)
            Return False
        End Try
    End Function
End Module
