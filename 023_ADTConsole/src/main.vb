' Starts the console application: installs last-chance exception handlers, takes the splash style
' from the config file and then from the registry, shows the matching splash form, and runs the
' main console window. Each source in turn overwrites the style, so HKEY_CURRENT_USER beats
' HKEY_LOCAL_MACHINE, which beats the config file, which beats the Full default. The splash helper
' routines forward only to the full splash form and do nothing for any other style.
Option Strict On
Option Explicit On

Imports RenroTia.adTempus.UI
Imports System.Threading
Imports System.Windows.Forms

Module main

#Region "Declarations"

    Public SplashScreen As Form
    ''' <summary>
    ''' Kept when no setting names a valid style.
    ''' </summary>
    Friend splashStyle As SplashStyleEnum = SplashStyleEnum.Full

    ''' <summary>
    ''' The numbers matter: registry values are cast straight to this enum, so a value of 2 selects
    ''' Basic.
    ''' </summary>
    Public Enum SplashStyleEnum
        None = 0
        Full = 1
        Basic = 2
        Custom = 3
    End Enum

#End Region

    Const SettingsKeyName As String = "Software\RenroTia\adTempus\3.0\Console"

    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    <STAThread()> _
    Public Function Main(ByVal args() As String) As Integer

        UI_Utilities.ShowHourglass(True)
        Dim currentDomain As AppDomain = AppDomain.CurrentDomain
        AddHandler currentDomain.UnhandledException, AddressOf ExceptionHandler

        AddHandler Application.ThreadException, AddressOf ThreadExceptionHandler

        log.Debug("Starting")

        Application.EnableVisualStyles()
        LoadConfigFileSettings()
        LoadRegistrySettings()

        ' None and Custom have no case here, so no splash is shown and SplashScreen stays Nothing.
        Select Case splashStyle
            Case SplashStyleEnum.Full
                SplashScreen = New splash
                SplashScreen.Show()
                SplashScreen.Refresh()

            Case SplashStyleEnum.Basic
                SplashScreen = New smallsplash
                SplashScreen.Show()
                SplashScreen.Refresh()

        End Select

        TheConsole = New dlgConsole
        ' The servers' connection threads Invoke onto the console from its Load: its handle must exist before
        ' it is shown (Mono makes it while showing, and runs Load before it counts the UI thread as its own).
        Dim consoleHandle As IntPtr = TheConsole.Handle

        Try
            Application.Run(TheConsole)
        Catch ex As Exception
            ErrorHandling.ShowError(New Exception("An unexpected error has occurred and the adTempus Console must close now", ex), Nothing)
        End Try

    End Function

    ''' <summary>
    ''' A string setting is parsed by name or number, e.g. "Basic" or "2"; an unparsable value is
    ''' ignored and the earlier style is kept.
    ''' </summary>
    Private Sub LoadConfigFileSettings()

        Try

            settings.ApplicationSettings = New SettingsManager
            Dim s As String = settings.ApplicationSettings.GetStringOption("SplashScreen/SplashStyle", "")
            If s.Length > 0 Then
                Try
                    splashStyle = CType([Enum].Parse(GetType(SplashStyleEnum), s), SplashStyleEnum)
                Catch ex As Exception

                End Try
            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The HKLM key is opened read-only and skipped if absent, while the HKCU key is created if
    ''' missing. Each GetValue defaults to the current style, so a missing value changes nothing; a
    ''' failed conversion is swallowed, and for HKCU it happens after the Finally has closed the
    ''' key.
    ''' </summary>
    Private Sub LoadRegistrySettings()

        Try
            Dim key As Microsoft.Win32.RegistryKey

            ' Check if these exist in HKEY_LOCAL_MACHINE
            key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(SettingsKeyName)
            If key IsNot Nothing Then
                Try
                    splashStyle = CType(key.GetValue("SplashScreen", splashStyle), SplashStyleEnum)
                Catch ex As Exception
                End Try
                key.Close()
            End If

            ' Check if these exist in HKEY_CURRENT_USER
            key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(SettingsKeyName)
            Try
                splashStyle = CType(key.GetValue("SplashScreen", splashStyle), SplashStyleEnum)
            Finally
                key.Close()
            End Try

        Catch ex As Exception

        End Try
    End Sub

#Region "Splash Screen"

    ''' <summary>
    ''' Status text only reaches the full splash; with the Basic splash or none it is ignored, as in
    ''' the routines below.
    ''' </summary>
    Public Sub ShowSplashStatus(ByVal txt As String)
        If SplashScreen Is Nothing Then Return
        If Not TypeOf (SplashScreen) Is splash Then Return
        CType(SplashScreen, splash).ShowStatus(txt)
    End Sub


    Public Sub StepSplashProgressBar()
        If SplashScreen Is Nothing Then Return
        If Not TypeOf (SplashScreen) Is splash Then Return
        CType(SplashScreen, splash).StepProgressBar()
    End Sub

    Public Sub ShowSplashProgressBar(ByVal barSize As Integer, ByVal tickSize As Integer)
        If SplashScreen Is Nothing Then Return
        If Not TypeOf (SplashScreen) Is splash Then Return
        CType(SplashScreen, splash).ShowProgressBar(barSize, tickSize)
    End Sub

    Public Sub HideSplashProgressBar()
        If SplashScreen Is Nothing Then Return
        If Not TypeOf (SplashScreen) Is splash Then Return
        CType(SplashScreen, splash).HideProgressBar()
    End Sub

    Public Sub StartSplashProgressBar()
        If SplashScreen Is Nothing Then Return
        If Not TypeOf (SplashScreen) Is splash Then Return
        CType(SplashScreen, splash).StartProgressBar()
    End Sub


#End Region

#Region "Exception Handling"

    ''' <summary>
    ''' Handles exceptions escaping any thread: thread aborts are ignored, and anything else is
    ''' logged, shown to the user, and ends the application.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal sender As Object, ByVal args As UnhandledExceptionEventArgs)
        Dim ex As Exception = CType(args.ExceptionObject, Exception)

        If TypeOf ex Is ThreadAbortException Then Exit Sub

        log.Fatal("AppDomain fatal exception caught", ex)
        MsgBox("A fatal error has occurred: " & ex.Message, MsgBoxStyle.Critical, "Fatal Error")

        Application.Exit()

    End Sub

    ''' <summary>
    ''' Same handling for exceptions raised on the Windows Forms UI thread.
    ''' </summary>
    Public Sub ThreadExceptionHandler(ByVal sender As Object, ByVal t As ThreadExceptionEventArgs)
        If TypeOf t.Exception Is ThreadAbortException Then Exit Sub

        log.Fatal("Thread  fatal exception caught", t.Exception)
        MsgBox("A fatal error has occurred: " & t.Exception.Message, MsgBoxStyle.Critical, "Fatal Error")

        Application.Exit()

    End Sub

#End Region

End Module
