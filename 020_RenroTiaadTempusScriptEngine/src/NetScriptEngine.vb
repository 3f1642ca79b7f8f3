' Compiles user scripts written in VB.NET or C# into an in-memory assembly and runs them. The Load
' methods gather source blocks and assembly references into shared state. Compile appends a
' built-in code block once, compiles every gathered block together, and then looks for a class
' named UserScript that must derive from UserScriptBase. Execute compiles on demand, passes the
' host's integration object to a static method in the compiled code, calls Run and stores the
' value it returns. Option Compare Text makes the = and Select Case string comparisons below
' case-insensitive.
Option Compare Text
Imports System.CodeDom.Compiler
Friend Class NetScriptEngine
    Inherits ScriptEngine
    Private ReadOnly log As log4net.ILog = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType)

    ''' <summary>
    ''' Collects every reference and compiler setting that is used for each compile, so it has to be
    ''' filled before Compile runs.
    ''' </summary>
    Private parameters As System.CodeDom.Compiler.CompilerParameters = New CompilerParameters
    Private theAssembly As System.Reflection.Assembly
    Private userScript As UserScriptBase
    ''' <summary>
    ''' Holds the source blocks in the order they were added, and they are all compiled into one
    ''' assembly; blocks added after a compile have no effect until the next compile.
    ''' </summary>
    Private CodeBlocks As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Ensures the injected block is appended only once, even if Compile is called several times on
    ''' the same engine.
    ''' </summary>
    Private codeInjected As Boolean = False

    ''' <summary>
    ''' Adds an assembly reference unless one with the same file name is already present; for
    ''' example, "C:\a\Foo.dll" is skipped when "foo.dll" already exists, because only file names
    ''' are compared and the comparison ignores case.
    ''' </summary>
    Public Overrides Sub AddReferencedAssemby(ByVal assemblyName As String)
        Dim assemblyFileName As String = System.IO.Path.GetFileName(assemblyName)

        Dim alreadyIncluded As String


        ' Skip duplicate references
        For Each alreadyIncluded In parameters.ReferencedAssemblies
            If System.IO.Path.GetFileName(alreadyIncluded) = assemblyFileName Then
                Return
            End If
        Next

        parameters.ReferencedAssemblies.Add(assemblyName)

        ' A new reference changes the compile inputs, so Execute has to recompile before it runs
        ' again.
        Me.Compiled = False
    End Sub

    Public Sub New(ByVal host As Server.IJobSupport, ByVal language As String)
        MyBase.New(host, language)

        parameters.GenerateExecutable = False
        ' The script assembly is built in memory and no file is written, so the compiled assembly
        ' is read directly from the compile results.
        parameters.GenerateInMemory = True
        parameters.IncludeDebugInformation = False
        parameters.WarningLevel = 3
        parameters.TreatWarningsAsErrors = False

        Dim appPath As String = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath)

        ' These base references let script code compile against UserScriptBase and the host types
        ' without having to declare them itself.
        AddReferencedAssemby("System.dll")
        AddReferencedAssemby(System.IO.Path.Combine(appPath, "RenroTia.adTempus.ScriptEngine.dll"))
        AddReferencedAssemby(System.IO.Path.Combine(appPath, "RenroTia.adTempus.Server.dll"))
        AddReferencedAssemby(System.IO.Path.Combine(appPath, "RenroTia.adTempus.Client.dll"))

    End Sub

    Public Overrides Function Validate(ByVal checkForEntryPoint As Boolean) As ErrorHandling.ResultSet
        Return Compile(checkForEntryPoint)
    End Function

    Public Overrides Function Compile() As ErrorHandling.ResultSet
        Return Compile(True)
    End Function

    ''' <summary>
    ''' Each call discards the previous assembly and script object, so a failed compile never leaves
    ''' an outdated script ready to run.
    ''' </summary>
    Public Overloads Function Compile(ByVal checkForEntryPoint As Boolean) As ErrorHandling.ResultSet
        Dim compileResults As CompilerResults = Nothing

        Dim provider As CodeDomProvider = Nothing

        Me.userScript = Nothing
        Me.theAssembly = Nothing
        Me.Compiled = False

        ' Because of Option Compare Text, "vb.net" and "c#" also match here; any other language
        ' throws instead of returning a result set.
        Select Case Me.ScriptLanguage
            Case "VB.NET"
                provider = New Microsoft.VisualBasic.VBCodeProvider
            Case "C#"
                provider = New Microsoft.CSharp.CSharpCodeProvider
            Case Else
                Throw New Exception("Invalid language specified: """ & Me.ScriptLanguage & """")
        End Select

        If Not codeInjected Then
            CodeBlocks.Add(GetInjectedCode(Me.ScriptLanguage))
            codeInjected = True
        End If

        ' Compiler errors do not throw; they are reported through compileResults.Errors and become
        ' messages below.
        compileResults = provider.CompileAssemblyFromSource(parameters, CodeBlocks.ToArray)

        If Not compileResults.Errors.HasErrors Then
            theAssembly = compileResults.CompiledAssembly
        End If

        Dim message As ErrorHandling.Message
        Dim resultset As New ErrorHandling.ResultSet

        For Each compilerError As CompilerError In compileResults.Errors
            Dim txt As String
            txt = "Script compilation error: " & _
                 compilerError.ErrorText & _
                 " (" & compilerError.ErrorNumber & ") (Line " & compilerError.Line & _
                 ", Column " & compilerError.Column & ")"
            ' Warnings are reported too, but only errors stop the assembly from being kept.
            If compilerError.IsWarning Then
                message = New ErrorHandling.Message(txt, ErrorHandling.MessageTypeEnum.Warning)
            Else
                message = New ErrorHandling.Message(txt, ErrorHandling.MessageTypeEnum.Fail)
            End If
            resultset.Add(message)
        Next

        ' When compilation fails, the result set holds only the compiler messages and Compiled
        ' stays False.
        If theAssembly Is Nothing Then
            Return resultset
        End If

        ' Compiled is set to True only on this path, so Validate(False) checks syntax but leaves
        ' Execute to recompile later.
        If checkForEntryPoint Then
            Dim scriptType As System.Type = Nothing
            ' The class is matched by its simple name, ignoring case and namespace, and the first
            ' match wins.
            scriptType = FindType("UserScript", theAssembly)

            If scriptType Is Nothing Then
                resultset.Add( _
                    New ErrorHandling.Message( _
                        "Invalid user script: No ""UserScript"" class defined", _
                        ErrorHandling.MessageTypeEnum.Fail))
                Return resultset
            End If

            Dim o As Object

            Try
                o = theAssembly.CreateInstance(scriptType.FullName)
            Catch ex As Exception
                ' A failure in the script's constructor is thrown to the caller rather than added
                ' to the result set.
                Throw New ErrorHandling.Message( _
                    "Failed to create user script object: " & ex.Message, _
                    ex, _
                    ErrorHandling.MessageTypeEnum.Fail)
            End Try

            If TypeOf o Is UserScriptBase Then
                Me.userScript = CType(o, UserScriptBase)
                MyBase.Compiled = True
            Else
                resultset.Add( _
                    New ErrorHandling.Message( _
                        "Invalid user script: Class ""UserScript"" must inherit from " & _
                        "RenroTia.adTempus.ScriptEngine.UserScriptBase", _
                        ErrorHandling.MessageTypeEnum.Fail))

                Return resultset
            End If
        End If

        Return resultset
    End Function

    ''' <summary>
    ''' Checks each type in the compiled assembly and returns the first whose Name equals typeName
    ''' under a case-insensitive comparison; it returns Nothing when no type matches.
    ''' </summary>
    Private Function FindType(ByVal typeName As String, ByVal assembly As System.Reflection.Assembly) As System.Type
        Dim candidate As System.Type = Nothing

        For Each candidate In theAssembly.GetTypes
            If candidate.Name = typeName Then
                Return candidate
            End If
        Next

        Return Nothing
    End Function


    ''' <summary>
    ''' Runs the compiled script and puts any compile, injection or runtime problems into a single
    ''' result set.
    ''' </summary>
    Public Overrides Function Execute() As RenroTia.ErrorHandling.ResultSet
        Dim result As Object
        Dim retval As New ErrorHandling.ResultSet
        Dim executedOK As Boolean = False

        ' Compiles on demand, for example after a new reference has reset Compiled, and returns
        ' the compile messages when no runnable script results.
        If Not Me.Compiled Then
            retval = Compile()

            If Not Me.Compiled Then
                Return retval
            End If
        End If

        If Not SetHost() Then
            retval.Add( _
                New ErrorHandling.Message( _
                    "Invalid user script: Could not inject adTempus code into script.", _
                    ErrorHandling.MessageTypeEnum.Fail))
            Return retval
        End If

        ' The result is cleared before the run, so a script that throws leaves ScriptResult as an
        ' empty string.
        Me.ExecutionResult = ""
        result = Nothing

        Try
            ' An exception from Run is turned into a Fail message rather than passed on to the
            ' caller.
            result = userScript.Run()
            executedOK = True
        Catch ex As Exception
            retval.Add( _
                New ErrorHandling.Message( _
                    "Script execution failed because the script threw an exception: " & _
                    ex.Message, _
                    ErrorHandling.MessageTypeEnum.Fail))
        End Try

        If executedOK Then
            ' Only a value that util.CanCast accepts is stored as the result and passed to the
            ' host; any other value gives the host an empty result and adds a Warning message.
            If util.CanCast(result) Then
                Me.ExecutionResult = result
                If Not JobSupport Is Nothing Then
                    JobSupport.ExecutionResult = result
                End If
            Else
                If Not JobSupport Is Nothing Then
                    JobSupport.ExecutionResult = ""
                End If
                log.Warn("Result returned by script is of invalid type: " & result.GetType.Name)
                retval.Add( _
                    New ErrorHandling.Message( _
                      "User script returned a result of a type (" & result.GetType.Name & ") that cannot " & _
                      "be interpreted by adTempus. The Run method must return a string, number, boolean, or date value.", _
                      ErrorHandling.MessageTypeEnum.Warning))
            End If
        End If


        Return retval

    End Function

    ''' <summary>
    ''' Connects the compiled script to the host by calling a non-public static SetHost method on
    ''' the base type of the class named adTempus in the script assembly.
    ''' </summary>
    Private Function SetHost() As Boolean
        ' Without a host there is nothing to connect, so this counts as success.
        If Me.JobSupport Is Nothing Then
            Return True
        End If

        Dim targetType As System.Type = FindType("adTempus", theAssembly)

        If targetType Is Nothing Then
            log.Error("Did not find ""adtempus"" type in assembly")
            Return False
        End If

        Dim bf As System.Reflection.BindingFlags
        bf = Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static
        Dim setHostMethod As System.Reflection.MethodInfo
        setHostMethod = targetType.BaseType.GetMethod("SetHost", bf)

        If setHostMethod Is Nothing Then
            log.Error("Did not find ""SetHost"" method on adTempus type.")
            Return False
        End If

        Dim pams(0) As Object

        Try
            pams(0) = If(Me.JobSupport Is Nothing, Nothing, Me.JobSupport.ApplicationIntegration)
            ' The method is static, so it is invoked with no target instance and only the
            ' integration object as its argument.
            setHostMethod.Invoke(Nothing, pams)
        Catch ex As Exception
            log.Error("Failed to set host", ex)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Adds the library's code block first, then its references; the first reference that fails
    ''' stops the load and returns False, but the code block and any references added before it stay
    ''' in place.
    ''' </summary>
    Public Overrides Function LoadFromScriptLibrary(ByVal library As Client.IScriptLibrary) As Boolean
        If log.IsDebugEnabled() Then
            log.Debug("Loading from script library " & library.Name)
        End If

        Dim arr() As String
        Dim reference As String

        Dim seps() As String = {ControlChars.CrLf, ";"}
        CodeBlocks.Add(library.ScriptBody)

        ' References are separated by CRLF or semicolons, with empty entries dropped, so
        ' "a.dll;b.dll" followed by CRLF and "c.dll" gives three references.
        arr = library.References.Split(seps, StringSplitOptions.RemoveEmptyEntries)

        For Each reference In arr

            Try
                log.Debug("Adding assembly reference: " & reference)
                AddReferencedAssemby(reference)
            Catch ex As Exception
                log.Error("Failed to add assembly reference: " & reference, ex)
                Return False
            End Try
        Next

        Return True

    End Function

    ''' <summary>
    ''' Loads the script's references, then its body, then each included library whose language
    ''' matches the script's; the first reference failure stops the load and returns False.
    ''' </summary>
    Public Overrides Function LoadFromScript(ByVal script As Client.IScript) As Boolean
        If log.IsDebugEnabled() Then
            log.Debug("Loading from script object " & script.Name)
        End If

        Dim arr() As String
        Dim reference As String

        Dim seps() As String = {ControlChars.CrLf, ";"}
        arr = script.References.Split(seps, StringSplitOptions.RemoveEmptyEntries)

        For Each reference In arr
            Try
                log.Debug("Adding assembly reference: " & reference)
                AddReferencedAssemby(reference)
            Catch ex As Exception
                log.Error("Failed to add assembly reference: " & reference, ex)
                Return False
            End Try
        Next

        CodeBlocks.Add(script.ScriptBody)

        For Each [lib] As Client.IScriptLibrary In script.IncludeLibraries
            log.Debug("Adding code from library " & [lib].Name)
            ' This comparison ignores case because of Option Compare Text; a library in another
            ' language is skipped and a warning is sent to the host log.
            If [lib].ScriptLanguage = script.ScriptLanguage Then
                CodeBlocks.Add([lib].ScriptBody)
                arr = [lib].References.Split(seps, StringSplitOptions.RemoveEmptyEntries)

                For Each reference In arr
                    Try
                        log.Debug("Adding assembly reference: " & reference)
                        AddReferencedAssemby(reference)
                    Catch ex As Exception
                        log.Error("Failed to add assembly reference: " & reference, ex)
                        Return False
                    End Try
                Next
            Else
                log.Warn("Library """ & [lib].Name & """ is the wrong language")
                LogMessage(Client.MessageTypeEnum.Warning, _
                    MC_LANGUAGE_MISMATCH, _
                    "Script library """ & [lib].Name & """ uses a different language than the current script and will be ignored.")
            End If

        Next

        Return True
    End Function

    Public Overrides Function LoadFromFile(ByVal filename As String) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads assembly references from the "location" attribute of the "assembly" child elements,
    ''' then code blocks from the text of the "script" child elements.
    ''' </summary>
    Public Overrides Function LoadFromXML(ByVal root As System.Xml.XmlNode) As Boolean
        Dim nodeList As System.Xml.XmlNodeList = root.SelectNodes("assembly")
        Dim node As System.Xml.XmlNode

        For Each node In nodeList
            Try
                log.Debug("Adding assembly reference: " & node.Attributes("location").Value)
                AddReferencedAssemby(node.Attributes("location").Value)
            Catch ex As Exception
                ' A node without a location attribute throws when it is read, so it is handled
                ' here like a reference that could not be added.
                log.Error("Failed to add assembly reference: " & node.OuterXml, ex)
                Return False
            End Try
        Next

        nodeList = root.SelectNodes("script")

        ' At least one script element is required; the references added above stay registered even
        ' when this check fails.
        If nodeList.Count = 0 Then
            log.Error("No code blocks found")
            Return False
        End If

        For Each node In nodeList
            CodeBlocks.Add(node.InnerText)
        Next


        Return True

    End Function

End Class
