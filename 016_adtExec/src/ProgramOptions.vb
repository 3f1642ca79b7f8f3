' Declares the program's command-line options as public fields, each tagged with a
' RenroTia.CommandLineParser attribute that gives its switch name, a False flag and help text.
' Each field's initializer is the value it keeps when its switch is not given. Values are stored
' as given: the step selection and the variable overrides stay plain strings and are not checked
' here.
Imports System
Imports RenroTia.CommandLineParser

Public Class ProgramOptions
    ''' <summary>
    ''' The members run in the same order as the all|none|nojob tokens in the responses help text,
    ''' where "|" separates each token from its description.
    ''' </summary>
    Enum ResponseBehaviorEnum
        All
        None
        NoJobControl
    End Enum

    ''' <summary>
    ''' An empty string means no server was given; the help text says this connects to the local
    ''' server.
    ''' </summary>
    <CommandLineStringArgument("server", False, _
    "serverName", _
    "The name or IP address of the adTempus server to connect to. " _
    & "To connect to the local server, do not specify a value.")> Public serverName As String = ""

    ''' <summary>
    ''' When user and password are left empty, the help text says the connection uses the identity
    ''' of the account running the program.
    ''' </summary>
    <CommandLineStringArgument("user", False, _
    "userID", _
    "The Windows user ID to use when connecting to adTempus." & _
      " If not specified, the connection is made under the identity of the account running adtexec.")> _
    Public userID As String = ""

    <CommandLineStringArgument("password", False, _
    "password", _
    "The password to use when connecting to adTempus. " _
    & "If not specified, the connection is made under the identity of the account running adtexec.")> Public password As String = ""

    <CommandLineBooleanArgument("wait", False, _
    "Wait until the job finishes executing. If not specified, " & _
    "adtexec returns immediately after submitting the job.")> Public wait As Boolean = False

    ''' <summary>
    ''' The selection is kept as raw text, such as "2-4", "3-" or "1,3,4", and no range check
    ''' happens here, so "4-2" is stored unchanged.
    ''' </summary>
    <CommandLineStringArgument("steps", False,
     "stepNumber",
     "Specify the step number(s) to execute. You may use ranges or lists. For example: ""2-4"", ""3-"", ""1,3,4"""
    )> Public steps As String = ""

    <CommandLineStringArgument("checkpoint", False, _
    "checkpoint", "The checkpoint value to pass to the job")> Public checkpoint As String = ""

    ''' <summary>
    ''' The list is created empty rather than Nothing, so code can loop over it even when no
    ''' variables are passed.
    ''' </summary>
    <CommandLineRepeatableStringArgument("variables", _
        False, """name=value""", "Overrides for job variables defined for the job." _
        )> Public jobVariables As New List(Of String)

    ''' <summary>
    ''' Starts False, as do ignoreStepConditions, forceNewInstance, ignoreHeld and ignoreHeldQueue,
    ''' so these overrides stay off unless the switch is given.
    ''' </summary>
    <CommandLineBooleanArgument("ignorejobconditions", False, _
        "Ignores job-level conditions.")> _
    Public ignoreJobConditions As Boolean = False

    <CommandLineBooleanArgument("ignorestepconditions", False, _
        "Ignores step-level conditions.")> _
    Public ignoreStepConditions As Boolean = False

    <CommandLineBooleanArgument("force", False, _
        "Forces a new instance of the job even if an instance is already running and the job's settings specify otherwise.")> _
    Public forceNewInstance As Boolean = False

    <CommandLineBooleanArgument("ignoreheld", False, _
     "Forces the job to run even if it is held.")> _
    Public ignoreHeld As Boolean = False

    <CommandLineBooleanArgument("ignoreheldqueue", False, _
     "Forces the job to run even if the queue to which it belongs is held.")> _
    Public ignoreHeldQueue As Boolean = False


    ''' <summary>
    ''' forceRunOnMaster and masterOnly are separate fields with no check between them here, so both
    ''' can be True at once.
    ''' </summary>
    <CommandLineBooleanArgument("forcemaster", False, _
    "Forces the job to run on the Master even if it is not configured to run there.")> _
    Public forceRunOnMaster As Boolean = False

    <CommandLineBooleanArgument("masteronly", False, _
        "Run the job only on the Master even if it is configured to run on Agents.")> _
    Public masterOnly As Boolean = False

    ''' <summary>
    ''' Like jobVariables, this starts as an empty list, so no agents means zero entries rather than
    ''' Nothing.
    ''' </summary>
    <CommandLineRepeatableStringArgument("agents", False, _
        "agentName", _
        "Runs the job on the specified agent(s) only." _
        )> Public selectedAgents As New List(Of String)

    <CommandLineBooleanArgument("verbose", False, _
        "Display verbose messages.")> Public verbose As Boolean = False

    <CommandLineBooleanArgument("list", False, _
                "Lists all jobs that you have permission to execute.")> _
            Public listJobs As Boolean = False

    ''' <summary>
    ''' The default is All, so every Response runs unless the switch selects None or NoJobControl.
    ''' </summary>
    <CommandLineEnumArgument("responses", False, _
        GetType(ProgramOptions.ResponseBehaviorEnum), _
        "all|Execute all Responses|" & _
        "none|Do not execute any Responses|" & _
        "nojob|Execute Responses except Job Control actions", _
        "Determines which Responses will be executed for the job." _
    )> Public responseBehavior As ResponseBehaviorEnum = ResponseBehaviorEnum.All


End Class
