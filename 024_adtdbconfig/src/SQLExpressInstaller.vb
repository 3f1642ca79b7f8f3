' Detects whether a SQL Server Express named instance or an older MSDE instance is already
' registered, then runs SQL Server Express setup or removes MSDE through msiexec. The constructor
' reads the registry once to fill default paths and the two detection flags; public fields
' decorated for the command line parser can then override the paths and options before Install is
' called. Install and RemoveMSDE each launch a child process, block until it exits, and turn its
' exit code into an InstallResultEnum stored in processingResult, with text in lastError. Progress
' and errors go to log4net and, when OutputDevice is set, to that device through LogMessage.
' Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

Imports System.Text
Imports System.IO
Imports log4net
Imports Microsoft.Win32
Imports RenroTia

''' <summary>
''' Utility for configuring an instance of SQL Server Express for adTempus use.
''' </summary>
''' <remarks></remarks>
Public Class SQLExpressInstaller
    ''' <summary>
    ''' One log4net logger per class, named after the declaring type, shared by all instances.
    ''' </summary>
    Private ReadOnly log As ILog = LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    ''' <summary>
    ''' Set only by the constructor. It is true when the fallback instance key exists and the
    ''' instance name list had no entry.
    ''' </summary>
    Private msdeInstalled As Boolean = False
    ''' <summary>
    ''' Set only by the constructor from the SQL instance name list. Install refuses to run while it
    ''' is true.
    ''' </summary>
    Private adTempusInstanceInstalled As Boolean = False
    ''' <summary>
    ''' Optional sink for user-facing messages. When it is Nothing, LogMessage does nothing and only
    ''' log4net output remains.
    ''' </summary>
    Public OutputDevice As IOutputDevice = Nothing

    ''' <summary>
    ''' Sets the command line parameter for SQL directory.
    ''' </summary>
    ''' <remarks></remarks>
    <CommandLineParser.CommandLineStringArgument("sqldir", _
                False, "path", "The directory where the SQL Server program files will be installed.")> _
    Public InstallSQLDir As String = ""

    ''' <summary>
    ''' Sets the command line parameter for SQL data directory.
    ''' </summary>
    ''' <remarks></remarks>
    <CommandLineParser.CommandLineStringArgument("sqldata", _
                False, "path", "The directory where the SQL Server data files will be located.")> _
    Public InstallSQLDataDir As String = ""

    ''' <summary>
    ''' Sets the command line parameter for additional parameters to be passed to the SQL installer.
    ''' </summary>
    ''' <remarks></remarks>
    <CommandLineParser.CommandLineStringArgument("additional", _
                False, "parameters", "Additional parameters to be passed to the SQL Server installer.")> _
    Public AdditionalParameters As String = ""

    ''' <summary>
    ''' Sets the command line parameter for screen progress.
    ''' </summary>
    ''' <remarks></remarks>
    <CommandLineParser.CommandLineBooleanArgument("sqlui", _
                False, "Show SQL Server progress dialogs.")> _
    Public ShowUI As Boolean = False

    ''' <summary>
    ''' Sets the path and file name of the SQL setup program.
    ''' </summary>
    ''' <remarks></remarks>
    <CommandLineParser.CommandLineStringArgument("installer", _
                                                 False, "filename", "Path and filename for the SQL Server setup program.")> _
    Public InstallerName As String = ""

    ''' <summary>
    ''' Sets the convert MSDE parameter
    ''' </summary>
    ''' <remarks></remarks>
    <CommandLineParser.CommandLineBooleanArgument("convertmsde", False, "Uninstalls MSDE before installing.")> _
    Public ConvertMSDE As Boolean = False

    ''' <summary>
    ''' Possible results from SQL Server setup.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum InstallResultEnum
        ''' <summary>
        ''' Stays NotRun until Install or RemoveMSDE assigns a result.
        ''' </summary>
        NotRun = 0
        Success = 1
        AlreadyInstalled = 2
        SetupLaunchFailed = 3
        SetupFailed = 4
    End Enum

    ''' <summary>
    ''' Shared by Install and RemoveMSDE, so Result reports whichever of the two ran last.
    ''' </summary>
    Private processingResult As InstallResultEnum = InstallResultEnum.NotRun
    ''' <summary>
    ''' Cleared at the start of Install and RemoveMSDE, so it only describes the most recent run.
    ''' </summary>
    Private lastError As String = ""

    ''' <summary>
    ''' Reports False rather than throwing when InstallerName is empty or not a valid path, because
    ''' File.Exists returns False in those cases.
    ''' </summary>
    Public Function InstallerAvailable() As Boolean
        Dim fileExists As Boolean

        fileExists = File.Exists(InstallerName)

        Return fileExists
    End Function

    ''' <summary>
    ''' Gets the results of the SQL Server install.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property Result() As InstallResultEnum
        Get
            Return processingResult
        End Get
    End Property

    ''' <summary>
    ''' Gets the error message from the SQL Server install.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property ErrorMessage() As String
        Get
            Return lastError
        End Get
    End Property

    ''' <summary>
    ''' Gets the flag indicating the MSDE database is present
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property IsMSDEInstalled() As Boolean
        Get
            Return msdeInstalled
        End Get
    End Property

    ''' <summary>
    ''' Gets the flag indicating whether an instance of SQL Server Express already 
    ''' exists with an adTempus instance.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property IsAlreadyInstalled() As Boolean
        Get
            Return adTempusInstanceInstalled
        End Get
    End Property

    ''' <summary>
    ''' Creates a new instance.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Stays empty when the registry key or its Location value is missing, which selects the
        ' Program Files default below.
        Dim adTempusInstall As String = ""

        log.Debug("Loading")

        Try
            ' Any registry failure here is swallowed on purpose, so construction still reaches the
            ' install-directory default.
            Dim adTempusKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Lanlefen Development\adTempus", False)

            If adTempusKey IsNot Nothing Then
                ' GetValue returns Object. The empty-string default keeps the later Length check
                ' from failing when the value is absent.
                adTempusInstall = adTempusKey.GetValue("Location", "")
                adTempusKey.Close()
            End If
        Catch ex As Exception
            'don't care, we'll try something else
        End Try

        ' The field initializer has already set InstallSQLDir to empty, so this branch runs on
        ' every construction. A command-line value assigned afterwards replaces the default.
        If InstallSQLDir.Length = 0 Then
            If adTempusInstall.Length = 0 Then
                InstallSQLDir = Environment.ExpandEnvironmentVariables("%ProgramFiles%\Lanlefen Development\adTempus")
            Else
                InstallSQLDir = adTempusInstall
            End If
        End If

        log.Debug("Defaulting SQL install directory to " & InstallSQLDir)

        ' The setup program is expected in a "sqlexpress" subfolder next to the running
        ' executable, for example C:\App\sqlexpress\setup.exe when the program runs from C:\App.
        InstallerName = Path.Combine(System.Windows.Forms.Application.StartupPath, _
                                     "sqlexpress\setup.exe")
        log.Debug("Defaulting installer to " & InstallerName)

        Dim sqlRegistry As RegistryKey
        Dim sqlInstanceList As RegistryKey
        Dim sqlInstance As RegistryKey
        Dim instanceName As String

        ' If the SQL Server key cannot be opened, or is absent, the constructor returns early and
        ' leaves both detection flags False.
        Try
            sqlRegistry = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Microsoft SQL Server")
        Catch ex As Exception
            log.Error("Failed to open registry key", ex)
            Exit Sub
        End Try

        If sqlRegistry Is Nothing Then
            log.Info("No SQL Server registry key found")
            Exit Sub
        End If

        ' The value named "adtempus" under this list records the named instance. If the list key
        ' is absent, the instance flag stays False.
        sqlInstanceList = sqlRegistry.OpenSubKey("Instance Names\SQL")

        If sqlInstanceList IsNot Nothing Then
            ' A missing value yields the empty default, which is treated as "no instance".
            instanceName = sqlInstanceList.GetValue("adtempus", "")

            If instanceName.Length = 0 Then
                log.Info("No adTempus instance found")
            Else
                log.Info("adTempus instance already present")
                adTempusInstanceInstalled = True
            End If
            sqlInstanceList.Close()
        End If

        sqlRegistry.Close()

        ' The fallback runs only when the instance list had no entry. It looks for a subkey named
        ' after the instance directly under the SQL Server key, and finding one sets
        ' msdeInstalled.
        If Not adTempusInstanceInstalled Then
            log.Debug("No instance key found")

            'at least look for MSDE
            sqlInstance = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Microsoft SQL Server\adTempus")

            If sqlInstance Is Nothing Then
                log.Info("No adTempus MSDE instance found")
            Else
                log.Info("adTempus MSDE or SQL Server instance found")
                msdeInstalled = True
                sqlInstance.Close()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Uninstalls the adTempus database instance of SQL server express.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Uninstall()

    End Sub

    ''' <summary>
    ''' Attempts an install of SQL Server Express.
    ''' </summary>
    ''' <remarks>
    ''' If the adTempus instance already appears to be present, the install will not be attempted.
    ''' 
    ''' The result of the install will be returned in [Result], and the [ErrorMessage] property will
    ''' have additional information.
    ''' </remarks>
    Public Function Install() As InstallResultEnum
        Dim setupCommand As New StringBuilder
        Dim setupProcess As Process
        Dim produceLog As String

        lastError = ""

        log.Debug("Install")

        ' Uses the flag captured at construction, so an instance created after this object was
        ' built is not noticed.
        If Me.IsAlreadyInstalled Then
            log.Error("Already installed")
            LogMessage("The adTempus instance of SQL Server Express is already installed", IOutputDevice.MessageTypeEnum.InformationalMessage)
            lastError = "Database is already installed"
            processingResult = InstallResultEnum.AlreadyInstalled
            Return InstallResultEnum.AlreadyInstalled
        End If

        ' ShowUI chooses between /qb (progress dialogs) and /qn (no UI). Every appended piece
        ' starts with a space, so the parts join cleanly.
        If ShowUI Then
            setupCommand.Append(" /qb")
        Else
            setupCommand.Append(" /qn")
        End If

        ' The paths are wrapped in quotes so that spaces survive. For example, with ShowUI False,
        ' InstallSQLDir C:\Apps and no other options, the arguments are ` /qn ADDLOCAL=ALL
        ' INSTANCENAME=adtempus INSTALLSQLDIR="C:\Apps"`.
        setupCommand.Append(" ADDLOCAL=ALL INSTANCENAME=adtempus INSTALLSQLDIR=""")
        setupCommand.Append(InstallSQLDir)
        setupCommand.Append("""")

        If InstallSQLDataDir.Length > 0 Then
            setupCommand.Append(" INSTALLSQLDATADIR=""")
            setupCommand.Append(InstallSQLDataDir)
            setupCommand.Append("""")
        End If

        ' Additional parameters are appended verbatim, with no quoting or validation.
        If AdditionalParameters.Length > 0 Then
            setupCommand.Append(" ")
            setupCommand.Append(AdditionalParameters)
        End If


        log.Info("Running setup at: " & InstallerName)
        log.Info("Setup command line: " & setupCommand.ToString)

        log.Debug("Launching installer")
        LogMessage("Installing SQL Server (may take several minutes)", IOutputDevice.MessageTypeEnum.ProgressMessage)
        setupProcess = New Process()
        Try
        ' With UseShellExecute False, the installer is started directly, and its own folder
        ' becomes the working directory.
        setupProcess.StartInfo.FileName = InstallerName
        setupProcess.StartInfo.Arguments = setupCommand.ToString
        setupProcess.StartInfo.UseShellExecute = False
        setupProcess.StartInfo.WorkingDirectory = Path.GetDirectoryName(InstallerName)

        Try
            ' Start returning False means no new process was started. Exceptions, such as a
            ' missing file or an empty FileName, are handled by the Catch below.
            If Not setupProcess.Start Then
                log.Error("No new instance started")
                lastError = "The SQL Server setup program could not be started. Another instance may already be running"
                LogMessage(lastError, IOutputDevice.MessageTypeEnum.ErrorMessage)
                processingResult = InstallResultEnum.SetupLaunchFailed
                Return InstallResultEnum.SetupLaunchFailed
            End If
        Catch ex As Exception
            log.Error("Failed to run installer", ex)
            lastError = "The SQL Server setup program could not be started: " & ex.Message
            LogMessage(lastError, IOutputDevice.MessageTypeEnum.ErrorMessage)
            processingResult = InstallResultEnum.SetupLaunchFailed
            Return InstallResultEnum.SetupLaunchFailed
        End Try

        log.Info("Waiting for installer")
        ' Blocks the calling thread, with no timeout, until setup exits.
        setupProcess.WaitForExit()
        log.Info("Installer finished with exit code " & setupProcess.ExitCode)

        ' Only exit code 0 counts as success. Any other code becomes SetupFailed.
        If setupProcess.ExitCode = 0 Then
            processingResult = InstallResultEnum.Success
            LogMessage("SQL Server installation completed", IOutputDevice.MessageTypeEnum.InformationalMessage)
            Return InstallResultEnum.Success
        Else
            lastError = "SQL Server setup returned an error result"
            LogMessage("SQL Server setup has failed", IOutputDevice.MessageTypeEnum.ErrorMessage)
            ' An empty string means the summary log could not be read, in which case only the
            ' generic failure messages are shown.
            produceLog = GetSQLServerErrorLog()
            If produceLog.Length > 0 Then
                LogMessage("SQL Server setup has failed. Review the following information from the SQL Server setup program for more information", IOutputDevice.MessageTypeEnum.ErrorMessage)
                LogMessage(produceLog, IOutputDevice.MessageTypeEnum.ErrorMessage)
            End If
            LogMessage("SQL Server setup has failed", IOutputDevice.MessageTypeEnum.ErrorMessage)
            processingResult = InstallResultEnum.SetupFailed
            Return InstallResultEnum.SetupFailed
        End If
        Finally
            ' Runs on every return path above, including the early launch-failure returns inside
            ' the Try.
            setupProcess.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Gets the SQL Server error log, if it exists.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSQLServerErrorLog() As String
        Dim bootStrapEnginePath As String = ""
        Dim logFile As TextReader
        Dim logData As String

        Try
            ' A fixed location under %ProgramFiles%, independent of InstallSQLDir.
            bootStrapEnginePath = Environment.ExpandEnvironmentVariables("%ProgramFiles%\microsoft sql server\90\setup bootstrap\log\summary.txt")

            log.Info("Getting SQL Server error log """ & bootStrapEnginePath & """")

            logFile = File.OpenText(bootStrapEnginePath)
            logData = logFile.ReadToEnd
            logFile.Close()
            Return logData
        Catch ex As Exception
            'nothing to do
            log.Error("Could not open SQL Server log file """ & bootStrapEnginePath & """", ex)
            ' Any failure, such as the file not existing, yields an empty string so that Install
            ' simply skips the log dump.
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Public so callers can route their own messages through the same optional device. The
    ''' exception argument is passed straight through.
    ''' </summary>
    Public Sub LogMessage(ByVal msg As String, ByVal messageType As IOutputDevice.MessageTypeEnum,
                          Optional ByVal ex As Exception = Nothing)
        If OutputDevice IsNot Nothing Then OutputDevice.LogMessage(msg, messageType, ex)
    End Sub

    ''' <summary>
    ''' Returns True only when msiexec exits with code 0. Like Install, it also overwrites
    ''' processingResult and lastError, so Result afterwards reflects the removal.
    ''' </summary>
    Public Function RemoveMSDE() As Boolean
        Dim removeOptions As StringBuilder = New StringBuilder
        Dim setupProcess As Process

        lastError = ""

        log.Debug("RemoveMSDE")

        ' /qn runs without UI, and /x uninstalls the product identified by the code in braces.
        removeOptions.Append("/qn")

        removeOptions.Append(" /x ")
        removeOptions.Append("{407882AD-363D-4679-86EB-EC12E9929E1E}")

        log.Info("Removal command line: " & removeOptions.ToString)

        log.Debug("Launching installer")
        LogMessage("Removing MSDE (may take several minutes)", IOutputDevice.MessageTypeEnum.ProgressMessage)

        setupProcess = New Process()
        Try
        ' The msiexec program is named without a path, so it is located by the normal executable
        ' search when the process starts.
        setupProcess.StartInfo.FileName = "msiexec"
        setupProcess.StartInfo.Arguments = removeOptions.ToString
        setupProcess.StartInfo.UseShellExecute = False

        Try
            ' Both launch-failure branches return False and record SetupLaunchFailed, with a
            ' message telling the user to remove MSDE manually.
            If Not setupProcess.Start Then
                log.Error("msiexec failed to start")
                lastError = "The MSDE uninstall program could not be started. Remove MSDE using Add/Remove Programs after database configuration completes."
                LogMessage(lastError, IOutputDevice.MessageTypeEnum.ErrorMessage)
                processingResult = InstallResultEnum.SetupLaunchFailed
                Return False
            End If
        Catch ex As Exception
            log.Error("Failed to run installer", ex)
            lastError = "The MSDE uninstall program could not be started: " & ex.Message & ". Remove MSDE using Add/Remove Programs after database configuration completes."
            LogMessage(lastError, IOutputDevice.MessageTypeEnum.ErrorMessage)
            processingResult = InstallResultEnum.SetupLaunchFailed
            Return False
        End Try

        log.Info("Waiting for installer")
        ' Waits without a timeout, as in Install.
        setupProcess.WaitForExit()
        log.Info("Installer finished with exit code " & setupProcess.ExitCode)

        If setupProcess.ExitCode = 0 Then
            log.Info("MSDE removal successful")
            processingResult = InstallResultEnum.Success
            LogMessage("MSDE removal completed", IOutputDevice.MessageTypeEnum.InformationalMessage)
            Return True
        Else
            lastError = "MSDE removal returned an error result. Remove MSDE using Add/Remove Programs after database configuration completes."
            ' The exit code is included only in the device message. lastError holds the generic
            ' text.
            LogMessage("MSDE removal has failed with error " & setupProcess.ExitCode & ". Remove MSDE using Add/Remove Programs after database configuration completes.", _
                        IOutputDevice.MessageTypeEnum.ErrorMessage)
            processingResult = InstallResultEnum.SetupFailed
            Return False
        End If
        Finally
            ' Disposes the process on every return path, including the early ones.
            setupProcess.Dispose()
        End Try
    End Function

End Class
