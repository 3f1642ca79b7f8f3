' Sets up a SQL Server database for the application's Windows service and points the service at
' it. It creates the database from batch scripts and fills it from an XML initial-data file, a SQL
' Server backup or a legacy Access file. It can also create a login, and it writes the connection
' string and a service dependency to the registry. Public fields hold the settings: the
' constructor seeds them from the registry, and Prepare fills the remaining defaults once before
' any database work. ProcessCommands runs the normal sequence and drops a newly created database
' when a later step fails, while DetachMSDEDatabase and AttachDatabase move an existing database
' between servers through the shared DatabaseFiles list.
Option Compare Text
Option Explicit On 

Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.Xml
Imports Microsoft.Win32
Imports RenroTia.CommandLineParser
Imports System.Security.Cryptography
Imports System.Data.SqlClient



''' <summary>
''' Prepare computes defaults only once per instance and DatabaseFiles only grows, so settings
''' changed after the first database call are not re-derived.
''' </summary>
Public Class DatabaseConverter
    ''' <summary>
    ''' Chooses where CopyData takes rows from when not upgrading Access data: None loads the XML
    ''' initial-data file, and ImportSQLServer restores the backup named by DataSourceFile.
    ''' </summary>
    Public Enum DataSourceEnum As Integer
        None = 0
        ImportSQLServer = 1
    End Enum

    ''' <summary>
    ''' Pairs an adapter with the table it fills, so that after merging, ImportData can push each
    ''' table back through the adapter whose command builder generates its update commands.
    ''' </summary>
    Public Class AdapterInfo
        Public adapter As SqlDataAdapter
        Public tableName As String
        Public Sub New(ByVal a As SqlDataAdapter, ByVal tn As String)
            adapter = a
            tableName = tn
        End Sub
    End Class

    ''' <summary>
    ''' One log4net logger for the declaring type; messages sent here go to the log only, while
    ''' LogMessage reports to the user's output device.
    ''' </summary>
    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    ''' <summary>
    ''' Seconds allowed for each SqlCommand in detach and attach; the OleDb commands elsewhere keep
    ''' the provider default.
    ''' </summary>
    Private Const CommandTimeout As Integer = 300

    ''' <summary>
    ''' Seeds defaults from the machine and the registry; the order matters because each step can
    ''' overwrite what an earlier one set.
    ''' </summary>
    Sub New(Optional ByVal output As IOutputDevice = Nothing)
        OutputDevice = output
        ' Hyphens become underscores so the name can form database and login names; a computer
        ' named WEB-01 yields WEB_01, and the default database name is the fixed prefix followed
        ' by WEB_01.
        cleanedComputerName = System.Windows.Forms.SystemInformation.ComputerName.Replace("-", "_")

        DatabaseName = "adtempus_" & cleanedComputerName
        ' UseMSDE starts on even though the field default is False, so connection strings target
        ' the dedicated local instance with integrated security until a caller turns it off.
        UseMSDE = True
        ' Must run before GetAccessFileName below, which builds its path from legacyDataDirectory.
        SetadTempusLocation()

        ' See if database already exists
        Dim rk As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\RenroTia\adTempus\Database")
        ' The key's presence alone marks the database as configured; its stored connection string
        ' then replaces the server, instance and database name set above.
        If Not rk Is Nothing Then
            log.Debug("Database has previously been configured")
            databaseWasPreviouslyConfigured = True

            LoadPreviousConfiguration(rk)
        End If

        ' Evaluated while DataSourceFile is still empty, so this is the .mdb in the legacy data
        ' folder; CopyAccessData reads this stored path, not later values of DataSourceFile.
        accessFileName = GetAccessFileName()
        If System.IO.File.Exists(accessFileName) Then accessDatabaseExists = True

    End Sub

    ''' <summary>
    ''' Recovers server, instance and database name from the connection string CreateRegistryEntries
    ''' writes, and leaves the fields untouched when the value is missing or does not match the
    ''' pattern.
    ''' </summary>
    Private Sub LoadPreviousConfiguration(ByVal rk As RegistryKey)
        log.Info("Parsing previous configuration")

        ' Parse connection string
        Dim connstr As String = rk.GetValue("connectionString")
        If connstr Is Nothing Then
            log.Info("No connection string found")
        Else
            Dim m As Match

            ' Group 1 is the server up to a backslash or semicolon, group 2 the optional instance
            ' after a backslash, and group 3 the database;
            ' 'Provider=SQLOLEDB;server=DB1\SALES;database=jobs' gives DB1, SALES and jobs. Spaces
            ' are allowed around the server '=' but not around the database '='.
            m = Regex.Match(connstr, "Provider\s*=\s*SQLOLEDB\s*;\s*server\s*=\s*([^\\;]+)(?:\\([^;\s]+)){0,1}\s*;\s*database=([^;]+)", RegexOptions.IgnoreCase)

            If Not m.Success Then
                log.Warn("Could not parse connection string")
            Else
                log.Info("Parsed previous connection string: " & connstr)

                ' A string written while UseMSDE was on parses to server '.' plus the fixed
                ' instance name, but the parse does not change UseMSDE itself.
                ServerName = m.Groups(1).Value

                If m.Groups(2).Success Then
                    InstanceName = m.Groups(2).Value
                Else
                    InstanceName = ""
                End If

                DatabaseName = m.Groups(3).Value
            End If
        End If
    End Sub


    ''' <summary>
    ''' Assigned only in the constructor, so it reflects whether the .mdb existed when this object
    ''' was built.
    ''' </summary>
    Private accessDatabaseExists As Boolean = False
    Public ReadOnly Property LegacyAccessDatabasePresent() As Boolean
        Get
            Return accessDatabaseExists
        End Get
    End Property
    ''' <summary>
    ''' True when the registry key existed at construction, whether or not it held a parsable
    ''' connection string.
    ''' </summary>
    Private databaseWasPreviouslyConfigured As Boolean = False
    Public ReadOnly Property DatabasePreviouslyConfigured() As Boolean
        Get
            Return databaseWasPreviouslyConfigured
        End Get
    End Property

    ''' <summary>
    ''' When True, ProcessCommands finishes by writing the registry configuration, independently of
    ''' DoCreation.
    ''' </summary>
    <CommandLineBooleanArgument("configure", False, "Configure adTempus to use the new database.")> Public DoSetRegistry As Boolean = True

    ''' <summary>
    ''' When False, ProcessCommands skips the existence check, creation, data copy and login
    ''' creation, and only writes the configuration if DoSetRegistry is set.
    ''' </summary>
    <CommandLineBooleanArgument("create", False, "Create the new database.")> Public DoCreation As Boolean = True

    ''' <summary>
    ''' Consulted only when the registry key already exists; in that case CreateRegistryEntries
    ''' writes nothing at all, including the service dependency.
    ''' </summary>
    <CommandLineBooleanArgument("nooverwrite", False, "Do not update existing database configuration if present.")> Public NoOverwrite As Boolean = False

    ''' <summary>
    ''' Prepare replaces an empty value, but the constructor has already set a computer-based name
    ''' or the previously configured one.
    ''' </summary>
    <CommandLineStringArgument("d", False, "databaseName", "The name of the target database. If not specified, a unique database name will be created.")> Public DatabaseName As String = ""

    ''' <summary>
    ''' Prepare turns an empty value into '.'; a non-empty value also makes Prepare invent a login
    ''' name when DbUserID is empty and ForceIntegratedSecurity is off.
    ''' </summary>
    <CommandLineStringArgument("s", False, "serverName", "The name or IP address of the computer where SQL Server is running.")> Public ServerName As String = ""

    <CommandLineStringArgument("i", False, "instanceName", "The SQL Server instance name, if a named instance is being used.")> Public InstanceName As String = ""

    ''' <summary>
    ''' Overrides ServerName and InstanceName in both connection-string builders and forces
    ''' integrated security.
    ''' </summary>
    <CommandLineBooleanArgument("m", False, "Use the adTempus SQL Server instance on the local computer.")> Public UseMSDE As Boolean = False

    ''' <summary>
    ''' Used only in connection strings built with forConversion True, which covers every connection
    ''' this class opens.
    ''' </summary>
    <CommandLineStringArgument("cu", False, "userID", "The user ID to use to connect to SQL Server while performing the conversion. If not specified, the connection is made using Windows authentication. -cp must also be specified.")> Public ConnectionUserID As String = ""

    <CommandLineStringArgument("cp", False, "password", "The user ID to use to connect to SQL Server while performing the conversion. If not specified, the connection is made using Windows authentication. -cu must also be specified.")> Public ConnectionPassword As String = ""

    ''' <summary>
    ''' When non-empty, ProcessCommands runs createuser.sql, and the stored configuration uses this
    ''' login instead of integrated security.
    ''' </summary>
    <CommandLineStringArgument("du", False, "userID", "The user ID that adTempus will use to connect to the database. If not specified, a new account will be created on the server automatically. If specified, use -dp to specify the password for the account.")> Public DbUserID As String = ""

    ''' <summary>
    ''' Prepare fills an empty value with ten random characters even when no login will use it; the
    ''' value replaces %adtpassword% in scripts and is masked in logged queries.
    ''' </summary>
    <CommandLineStringArgument("dp", False, "password", "The password that adTempus will use to connect to the database. Required if -du is specified.")> Public DbPassword As String = ""

    ''' <summary>
    ''' Only affects whether Prepare invents a login for a named remote server.
    ''' </summary>
    <CommandLineBooleanArgument("is", False, "Forces the use of integrated (Windows) security for the adTempus connection to SQL Server if not user ID is specified using -du. If this option is not specified, integrated security is used only when the database server is local (i.e., when no database server is specified using the -s option); if a database server is specified using -s the conversion program uses the user ID and password specified in -du and -dp, or creates a user ID and password if none are provided. Note that using integrated security for a remote database server requires additional manual configuration. See the adTempus knowledge base for more information.")> Public ForceIntegratedSecurity As Boolean = False

    ''' <summary>
    ''' Folder searched for the creation scripts, createuser.sql, the initial-data XML and
    ''' accessconversion.xml.
    ''' </summary>
    <CommandLineStringArgument("fs", False, "path", "The path to the directory where the scripts used by the conversion program are located. If not specified, the program looks for the scripts in the same directory as the program.")> Public ScriptFileDirectory As String = ""

    ''' <summary>
    ''' With DataSource None, Prepare overwrites this with the initial-data XML path; with
    ''' ImportSQLServer it names the backup file to restore.
    ''' </summary>
    <CommandLineStringArgument("df", False, "filename", "The file to import data from (see the ds option).")> Public DataSourceFile As String = ""

    ''' <summary>
    ''' Replaces %adtdatabasepath% in scripts and is the target folder for AttachDatabase; defaults
    ''' to dataDirectory.
    ''' </summary>
    <CommandLineStringArgument("dd", False, "path", "The path to the directory where SQL Server data files will be placed. If not specified, the ""data\database"" directory under the adTempus program directory is used.")> Public DatabaseFileDirectory As String = ""

    ''' <summary>
    ''' Replaces %backuppath% in scripts; defaults to a backup folder under dataDirectory.
    ''' </summary>
    <CommandLineStringArgument("fb", False, "path", "The path to the directory where SQL Server backup files will be placed. If not specified, the ""data\backup"" directory under the adTempus program directory is used.")> Public BackupDirectory As String = ""

    <CommandLineEnumArgument("ds", False, GetType(DatabaseConverter.DataSourceEnum), "n| None (no existing data is imported)|s|Data is imported from the SQL Server backup file specified by the df option", "Specifies the data to be imported into the database.")> Public DataSource As DataSourceEnum = DataSourceEnum.None

    ''' <summary>
    ''' Matched against the Position column of the backup headers, which numbers backup sets from 1.
    ''' </summary>
    <CommandLineIntegerArgument("bs", False, "The backup to load when using a SQL Server backup file with more than one backup.", "")> Public BackupSet As Integer = 1

    ''' <summary>
    ''' Physical file paths of the detached database, filled by DetachMSDEDatabase and consumed by
    ''' AttachDatabase, so detach must run first on the same instance; entries are appended and
    ''' never cleared.
    ''' </summary>
    Public DatabaseFiles As New System.Collections.Generic.List(Of String)
    Protected dbCreationScriptFileName As String = ""
    Protected baseDirectory As String = ""
    ''' <summary>
    ''' Install folder; without a registry value it is the parent of the executable's folder.
    ''' </summary>
    Protected adTempusDirectory As String = ""
    ''' <summary>
    ''' Folder for SQL Server data files, where the registry's DatabasePath wins over DataPath.
    ''' </summary>
    Protected dataDirectory As String = ""
    ''' <summary>
    ''' Folder holding the legacy .mdb, taken from DataPath.
    ''' </summary>
    Protected legacyDataDirectory As String = ""
    ''' <summary>
    ''' Guards Prepare so its defaults are computed once per instance.
    ''' </summary>
    Private prepared As Boolean = False
    Public OutputDevice As IOutputDevice = Nothing
    ''' <summary>
    ''' Set only by ProcessCommands and exposed through Success.
    ''' </summary>
    Protected wasSuccessful As Boolean = False
    ''' <summary>
    ''' Is still False whenever ProcessCommands gets past its existence check, because an existing
    ''' database makes it return at once.
    ''' </summary>
    Protected databaseAlreadyExists As Boolean = False

    ''' <summary>
    ''' Forwards to the output device when one is set and does nothing otherwise, so a converter
    ''' built without a device reports only through log4net.
    ''' </summary>
    Public Sub LogMessage(ByVal msg As String, ByVal messageType As IOutputDevice.MessageTypeEnum, Optional ByVal ex As Exception = Nothing)
        If OutputDevice Is Nothing Then Exit Sub
        OutputDevice.LogMessage(msg, messageType, ex)
    End Sub

    ''' <summary>
    ''' Takes the first run of digits followed by a dot from the product version; for '10.50.1600.1'
    ''' the match is '10.', which is converted implicitly to the Integer result. A version string
    ''' with no such run raises an exception.
    ''' </summary>
    Public Function GetSQLServerMajorVersion() As Integer
        Dim str As String = GetDatabaseVersion()
        Dim m As Match = Regex.Match(str, "\d+\.")
        If m.Success Then
            Return m.Value
        Else
            log.Error("Cannot determine SQL Server version from version string """ & str & """")
            Throw New System.Exception("Cannot determine SQL Server version from version string """ & str & """")
        End If
    End Function

    ''' <summary>
    ''' Asks the server for its product version through xp_msver on a master connection built with
    ''' the conversion credentials, and returns the Character_Value column of the first row. Any
    ''' failure is logged and rethrown as a new exception that carries only the original message.
    ''' </summary>
    Public Function GetDatabaseVersion() As String
        Dim cmd As OleDbCommand
        Dim conn As OleDb.OleDbConnection = Nothing
        Dim reader As OleDbDataReader

        Try
            If conn Is Nothing Then
                conn = New OleDbConnection(PrepareOleDBConnectionString("master", True, True))
                conn.Open()
            End If

            cmd = New OleDbCommand("xp_msver ProductVersion", conn)

            reader = cmd.ExecuteReader()

            reader.Read()

            Dim version As String = reader("Character_Value")

            Return version
        Catch ex As Exception
            log.Error("Cannot determine SQL Server version: ", ex)
            Throw New System.Exception("Cannot determine SQL Server version: " & ex.Message)
        Finally
            Try
                If Not conn Is Nothing Then conn.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Counts rows in sysdatabases with the given name and returns True when at least one exists;
    ''' errors are logged and rethrown unchanged, so ProcessCommands' outer handler reports them.
    ''' </summary>
    Public Function CheckDatabaseExistence(ByVal dbname As String) As Boolean
        Dim conn As OleDbConnection = Nothing
        Dim cmd As OleDbCommand

        Try
            If conn Is Nothing Then
                conn = New OleDb.OleDbConnection(PrepareOleDBConnectionString("master", True, True))
                conn.Open()
            End If

            cmd = New OleDb.OleDbCommand("select count(*) as ct from sysdatabases where name=?", conn)
            ' OleDb binds '?' placeholders by position, so this parameter name is not matched
            ' against the SQL text.
            cmd.Parameters.AddWithValue("name", dbname)
            Dim ct As Integer = cmd.ExecuteScalar()
            Return ct > 0
        Catch ex As Exception
            log.Error("Cannot determine whether database """ & dbname & """ exists", ex)
            Throw
        Finally
            Try
                If Not conn Is Nothing Then conn.Close()
            Catch ex As Exception
            End Try
        End Try
    End Function

    ''' <summary>
    ''' Each character comes from four bytes of a cryptographic generator, read as an unsigned
    ''' 32-bit number and reduced modulo the 84-character alphabet; a value of 100 picks index 16,
    ''' 'G'. The alphabet holds no single quote or square bracket, so results fit inside quoted SQL
    ''' literals. A length of zero or less gives an empty string.
    ''' </summary>
    Public Function RandomChars(ByVal length As Integer) As String
        Dim validChars As String = "0123456789ABCDEFGHIJKLMNOPQRSTUVQXYZabcdefghijklmnopqrstuvwxyz!@#$%^&*()_-=+;:,.<>?/"
        Dim result As New StringBuilder
        Dim gen As RandomNumberGenerator = RandomNumberGenerator.Create()
        Dim buffer(3) As Byte

        For i = 1 To length
            gen.GetBytes(buffer)
            result.Append(validChars(CInt(BitConverter.ToUInt32(buffer, 0) Mod CUInt(validChars.Length))))
        Next

        Return result.ToString
    End Function

    ''' <summary>
    ''' Replaces the sa password with 20 random characters through sp_password, on a connection to
    ''' DatabaseName. The new value is neither stored nor returned, and a failure is reported
    ''' through a False result rather than an exception.
    ''' </summary>
    Private Function ChangeSAPassword() As Boolean
        Dim conn As OleDbConnection = Nothing
        Dim cmd As OleDbCommand

        Try
            LogMessage("Setting SA password for MSDE to randomly-generated password", IOutputDevice.MessageTypeEnum.ProgressMessage)
            conn = New OleDb.OleDbConnection(PrepareOleDBConnectionString(DatabaseName, True, True))
            conn.Open()

            Dim rndpwd As String = RandomChars(20)

            cmd = New OleDbCommand("sp_password @new='" & rndpwd & "',@loginame='sa'", conn)
            cmd.ExecuteNonQuery()

            LogMessage("Password changed", IOutputDevice.MessageTypeEnum.ResultMessage)

            Return True
        Catch ex As Exception
            log.Error("Failed to changed SA password. Contact RenroTia for help correcting this problem. Your usage of adTempus will not be affected, but for security reasons this password needs to be changed.", ex)
            LogMessage("Failed to changed SA password. Contact RenroTia for help correcting this problem. Your usage of adTempus will not be affected, but for security reasons this password needs to be changed.", IOutputDevice.MessageTypeEnum.ErrorMessage, ex)
            Return False
        Finally
            Try
                If Not conn Is Nothing Then conn.Close()
            Catch ex As Exception

            End Try
        End Try
    End Function

    ''' <summary>
    ''' Creating a ServiceController does not contact the service manager; reading Status does, and
    ''' it throws when no service has that name, which the Catch turns into False.
    ''' </summary>
    Private Function ServiceExists(ByVal serviceName As String) As Boolean
        Dim sc As System.ServiceProcess.ServiceController

        Try
            sc = New System.ServiceProcess.ServiceController(serviceName)
            Dim status As System.ServiceProcess.ServiceControllerStatus = sc.Status

            Return Not sc Is Nothing
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the connection string and optional login under the Database key. It then makes the
    ''' application's service depend on the local SQL Server service when the server is on this
    ''' machine, or removes that dependency otherwise.
    ''' </summary>
    Private Sub CreateRegistryEntries()
        log.Info("Setting registry configuration")

        LogMessage("Configuring adTempus to use new database", IOutputDevice.MessageTypeEnum.ProgressMessage)

        Prepare()

        ' Built without credentials: integrated security is appended only when no login is set,
        ' and a login's ID and password are stored as separate values. The
        ' Provider/server/database form is what LoadPreviousConfiguration parses back.
        Dim connstr As String = PrepareOleDBConnectionString(DatabaseName, False, False)

        If DbUserID.Length = 0 Then
            connstr = connstr & "; Integrated Security=SSPI"
        End If


        Dim rk As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\RenroTia\adTempus\Database", True)
        ' NoOverwrite is checked only when the key already exists; a newly created key is always
        ' written.
        If rk Is Nothing Then
            rk = Registry.LocalMachine.CreateSubKey("SOFTWARE\RenroTia\adTempus\Database")
        Else
            If (NoOverwrite) Then
                log.Warn("Database key is already set; not overwriting")
                LogMessage("adTempus has already been configured to use a different database and the existing setting will not be changed.", IOutputDevice.MessageTypeEnum.WarningMessage)
                rk.Close()
                Return
            End If
        End If

        rk.SetValue("connectionString", connstr)
        If DbUserID.Length > 0 Then
            rk.SetValue("UserID", DbUserID)
            rk.SetValue("Password", DbPassword)
        End If
        rk.Close()
        rk = Nothing

        Dim depsvc As String = ""

        ' Option Compare Text makes these comparisons case-insensitive, so 'LOCALHOST' or the
        ' computer name in any case counts as local; other addresses or fully qualified names do
        ' not.
        If UseMSDE Or ServerName = "127.0.0.1" Or ServerName = "localhost" Or ServerName = SystemInformation.ComputerName Or ServerName = "." Then
            'Need to add a service dependency
            If UseMSDE Then
                ' A dependency is recorded only for a service that ServiceExists finds installed,
                ' so an empty depsvc means no dependency.
                depsvc = "MSSQL$ADTEMPUS"
                If Not ServiceExists(depsvc) Then depsvc = ""
            Else
                If InstanceName.Length = 0 Then
                    'Default instance
                    depsvc = "MSSQLServer"
                    If Not ServiceExists(depsvc) Then
                        depsvc = "MSSQL$MSSQLSERVER"
                        If Not ServiceExists(depsvc) Then depsvc = ""
                    End If
                Else
                    depsvc = "MSSQL$" & InstanceName
                    If Not ServiceExists(depsvc) Then depsvc = ""
                End If
            End If
        End If


        If depsvc.Length > 0 Then
            log.Info("Setting service dependency")

            ' A one-element string array makes SetValue store a multi-string value, the type the
            ' service manager reads for DependOnService.
            Dim depsvca As String() = CType(Array.CreateInstance(GetType(String), 1), String())
            depsvca(0) = depsvc

            Try
                rk = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\adTempus", True)
            Catch ex As Exception
                log.Error("Failed to open service key", ex)
            End Try

            ' rk was set to Nothing after the Database key was closed, so a failed open ends up
            ' here rather than writing to the old key.
            If rk Is Nothing Then
                log.Warn("Service key does not exist; can't set dependency")
            Else
                rk.SetValue("DependOnService", depsvca)
                rk.Close()
                log.Debug("Set dependency on service " & depsvc)
            End If
        Else
            ' Without a local dependency, any earlier DependOnService value is removed;
            ' DeleteValue throws when the value is absent, and the empty Catch absorbs that.
            Try
                rk = Registry.LocalMachine.OpenSubKey("System\CurrentControlSet\Services\adTempus", True)
                If Not rk Is Nothing Then rk.DeleteValue("DependOnService")
            Catch
                'ignore
            Finally
                If Not rk Is Nothing Then rk.Close()
            End Try
        End If

        log.Debug("Configuration change completed")

        LogMessage("Configuration change completed", IOutputDevice.MessageTypeEnum.ResultMessage)
    End Sub

    ''' <summary>
    ''' Reads the install and data folders from the registry, following VersionSettings to a
    ''' version-specific subkey when present. Empty results are filled from the executable's
    ''' location, and any exception is swallowed, leaving whatever values were set so far.
    ''' </summary>
    Private Sub SetadTempusLocation()
        Try

            Dim rk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\RenroTia\adTempus", False)

            If Not rk Is Nothing Then
                Dim vs As String = rk.GetValue("VersionSettings", "")
                If vs.Length > 0 Then
                    ' If the named subkey is missing, rk becomes Nothing, and all registry values
                    ' are skipped in favour of the defaults below.
                    rk = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\RenroTia\adTempus\" & vs, False)
                End If
            End If

            If Not rk Is Nothing Then
                adTempusDirectory = rk.GetValue("Location", adTempusDirectory)
                ' DataPath feeds both folders; DatabasePath, when present, then overrides
                ' dataDirectory only.
                legacyDataDirectory = rk.GetValue("DataPath", dataDirectory)
                dataDirectory = rk.GetValue("DataPath", dataDirectory)
                dataDirectory = rk.GetValue("DatabasePath", dataDirectory)
            End If

            If adTempusDirectory.Length = 0 Then
                ' An executable in C:\App\bin gives C:\App as the install folder, C:\App\data for
                ' legacy data and C:\App\database for SQL Server files.
                Dim di As New DirectoryInfo(Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath))
                adTempusDirectory = di.Parent.FullName
            End If

            If legacyDataDirectory.Length = 0 Then
                legacyDataDirectory = Path.Combine(adTempusDirectory, "data")
            End If

            If dataDirectory.Length = 0 Then
                dataDirectory = Path.Combine(adTempusDirectory, "database")
            End If
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Resolves every setting that depends on others, once per instance. Each database operation
    ''' calls it first, so fields assigned after the first call are used exactly as set and these
    ''' defaults are not reapplied.
    ''' </summary>
    Protected Sub Prepare()
        If prepared Then Exit Sub

        baseDirectory = Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath)

        ' A local server keeps DbUserID empty, giving integrated security; a named remote server
        ' without the integrated-security option gets a login named from the computer, which
        ' ProcessCommands then creates through createuser.sql.
        If ServerName.Length = 0 Then
            ServerName = "."
        ElseIf DbUserID.Length = 0 And Not ForceIntegratedSecurity Then
            DbUserID = "adtempussrv_" & cleanedComputerName
        End If

        If DbPassword.Length = 0 Then
            DbPassword = RandomChars(10)
        End If

        If DatabaseName.Length = 0 Then
            DatabaseName = "adtempus_" & cleanedComputerName
        End If

        If ScriptFileDirectory.Length = 0 Then
            ScriptFileDirectory = baseDirectory
        End If

        ' With no data source, the initial-data XML in the script folder replaces any
        ' DataSourceFile given.
        Select Case DataSource
            Case DataSourceEnum.None
                DataSourceFile = Path.Combine(ScriptFileDirectory, "adtempusinitialdata.xml")
        End Select

        If BackupDirectory.Length = 0 Then
            BackupDirectory = Path.Combine(dataDirectory, "backup")
        End If

        If DatabaseFileDirectory.Length = 0 Then
            DatabaseFileDirectory = dataDirectory
        End If

        prepared = True

    End Sub

    Private accessFileName As String = ""
    ''' <summary>
    ''' An explicit DataSourceFile wins; otherwise the path is the .mdb in the legacy data folder.
    ''' </summary>
    Public Function GetAccessFileName() As String
        If DataSourceFile.Length > 0 Then Return DataSourceFile
        Return Path.Combine(legacyDataDirectory, "adtempus.mdb")
    End Function

    ''' <summary>
    ''' When set, CreateDatabase runs the legacy creation script, and CopyData copies from the
    ''' Access file instead of consulting DataSource.
    ''' </summary>
    Public UpgradeAccess As Boolean = False

    ''' <summary>
    ''' Set in the constructor before Prepare uses it for the default database and login names.
    ''' </summary>
    Private cleanedComputerName As String = ""


    ''' <summary>
    ''' Replaces placeholders in script text with current settings; 'create database
    ''' [%adtdatabasename%]' becomes 'create database [jobs]' when DatabaseName is jobs.
    ''' StringBuilder.Replace matches case-sensitively and inserts values unescaped, and every
    ''' statement passed to ExecuteQuery goes through here.
    ''' </summary>
    Protected Function ExpandTokens(ByVal str As String) As String
        Dim res As New StringBuilder(str)

        res.Replace("%adtdatabasename%", DatabaseName)
        res.Replace("%adtuserid%", DbUserID)
        res.Replace("%adtpassword%", DbPassword)
        res.Replace("%backuppath%", BackupDirectory)
        res.Replace("%adtdatabasepath%", DatabaseFileDirectory)

        Return res.ToString

    End Function

    ''' <summary>
    ''' UseMSDE picks the dedicated local instance with integrated security. Otherwise forConversion
    ''' True uses the ConnectionUserID credentials and False uses the DbUserID ones, each falling
    ''' back to integrated security when the ID is empty. ServerName DB1, InstanceName SALES, dbName
    ''' master and ConnectionUserID sa give 'data source=DB1\SALES;initial catalog=master;User
    ''' ID=sa; Password=...'.
    ''' </summary>
    Public Function PrepareSQLClientConnectionString(ByVal dbName As String, ByVal includeSecurity As Boolean, ByVal forConversion As Boolean) As String
        Dim result As String
        Dim svr As String

        If UseMSDE Then
            svr = ".\adtempus"
        Else
            If ServerName.Length > 0 Then
                svr = ServerName
            Else
                svr = "."
            End If
            If InstanceName.Length > 0 Then
                svr = svr & "\" & InstanceName
            End If
        End If

        result = "data source=" & svr & ";initial catalog=" & dbName

        If includeSecurity Then
            If (UseMSDE) Then
                result = result & "; Integrated Security=SSPI"
            Else
                If forConversion Then
                    If ConnectionUserID.Length > 0 Then
                        result = result & ";User ID=" & ConnectionUserID & "; Password=" & ConnectionPassword
                    Else
                        result = result & "; Integrated Security=SSPI"
                    End If
                Else
                    If DbUserID.Length > 0 Then
                        result = result & ";User ID=" & DbUserID & "; Password=" & DbPassword
                    Else
                        result = result & "; Integrated Security=SSPI"
                    End If
                End If
            End If
        End If

        ' The pattern masks everything from Password= to the end of the string, so any text after
        ' the password is hidden from the log as well.
        log.Info("Using connection string " & Regex.Replace(result, "Password=.*", "Password=*****", RegexOptions.IgnoreCase))
        Return result

    End Function

    ''' <summary>
    ''' Same selection rules as PrepareSQLClientConnectionString, producing the
    ''' Provider=SQLOLEDB;server=...;database=... form for the OleDb provider.
    ''' </summary>
    Public Function PrepareOleDBConnectionString(ByVal dbName As String, ByVal includeSecurity As Boolean, ByVal forConversion As Boolean) As String
        Dim result As String
        Dim svr As String

        If UseMSDE Then
            svr = ".\adtempus"
        Else
            If ServerName.Length > 0 Then
                svr = ServerName
            Else
                svr = "."
            End If
            If InstanceName.Length > 0 Then
                svr = svr & "\" & InstanceName
            End If
        End If

        ' This exact prefix is what LoadPreviousConfiguration's pattern expects once the string
        ' has been stored in the registry.
        result = "Provider=SQLOLEDB;server=" & svr & ";database=" & dbName

        If includeSecurity Then
            If (UseMSDE) Then
                result = result & "; Integrated Security=SSPI"
            Else
                If forConversion Then
                    If ConnectionUserID.Length > 0 Then
                        result = result & ";User ID=" & ConnectionUserID & "; Password=" & ConnectionPassword
                    Else
                        result = result & "; Integrated Security=SSPI"
                    End If
                Else
                    If DbUserID.Length > 0 Then
                        result = result & ";User ID=" & DbUserID & "; Password=" & DbPassword
                    Else
                        result = result & "; Integrated Security=SSPI"
                    End If
                End If
            End If
        End If

        log.Info("Using connection string " & Regex.Replace(result, "Password=.*", "Password=*****", RegexOptions.IgnoreCase))
        Return result

    End Function

    ''' <summary>
    ''' Records the physical files of DatabaseName in DatabaseFiles for AttachDatabase, then
    ''' detaches the database from the server the current settings select. Each failure is reported
    ''' and returns False.
    ''' </summary>
    Public Function DetachMSDEDatabase() As Boolean
        Prepare()


        Dim cmd As SqlCommand
        Dim conn As SqlConnection = Nothing
        Dim rdr As SqlDataReader = Nothing
        Try

            log.Info("Reading file information for existing database")
            Try
                conn = New SqlConnection(PrepareSQLClientConnectionString(DatabaseName, True, True))
                conn.Open()
            Catch e As Exception
                log.Error("Could not connect to adTempus database", e)
                LogMessage("Could not connect to MSDE database server", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
                Return False
            End Try

            Try
                ' Files come back in fileid order, so the primary data file is listed first, which
                ' sp_attach_db expects of its first file argument.
                cmd = New SqlCommand("select * from sysfiles order by fileid", conn)
                cmd.CommandTimeout = CommandTimeout
                rdr = cmd.ExecuteReader()

                While rdr.Read()
                    Dim fileName = rdr.GetString(rdr.GetOrdinal("filename")).Trim
                    log.Debug("Found database file """ & fileName & """")
                    DatabaseFiles.Add(fileName)
                End While

                rdr.Close()
            Catch e As Exception
                log.Error("Could not read file list", e)
                LogMessage("Could not read information from MSDE database server", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
                Return False
            End Try

            Try
                ' A database in use cannot be detached, and this connection is using it, so the
                ' session switches to master first.
                cmd = New SqlCommand("use master", conn)
                cmd.CommandTimeout = CommandTimeout
                cmd.ExecuteNonQuery()
            Catch e As Exception
                log.Error("Could not connect to master database", e)
                LogMessage("Could not connect to MSDE database server", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
                Return False
            End Try

            Try
                log.Info("Detaching database from MSDE")
                LogMessage("Detaching database from MSDE server", IOutputDevice.MessageTypeEnum.ProgressMessage)
                ' Doubling single quotes keeps a name that contains one inside the string literal.
                cmd = New SqlCommand("sp_detach_db '" & DatabaseName.Replace("'", "''") & "'", conn)
                cmd.CommandTimeout = CommandTimeout
                cmd.ExecuteNonQuery()
                log.Info("Database detached")
                LogMessage("Database detached", IOutputDevice.MessageTypeEnum.ProgressMessage)

                Return True
            Catch e As Exception
                log.Error("Failed to detach database", e)
                LogMessage("Could not detach the adTempus database from the MSDE database server", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
                Return False
            End Try

        Catch e As Exception
            log.Error("Error", e)

            Return False
        Finally
            If Not rdr Is Nothing Then
                Try
                    rdr.Close()
                Catch ex As Exception
                End Try
            End If
            If Not conn Is Nothing Then
                Try
                    conn.Close()
                Catch ex As Exception
                End Try
            End If
        End Try

    End Function

    ''' <summary>
    ''' Looks for a subfolder named like MSSQL.1 under base and returns its MSSQL\Data folder,
    ''' taking the first match returned. An empty result means no match or an error, and
    ''' AttachDatabase then falls back to base itself.
    ''' </summary>
    Private Function FindDataFileDirectory(ByVal base As String) As String
        Try
            Dim di As New DirectoryInfo(base)
            Dim list = di.GetDirectories("MSSQL.*")
            Dim location As String
            If list.Length = 0 Then
                log.Warn("Did not find data directory")
                location = ""
            Else
                location = Path.Combine(list(0).FullName, "MSSQL\Data")
                log.Info("Found SQL Server data path at " & location)
            End If
            Return location
        Catch e As Exception
            log.Error("Error while looking for data directory", e)

            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Moves the files collected by DetachMSDEDatabase into the target data folder and attaches
    ''' them under DatabaseName through a master connection on the server the current settings
    ''' select. A failure after some files were moved leaves those files at their new location.
    ''' </summary>
    Public Function AttachDatabase() As Boolean
        Prepare()
        Dim cmd As SqlCommand
        Dim conn As SqlConnection = Nothing
        Dim rdr As SqlDataReader = Nothing
        Dim sb As New StringBuilder

        Try
            log.Info("Attaching existing database files")

            Try
                conn = New SqlConnection(PrepareSQLClientConnectionString("master", True, True))
                conn.Open()
            Catch e As Exception
                log.Error("Could not connect to adTempus database", e)
                LogMessage("Could not connect to database server", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
                Return False
            End Try

            ' The statement takes the form sp_attach_db 'name','path1','path2', with one path
            ' appended per entry in DatabaseFiles order.
            sb.Append("sp_attach_db '")
            sb.Append(DatabaseName.Replace("'", "''") & "'")

            Dim dataDir As String = FindDataFileDirectory(DatabaseFileDirectory)

            If dataDir.Length = 0 Then
                'Move files to base path
                log.Info("Setting data path to database base path")
                dataDir = DatabaseFileDirectory
            End If

            For Each dataFile As String In DatabaseFiles
                ' Only the file name is kept: with data folder D:\Db and no MSSQL.* subfolder,
                ' C:\Old\jobs.mdf becomes D:\Db\jobs.mdf and is moved there.
                Dim newname As String = Path.Combine(dataDir, Path.GetFileName(dataFile))
                ' Option Compare Text makes this comparison case-insensitive, so a path that
                ' differs only in case is not moved; File.Move throws if the destination file
                ' already exists.
                If newname <> dataFile Then
                    'Need to move files
                    log.Info("Moving file """ & dataFile & """ to """ & newname & """")
                    Try
                        File.Move(dataFile, newname)
                    Catch e As Exception
                        log.Error("Failed to move file """ & dataFile & """ to """ & newname & """", e)
                        LogMessage("Could not move data file """ & dataFile & """ to new data file location """ & newname & """", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
                        Return False
                    End Try
                End If

                sb.Append(",'" & newname.Replace("'", "''") & "'")
            Next

            log.Info("Attaching database: " & sb.ToString)
            LogMessage("Attaching database to new database server", IOutputDevice.MessageTypeEnum.ProgressMessage)

            Try
                cmd = New SqlCommand(sb.ToString, conn)
                cmd.CommandTimeout = CommandTimeout
                cmd.ExecuteNonQuery()
            Catch e As Exception
                log.Error("Could not attach database", e)
                LogMessage("Could not attach database to new database server", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
                Return False
            End Try

            Return True
        Catch e As Exception
            log.Error("Error", e)

            Return False
        Finally
            If Not rdr Is Nothing Then
                Try
                    rdr.Close()
                Catch ex As Exception
                End Try
            End If
            If Not conn Is Nothing Then
                Try
                    conn.Close()
                Catch ex As Exception
                End Try
            End If
        End Try
    End Function

    ''' <summary>
    ''' Runs the configured steps in order: existence check, creation, data copy, login creation and
    ''' registry. The creation steps run only with DoCreation, and a failure after the database was
    ''' created drops it again so a rerun can start clean. Exceptions from any step are caught here
    ''' and become a False result.
    ''' </summary>
    Public Function ProcessCommands() As Boolean
        Try
            Prepare()

            If DoCreation Then
                ' An existing database stops the run before anything is created, so the cleanup
                ' below never drops a database this run did not make.
                databaseAlreadyExists = CheckDatabaseExistence(DatabaseName)

                If databaseAlreadyExists Then
                    log.Error("The specified database already exists.")
                    LogMessage("The specified database already exists.", IOutputDevice.MessageTypeEnum.ErrorMessage)
                    Return False
                End If

                ' The creation script may have partly succeeded, so the drop runs on failure too.
                If Not CreateDatabase() Then
                    DropNewDatabase()
                    Return False
                End If
            End If

            If DoCreation AndAlso Not CopyData() Then
                If Not databaseAlreadyExists Then
                    DropNewDatabase()
                    log.Error("Database creation succeeded, data copy (or initialization) failed. The uninitialized database has been dropped. Address the errors listed above and rerun the conversion process.")
                    LogMessage("Database creation succeeded, data copy (or initialization) failed. The uninitialized database has been dropped. Address the errors listed above and rerun the conversion process.", IOutputDevice.MessageTypeEnum.ErrorMessage)
                ElseIf DoCreation Then
                    If TypeOf OutputDevice Is ConsoleOutputDevice Then
                        log.Warn("Database creation succeeded, but no data was copied. To rerun the copy use the ""-c-"" command-line option to skip the database creation step.")
                        LogMessage("Database creation succeeded, but no data was copied. To rerun the copy use the ""-c-"" command-line option to skip the database creation step.", IOutputDevice.MessageTypeEnum.WarningMessage)
                    Else
                        log.Warn("Database creation succeeded, but no data was copied. To rerun the copy deselect the ""Create database"" option in the conversion wizard.")
                        LogMessage("Database creation succeeded, but no data was copied. To rerun the copy deselect the ""Create database"" option in the conversion wizard.", IOutputDevice.MessageTypeEnum.WarningMessage)
                    End If

                End If

                Return False
            End If

            ' The login is created after the data copy, so a login failure also discards the
            ' copied data along with the database.
            If DoCreation And DbUserID.Length > 0 Then
                If Not CreateUser() Then
                    If Not databaseAlreadyExists Then
                        DropNewDatabase()
                    End If
                    Return False
                End If
            End If

            ' Runs whether or not DoCreation ran, which lets a run point the service at an
            ' existing database.
            If DoSetRegistry Then
                CreateRegistryEntries()
            End If


            wasSuccessful = True

            Return True
        Catch e As Exception
            log.Error("Exception caught in ProcessCommands", e)
            LogMessage("An error has occurred", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
            wasSuccessful = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True only after a ProcessCommands run that reached its end.
    ''' </summary>
    Public ReadOnly Property Success() As Boolean
        Get
            Return wasSuccessful
        End Get
    End Property

    ''' <summary>
    ''' Runs the creation script through ProcessScriptFile, where the %token% placeholders supply
    ''' the database name and folders; UpgradeAccess selects the legacy script.
    ''' </summary>
    Private Function CreateDatabase() As Boolean
        Try
            Prepare()

            log.Debug("Creating database")

            LogMessage("Creating database", IOutputDevice.MessageTypeEnum.ProgressMessage)

            Dim scriptFile As String
            If UpgradeAccess Then
                scriptFile = Path.Combine(ScriptFileDirectory, "adtempusdb_legacy.sql")
            Else
                scriptFile = Path.Combine(ScriptFileDirectory, "adtempusdb.sql")
            End If

            log.Info("Using database creation script " & scriptFile)

            If ProcessScriptFile(scriptFile, "master") Then
                LogMessage("Database created", IOutputDevice.MessageTypeEnum.ResultMessage)
                Return True
            Else
                LogMessage("Database creation failed", IOutputDevice.MessageTypeEnum.ErrorMessage)
                Return False
            End If
        Catch e As Exception
            log.Error("Database creation failed", e)
            LogMessage("Database creation failed", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Cleanup that quits quietly when the server cannot be reached or the database is absent, and
    ''' reports only whether the drop itself succeeded. All other exceptions are swallowed so the
    ''' caller's own failure stays the reported one.
    ''' </summary>
    Private Sub DropNewDatabase()
        Dim conn As OleDbConnection = Nothing
        Dim cmd As String
        Try
            Dim connstr As String = PrepareOleDBConnectionString("master", True, True)

            Try
                ' This connection runs the drop, while CheckDatabaseExistence opens a connection
                ' of its own.
                conn = New OleDbConnection(connstr)
                conn.Open()
            Catch e As Exception
                Exit Sub
            End Try

            If Not CheckDatabaseExistence(DatabaseName) Then Exit Sub

            ' Doubling ']' keeps a name that contains one inside the bracketed identifier.
            cmd = "drop database [" & DatabaseName.Replace("]", "]]") & "]"

            If ExecuteQuery(cmd, conn, Nothing) Then
                log.Warn("Database """ & DatabaseName & """ deleted during cleanup")
                LogMessage("Database """ & DatabaseName & """ deleted during cleanup", IOutputDevice.MessageTypeEnum.InformationalMessage)
            Else
                log.Warn("Database """ & DatabaseName & """ could not be deleted during cleanup. It must be deleted before you rerun this conversion program.")
                LogMessage("Database """ & DatabaseName & """ could not be deleted during cleanup. It must be deleted before you rerun this conversion program.", IOutputDevice.MessageTypeEnum.ErrorMessage)
            End If

        Catch e As Exception
        Finally
            If Not conn Is Nothing Then
                Try
                    conn.Close()
                Catch ex As Exception
                End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs createuser.sql, which receives DbUserID and DbPassword through %adtuserid% and
    ''' %adtpassword%.
    ''' </summary>
    Public Function CreateUser() As Boolean
        Try
            log.Debug("Creating adTempus user account")

            LogMessage("Creating adTempus user account", IOutputDevice.MessageTypeEnum.ProgressMessage)

            Dim scriptFile As String = Path.Combine(ScriptFileDirectory, "createuser.sql")

            If ProcessScriptFile(scriptFile, "master") Then
                log.Info("Created adTempus user account")
                LogMessage("Created adTempus user account", IOutputDevice.MessageTypeEnum.ResultMessage)
                Return True
            Else
                log.Error("Failed to create adTempus user account")
                LogMessage("Failed to create adTempus user account", IOutputDevice.MessageTypeEnum.ErrorMessage)
                Return False
            End If
        Catch e As Exception
            LogMessage("Failed to create adTempus user account", IOutputDevice.MessageTypeEnum.ErrorMessage)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the script and a master connection with the conversion credentials, then hands both to
    ''' the reader overload. The transaction variable is committed or rolled back only when it is
    ''' set, and the reader and connection are closed on every path.
    ''' </summary>
    Protected Function ProcessScriptFile(ByVal scriptFileName As String, ByVal databaseName As String) As Boolean
        Dim conn As OleDbConnection = Nothing
        Dim connstr As String = ""
        Dim infile As TextReader = Nothing
        Dim trans As OleDbTransaction = Nothing

        Try
            Try
                infile = File.OpenText(scriptFileName)
            Catch e As Exception
                log.Error("Cannot open script file """ & scriptFileName & """", e)
                LogMessage("Cannot open script file """ & scriptFileName & """: " & e.Message, IOutputDevice.MessageTypeEnum.ErrorMessage)
                Return False
            End Try


            connstr = PrepareOleDBConnectionString("master", True, True)

            Try
                conn = New OleDbConnection(connstr)
                conn.Open()
            Catch e As Exception
                log.Error("Cannot open database connection", e)
                LogMessage("Cannot open database connection: " & e.Message, IOutputDevice.MessageTypeEnum.ErrorMessage)
                Return False
            End Try

            If ProcessScriptFile(infile, conn, trans) Then
                If Not trans Is Nothing Then trans.Commit()

                Return True
            Else
                If Not trans Is Nothing Then trans.Rollback()

                Return False
            End If
        Catch e As Exception
            LogMessage("Error", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
            If Not trans Is Nothing Then
                Try
                    trans.Rollback()
                Catch ex As Exception
                End Try
            End If
            Return False
        Finally
            If Not infile Is Nothing Then infile.Close()
            If Not conn Is Nothing Then
                Try
                    conn.Close()
                Catch
                End Try
            End If
        End Try
    End Function


    ''' <summary>
    ''' Splits the script into batches at lines that consist of GO in any case, dropping blank lines
    ''' and whole-line '--' comments, and runs each batch through ExecuteQuery; the first failing
    ''' batch stops the script. Text after the last GO runs at end of input, so 'CREATE TABLE t (a
    ''' int)', 'go', '-- note', 'INSERT t VALUES (1)' runs as two batches.
    ''' </summary>
    Protected Function ProcessScriptFile(ByVal infile As TextReader, ByVal connection As OleDbConnection, ByVal transaction As OleDbTransaction) As Boolean
        Dim sql As String = ""
        Dim line As String


        Try
            line = infile.ReadLine

            While Not line Is Nothing
                line = line.Trim

                ' Lines are trimmed first, so indented comments are dropped too, while a comment
                ' after code on the same line stays in the batch.
                If line.Length > 0 And Not line.StartsWith("--") Then
                    If line.ToLower = "go" Then
                        If sql.Length > 0 Then
                            If ExecuteQuery(sql, connection, transaction) Then
                                sql = ""
                            Else
                                Return False
                            End If
                        End If
                    Else
                        ' Each kept line ends with CRLF so that statements from separate lines do
                        ' not run together.
                        sql = sql & line & vbCrLf
                    End If
                End If

                line = infile.ReadLine
            End While

            If sql.Length > 0 Then
                If ExecuteQuery(sql, connection, transaction) Then
                    Return True
                Else
                    Return False
                End If
            End If

            Return True

        Catch e As Exception
            log.Error("Script file processing failed", e)
            LogMessage("Database creation failed", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Expands tokens, runs the text as one command and returns False after logging any failure;
    ''' the logged copy replaces every occurrence of DbPassword with asterisks.
    ''' </summary>
    Private Function ExecuteQuery(ByVal query As String, ByVal connection As OleDbConnection, ByVal transaction As OleDbTransaction) As Boolean
        'insert token values
        query = ExpandTokens(query)

        Dim loggedQuery As String = query
        If Not String.IsNullOrEmpty(DbPassword) Then loggedQuery = query.Replace(DbPassword, "*****")

        Dim cmd As OleDbCommand
        Try
            log.Debug("Executing query " & loggedQuery)

            cmd = New OleDbCommand(query, connection, transaction)
            Dim count As Integer = cmd.ExecuteNonQuery()

            ' ExecuteNonQuery returns -1 for statements that report no row count, such as DDL, so
            ' negative counts are logged as plain success.
            If count < 0 Then
                log.Debug("Command completed successfully")
            Else
                log.Debug(count & " rows affected")
            End If

            Return True
        Catch e As Exception
            log.Error("Execution failed", e)
            LogMessage("Execution failed" & vbCrLf & vbTab & "Statement: " & loggedQuery & vbCrLf & vbTab & "Error:" & vbTab & e.Message, IOutputDevice.MessageTypeEnum.ErrorMessage)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' UpgradeAccess takes priority over DataSource; a DataSource outside the two cases returns the
    ''' Boolean default, False.
    ''' </summary>
    Private Function CopyData() As Boolean
        Prepare()

        If UpgradeAccess Then Return CopyAccessData()

        Select Case DataSource
            Case DataSourceEnum.ImportSQLServer
                Return ImportSQLData()
            Case DataSourceEnum.None
                Return LoadInitialData()
        End Select
    End Function

    ''' <summary>
    ''' DataSourceFile here is the initial-data XML that Prepare assigned for DataSource None.
    ''' </summary>
    Private Function LoadInitialData() As Boolean
        log.Info("Importing initial data from " & DataSourceFile)

        LogMessage("Initializing database", IOutputDevice.MessageTypeEnum.ProgressMessage)

        Return ImportData(DataSourceFile)
    End Function

    ''' <summary>
    ''' Returns a Backups table from RESTORE HEADERONLY, one row per backup set with Position and
    ''' DatabaseName, and a Files table from RESTORE FILELISTONLY with LogicalName and PhysicalName.
    ''' A connection passed in is left open, while one opened here is closed, and failures are
    ''' rethrown as new exceptions naming the file.
    ''' </summary>
    Public Function GetBackupFileInfo(ByVal filename As String, Optional ByVal connection As OleDbConnection = Nothing) As DataSet
        Dim ds As New DataSet
        Dim da As OleDbDataAdapter
        Dim ownsConnection As Boolean = connection Is Nothing

        If connection Is Nothing Then
            Try
                connection = New OleDbConnection(PrepareOleDBConnectionString("master", True, True))
                connection.Open()
            Catch ex As Exception
                log.Error("Failed to connect to database", ex)
                Throw New System.Exception("Failed to connect to database: " + ex.Message)
            End Try
        End If

        Try
            Try
                da = New OleDbDataAdapter("restore headeronly from disk='" & filename.Replace("'", "''") & "'", connection)
                da.Fill(ds, "Backups")
            Catch ex As Exception
                log.Error("Failed to read backup headers from file """ & filename, ex)
                Throw New System.Exception("Failed to read backup headers from file """ & filename & """: " + ex.Message)
            End Try

            Try
                da = New OleDbDataAdapter("restore filelistonly from disk='" & filename.Replace("'", "''") & "'", connection)
                da.Fill(ds, "Files")
            Catch ex As Exception
                log.Error("Failed to read file list from file """ & filename, ex)
                Throw New System.Exception("Failed to read file list from file """ & filename & """: " + ex.Message)
            End Try

            Return ds
        Finally
            If ownsConnection Then connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Restores the chosen backup set over DatabaseName and moves its files into the folder that
    ''' holds master's data file; REPLACE lets the restore overwrite the database CreateDatabase
    ''' made just before.
    ''' </summary>
    Private Function ImportSQLData() As Boolean
        Dim ds As DataSet
        Dim cmd As OleDbCommand

        Dim conn As OleDbConnection = Nothing

        ds = New DataSet

        Dim tbl As DataTable

        Dim newname As String, i As Integer

        Dim oldname As String, backupDatabaseName As String
        Dim destdir As String, destpath As String
        Dim moves As New StringBuilder
        backupDatabaseName = ""

        destdir = ""

        If Me.DataSource = DataSourceEnum.None Then
            LogMessage("Creating database", IOutputDevice.MessageTypeEnum.ProgressMessage)
        Else
            LogMessage("Importing data", IOutputDevice.MessageTypeEnum.ProgressMessage)
        End If

        Try

            Try
                conn = New OleDbConnection(PrepareOleDBConnectionString("master", True, True))
                conn.Open()

                ' The server's own master file gives a data folder that exists on that server;
                ' C:\SQL\DATA\master.mdf gives C:\SQL\DATA.
                cmd = New OleDbCommand("select [filename] from master.dbo.sysfiles where name='master'", conn)
                destdir = Path.GetDirectoryName(CStr(cmd.ExecuteScalar()).Trim())

            Catch e As Exception
                log.Error("Cannot open target database", e)
                LogMessage("Cannot open target database: " & e.Message, IOutputDevice.MessageTypeEnum.ErrorMessage)
                Return False
            End Try

            Try
                ds = GetBackupFileInfo(DataSourceFile, conn)
            Catch e As Exception
                log.Error("Failed to extract data from SQL Server data file", e)
                LogMessage("Failed to extract data from SQL Server data file", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
                Return False
            End Try

            tbl = ds.Tables("Backups")

            ' The database name stored in the selected backup set is needed to rename its files,
            ' and an unknown BackupSet leaves it empty, which aborts the import.
            For i = 0 To tbl.Rows.Count - 1
                If CInt(tbl.Rows(i).Item("Position")) = Me.BackupSet Then
                    backupDatabaseName = tbl.Rows(i).Item("DatabaseName")
                    Exit For
                End If
            Next

            If backupDatabaseName.Length = 0 Then
                log.Error("Invalid backup set specified")
                LogMessage("Invalid backup set specified", IOutputDevice.MessageTypeEnum.ErrorMessage)
                Return False
            End If

            moves.Append("RESTORE DATABASE [" & Me.DatabaseName.Replace("]", "]]") & "] FROM DISK = '" & Me.DataSourceFile.Replace("'", "''") & "'  WITH REPLACE, FILE=" & Me.BackupSet & vbCrLf)

            tbl = ds.Tables("Files")

            For i = 0 To tbl.Rows.Count - 1
                oldname = tbl.Rows(i).Item("PhysicalName")
                newname = Path.GetFileName(oldname)
                ' Files are renamed by replacing the backup's database name with the target name,
                ' case-sensitively: D:\Data\jobs_old.mdf from a backup of jobs_old, restored as
                ' jobs_new, becomes C:\SQL\DATA\jobs_new.mdf.
                destpath = Path.Combine(destdir, newname.Replace(backupDatabaseName, Me.DatabaseName))

                ' A MOVE clause is added only for a file whose path changes, and it needs the
                ' logical name recorded in the backup.
                If oldname <> destpath Then
                    moves.Append(", MOVE '" & CStr(tbl.Rows(i).Item("LogicalName")).Replace("'", "''") & "' TO '" & destpath.Replace("'", "''") & "'" & vbCrLf)
                End If
            Next

            log.Debug("Data load query: " & moves.ToString)

            Try
                cmd = New OleDbCommand(moves.ToString, conn)
                cmd.ExecuteNonQuery()
            Catch e As Exception
                log.Error("Data copy/initialization failed", e)
                LogMessage("Data copy/initialization failed", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
                Return False
            End Try

            If Me.DataSource = DataSourceEnum.None Then
                log.Debug("Database created")
                LogMessage("Database created", IOutputDevice.MessageTypeEnum.ResultMessage)
            Else
                log.Debug("Database imported")
                LogMessage("Data imported", IOutputDevice.MessageTypeEnum.ResultMessage)
            End If



            Return True
        Catch e As Exception
            log.Error("Data copy/initialization failed", e)
            LogMessage("Data copy/initialization failed", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
            Return False
        Finally
            If Not conn Is Nothing Then
                Try
                    conn.Close()
                Catch ex As Exception
                End Try
            End If
        End Try
    End Function

    ''' <summary>
    ''' Loads the XML with DTD processing prohibited and no resolver, so no DTD is processed and no
    ''' external resource is fetched, and lets ReadXml read or infer the schema before the DataSet
    ''' overload writes the rows.
    ''' </summary>
    Private Function ImportData(ByVal filename As String) As Boolean
        Dim srcds As New DataSet

        Try
            Dim settings As New XmlReaderSettings
            settings.DtdProcessing = DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            Using reader As XmlReader = XmlReader.Create(filename, settings)
                srcds.ReadXml(reader, XmlReadMode.Auto)
            End Using
        Catch e As Exception
            LogMessage("Failed to load data file", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
            Return False
        End Try

        Return ImportData(srcds)
    End Function

    ''' <summary>
    ''' For each source table, fills a same-named table from the target with a command builder
    ''' attached, merges the source rows in and updates each table. ContinueUpdateOnError records
    ''' failures on rows instead of throwing, so HasErrors is the only sign that some rows were not
    ''' saved.
    ''' </summary>
    Private Function ImportData(ByVal srcds As DataSet) As Boolean
        Dim adapters As New Collection
        Dim info As AdapterInfo

        Dim dbconn As SqlClient.SqlConnection = Nothing
        Try
            Try
                dbconn = New SqlClient.SqlConnection(PrepareSQLClientConnectionString(DatabaseName, True, True))
                dbconn.Open()
            Catch e As Exception
                LogMessage("Could not connect to adTempus database", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
                Return False
            End Try

            Dim ds As New DataSet
            Dim builder As SqlCommandBuilder

            For Each table As DataTable In srcds.Tables
                log.Debug("Importing " & table.TableName)
                Try
                    ' Table names come from the XML and go into the SELECT unquoted; a name that
                    ' is not a table in the target fails here and aborts the whole import.
                    Dim da As New SqlDataAdapter("SELECT * FROM " & table.TableName, dbconn)

                    da.Fill(ds, table.TableName)
                    ' The builder attaches itself to the adapter and supplies INSERT, UPDATE and
                    ' DELETE commands, derived from the SELECT's schema, when Update runs.
                    builder = New SqlCommandBuilder(da)

                    adapters.Add(New AdapterInfo(da, table.TableName))
                    da.ContinueUpdateOnError = True
                Catch e As Exception
                    log.Error("Failed to import table " & table.TableName, e)
                    LogMessage("Failed to import table " & table.TableName, IOutputDevice.MessageTypeEnum.ErrorMessage, e)
                    Return False
                End Try
            Next

            Try
                ' Merge matches source tables to the filled ones by name and brings their rows
                ' into the filled tables.
                ds.Merge(srcds)

                ' Adapters run in the order the tables appear in the source file, which sets the
                ' order in which rows reach related tables.
                For Each info In adapters
                    info.adapter.Update(ds, info.tableName)
                Next

                If ds.HasErrors Then
                    log.Error("One or more rows could not be saved")
                    LogMessage("Failed to save data changes", IOutputDevice.MessageTypeEnum.ErrorMessage)
                    Return False
                End If

                ds.AcceptChanges()

            Catch e As Exception
                log.Error("Failed to commit changes", e)
                LogMessage("Failed to save data changes", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
                Return False
            End Try

            dbconn.Close()

            log.Info("Finished import")

            Return True
        Catch e As Exception
        Finally
            Try
                If Not dbconn Is Nothing Then dbconn.Close()
            Catch e As Exception
            ' ignore
            End Try
        End Try
    End Function


    ''' <summary>
    ''' Copies each table listed in accessconversion.xml from the Access file into DatabaseName
    ''' inside one transaction on the target, so a failure on any table rolls back every table
    ''' copied before it; empty table names are skipped.
    ''' </summary>
    Private Function CopyAccessData() As Boolean
        Dim accessConn As OleDbConnection = Nothing
        Dim dbConn As OleDbConnection = Nothing
        Dim accessConnName As String = ""
        Dim dbConnName As String = ""
        Dim trans As OleDbTransaction = Nothing
        Try
            LogMessage("Copying data", IOutputDevice.MessageTypeEnum.ProgressMessage)
            log.Info("Copying Access data")

            Dim tables As XmlNodeList = LoadTableList()

            If tables Is Nothing Then Return False

            Dim name As String

            ' accessFileName was fixed in the constructor, and the Jet 4.0 OLE DB provider reads
            ' the .mdb.
            accessConnName = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + accessFileName + ";Persist Security Info=False"
            dbConnName = PrepareOleDBConnectionString(DatabaseName, True, True)

            Try
                accessConn = New OleDbConnection(accessConnName)
                accessConn.Open()
            Catch e As Exception
                log.Error("Failed to connect to source database " & accessConnName, e)
                LogMessage("Cannot open source database: " & e.Message, IOutputDevice.MessageTypeEnum.ErrorMessage)
                Return False
            End Try

            Try
                dbConn = New OleDbConnection(dbConnName)
                dbConn.Open()
            Catch e As Exception
                log.Error("Failed to connect to target database " & dbConnName, e)
                LogMessage("Cannot open target database: " & e.Message, IOutputDevice.MessageTypeEnum.ErrorMessage)
                Return False
            End Try

            log.Debug("Connected to databases")

            ' One transaction spans all the tables, and CopyTable enlists its target SELECT in it.
            trans = dbConn.BeginTransaction

            For Each table As XmlNode In tables
                name = table.Attributes("name").Value
                If name.Length > 0 AndAlso Not CopyTable(accessConn, dbConn, name, trans) Then
                    trans.Rollback()

                    Return False
                End If
            Next

            log.Info("Copy complete")

            LogMessage("Data copied", IOutputDevice.MessageTypeEnum.ResultMessage)

            trans.Commit()

            Return True
        Catch e As Exception
            log.Error("Failed to copy data", e)

            If Not trans Is Nothing Then
                Try
                    trans.Rollback()
                Catch ex As Exception
                End Try
            End If

            LogMessage("Data copy failed", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
            Return False
        Finally
            If Not accessConn Is Nothing Then
                Try
                    accessConn.Close()
                Catch e As Exception
                End Try
            End If

            If Not dbConn Is Nothing Then
                Try
                    dbConn.Close()
                Catch e As Exception
                End Try
            End If

        End Try

    End Function

    ''' <summary>
    ''' Copies one table: it fills the target's rows, reads the source with its rows left in the
    ''' Added state, merges the two and lets the command builder insert the added rows.
    ''' </summary>
    Protected Function CopyTable(ByVal srcConnection As OleDbConnection, ByVal destConnection As OleDbConnection, ByVal tableName As String, ByVal transaction As OleDbTransaction) As Boolean
        Dim cmd As OleDbCommand
        Dim da As OleDbDataAdapter
        Dim cb As OleDbCommandBuilder
        Dim row As Long = 0
        Try
            log.Debug("Copying data from table " & tableName)
            cmd = New OleDbCommand("SELECT * FROM " & tableName, destConnection)

            If Not transaction Is Nothing Then cmd.Transaction = transaction

            da = New OleDbDataAdapter(cmd)

            cb = New OleDbCommandBuilder(da)

            ' Brackets quote the generated table and column names, so names with spaces or
            ' reserved words work in the INSERT.
            cb.QuotePrefix = "["
            cb.QuoteSuffix = "]"

            Dim ds As New DataSet

            da.Fill(ds, tableName)

            Dim srccmd As New OleDbCommand("SELECT * FROM " & tableName, srcConnection)
            Dim srcda As New OleDbDataAdapter(srccmd)
            Dim src As New DataSet

            ' Otherwise Fill would mark the source rows Unchanged and Update would insert nothing;
            ' left as Added, each row becomes an INSERT.
            srcda.AcceptChangesDuringFill = False

            srcda.Fill(src, tableName)

            ' Source rows keep their Added state through the merge, and MissingSchemaAction.Ignore
            ' drops any source columns the target table lacks.
            ds.Merge(src, True, MissingSchemaAction.Ignore)

            da.Update(ds, tableName)

            ' The count covers every row of the merged table, including target rows that already
            ' existed; an empty target and five source rows log 5.
            row = ds.Tables(tableName).Rows.Count

            log.Debug("Copied " & row & " rows")

            cmd.Dispose()
            cb.Dispose()
            srcda.Dispose()
            da.Dispose()
            srcda.Dispose()

            Return True
        Catch e As Exception
            LogMessage("Failed to copy table """ & tableName & """: " & e.Message, IOutputDevice.MessageTypeEnum.ErrorMessage)
            log.Error("Failed to copy table """ & tableName & """", e)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads accessconversion.xml from the script folder and returns the table elements under
    ''' CopyTables in the root, each expected to carry a name attribute. It returns Nothing after
    ''' reporting any failure, which CopyAccessData treats as failure.
    ''' </summary>
    Protected Function LoadTableList() As XmlNodeList
        Dim doc As XmlDocument
        Dim filename As String = ""

        Dim ls As XmlNodeList

        Try
            filename = Path.Combine(ScriptFileDirectory, "accessconversion.xml")

            doc = New XmlDocument
            doc.XmlResolver = Nothing

            Try
                doc.Load(filename)
            Catch e As Exception
                LogMessage("Cannot load table list """ & filename & """: " & e.Message, IOutputDevice.MessageTypeEnum.ErrorMessage)
                log.Error("Failed to load Access table list " & filename, e)
                Return Nothing
            End Try

            ls = doc.DocumentElement.SelectNodes("CopyTables/table")

            Return ls
        Catch e As Exception
            LogMessage("Failed to load conversion table list", IOutputDevice.MessageTypeEnum.ErrorMessage, e)
            log.Error("Failed to load Access table list " & filename, e)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Checks only that the Database registry key exists, whatever values it holds.
    ''' </summary>
    Public Function IsDatabaseConfigured() As Boolean
        Dim skey As RegistryKey

        skey = Registry.LocalMachine.OpenSubKey("SOFTWARE\RenroTia\adTempus\Database")

        If skey Is Nothing Then Return False
        Return True
    End Function

End Class
