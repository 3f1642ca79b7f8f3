' Stand-in for the scheduler engine's script-task interfaces (RenroTia.adTempus.Server): what the engine hands
' a script engine while a job step runs (IJobSupport, IApplicationIntegration) and the job's variable
' dictionary (IJobVariableDictionary / JobVariableDictionaryClass). The client stand-in's job run implements
' the two interfaces for the scripts it runs; the dictionary is a real one.

''' <summary>The type of a message that a running job logs; the values are the client's MessageTypeEnum's.</summary>
Public Enum MessageTypeEnum
    Information = 1
    Warning = 2
    [Error] = 8
    Failure = 16
End Enum

''' <summary>The status of a job instance; the values are the client's JobStatusEnum's.</summary>
Public Enum JobStatusEnum
    Running = 4
    Success = 16
End Enum

''' <summary>The running job step, as the engine hands it to a script engine.</summary>
Public Interface IJobSupport
    Function ApplicationIntegration() As IApplicationIntegration
    Property ExecutionResult As Object
    Sub LogMessage(messageType As MessageTypeEnum, messageClass As Integer, messageCode As Integer, message As String)
End Interface

''' <summary>The job instance that a script reaches: its IDs, checkpoint, variables, log and captured files.</summary>
Public Interface IApplicationIntegration
    Property checkpoint As String
    ReadOnly Property JobID As String
    ReadOnly Property JobInstanceID As String
    ReadOnly Property stepID As String
    ReadOnly Property StepNumber As Integer
    ReadOnly Property JobVariables As IJobVariableDictionary
    Sub LogMessage(messageType As MessageTypeEnum, messageCode As Integer, message As String,
                   Optional source As String = "", Optional messageClass As Integer = 0)
    Sub CaptureFileData(data As Byte(), fileName As String, originalPath As String, fileDate As Date)
    ''' <summary>The text with each variable token (%name%) replaced by the job variable's value.</summary>
    Function ReplaceVariableTokens(text As String) As String
End Interface

Public Interface IJobVariableDictionary
    ReadOnly Property Count As Integer
    ''' <summary>A variable's value by name, or by position (1 to Count).</summary>
    Default Property Item(index As Object) As String
    ''' <summary>A variable's name by position (1 to Count).</summary>
    ReadOnly Property Key(index As Object) As String
    Sub Add(key As String, value As String, addToEnvironment As Boolean)
End Interface

''' <summary>
''' The job's variables in the order they were added; names are matched without regard to case, as
''' environment variables are. Reading a name that is not set gives "", and setting one adds it.
''' </summary>
Public Class JobVariableDictionaryClass
    Implements IJobVariableDictionary

    Private ReadOnly names As New List(Of String)
    Private ReadOnly values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly environment As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Public ReadOnly Property Count As Integer Implements IJobVariableDictionary.Count
        Get
            Return names.Count
        End Get
    End Property

    Default Public Property Item(index As Object) As String Implements IJobVariableDictionary.Item
        Get
            Dim value As String = Nothing
            values.TryGetValue(VariableName(index), value)
            Return If(value, "")
        End Get
        Set(value As String)
            Add(VariableName(index), value, False)
        End Set
    End Property

    Public ReadOnly Property Key(index As Object) As String Implements IJobVariableDictionary.Key
        Get
            Return names(CInt(index) - 1)
        End Get
    End Property

    ''' <summary>Sets the variable, adding it when it is new; one marked for the environment stays marked. The
    ''' engine's job run puts the marked variables into its programs' environment.</summary>
    Public Sub Add(key As String, value As String, addToEnvironment As Boolean) Implements IJobVariableDictionary.Add
        If Not values.ContainsKey(key) Then names.Add(key)
        values(key) = value
        If addToEnvironment Then environment.Add(key)
    End Sub

    ''' <summary>Whether the variable goes into the environment of the job's programs.</summary>
    Public Function IsInEnvironment(key As String) As Boolean
        Return environment.Contains(key)
    End Function

    Private Function VariableName(index As Object) As String
        If TypeOf index Is String Then Return CStr(index)
        Return names(CInt(index) - 1)
    End Function
End Class
