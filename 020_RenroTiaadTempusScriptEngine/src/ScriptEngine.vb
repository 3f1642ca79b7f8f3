' Defines the shared base for script engines: the state they all use (host, language, result,
' compile flag), the load/compile/run operations each engine has to implement, and a factory that
' picks the engine from the language name. CreateScriptEngine sends VB.NET and C# to
' NetScriptEngine and every other language to WSHScriptEngine, ignoring case. It also reads the
' injected source blocks from resources embedded in this assembly and sends log messages to the
' host when there is one.
Option Compare Text
Imports System
Imports RenroTia.ErrorHandling
Imports log4net

Public MustInherit Class ScriptEngine
    Private ReadOnly log As ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)
    ''' <summary>
    ''' Starts as an empty string, so ScriptResult is "" before any run.
    ''' </summary>
    Protected ExecutionResult As Object = ""
    Protected JobSupport As Server.IJobSupport = Nothing
    Protected ScriptLanguage As String = ""
    Protected ScriptHost As ScriptHost

    Protected Compiled As Boolean = False
    Protected allowUI As Boolean = False

    ''' <summary>
    ''' These codes are passed to LogMessage: the MC values as messageCode and the SE values as
    ''' messageClass.
    ''' </summary>
    Protected Const MC_LANGUAGE_MISMATCH As Integer = 901
    Protected Const MC_EXTERNAL_SCRIPT_LOAD_FAILURE As Integer = 902
    Protected Const SE_USER As Integer = 34
    Protected Const SE_SCRIPT_HOST As Integer = 36

    Public MustOverride Function Validate(ByVal checkForEntryPoint As Boolean) As ErrorHandling.ResultSet
    Public MustOverride Function Compile() As ErrorHandling.ResultSet
    Public MustOverride Function Execute() As RenroTia.ErrorHandling.ResultSet
    Public MustOverride Function LoadFromScript(ByVal script As Client.IScript) As Boolean
    Public MustOverride Function LoadFromScriptLibrary(ByVal library As Client.IScriptLibrary) As Boolean
    Public MustOverride Function LoadFromXML(ByVal xml As System.Xml.XmlNode) As Boolean
    Public MustOverride Function LoadFromFile(ByVal filename As String) As Boolean

    Public Property AllowUserInterface() As Boolean
        Get
            Return Me.allowUI
        End Get
        Set(ByVal value As Boolean)
            Me.allowUI = value
        End Set
    End Property

    Public Sub New(ByVal host As Server.IJobSupport, ByVal language As String)
        JobSupport = host
        ScriptLanguage = language
        Me.ScriptHost = New ScriptHost(host)
    End Sub

    Protected Sub SetScriptResult(ByVal value As String)
        Me.ExecutionResult = value
    End Sub

    Public ReadOnly Property ScriptResult() As Object
        Get
            Return Me.ExecutionResult
        End Get
    End Property

    ''' <summary>
    ''' Does nothing by default, so an engine that does not override this ignores assembly
    ''' references.
    ''' </summary>
    Public Overridable Sub AddReferencedAssemby(ByVal assemblyName As String)
    End Sub

    ''' <summary>
    ''' Sends a message to the host log, or does nothing when there is no host; a failure while
    ''' logging is written to the local log instead of being raised.
    ''' </summary>
    Protected Sub LogMessage( _
            ByVal messageType As Client.MessageTypeEnum, _
            ByVal messageCode As Integer, _
            ByVal message As String, _
            Optional ByVal messageClass As Integer = SE_SCRIPT_HOST)
        If Me.JobSupport Is Nothing Then
            Return
        End If

        Try
            ' The host call takes messageClass before messageCode, which is the reverse of this
            ' method's parameter order.
            Me.JobSupport.LogMessage(messageType, messageClass, messageCode, message)
        Catch ex As Exception
            log.Error("Failed to log message to adTempus", ex)
        End Try

    End Sub

    Public Shared Function CreateScriptEngine(ByVal language As String, ByVal host As Server.IJobSupport) As ScriptEngine
        Select Case language
            Case "VB.NET", "C#"
                Return New NetScriptEngine(host, language)
            Case Else
                Return New WSHScriptEngine(host, language)
        End Select
    End Function

    ''' <summary>
    ''' Picks the embedded source file for the language; any other language returns an empty string.
    ''' </summary>
    Public Shared Function GetInjectedCode(ByVal language As String) As String
        Select Case language
            Case "VB.NET"
                Return GetStreamResourceAsString("vbinjectedcode.vb")
            Case "C#"
                Return GetStreamResourceAsString("csinjectedcode.cs")
            Case Else
                Return ""
        End Select
    End Function

    Public Shared Function GetStreamResourceAsString(ByVal resourceName As String) As String
        Dim thisAssy As System.Reflection.Assembly = System.Reflection.Assembly.GetAssembly(GetType(ScriptEngine))
        Dim assyName As String = thisAssy.GetName.Name

        ' Manifest resource names carry the assembly's simple name as a prefix, so
        ' "vbinjectedcode.vb" is looked up as that name followed by ".vbinjectedcode.vb".
        Dim stream As System.IO.Stream = _
            thisAssy.GetManifestResourceStream(thisAssy.GetName.Name & "." & resourceName)
        ' A missing resource gives an empty string instead of an exception.
        If stream Is Nothing Then
            Return ""
        End If
        ' The Using block disposes the reader, and the reader closes the resource stream with it.
        Using sr As New System.IO.StreamReader(stream)
            Return sr.ReadToEnd()
        End Using
    End Function

 End Class
