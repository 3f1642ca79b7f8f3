' Shows a Windows Forms dialog that downloads a list of updates one at a time and can then run
' each downloaded installer in turn, writing progress to a log text box. The constructor sorts the
' list, and Load starts the download pass. Each asynchronous download completion advances
' currentUpdateIndex through DoNextUpdate until DownloadComplete runs. If installing, the index is
' reset to zero and each installer's Exited event calls GoToNextUpdate to start the next one. The
' index, the counters and the in-progress and cancel flags are shared by both passes and decide
' what Cancel and closing do.
Option Compare Text

Imports log4net

Namespace RenroTia.UpdateClient
Public Class UpdateProgress
    Private ReadOnly log As ILog = LogManager.GetLogger( _
     System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    ''' <summary>
    ''' Both the download and the install pass walk this list by currentUpdateIndex, so its sorted
    ''' order is also the install order.
    ''' </summary>
    Private updates As List(Of UpdateMessage)
    Private downloadPath As String = ""
    ''' <summary>
    ''' One client is reused for every file, so only one download runs at a time; WithEvents wires
    ''' the completion and progress handlers below.
    ''' </summary>
    Private WithEvents webClient As System.Net.WebClient
    ''' <summary>
    ''' Advanced by DoNextUpdate while downloading, then reset to 0 and advanced by GoToNextUpdate
    ''' while installing; it equals updates.Count once a pass has run past the last item.
    ''' </summary>
    Private currentUpdateIndex As Integer = 0
    ''' <summary>
    ''' When False, the run stops after downloading and the files are left in downloadPath.
    ''' </summary>
    Private installUpdates As Boolean = False
    Private successfulDownloadCount As Integer = 0
    Private failedDownloadCount As Integer = 0
    Private successfulInstallCount As Integer = 0
    Private failedInstallCount As Integer = 0
    Private downloadInProgress As Boolean = False
    Private installInProgress As Boolean = False
    ''' <summary>
    ''' Only the install pass reads this flag; a download is stopped through webClient.CancelAsync
    ''' instead.
    ''' </summary>
    Private cancelRequested As Boolean = False

    Public Sub New(ByVal updatesList As List(Of UpdateMessage), ByVal theDownloadPath As String, ByVal doInstallation As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        updates = updatesList
        downloadPath = theDownloadPath
        installUpdates = doInstallation
        ' List.Sort reorders the caller's list in place.
        updates.Sort(New UpdateMessage.MessageSorter( _
                     UpdateMessage.MessageSorter.SortOrderEnum.Timestamp))
        webClient = New System.Net.WebClient()
        webClient.Credentials = System.Net.CredentialCache.DefaultCredentials
    End Sub

    Public Enum DownloadStatusEnum
        Succeeded
        Canceled
        ErrorsOccurred
    End Enum

    ''' <summary>
    ''' Downloads start with the first sorted update because currentUpdateIndex starts at 0.
    ''' </summary>
    Private Sub DownloadUpdates()
        LogMessage("Downloading updates...")
        downloadInProgress = True
        btnCancel.Enabled = True

        DownloadCurrentUpdate()
    End Sub

    ''' <summary>
    ''' Used at the end of both passes, so it also stops the marquee that DoInstallUpdates starts.
    ''' </summary>
    Private Sub ClearProgressBar()
        statusLabel.Text = ""
        ProgressBar1.Value = 0
        ProgressBar1.Style = ProgressBarStyle.Blocks
        ProgressBar1.MarqueeAnimationSpeed = 0
        progressBarText.Text = ""
    End Sub

    ''' <summary>
    ''' Moving the caret to the end keeps the newest line in view.
    ''' </summary>
    Private Sub LogMessage(ByVal msg As String)
        logWindow.Text = logWindow.Text & msg & Environment.NewLine
        logWindow.SelectionStart = logWindow.TextLength - 1
        logWindow.ScrollToCaret()
    End Sub

    Private Sub webClient_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles webClient.DownloadFileCompleted
        ' The UserState is the UpdateMessage passed to DownloadFileAsync, so the result is
        ' recorded on the update whose file actually finished.
        Dim update As UpdateMessage = e.UserState

        ' A cancel ends the whole pass, and DownloadComplete only enables Finish, so no installs
        ' start.
        If e.Cancelled = True Then
            update.Status = UpdateMessage.StatusEnum.DownloadCanceled
            update.UpdateStatusMessage = "Download canceled"
            LogMessage("Updates canceled by user")
            log.Info("Download canceled for " & update.LocalFileName)

            DownloadComplete(DownloadStatusEnum.Canceled)
        ElseIf Not (e.Error Is Nothing) Then
            ' Setting DownloadFailed makes InstallUpdate skip this update later.
            update.Status = UpdateMessage.StatusEnum.DownloadFailed
            update.UpdateStatusMessage = "Download failed: " & e.Error.Message
            failedDownloadCount += 1
            LogMessage("Download failed for update " & currentUpdateIndex + 1 & " (" & update.Message.headline & "): " & update.UpdateStatusMessage)
            log.Error("Download failed for " & update.LocalFileName, e.Error)

            DoNextUpdate()
        Else
            update.Status = UpdateMessage.StatusEnum.Downloaded
            update.UpdateStatusMessage = "Downloaded"
            successfulDownloadCount += 1
            log.Info("Download finished for " & update.LocalFileName)

            If installUpdates Then
                LogMessage("Downloaded update " & currentUpdateIndex + 1 & " (" & update.Message.headline & ")")
            Else
                LogMessage("Downloaded update " & currentUpdateIndex + 1 & " (" & update.Message.headline & ") to " & update.LocalFileName)
            End If

            DoNextUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Reaching the end reports Succeeded even when some downloads failed, and DownloadComplete
    ''' then chooses its messages from the counters.
    ''' </summary>
    Private Sub DoNextUpdate()
        currentUpdateIndex += 1
        If currentUpdateIndex < updates.Count Then
            DownloadCurrentUpdate()
        Else
            DownloadComplete(DownloadStatusEnum.Succeeded)
        End If
    End Sub

    ''' <summary>
    ''' Bytes are shown as KB, and Maximum changes only when the server reports a length. For
    ''' example, 1,024,000 of 2,560,000 bytes gives Value 1000 and Maximum 2500, shown as
    ''' "Downloaded 1,000 KB of 2,500 KB (40%)".
    ''' </summary>
    Private Sub webClient_DownloadProgressChanged(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles webClient.DownloadProgressChanged
        If e.TotalBytesToReceive > 0 Then
            ProgressBar1.Maximum = e.TotalBytesToReceive / 1024
        End If
        ProgressBar1.Value = e.BytesReceived / 1024

        progressBarText.Text = "Downloaded " & _
            ProgressBar1.Value.ToString("#,0") & " KB of " & _
            ProgressBar1.Maximum.ToString("#,0") & " KB (" & e.ProgressPercentage & "%)"
    End Sub

    Private ReadOnly Property CurrentUpdate() As UpdateMessage
        Get
            ' Returning Nothing past the end lets the download and install helpers stop quietly.
            If (currentUpdateIndex >= updates.Count) Then
                Return Nothing
            Else
                Return updates(currentUpdateIndex)
            End If
        End Get
    End Property

    Private Sub DownloadCurrentUpdate()
        Dim update As UpdateMessage = CurrentUpdate

        If update Is Nothing Then
            Return
        End If

        log.Debug("Download update " & update.MessageID)
        log.Debug("URL: " & update.Message.downloadURL)

        ' Determine a file name
        Dim m As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(update.Message.downloadURL, ".+/(.+\..+)")
        If Not m.Success Then
            log.Error("Cannot determine file name")
            update.UpdateStatusMessage = "Invalid download information for update"
            failedDownloadCount += 1
            DoNextUpdate()
            Return
        End If

        update.LocalFileName = System.IO.Path.Combine(downloadPath, m.Groups(1).Value)
        log.Debug("Downloading to " & update.LocalFileName)

        ' The advertised size seeds the bar until the first progress event replaces Maximum with
        ' the server's KB figure.
        ProgressBar1.Maximum = update.Message.downloadSize
        ProgressBar1.Value = 0
        statusLabel.Text = "Downloading update " & currentUpdateIndex + 1 & " of " & updates.Count & " (" & update.Message.headline & ")"
        ' The update is passed as user state so the completion handler can find it.
        webClient.DownloadFileAsync(New Uri(update.Message.downloadURL), update.LocalFileName, update)
    End Sub

    ''' <summary>
    ''' Runs once per download pass; the Succeeded case hands off to the install pass when
    ''' installing, or else summarises from the counters and enables Finish.
    ''' </summary>
    Private Sub DownloadComplete(ByVal status As DownloadStatusEnum)
        ClearProgressBar()
        downloadInProgress = False
        btnCancel.Enabled = False

        Select Case status
            Case DownloadStatusEnum.Succeeded
                If installUpdates Then
                    LogMessage("Updates downloaded")
                    DoInstallUpdates()
                Else
                    statusLabel.Text = "Downloads complete"

                    If failedDownloadCount > 0 Then
                        If successfulDownloadCount > 0 Then
                            LogMessage("Some updates failed to download. Review the messages above for more information.")
                            LogMessage("Successful downloads are in folder """ & downloadPath & """. Review the messages above for the individual file names")
                        Else
                            LogMessage("Updates could not be downloaded. Review the messages above for more information.")
                        End If
                    Else
                        LogMessage("All updates have been downloaded to folder """ & downloadPath & """. Review the messages above for the individual file names")
                    End If

                    btnFinish.Enabled = True
                End If
            ' After a cancel, downloadInProgress is already False, so Finish can close the form
            ' without OnClosing blocking it.
            Case DownloadStatusEnum.Canceled
                btnFinish.Enabled = True
            Case DownloadStatusEnum.ErrorsOccurred
                Exit Select
        End Select
    End Sub

    Private Sub UpdateProgress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The list and path must be set by the constructor before Load, since work starts here.
        DownloadUpdates()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' During a download, CancelAsync makes DownloadFileCompleted fire with Cancelled set, and
        ' any exception here is ignored. During an install the running process is not stopped:
        ' GoToNextUpdate reads the flag only after the current installer exits.
        If downloadInProgress Then
            Try
                If Microsoft.VisualBasic.MsgBox("Do you want to cancel the update process?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Cancel Requested") = MsgBoxResult.Yes Then
                    webClient.CancelAsync()
                    cancelRequested = True
                End If
            Catch ex As Exception
            End Try
            

        ElseIf installInProgress Then
            If Microsoft.VisualBasic.MsgBox("Do you want to cancel the update process?" & Environment.NewLine & "The current update step cannot be interrupted, but no additional updates will be installed", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Cancel Requested") = MsgBoxResult.Yes Then
                cancelRequested = True
            End If
        End If
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Closing is refused while either pass runs, unless DialogResult is Abort, which
        ' InstallUpdate sets before closing for updates that require the Update Center to close.
        If downloadInProgress OrElse installInProgress Then
            If Me.DialogResult <> Windows.Forms.DialogResult.Abort Then
                e.Cancel = True
                Microsoft.VisualBasic.MsgBox("Please cancel the current operation before closing the UpdateManager", MsgBoxStyle.Exclamation, "Update in Progress")
                Return
            End If
        End If

        MyBase.OnClosing(e)
    End Sub

    ''' <summary>
    ''' The second pass reuses the same list and restarts the index at 0; a marquee is used because
    ''' installer progress is not reported.
    ''' </summary>
    Private Sub DoInstallUpdates()
        ProgressBar1.MarqueeAnimationSpeed = 500
        ProgressBar1.Style = ProgressBarStyle.Marquee
        btnCancel.Enabled = True
        installInProgress = True

        currentUpdateIndex = 0

        InstallCurrentUpdate()
    End Sub

    Private Sub InstallsFinished()
        ProgressBar1.MarqueeAnimationSpeed = 0
        btnCancel.Enabled = False
        btnFinish.Enabled = True
        installInProgress = False

        ClearProgressBar()
        statusLabel.Text = "Finished"

        ' A cancel counts as incomplete only if updates remained. For example, with 3 updates and
        ' a cancel during the second, GoToNextUpdate leaves the index at 2, which is less than 3,
        ' so the "could not be installed" message is shown.
        If failedInstallCount > 0 OrElse failedDownloadCount > 0 OrElse (cancelRequested AndAlso currentUpdateIndex < updates.Count) Then
            LogMessage(Environment.NewLine & "Some updates could not be installed. Please review the messages above for more information.")
        Else
            LogMessage(Environment.NewLine & "All updates installed successfully.")
        End If
    End Sub

    ''' <summary>
    ''' Called after every install attempt (skipped, failed to start, or exited), and
    ''' cancelRequested is tested only after the increment, so the current installer always finishes
    ''' first.
    ''' </summary>
    Private Sub GoToNextUpdate()
        currentUpdateIndex += 1

        If currentUpdateIndex >= updates.Count OrElse cancelRequested Then
            InstallsFinished()
        Else
            InstallCurrentUpdate()
        End If
    End Sub

    Private Sub InstallCurrentUpdate()
        Dim update As UpdateMessage = CurrentUpdate

        If update Is Nothing Then
            Return
        End If

        InstallUpdate(update)
    End Sub

    Private Sub HandleFailedUpdate(ByVal update As UpdateMessage)
        failedInstallCount += 1
        LogMessage("Could not install update " & update.Message.headline & ": " & update.UpdateStatusMessage)
        ' The downloaded file is deleted only after a success, so this path still exists for a
        ' manual retry.
        LogMessage("   To retry this update manually, run the program """ & update.LocalFileName & """")
    End Sub

    Private Sub HandleSuccessfulUpdate(ByVal update As UpdateMessage)
        update.Applied = True
        LogMessage("Installed update " & update.Message.headline)
        successfulInstallCount += 1
    End Sub

    ''' <summary>
    ''' Updates that are not Downloaded are skipped. executionTarget overrides the downloaded file
    ''' as the program to run, and "%1" in setupCommandLine becomes the local path, so "/i %1
    ''' /quiet" for patch1.msi runs with "/i &lt;downloadPath&gt;\patch1.msi /quiet".
    ''' </summary>
    Private Sub InstallUpdate(ByVal update As UpdateMessage)
        Try
            If update.Status <> UpdateMessage.StatusEnum.Downloaded Then
                GoToNextUpdate()
                Return
            End If

            statusLabel.Text = "Installing update " & currentUpdateIndex + 1 & " of " & updates.Count & " (" & update.Message.headline & ")"
            LogMessage("Installing update " & currentUpdateIndex + 1 & " of " & updates.Count & " (" & update.Message.headline & ")")

            Dim startInfo As New ProcessStartInfo
            If Not update.Message.executionTarget Is Nothing Then
                startInfo.FileName = update.Message.executionTarget
            Else
                startInfo.FileName = update.LocalFileName
            End If
            If Not update.Message.setupCommandLine Is Nothing Then
                startInfo.Arguments = update.Message.setupCommandLine.Replace("%1", update.LocalFileName)
            End If

            ' With shell execute off, FileName is started directly as a program, not through file
            ' associations.
            startInfo.UseShellExecute = False

            ' The warning comes before the installer starts, because the form closes right after
            ' starting it without waiting for Exited.
            If update.GetParameter("CloseUpdateCenter", "") = "1" Then
                Microsoft.VisualBasic.MsgBox("The Update Center must close while this update is installed. After installation completes, restart the Update Center to install any additional updates.", MsgBoxStyle.Information, "Update Center")
            End If

            Try
                ' Only one installer exists at a time, since the next one starts only from the
                ' Exited handler, so the previous process object can be disposed here.
                If installerProcess IsNot Nothing Then installerProcess.Dispose()
                installerProcess = Process.Start(startInfo)
                installerProcess.EnableRaisingEvents = True
                ' EnableRaisingEvents is needed for Exited to fire, and SynchronizingObject raises
                ' it on the form's UI thread so the handler can update controls.
                installerProcess.SynchronizingObject = Me
            Catch ex As Exception
                ' A start failure counts as a failed install and moves on; the Return skips the
                ' Close below.
                log.Error("Failed to start update " & update.MessageID, ex)
                update.UpdateStatusMessage = "Update could not be installed: " & ex.Message
                HandleFailedUpdate(update)
                GoToNextUpdate()
                Return
            End Try

            If update.GetParameter("CloseUpdateCenter", "") = "1" Then
                Me.DialogResult = Windows.Forms.DialogResult.Abort
                Me.Close()
            End If
        Catch ex As Exception
            log.Error("Failed to install update " & update.MessageID, ex)
            update.UpdateStatusMessage = "Update could not be installed: " & ex.Message
            HandleFailedUpdate(update)
            GoToNextUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' The exit code decides the outcome. With no ranges, 0 means success and anything else means
    ''' failure. With ranges, the first matching range wins and no match means failure, so code 5
    ''' against a single range 1 to 10 marked Custom records that range's custom text.
    ''' </summary>
    Private Sub installerProcess_Exited(ByVal sender As Object, ByVal e As System.EventArgs) Handles installerProcess.Exited
        Dim statusMeaning As WebService.MessageExitCodeRangeMeaning
        Dim customMeaning As String = ""

        Dim update As UpdateMessage = CurrentUpdate
        If update Is Nothing Then
            Return
        End If

        If update.Message.exitCodeRange.Count = 0 Then
            ' With no exit status rules, use default behavior
            If installerProcess.ExitCode = 0 Then
                statusMeaning = WebService.MessageExitCodeRangeMeaning.Success
            Else
                statusMeaning = WebService.MessageExitCodeRangeMeaning.Failure
            End If
        Else
            ' With exit status rules, recognize specified exit codes
            statusMeaning = WebService.MessageExitCodeRangeMeaning.Failure

            For Each r As WebService.MessageExitCodeRange In update.Message.exitCodeRange
                If MeetsExitCodeCriteria(installerProcess.ExitCode, r) Then
                    statusMeaning = r.meaning
                    If r.meaning = RenroTia.UpdateClient.WebService.MessageExitCodeRangeMeaning.Custom Then
                        customMeaning = r.customMeaning
                    End If
                    Exit For
                End If
            Next
        End If

        Select Case statusMeaning
            ' RebootRequired is counted as a success.
            Case WebService.MessageExitCodeRangeMeaning.Success, WebService.MessageExitCodeRangeMeaning.RebootRequired
                update.UpdateStatusMessage = "Update installed"

                ' Try to remove the file
                Try
                    ' Failure to delete the installer is ignored and does not change the success
                    ' result.
                    System.IO.File.Delete(update.LocalFileName)
                Catch ex As Exception
                End Try

                HandleSuccessfulUpdate(update)

            Case WebService.MessageExitCodeRangeMeaning.Failure, WebService.MessageExitCodeRangeMeaning.Custom
                If customMeaning.Length > 0 Then
                    update.UpdateStatusMessage = "Setup failed with status " & customMeaning & " (" & installerProcess.ExitCode & ")"
                Else
                    update.UpdateStatusMessage = "Setup failed with exit code " & installerProcess.ExitCode
                End If
                HandleFailedUpdate(update)

        End Select

        GoToNextUpdate()
    End Sub

    ''' <summary>
    ''' A bound that is not specified leaves that side open, so a range with neither bound matches
    ''' every code; with min 1 and max 10, exit code 0 and 11 fail and 5 passes.
    ''' </summary>
    Private Function MeetsExitCodeCriteria(ByVal exitCode As Integer, ByVal range As WebService.MessageExitCodeRange) As Boolean
        If range.minimumValueSpecified AndAlso exitCode < range.minimumValue Then
            Return False
        End If
        If range.maximumValueSpecified AndAlso exitCode > range.maximumValue Then
            Return False
        End If
        Return True
    End Function

    Private Sub btnFinish_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFinish.Click
        ' Finish is enabled only after both flags are cleared, so OnClosing lets this close
        ' through.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' WithEvents attaches installerProcess_Exited; the field is replaced for each installer
    ''' started.
    ''' </summary>
    Private WithEvents installerProcess As Process

End Class
End Namespace
