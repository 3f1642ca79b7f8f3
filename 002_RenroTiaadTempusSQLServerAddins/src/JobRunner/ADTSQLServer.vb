' Defines an adTempus custom task that starts a SQL Server Agent job and can wait for it to
' finish. Broker registers the task type, its result codes and events, and creates the Instance,
' Executor and UserInterface objects. Instance holds the settings and stores them as XML.
' UserInterface writes edits into those settings and registers the chosen credential profile as a
' referenced object. At run time, Executor reads the settings and resolves that profile through
' the host. It then connects to msdb, calls sp_start_job, and can poll sp_help_job through the
' shared connection field until the job's last-run timestamp changes.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports RenroTia.adTempus.Client
Imports RenroTia.adTempus.AddinSupport
Imports RenroTia.adTempus.AddinSupport.Client
Imports RenroTia.adTempus.AddinSupport.Server
Imports log4net

Namespace JobRunner


''' <summary>
''' Registers the task type with adTempus and acts as the factory for the instance, executor and
''' editing UI objects.
''' </summary>
Public Class Broker
    Inherits CustomTaskBroker

    Sub New()
        Me.m_HelpKeyword = ">SQLServerAddins/JobRunner"
        ' These keys are the exact strings Executor assigns to TaskResult, so a renamed key here
        ' must be renamed there too.
        DefinedResults.Add("JobNotRun", "The SQL Server job does not exist or cannot be run")
        DefinedResults.Add("JobStarted", "The SQL Server job was started")
        DefinedResults.Add("JobFailed", "The SQL Server job failed")
        DefinedResults.Add("JobCanceled", "The SQL Server job was canceled")
        DefinedResults.Add("JobSucceeded", "The SQL Server job succeeded")
        DefinedResults.Add("JobStatusUnknown", "The SQL Server job's outcome is unknown")

        ' Events the task can respond to; only Ended gets its own description.
        StandardResponseEvents.Add(JobEventEnum.Pass, "")
        StandardResponseEvents.Add(JobEventEnum.Failure, "")
        StandardResponseEvents.Add(JobEventEnum.Error, "")
        StandardResponseEvents.Add(JobEventEnum.Running, "")
        StandardResponseEvents.Add(JobEventEnum.Ready, "")
        StandardResponseEvents.Add(JobEventEnum.SchedulePeriod_End, "")
        StandardResponseEvents.Add(JobEventEnum.Unscheduled, "")
        StandardResponseEvents.Add(JobEventEnum.Ended, "The SQL Server job ended (regardless of status)")
        StandardResponseEvents.Add(JobEventEnum.Release, "")
    End Sub

    Public Overrides Function CreateUserInterface(ByVal host As AddinClientContext, ByVal instance As CustomTaskInstance) As CustomTaskUserInterface
        Dim ui As UserInterface = New UserInterface(host, instance)
        Return ui
    End Function

    ''' <summary>
    ''' Shared so Instance.AddinID can return the same identifier without a Broker object;
    ''' Broker.AddinID and Instance.AddinID both read it.
    ''' </summary>
    Public Shared ReadOnly Property TaskTypeID() As String
        Get
            Return "RenroTia.adTempus.SQLServerJobTask"
        End Get
    End Property

    Public Overrides ReadOnly Property AddinID() As String
        Get
            Return TaskTypeID
        End Get
    End Property

    ''' <summary>
    ''' dataStore is the XML text produced by Instance.Serialize, or empty for a new task, in which
    ''' case default settings are used.
    ''' </summary>
    Public Overrides Function CreateInstance(ByVal dataStore As String) As AddinInstance
        Return New Instance(dataStore)
    End Function

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Run a SQL Server Job"
        End Get
    End Property

    Public Overrides ReadOnly Property TaskGroup() As String
        Get
            Return "SQL Server Management"
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Executes a job defined in SQL Server"
        End Get
    End Property

    Public Overrides Function CreateExecutor( ByVal host As AddinServerContext, ByVal instance As CustomTaskInstance) As CustomTaskExecutor
        Return New Executor(host, instance)
    End Function

End Class

Public Class Executor
    Inherits CustomTaskExecutor

    ''' <summary>
    ''' One logger per declaring type; every executor shares its category.
    ''' </summary>
    Private ReadOnly log As ILog = LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod.DeclaringType)
    Private TaskInstance As Instance
    ''' <summary>
    ''' Opened in RunAddin and used by GetJobStatus, so GetJobStatus works only after the open
    ''' succeeds.
    ''' </summary>
    Private connection As SqlClient.SqlConnection


    ' Don't create this class. Use the factory method instead.
    Friend Sub New(ByVal host As AddinServerContext, ByVal instance As Instance)
        MyBase.New(host)
        TaskInstance = instance
    End Sub

    Public Overrides Sub TerminateExecution(ByVal reason As TerminationReasonEnum)
        MyBase.TerminateExecution(reason)
    End Sub

    Protected Overrides Sub RunAddin()

        Dim userID As String = ""
        Dim password As String = ""
        Dim connectionString As New StringBuilder
        Dim command As SqlClient.SqlCommand
        Dim status As JobStatus = Nothing

        ' A non-empty CredentialOID selects SQL authentication; an empty one selects Windows
        ' integrated security.
        If TaskInstance.Configuration.CredentialOID.Length > 0 Then
            Dim profile As CredentialProfile = Nothing
            log.Debug("Looking for credential profile " & TaskInstance.Configuration.CredentialOID)
            Try
                ' If the lookup throws, the task ends as JobNotRun before any connection is
                ' attempted.
                profile = Host.ReferencedObjects(TaskInstance.Configuration.CredentialOID)
            Catch ex As Exception
                log.Error("Could not retrieve credential profile " & TaskInstance.Configuration.CredentialOID, ex)
                Host.LogMessage(MessageTypeEnum.ServerError, 11007, "The credentials for this task could not be retrieved. This indicates an adTempus data problem.")
                Me.TaskResult = "JobNotRun"
                Me.TaskSucceeded = False
                Return
            End Try
            ' If no profile comes back, userID stays empty and the builder below falls back to
            ' integrated security.
            If profile IsNot Nothing Then
                userID = profile.UserID
                password = profile.GetPassword()
                log.Info("Using user ID " & userID)
            End If
        Else
            log.Info("Using integrated security")
        End If

        ' Variable tokens in the server and job names are expanded at run time, so the stored
        ' values can be templates.
        Dim serverName As String = Host.ApplicationIntegration.ReplaceVariableTokens(TaskInstance.Configuration.ServerName)
        Dim jobName As String = Host.ApplicationIntegration.ReplaceVariableTokens(TaskInstance.Configuration.JobName)

        ' The builder quotes the values it is given; msdb is the catalog because the job
        ' procedures live there.
        Dim builder As New SqlClient.SqlConnectionStringBuilder()
        builder.DataSource = serverName
        builder.InitialCatalog = "msdb"
        If userID.Length > 0 Then
            builder.UserID = userID
            builder.Password = password
        Else
            builder.IntegratedSecurity = True
        End If
        connectionString.Append(builder.ConnectionString)

        Try
            log.Info("Opening connection to server " & serverName)
            connection = New SqlClient.SqlConnection(connectionString.ToString)
            connection.Open()
        Catch ex As Exception
            log.Error("Failed to open connection", ex)
            Host.LogMessage(MessageTypeEnum.ServerError, 12001, "adTempus could not connect to database server """ & serverName & """: " & ex.Message)
            Me.TaskResult = "JobNotRun"
            Me.TaskSucceeded = False
            Return
        End Try

        ' The Finally on this Try closes the connection on every path after a successful open,
        ' including the early Returns inside it.
        Try
        ' Baseline snapshot taken before starting; its LastRunDate and LastRunTime are compared
        ' later to detect completion. Nothing means the query failed or the job does not exist.
        status = GetJobStatus(jobName)
        If status Is Nothing Then
            Host.LogMessage(MessageTypeEnum.ServerError, 12002, "adTempus could not find job """ & jobName & """")
            Me.TaskResult = "JobNotRun"
            Me.TaskSucceeded = False
            Return
        End If

        ' The job name is passed as a parameter rather than concatenated into the command text.
        command = New SqlClient.SqlCommand("sp_start_job @job_name=@jobName", connection)
        command.Parameters.AddWithValue("@jobName", jobName)
        log.Info("Starting job")
        log.Debug("Executing command " & command.CommandText)
        Try
            ' Any exception from the start call ends the task as JobNotRun.
            command.ExecuteNonQuery()
        Catch ex As Exception
            log.Error("Could not start job", ex)
            Host.LogMessage(MessageTypeEnum.ServerError, 12003, "adTempus could not start job """ & jobName & """: " & ex.Message)
            Me.TaskResult = "JobNotRun"
            Me.TaskSucceeded = False
            Return
        End Try

        log.Info("Job submitted")
        ' Without waiting, the task reports success as JobStarted even though the job's outcome is
        ' not known.
        If Not TaskInstance.Configuration.WaitForJob Then
            Host.LogMessage(MessageTypeEnum.Information, 12004, "SQL Server job """ & jobName & """ submitted. Use SQL Server tools to check the job's status.")
            TaskSucceeded = True
            TaskResult = "JobStarted"
            Return
        End If


        Host.LogMessage(MessageTypeEnum.Information, 12005, "SQL Server job """ & jobName & """ submitted. Waiting for completion.")

        Dim currStatus As JobStatus
        Dim statusMessageBit As String
        ' Polls every 5 seconds with no upper bound. The loop ends only when the job's last-run
        ' timestamp changes or a status read fails.
        While True
            currStatus = GetJobStatus(jobName)
            ' A failed read here leaves the job's real state unknown; it may still be running.
            If currStatus Is Nothing Then
                TaskResult = "JobStatusUnknown"
                TaskSucceeded = False
                ResultMessage = "adTempus could not read the status of SQL Server job """ & jobName & """"
                Host.LogMessage(MessageTypeEnum.Information, 12006, ResultMessage)
                Return
            End If
            ' Equal timestamps mean the run started above has not been recorded yet. For example,
            ' a job that had never run has 0 and 0 in the baseline, and a finished run makes them
            ' non-zero.
            If currStatus.LastRunDate <> status.LastRunDate OrElse
                currStatus.LastRunTime <> status.LastRunTime Then

                log.Info("Job finished with status " & currStatus.LastRunOutcome)
                Exit While

            End If
            Threading.Thread.Sleep(5000)
        End While

        ' Outcome codes from sp_help_job are 0 failed, 1 succeeded and 3 canceled. Any other
        ' value, such as 5, maps to JobStatusUnknown.
        Select Case currStatus.LastRunOutcome
            Case 0
                statusMessageBit = "Failed"
                TaskResult = "JobFailed"
                TaskSucceeded = False
                ResultMessage = "SQL Server job """ & jobName & """ finished with status " & statusMessageBit &
                    ". Review the job's history in SQL Server for details of the failure."
            Case 1
                statusMessageBit = "Succeeded"
                TaskResult = "JobSucceeded"
                TaskSucceeded = True
                ResultMessage = "SQL Server job """ & jobName & """ finished with status " & statusMessageBit
            Case 3
                statusMessageBit = "Canceled"
                TaskResult = "JobCanceled"
                TaskSucceeded = False
                ResultMessage = "SQL Server job """ & jobName & """ finished with status " & statusMessageBit
            Case Else
                statusMessageBit = "Unknown"
                TaskResult = "JobStatusUnknown"
                TaskSucceeded = False
                ResultMessage = "SQL Server job """ & jobName & """ finished with status " & statusMessageBit
        End Select
        Host.LogMessage(MessageTypeEnum.Information, 12006, ResultMessage)

        Finally
            ' Runs even after the early Returns above, so the connection opened in this call is
            ' always closed.
            connection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Holds the fields read from one sp_help_job row. CurrentExecutionStatus is read, but the wait
    ''' loop compares only the date and time.
    ''' </summary>
    Private Class JobStatus
        Public LastRunDate As Integer = 0
        Public LastRunTime As Integer = 0
        Public LastRunOutcome As Integer = 0
        Public CurrentExecutionStatus As Integer = 0
    End Class

    ''' <summary>
    ''' Returns Nothing if the query throws or returns no rows. RunAddin treats Nothing as "job not
    ''' found" before the start and "status unknown" while waiting.
    ''' </summary>
    Private Function GetJobStatus(ByVal jobName As String) As JobStatus

        Dim status As New JobStatus
        Dim command As New SqlClient.SqlCommand("sp_help_job @job_name=@jobName, @job_aspect='JOB'", connection)
        command.Parameters.AddWithValue("@jobName", jobName)
        Dim reader As SqlClient.SqlDataReader
        log.Debug("Executing command " & command.CommandText)
        Try
            reader = command.ExecuteReader()
        Catch ex As Exception
            log.Error("Failed to read job status", ex)
            Return Nothing
        End Try
        ' No rows means the named job was not found; the reader is closed before returning.
        If Not reader.HasRows Then
            log.Warn("Job does not exist")
            reader.Close()
            Return Nothing
        End If
        ' Only the first row is read, which with job_aspect JOB is the job summary.
        reader.Read()
        status.LastRunDate = reader.GetInt32(reader.GetOrdinal("last_run_date"))
        status.LastRunTime = reader.GetInt32(reader.GetOrdinal("last_run_time"))
        status.LastRunOutcome = reader.GetInt32(reader.GetOrdinal("last_run_outcome"))
        status.CurrentExecutionStatus = reader.GetInt32(reader.GetOrdinal("current_execution_status"))
        reader.Close()

        Return status
    End Function

End Class


''' <summary>
''' Holds one task's configuration; Broker.CreateInstance builds it from stored XML and Serialize
''' turns it back into XML.
''' </summary>
Public Class Instance
    Implements CustomTaskInstance

    <Serializable()>
    Public Class PersistentSettings
        Public ServerName As String = ""
        Public CredentialOID As String = ""
        Public JobName As String = ""
        ''' <summary>
        ''' Defaults to True, so a newly created task waits for the job to finish.
        ''' </summary>
        Public WaitForJob As Boolean = True
    End Class

    Private settings As New PersistentSettings

    ''' <summary>
    ''' An empty definition keeps the defaults set on the field; otherwise the deserialized object
    ''' replaces them.
    ''' </summary>
    Friend Sub New(ByVal taskDefinition As String)
        If taskDefinition.Length = 0 Then
            Return
        End If
        Dim ser As New XmlSerializer(GetType(PersistentSettings))
        Dim micode As New StringReader(taskDefinition)
        settings = ser.Deserialize(micode)
    End Sub

    ''' <summary>
    ''' Produces the XML text that the constructor reads back, so the two stay symmetric through
    ''' PersistentSettings.
    ''' </summary>
    Public Function Serialize() As String Implements CustomTaskInstance.Serialize
        Dim ser As New XmlSerializer(GetType(PersistentSettings))
        Dim memstream As New MemoryStream
        ser.Serialize(memstream, settings)
        ' The serializer leaves the stream at its end; without rewinding, ReadToEnd would return
        ' an empty string.
        memstream.Seek(0, SeekOrigin.Begin)
        Dim mistream As New StreamReader(memstream)
        Return mistream.ReadToEnd()
    End Function

    Public ReadOnly Property Configuration() As PersistentSettings
        Get
            Return settings
        End Get
    End Property

    ''' <summary>
    ''' Must match Broker.AddinID so adTempus can pair a stored instance with its broker.
    ''' </summary>
    Public ReadOnly Property AddinID() As String Implements CustomTaskInstance.AddinID
        Get
            Return Broker.TaskTypeID
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements CustomTaskInstance.Description
        Get
            ' Built from the stored, unexpanded names, so variable tokens appear here as typed.
            Return "Run SQL Server job """ & Configuration.JobName & """ on server """ & Configuration.ServerName & """"
        End Get
    End Property

    Public ReadOnly Property Interactive() As Boolean Implements CustomTaskInstance.Interactive
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Adds no messages, so any configuration passes this check.
    ''' </summary>
    Public Sub ValidateData(ByVal messages As ADErrors) Implements CustomTaskInstance.ValidateData

    End Sub

End Class


''' <summary>
''' Editing UI for the task: one tab page, which reads and writes the Instance through the Context
''' and Instance properties.
''' </summary>
Public Class UserInterface
    Inherits CustomTaskUserInterface

    Private page1 As UserInterfacePage1
    Private myContext As AddinClientContext
    Private myInstance As Instance

    Public Sub New(ByVal context As AddinClientContext, ByVal instance As Instance)
        myContext = context
        myInstance = instance

        ' The page receives this object so it can reach the Context and Instance.
        page1 = New UserInterfacePage1(Me)
        TabPages.Add(page1)
    End Sub

    Friend ReadOnly Property Context() As AddinClientContext
        Get
            Return myContext
        End Get
    End Property

    Friend ReadOnly Property Instance() As Instance
        Get
            Return myInstance
        End Get
    End Property

    ''' <summary>
    ''' The page writes its fields into the settings first. The referenced objects are then rebuilt,
    ''' so at most one credential profile stays registered. RemoveAll also drops a previously chosen
    ''' profile when the user switches to integrated security. Executor later fetches this profile
    ''' by CredentialOID through Host.ReferencedObjects.
    ''' </summary>
    Public Overrides Sub SaveData()
        page1.SaveData()
        myContext.ReferencedObjects.RemoveAll()
        If page1.rbUseCredentials.Checked Then
            If page1.CredentialProfileSelector1.SelectedItem IsNot Nothing Then
                myContext.ReferencedObjects.Add(page1.CredentialProfileSelector1.SelectedItem)
            End If
        End If
    End Sub

    Public Overrides Sub ValidateData(ByVal messages As ADErrors)
        ' Saves first so validation sees the current edits rather than the last saved settings.
        SaveData()
        Instance.ValidateData(messages)
    End Sub


End Class
End Namespace
