' Most tests run a script out of process. RunInJob compiles a small launcher into the test folder,
' starts it under mono with a store of its own, and returns what it prints. The launcher loads
' this assembly and calls RunScriptInJob or ValidateScript by name, passing the script file and
' the language. TestJob records what the script does to variables, checkpoint and log, so
' RunScriptInJob can print it all as one line. The remaining tests call the engine, the editor or
' the injected code in process.
Imports RenroTia.adTempus.Server
Imports Scripting = RenroTia.adTempus.ScriptEngine

' The script engine (020) as the scheduler's script task drives it: load a script, run it inside a job step
' that the test plays, and read back what the script did to the job.
Public Class ScriptEngineTests
    ' The job step that the engine hands the script.
    Private Class TestJob
        Implements IJobSupport, IApplicationIntegration
        Public ReadOnly Variables As New JobVariableDictionaryClass
        Public ReadOnly Logged As New List(Of String)
        Public Property ExecutionResult As Object Implements IJobSupport.ExecutionResult
        Public Property checkpoint As String = "" Implements IApplicationIntegration.checkpoint
        Public ReadOnly Property JobID As String = "job-1" Implements IApplicationIntegration.JobID
        Public ReadOnly Property JobInstanceID As String = "instance-1" Implements IApplicationIntegration.JobInstanceID
        Public ReadOnly Property stepID As String = "step-1" Implements IApplicationIntegration.stepID
        Public ReadOnly Property StepNumber As Integer = 1 Implements IApplicationIntegration.StepNumber
        Public ReadOnly Property JobVariables As IJobVariableDictionary Implements IApplicationIntegration.JobVariables
            Get
                Return Variables
            End Get
        End Property
        ''' <summary>
        ''' Returns the same object, so what the script writes through either interface lands in one
        ''' place.
        ''' </summary>
        Public Function ApplicationIntegration() As IApplicationIntegration Implements IJobSupport.ApplicationIntegration
            Return Me
        End Function
        ''' <summary>
        ''' Both logging members keep only the text, so the printed log shows messages without their
        ''' type or code.
        ''' </summary>
        Public Sub LogMessage(messageType As RenroTia.adTempus.Server.MessageTypeEnum, messageClass As Integer, messageCode As Integer, message As String) Implements IJobSupport.LogMessage
            Logged.Add(message)
        End Sub
        Public Sub LogMessage1(messageType As RenroTia.adTempus.Server.MessageTypeEnum, messageCode As Integer, message As String, Optional source As String = "", Optional messageClass As Integer = 0) Implements IApplicationIntegration.LogMessage
            Logged.Add(message)
        End Sub
        Public Sub CaptureFileData(data() As Byte, fileName As String, originalPath As String, fileDate As Date) Implements IApplicationIntegration.CaptureFileData
        End Sub
        Public Function ReplaceVariableTokens(text As String) As String Implements IApplicationIntegration.ReplaceVariableTokens
            Return text
        End Function
    End Class

    Private Shared Function Load(engine As Scripting.ScriptEngine, code As String) As Scripting.ScriptEngine
        Dim xml As New System.Xml.XmlDocument()
        xml.LoadXml("<code><script/></code>")
        ' Setting InnerText escapes characters such as < and & in the code, so any script survives
        ' the trip into LoadFromXML.
        xml.DocumentElement.FirstChild.InnerText = code
        Assert.True(engine.LoadFromXML(xml.DocumentElement))
        Return engine
    End Function

    ' The engine compiles scripts against the host assemblies beside the running program, so a script runs in
    ' a small program compiled into the test folder, which hands the script to RunScriptInJob (or another method),
    ' over a scheduler store of its own.
    Private Shared Function RunInJob(code As String, Optional language As String = "C#", Optional method As String = "RunScriptInJob") As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Dim launcher As String = Path.Combine(folder, "scripthost.exe"), script As String = Path.GetTempFileName()
        File.WriteAllText(script, code)
        ' No assemblies are referenced, since the launcher uses only reflection from the core
        ' library.
        Dim options As New System.CodeDom.Compiler.CompilerParameters({}, launcher) With {.GenerateExecutable = True}
        ' The launcher calls the public Shared method named by its third argument with the script
        ' path and the language, so RunScriptInJob and ValidateScript must stay Public Shared with
        ' exactly two String parameters.
        Assert.False(New Microsoft.CSharp.CSharpCodeProvider().CompileAssemblyFromSource(options,
            "class P { static void Main(string[] a) { System.Reflection.Assembly.LoadFrom(@""" & GetType(ScriptEngineTests).Assembly.Location &
            """).GetType(""" & GetType(ScriptEngineTests).FullName & """).GetMethod(a[2]).Invoke(null, new object[] { a[0], a[1] }); } }").Errors.HasErrors)
        Dim store As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Dim info As New System.Diagnostics.ProcessStartInfo("mono", """" & launcher & """ """ & script & """ " & language & " " & method) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        ' A new store file for each run, so launcher runs do not see each other's objects.
        info.EnvironmentVariables("ADTEMPUS_STORE") = store
        Using process = System.Diagnostics.Process.Start(info)
            ' The whole output is read before the store is deleted; assigning to RunInJob sets the
            ' return value.
            RunInJob = process.StandardOutput.ReadToEnd().Trim()
            File.Delete(store)
        End Using
        File.Delete(script)
    End Function

    ' Prints the engine's messages, then the script's result, the job's result, checkpoint and variables, and its log.
    Public Shared Sub RunScriptInJob(scriptFile As String, language As String)
        Dim job As New TestJob()
        job.Variables.Add("Region", "north", False)
        Dim engine = Load(Scripting.ScriptEngine.CreateScriptEngine(language, job), File.ReadAllText(scriptFile))
        For Each message In engine.Execute()
            Console.WriteLine(message.Text)
        Next
        ' For the C# test, ScriptResult and ExecutionResult are both 42, and the checkpoint is
        ' Region plus StepNumber, "north:1". Variables("rows") finds the "Rows" the script set,
        ' Key(Count) names that last key, and the log is "done", so the line reads "42 42 north:1
        ' 12 Rows done". Engine messages are printed first, so a compile error starts the output.
        Console.Write(String.Join(" ", engine.ScriptResult, job.ExecutionResult, job.checkpoint, job.Variables("rows"), job.Variables.Key(job.Variables.Count), String.Join(",", job.Logged)))
    End Sub

    ' Prints the gravest severity and the first message of the console's check of a script (Validation.ValidateObject),
    ' which the scheduler's script object makes through the engine.
    Public Shared Sub ValidateScript(scriptFile As String, language As String)
        Dim script As RenroTia.adTempus.Client.Script = New RenroTia.adTempus.Client.Application().Connect("", "").CreateObject(RenroTia.adTempus.Client.ClassIDEnum.Script)
        script.Name = "Check"
        script.ScriptLanguage = language
        script.ScriptBody = File.ReadAllText(scriptFile)
        Dim errors As New RenroTia.adTempus.Client.ADErrors
        ' Prints the severity from Validate as a number and then the first error; the VB test
        ' expects 8 followed by the compile message.
        Console.Write(CInt(script.Validate(errors)) & " " & errors(0).Description)
    End Sub

    <Fact>
    Public Sub CSharpScriptRunsInsideTheJob()
        Assert.Equal("42 42 north:1 12 Rows done", RunInJob(
            "using RenroTia.adTempus.ScriptEngine;" & vbLf &
            "public class UserScript : UserScriptBase {" & vbLf &
            "  public override object Run() {" & vbLf &
            "    adTempus.Checkpoint = adTempus.JobVariables[""Region""] + "":"" + adTempus.StepNumber;" & vbLf &
            "    adTempus.JobVariables[""Rows""] = ""12"";" & vbLf &
            "    adTempus.LogMessage(RenroTia.adTempus.Server.MessageTypeEnum.Warning, 7, ""done"");" & vbLf &
            "    return 42; } }"))
    End Sub

    <Fact>
    Public Sub VisualBasicScriptErrorReportsItsLine()
        Dim code As String = "Public Class UserScript" & vbLf & "  Inherits RenroTia.adTempus.ScriptEngine.UserScriptBase" & vbLf &
            "  Public Overrides Function Run() As Object" & vbLf & "    Return nothere" & vbLf & "  End Function" & vbLf & "End Class"
        Assert.Matches("^Script compilation error: 'nothere' is not declared.* \(Line 4,", RunInJob(code, "VB.NET"))
        Assert.Matches("^8 Script compilation error: 'nothere' is not declared.* \(Line 4,", RunInJob(code, "VB.NET", "ValidateScript"))
    End Sub

    <Fact>
    Public Sub ScriptWithoutUserScriptClassIsRejected()
        Assert.StartsWith("Invalid user script: No ""UserScript"" class defined", RunInJob("public class Other { }"))
    End Sub

    <Fact>
    Public Sub WindowsScriptReportsThatItCannotRun()
        ' Runs in process, and the VBScript engine is expected to report failure as messages from
        ' Execute and Validate rather than throw.
        Dim engine = Load(Scripting.ScriptEngine.CreateScriptEngine("VBScript", New TestJob()), "adTempus.Result = 1")
        Dim messages = engine.Execute()
        Assert.Contains("Script execution failed: The VBScript script engine is not available", messages(0).Text)
        Assert.Contains("Script compilation error", engine.Validate(True)(0).Text)
        Dim library = New RenroTia.adTempus.Client.Application().Connect("", "").CreateObject(RenroTia.adTempus.Client.ClassIDEnum.ScriptLibrary)
        ' A JScript engine created with no job still loads from a newly created script library.
        Assert.True(Scripting.ScriptEngine.CreateScriptEngine("JScript", Nothing).LoadFromScriptLibrary(library))
    End Sub

    <Fact>
    Public Sub ScriptEditorListsReferencesAsTheEngineSplitsThem()
        Dim editor As New RenroTia.adTempus.UI.ScriptEditor()
        editor.Language = "C#"
        ' The list is separated by CRLF, and empty entries are dropped so that a trailing line
        ' break adds no item.
        Assert.Equal({"RenroTia.adTempus.Client.dll", "RenroTia.adTempus.Server.dll"},
            editor.AssemblyReferenceList.Split({ControlChars.CrLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub InjectedCodeIsThereForTheEditor()
        Assert.Contains("Class adTempus", Scripting.ScriptEngine.GetInjectedCode("VB.NET"))
    End Sub
End Class
