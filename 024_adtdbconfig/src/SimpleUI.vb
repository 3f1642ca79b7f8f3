' Modal progress dialog that runs the setup steps on a background thread and streams their
' messages into a text box. RunConversion stores the converter and opens the dialog. The Shown
' handler then starts ImportThreadProc, which runs the install, configure and restart steps in
' that order. Worker output reaches the UI thread through LogMessage and Invoke, and the worker
' finishes by invoking ImportCompleteProc to print a result banner and then close the dialog or
' enable its button. ShowMessage reuses the form to show plain text without starting any work.
Imports System.Threading

Public Class SimpleUI
   Inherits System.Windows.Forms.Form
   Implements IOutputDevice

   Protected Converter As DatabaseConverter
   ''' <summary>
   ''' Written by the worker thread and read on the UI thread by ImportCompleteProc and, after the
   ''' dialog closes, by Success; set True at the start of each run and turned False by the first
   ''' failed step.
   ''' </summary>
   Private wasSuccessful As Boolean
   Private _runConversion As Boolean = False
   Private options As main.ProgramOptions

   Friend Sub New(ByVal _options As main.ProgramOptions)
      MyBase.New()
      InitializeComponent()
      ' Binding these delegates lets the worker thread run the procedures on the UI thread through
      ' Invoke.
      DoShowStatus = AddressOf ShowStatusProc
      DoImportComplete = AddressOf ImportCompleteProc
      options = _options
   End Sub

   Public Delegate Sub ShowStatusDelegate(ByVal txt As String, ByVal wantCR As Boolean)
   Public Delegate Sub ImportCompleteDelegate()

   Dim DoShowStatus As ShowStatusDelegate
   Dim importThread As Thread
   Dim DoImportComplete As ImportCompleteDelegate

   Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
      Me.Close()
   End Sub

   ''' <summary>
   ''' Appends instead of replacing, then moves the caret to the end and scrolls so the newest line
   ''' stays visible; it touches controls, so the worker reaches it only through Invoke.
   ''' </summary>
   Private Sub ShowStatusProc(ByVal txt As String, ByVal wantCR As Boolean)
      outputWindow.Text += txt
      If wantCR Then
         outputWindow.Text += vbCrLf
      End If
      outputWindow.SelectionStart = outputWindow.Text.Length
      outputWindow.SelectionLength = 0
      outputWindow.ScrollToCaret()
   End Sub

   ''' <summary>
   '''  Show a simple message in the output box
   ''' </summary>
   Public Sub ShowMessage(ByVal msg As String)
      ' Replaces any earlier text; Converter stays Nothing on this path, so showing the form
      ' starts no worker thread.
      outputWindow.Text = msg
      outputWindow.SelectionLength = 0
      outputWindow.ScrollToCaret()
      Label1.Visible = False
      btnClose.Enabled = True
      ShowDialog()
   End Sub

   ''' <summary>
   '''  Run a database conversion and display the output
   ''' </summary>

   Public Sub RunConversion(ByVal _converter As DatabaseConverter)
      Converter = _converter
      Converter.OutputDevice = Me
      _runConversion = True
      ' Blocks until the dialog closes, so Success can be read right after this returns.
      ShowDialog()
   End Sub

   Private Sub SimpleUI_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
      If (Converter IsNot Nothing) Then
         ' Started once the form is shown, so it exists before the thread's first Invoke, and a run that
         ' ends at once closes a dialog that is already open (under Mono, closing it while it opens fails).
         importThread = New Thread(AddressOf ImportThreadProc)
         importThread.Start()
      End If
   End Sub

   Private Sub OnImportComplete()
      ' Invoke is synchronous, so the worker waits here until ImportCompleteProc has finished on
      ' the UI thread.
      Invoke(DoImportComplete)
   End Sub

   Public Property StatusText() As String
      Get
         Return Label1.Text
      End Get
      Set(ByVal Value As String)
         Label1.Text = Value
      End Set
   End Property

   Private Sub ImportCompleteProc()
      Label1.Text = "Finished"

      If wasSuccessful Then
         ShowStatusProc(Environment.NewLine + "******************************" + Environment.NewLine + _
                        "Setup Complete" + Environment.NewLine + "******************************", True)
      Else
         If options.IsInstalling Then
            ShowStatusProc(Environment.NewLine + "******************************" + Environment.NewLine + _
                           "Setup Failed" + Environment.NewLine + "Installation will continue, but adTempus will not be able to start." + _
                           " You must rerun the database setup tool after installation finishes to perform the conversion." + _
                           Environment.NewLine + "******************************", True)
         Else
            ShowStatusProc(Environment.NewLine + "******************************" + Environment.NewLine + _
                           "Setup Failed" + Environment.NewLine + "adTempus will continue to use the previous database settings" + _
                           " until the database setup process is rerun." + _
                           Environment.NewLine + "******************************", True)
         End If
      End If

      ' Simple always waits for the user. SimpleWaitOnError closes only on success, so with ui=e
      ' and a failed conversion the button is enabled and the dialog stays open. Any other value,
      ' such as SimpleAutoClose, closes at once.
      If (options.UserInterfaceType = main.ProgramOptions.UserInterfaceTypeEnum.Simple) Then
         btnClose.Enabled = True
      ElseIf (options.UserInterfaceType = main.ProgramOptions.UserInterfaceTypeEnum.SimpleWaitOnError) Then
         If (wasSuccessful) Then
            Close()
         Else
            btnClose.Enabled = True
         End If
      Else
         Close()
      End If

   End Sub

   Private Sub ImportThreadProc()

      Cursor.Current = Cursors.WaitCursor
      ' Later steps test this flag with AndAlso, so a failed install skips configuration and
      ' restart, and a failed configuration skips the restart.
      wasSuccessful = True

      'If requested, try to install the express engine
      If (options.InstallExpress) Then
         expressInstaller.OutputDevice = Me
         expressInstaller.Install()

         ' Only AlreadyInstalled or Success counts as a good install; any other result fails the
         ' run.
         If (expressInstaller.Result <> SQLExpressInstaller.InstallResultEnum.AlreadyInstalled) And _
               (expressInstaller.Result <> SQLExpressInstaller.InstallResultEnum.Success) Then
            wasSuccessful = False
         End If
      End If

      'If requested, try to configure the database
      If (options.ConfigureDatabase) AndAlso wasSuccessful Then
         Converter.OutputDevice = Me
         Converter.ProcessCommands()
         If Not Converter.Success Then wasSuccessful = False
      End If

      'Finally, if other tasks were successful and we want to restart the service, restart the service
      If (options.RestartService) AndAlso wasSuccessful Then
         ' Restart problems appear only as messages and leave wasSuccessful unchanged.
         Call RestartService(Me)
      End If

      Cursor.Current = Cursors.Default

      Call OnImportComplete()

   End Sub

   ' This method gets called from the import thread, if LogMessage was given a ProgressMessage,
   ' WarningMessage, ErrorMessage or ResultMessage for the messageType parameter.

   Public Sub LogMessage(ByVal msg As String, ByVal messageType As IOutputDevice.MessageTypeEnum, Optional ByVal ex As System.Exception = Nothing) Implements IOutputDevice.LogMessage
      ' Only the four listed types reach the text box, any other type is dropped, and the
      ' exception argument is not displayed.
      Select Case messageType
         Case IOutputDevice.MessageTypeEnum.ProgressMessage, IOutputDevice.MessageTypeEnum.WarningMessage, IOutputDevice.MessageTypeEnum.ErrorMessage, IOutputDevice.MessageTypeEnum.ResultMessage
            Invoke(DoShowStatus, New Object() {msg, True})
         Case Else

      End Select
   End Sub

   Public ReadOnly Property Success() As Boolean
      Get
         Return wasSuccessful
      End Get
   End Property


End Class
