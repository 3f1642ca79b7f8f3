' Entry point of the database setup program. It parses the command line into the converter, the
' express installer and a ProgramOptions instance, then runs setup through the wizard, the simple
' progress dialog or no window, as the ui option chooses. The non-wizard paths run the same
' ordered steps: install the express engine, configure the database and restart the service, each
' enabled by its own option. Results come back as exit codes. A successful run gives 0. A failed
' step, a parse error or a help request gives 8. An unhandled exception gives 255.
' Suppressexitcode forces 0 only after a completed run.
Imports log4net
Imports RenroTia.CommandLineParser
Imports System.ServiceProcess

Module main

   ''' <summary>
   ''' The log object for this application
   ''' </summary>

   Private ReadOnly log As ILog = LogManager.GetLogger( _
       System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

   Public Class ProgramOptions

      <CommandLineBooleanArgument("installing", False)> _
      Public IsInstalling As Boolean = False

      Public Enum UserInterfaceTypeEnum
         None
         'Show window on start-up, continue after success or failure is reported
         Simple
         'Show window on start-up and close automatically on success or failure
         SimpleAutoClose
         'Show window on start-up and close automatically on success, but wait on failure
         SimpleWaitOnError
         'Show the real fullscale ActiPro wizard UI
         Wizard
      End Enum

      ''' <summary>
      ''' The value list pairs the letters n, s, a, e and w with descriptions, in the same order as
      ''' the enum members; without this option the wizard is used.
      ''' </summary>
      <CommandLineEnumArgument("ui", False, GetType(UserInterfaceTypeEnum), "n|None (results written to log file)|s|Simple|a|Simple; auto-close when finished|e|Simple; auto-close on success|w|Wizard", "Specifies the type of user interface that will be displayed.")> _
      Public UserInterfaceType As UserInterfaceTypeEnum = UserInterfaceTypeEnum.Wizard

      <CommandLineBooleanArgument("debugcommandline", False)> _
      Public DebugCommandLine As Boolean = False

      <CommandLineBooleanArgument("suppressexitcode", False)> _
      Public SuppressExitCode As Boolean = False

      <CommandLineBooleanArgument("installexpress", False, "Install SQL Server Express if not already present")> _
      Public InstallExpress As Boolean = False

      <CommandLineBooleanArgument("configuredb", False, "Configure the adTempus database")> _
      Public ConfigureDatabase As Boolean = False

      <CommandLineBooleanArgument("restartservice", False, "Restart the adTempus service")> _
      Public RestartService As Boolean = False

   End Class

   ''' <summary>
   ''' Filled in by ProcessCommandLine before any work starts, and passed to every SimpleUI this
   ''' module creates.
   ''' </summary>
   Friend options As ProgramOptions = New ProgramOptions()
   Private parser As CommandLineParser
   Public converter As DatabaseConverter
   Public expressInstaller As SQLExpressInstaller
   Private exitCode As Integer = 0

   <STAThread()> _
   Public Function Main(ByVal args() As String) As Integer

      Try
         ' Both objects must exist before ProcessCommandLine, which extracts argument definitions
         ' from them and fills their fields.
         converter = New DatabaseConverter(Nothing)
         expressInstaller = New SQLExpressInstaller()

         If ProcessCommandLine(args) = False Then
            ' Reached for a parse error, a help request or a parsing exception after the message
            ' has been shown; suppressexitcode is not applied here.
            Return 8
         End If

         log.Info("Command-Line Parameters: " & args.Length.ToString() & " argument(s)")

         If (options.DebugCommandLine = True) Then
            ' Shows the raw arguments one per line and exits with 0 without running any setup
            ' step.
            DebugCommandLine(args)
            Return 0
         End If

         Dim exitCode As Integer

         ' Simple, SimpleAutoClose and SimpleWaitOnError all take the progress dialog path, and
         ' the dialog decides how to close.
         If (options.UserInterfaceType = ProgramOptions.UserInterfaceTypeEnum.Wizard) Then
            exitCode = DoWizard()
         ElseIf (options.UserInterfaceType = ProgramOptions.UserInterfaceTypeEnum.None) Then
            exitCode = DoNoUI()
         Else
            exitCode = DoSimpleUI()
         End If

         If options.SuppressExitCode Then Return 0
         Return exitCode

      Catch ex As Exception
         ' Catches exceptions from every mode except DoNoUI, which catches its own and returns 255
         ' without a message box.
         ShowError("Error occurred", ex)
         Return 255

      End Try
   End Function

   Private Function DoWizard() As Integer
      Dim wiz As dbinstall

      wiz = New dbinstall()
      wiz.ShowDialog()

      ' The wizard's allSucceeded flag becomes exit code 0 or 8.
      If (wiz.allSucceeded) Then
         Return 0
      Else
         Return 8
      End If

   End Function

   Private Function DoSimpleUI() As Integer
      Dim ui As SimpleUI

      ui = New SimpleUI(options)
      ui.RunConversion(converter)

      If (ui.Success) Then
         Return 0
      Else
         Return 8
      End If

   End Function

   ''' <summary>
   ''' Runs the same steps as the dialog's worker but returns 8 at the first failed step; a restart
   ''' problem is reported only through NoUI and still yields 0.
   ''' </summary>
   Private Function DoNoUI() As Integer
      Try
         Dim outDevice As NoUI

         outDevice = New NoUI()

         'Install express?
         If (options.InstallExpress) Then
            expressInstaller.OutputDevice = outDevice
            expressInstaller.Install()

            ' Any install result other than AlreadyInstalled or Success stops the run before the
            ' database is configured.
            If (expressInstaller.Result <> SQLExpressInstaller.InstallResultEnum.AlreadyInstalled) And _
                  (expressInstaller.Result <> SQLExpressInstaller.InstallResultEnum.Success) Then
               Return 8
            End If
         End If

         'Configure database?
         If (options.ConfigureDatabase) Then
            converter.OutputDevice = outDevice
            converter.ProcessCommands()
            If Not converter.Success Then
               Return 8
            End If
         End If

         'Restart service?
         If (options.RestartService) Then
            RestartService(outDevice)
         End If

         'If we made it this far, success!
         Return 0

      Catch ex As Exception
         Return 255

      End Try

   End Function

   Private Function ProcessCommandLine(ByVal args() As String) As Boolean
      Dim result As Boolean = False
      Dim ui As SimpleUI
      Dim messageText As String
      Dim parser As CommandLineParser

      ' Created first so that help text and parse errors can be shown in a modal window whatever
      ' ui value was given.
      ui = New SimpleUI(options)

      Try
         parser = New CommandLineParser(args)
         parser.ExtractArgumentsFromClass(converter)
         parser.ExtractArgumentsFromClass(expressInstaller)
         parser.ExtractArgumentsFromClass(options)
         ' Unknown options count as errors, flags match in any case, and flag names longer than
         ' one character are accepted.
         parser.IgnoreUnrecognizedOptions = False
         parser.CaseSensitiveFlags = False
         parser.AllowMultiCharacterFlags = True
         ' Treats tokens such as ?, help, -help, /help, -? and /h as a request for help.
         parser.HelpTokenPattern = "\?|[-/]{0,1}help|[-/][\?h]"

         ' A failed parse is either a help request, answered with the usage summary, or a set of
         ' parser messages joined one per line.
         If Not parser.Parse() Then

            'Display usage summary and quit
            If parser.HelpRequested Then
               messageText = parser.GetUsageSummary()
               ui.ShowMessage(messageText)
               Return False
            End If

            'Collect all error messages
            messageText = ""
            For Each msg As ParserMessage In parser.Messages
               messageText &= msg.ToString & Environment.NewLine
            Next
            ui.ShowMessage(messageText)

            Return False
         End If

         ' Reached only after a successful Parse, turning the False initial value into True.
         result = Not result

      Catch ex As Exception
         ShowError("Command line parsing failed", ex)
         Return False
      End Try

      Return result
   End Function

   Public Sub ShowError(ByVal msg As String, Optional ByVal ex As Exception = Nothing)
      If ex Is Nothing Then
         MsgBox(msg, MsgBoxStyle.Exclamation, "Error")
      Else
         MsgBox(msg + ": " + ex.Message, MsgBoxStyle.Exclamation, "Error")
      End If
   End Sub

   ''' <summary>
   ''' Build a command-line string from the passed parameters 
   ''' </summary>
   ''' <param name="args"></param>
   ''' <returns></returns>

   Private Function GetCommandLine(ByVal args() As String) As String
      Dim cmdLineString As System.Text.StringBuilder
      Dim value As String

      cmdLineString = New System.Text.StringBuilder()

      ' Each argument is followed by a newline, so two arguments give two lines and an empty array
      ' gives an empty string.
      For Each value In args
         cmdLineString.Append(value + Environment.NewLine)
      Next

      Return cmdLineString.ToString
   End Function

   Private Sub DebugCommandLine(ByVal args() As String)
      Dim ui As SimpleUI
      Dim prtScript As System.Text.StringBuilder

      ui = New SimpleUI(options)

      prtScript = New System.Text.StringBuilder()
      prtScript.Append("Command-line parameters:" + Environment.NewLine)
      prtScript.Append(GetCommandLine(args))
      ui.ShowMessage(prtScript.ToString())
   End Sub

   ''' <summary>
   ''' Restart the service
   ''' </summary>
   Friend Sub RestartService(ByVal output As IOutputDevice)
      ' Declared outside the inner blocks so the Finally clause can dispose it on every exit path,
      ' including the early Exit Sub returns.
      Dim svc As ServiceController = Nothing
      Dim iCount As Integer

      Try

         log.Info("Restarting adTempus service")

         output.LogMessage("Restarting the adTempus service", IOutputDevice.MessageTypeEnum.ProgressMessage)

         Try
            svc = New ServiceController("adtempus")
         Catch ex As Exception
            log.Error("Failed to get service controller", ex)
            output.LogMessage("Could not locate the adTempus service. Please restart the adTempus service manually.", _
               IOutputDevice.MessageTypeEnum.ErrorMessage, ex)
            Exit Sub
         End Try

         ' Only a Running service is stopped; an already Stopped one skips this phase, and any
         ' other state fails the check that follows.
         If svc.Status = ServiceControllerStatus.Running Then
            log.Info("Stopping service")
            output.LogMessage("Stopping adTempus service", IOutputDevice.MessageTypeEnum.ProgressMessage)
            Try
               svc.Stop()

               ' Polls once per second for up to 180 tries, about three minutes, calling Refresh
               ' because Status otherwise keeps its cached value.
               For iCount = 1 To 180 ' 3 minutes
                  svc.Refresh()
                  If svc.Status = ServiceControllerStatus.Stopped Then Exit For
                  Threading.Thread.Sleep(1000)
               Next
            Catch ex As Exception
               log.Error("Failed to stop service", ex)
               output.LogMessage("Could not stop the adTempus service. Please restart the adTempus service manually.", _
                  IOutputDevice.MessageTypeEnum.ErrorMessage, ex)
               Exit Sub
            End Try
         End If

         ' Catches both a stop that timed out and a service that was neither Running nor Stopped
         ' at the start.
         If Not svc.Status = ServiceControllerStatus.Stopped Then
            log.Error("Service did not stop")
            output.LogMessage("Could not stop the adTempus service. Please restart the adTempus service manually.", _
               IOutputDevice.MessageTypeEnum.ErrorMessage)
            Exit Sub
         End If

         Try
            log.Info("Starting service")
            svc.Start()
         Catch ex As Exception
            log.Error("Failed to start service", ex)
            output.LogMessage("Could not start the adTempus service. Please restart the adTempus service manually.", _
               IOutputDevice.MessageTypeEnum.ErrorMessage, ex)
            Exit Sub
         End Try

         ' Waits only while the service is StartPending, for up to about three minutes; any other
         ' state ends the wait and is judged below.
         For iCount = 1 To 180 ' 3 minutes
            svc.Refresh()
            If svc.Status <> ServiceControllerStatus.StartPending Then Exit For
            Threading.Thread.Sleep(1000)
         Next

         If svc.Status = ServiceControllerStatus.Running Then
            log.Info("Service started")
            output.LogMessage("Service restarted. adTempus is now using your new database settings.", _
                   IOutputDevice.MessageTypeEnum.ResultMessage)
         Else
            log.Error("Service could not be started")
            output.LogMessage("The adTempus service did not respond to the start request. Please check the status of the service and review the Application log in the Event Viewer for error messages from adTempus.", _
               IOutputDevice.MessageTypeEnum.ErrorMessage)
         End If

      Catch ex As Exception
         ' Reports any exception not caught by the inner handlers, including one raised while
         ' reading Status.
         log.Error("Failed to restart service", ex)
         output.LogMessage("Could not restart the adTempus service. Please restart the adTempus service manually.", _
            IOutputDevice.MessageTypeEnum.ErrorMessage, ex)
      Finally
         If svc IsNot Nothing Then svc.Dispose()
      End Try

   End Sub
End Module
