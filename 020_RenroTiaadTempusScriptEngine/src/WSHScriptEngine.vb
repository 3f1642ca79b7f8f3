Option Compare Text

Imports System.Runtime.InteropServices.Marshal
Imports System.Text.RegularExpressions
Imports RenroTia.ErrorHandling
Imports RenroTia.ErrorHandling.Message
Imports RenroTia.ErrorHandling.MessageTypeEnum
Imports RenroTia.adTempus.Server
Imports RenroTia.adTempus.Client
Imports MSScriptControl

''' <summary>
''' Script engine interface to client code.
''' </summary>
''' <remarks>
''' Shortcut references to the Parameters, Environment and
''' JobVariables collections are rewritten to use their Item
''' property before the script is run.
''' </remarks>
Public Class WSHScriptEngine
    Inherits ScriptEngine

    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    Private WithEvents myScriptControl As MSScriptControl.ScriptControl
    Private theCode As String = ""

    ''' <summary>
    ''' Creates a new Script Control engine, and starts off
    ''' with no code block loaded.
    ''' </summary>
    ''' <param name="host">Where we connect to the job</param>
    ''' <param name="language">The scripting language to use</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal host As IJobSupport, ByVal language As String)
        MyBase.New(host, language)
        ' The timeout is unlimited by default; only LoadFromScript replaces it with the
        ' script's MaxRunTime.
        Me.myScriptControl = New MSScriptControl.ScriptControlClass
        Me.myScriptControl.Language = language
        Me.myScriptControl.Timeout = Threading.Timeout.Infinite
    End Sub

    ''' <summary>
    ''' The code block we want to compile.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CodeBlock() As String
        Get
            Return Me.theCode
        End Get
        Set(ByVal value As String)
            Me.theCode = value
            ' Any new code clears Compiled, so old compile state never applies to changed
            ' code.
            Me.Compiled = False
        End Set
    End Property

    ''' <summary>
    ''' Validates the currently loaded script.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Validate(ByVal checkForEntryPoint As Boolean) As ResultSet
        Dim results As New ResultSet

        ' Reset discards code and objects from any earlier run. The adTempus object must be
        ' added before the code, so AddObjects has to follow Reset and precede AddCode.
        Me.myScriptControl.Reset()

        AddObjects()

        Try
            Me.myScriptControl.AddCode(Me.CodeBlock)
        Catch ex As Exception
            Dim msg As String

            ' Details come from the control's Error object rather than the exception, because
            ' only it carries the line and column.
            With Me.myScriptControl.Error
                msg = "Script compilation error: " & _
                .Description & " (" & .Number & ") (Line " & .Line & ", Column " & .Column & ")"
            End With
                results.Add(New Message(msg, RenroTia.ErrorHandling.MessageTypeEnum.Error))

            Return results
        End Try

        Return results
    End Function

    ''' <summary>
    ''' Compiles the script
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Compile() As ResultSet
        '
        ' Inoperative.
        ' 
        ' (Can't substitute variables after compiling.  Must add objects before compiling.
        '  Trying to compile in order to validate would result in a compiled script that can't
        '  later be run.)
        '
        Dim results As New ResultSet

        ' Only the control state is set here; the code itself is added at Execute time, after
        ' Reset and AddObjects.
        Me.myScriptControl.State = ScriptControlStates.Connected

        Return results
    End Function

    ''' <summary>
    ''' Adds adTempus objects to the script
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddObjects()
        Try
            ' With addMembers set to True, ScriptHost members are callable as globals, so a
            ' script can write Checkpoint or Parameters(...) without the adTempus prefix.
            Me.myScriptControl.AddObject("adTempus", Me.ScriptHost, True)
        Catch ex As Exception
            log.Error("Failed to add adTempus object to engine", ex)
            ' The details go to the log only; the caller sees a generic fatal message.
            Throw New Message("Internal failure", RenroTia.ErrorHandling.MessageTypeEnum.Fatal)
        End Try
    End Sub

    ''' <summary>
    ''' Executes the currently loaded script.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Execute() As ResultSet
        Dim response As ResultSet = New ResultSet
        Dim s As String
        Dim e As MSScriptControl.Error

        Try

            Me.myScriptControl.Reset()

            AddObjects()

            Try
                Me.myScriptControl.AllowUI = Me.AllowUserInterface
                ' The whole code block runs as a single statement. The result is read from
                ' ScriptHost.Result only when this call returns normally.
                Me.myScriptControl.ExecuteStatement(Me.CodeBlock)
                Me.ExecutionResult = Me.ScriptHost.Result
                e = Me.myScriptControl.Error
                ' An error number of 0 means the run succeeded.
                If e.Number <> 0 Then
                    s = "Script execution failed: " & _
                    e.Description & " (" & e.Number & ") (Line " & e.Line & ", Column " & e.Column & ")"
                    response.Add(New Message(s, RenroTia.ErrorHandling.MessageTypeEnum.Error))
                End If
            Catch ex As Exception
                ' On an exception, ExecutionResult is left unchanged and the failure is
                ' reported only through the control's Error object.
                e = Me.myScriptControl.Error
                If Not e Is Nothing Then
                    s = "Script execution failed: " & _
                    e.Description & " (" & e.Number & ") (Line " & e.Line & ", Column " & e.Column & ")"
                    response.Add(New Message(s, RenroTia.ErrorHandling.MessageTypeEnum.Error))
                End If
                ' Nothing is rethrown, so the outer handlers see only failures raised by Reset
                ' or AddObjects.
                Exit Try
            End Try

        Catch ex As Message
            ' Script terminated for some reason
            response.Add(ex)
        Catch ex As Exception
            response.Add(New Message("Script execution failed: " & ex.Message, RenroTia.ErrorHandling.MessageTypeEnum.Fatal))
        End Try

        Return response
    End Function

    ''' <summary>
    ''' Replace all parameter reference shortcuts with the appropriate
    ''' references.
    ''' </summary>
    ''' <param name="src"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReplaceCollectionReferences(ByVal src As String) As String
        Dim result As String

        ' The lookbehind skips names that are the tail of a longer identifier, so
        ' MyParameters( stays as it is. A dot is not in the class, so adTempus.Parameters("x")
        ' still becomes adTempus.Parameters.Item("x"). Matches are also rewritten inside
        ' string literals and comments.
        result = Regex.Replace(src, "(?<![A-Z0-9_])Parameters\(", "Parameters.Item(", RegexOptions.IgnoreCase)
        result = Regex.Replace(result, "(?<![A-Z0-9_])Environment\(", "Environment.Item(", RegexOptions.IgnoreCase)
        result = Regex.Replace(result, "(?<![A-Z0-9_])JobVariables\(", "JobVariables.Item(", RegexOptions.IgnoreCase)

        Return result
    End Function

    ''' <summary>
    ''' Loads the script from the script library.
    ''' </summary>
    ''' <param name="library"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function LoadFromScriptLibrary(ByVal library As IScriptLibrary) As Boolean

        If log.IsDebugEnabled Then log.Debug("Loading from script library " & library.Name)

        ' The rewrite is applied here just as in the other loaders, so bare collection calls
        ' work whichever way the code was loaded.
        Me.CodeBlock = ReplaceCollectionReferences(library.ScriptBody)

        Return True
    End Function

    ''' <summary>
    ''' Loads code from the script, itself, followed by the code
    ''' of any libraries it includes.
    ''' </summary>
    ''' <param name="script"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' Library code is added only if its language matches the script's language.
    ''' (This will probably break if any library code section calls any other library.)
    ''' </remarks>
    Public Overrides Function LoadFromScript(ByVal script As Client.IScript) As Boolean
        If Me.log.IsDebugEnabled Then log.Debug("Loading from host ")

        ' Replaces the unlimited timeout set in the constructor.
        Me.myScriptControl.Timeout = script.MaxRunTime

        Dim [lib] As IScriptLibrary
        Dim s As New System.Text.StringBuilder

        ' The script body comes first and each library follows. Each part ends with a newline
        ' so the last line of one part cannot merge with the first line of the next.
        s.Append(script.ScriptBody)
        s.Append(Environment.NewLine)

        For Each [lib] In script.IncludeLibraries
            log.Debug("Adding code from library " & [lib].Name)
            ' Option Compare Text makes this language comparison case-insensitive.
            If [lib].ScriptLanguage = script.ScriptLanguage Then
                s.Append([lib].ScriptBody)
                s.Append(Environment.NewLine)
            Else
                log.Warn("Library """ & [lib].Name & """ is the wrong language")
                Me.LogMessage(RenroTia.adTempus.Client.MessageTypeEnum.Warning, MC_LANGUAGE_MISMATCH, "Script library """ & [lib].Name & """ uses a different language than the current script and will be ignored.", 36)
            End If
        Next
        ' The rewrite runs once on the combined text, so library code is rewritten as well.
        Me.CodeBlock = ReplaceCollectionReferences(s.ToString)

        Return True
    End Function

    ''' <summary>
    ''' Loads the code from a script's code block.
    ''' </summary>
    ''' <param name="root"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function LoadFromXML(ByVal root As System.Xml.XmlNode) As Boolean
        Dim scriptNode As System.Xml.XmlNode

        ' The XPath is relative, so only the first child element named script is used.
        scriptNode = root.SelectSingleNode("script")
        If scriptNode Is Nothing Then
            Me.log.Error("No code blocks found")
            Return False
        End If

        Me.CodeBlock = Me.ReplaceCollectionReferences(scriptNode.InnerText)

        Return True
    End Function

    ''' <summary>
    ''' Loads a script from another file.  The file is
    ''' supposed to be the same language as the host.
    ''' </summary>
    ''' <param name="filename">The name of the file</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function LoadFromFile(ByVal filename As String) As Boolean
        Dim f As IO.TextReader

        log.Debug("Loading from file """ & filename & """")

        Try
            ' Any open failure is logged as "not found", but the job message carries the
            ' actual exception text.
            f = IO.File.OpenText(filename)
        Catch ex As Exception
            log.Error("External script file not found: """ & filename & """")
            Me.LogMessage(RenroTia.adTempus.Client.MessageTypeEnum.Error, MC_EXTERNAL_SCRIPT_LOAD_FAILURE, "The script file """ & filename & """ could not be loaded: " & ex.Message, 36)
            Return False
        End Try

        Me.CodeBlock = Me.ReplaceCollectionReferences(f.ReadToEnd)
        f.Close()

        Return True
    End Function

End Class
