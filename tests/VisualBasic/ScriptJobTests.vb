' Runs jobs whose steps, conditions and responses are scripts by starting the adtexec executable
' under mono, then checks the outcome through the client connection the jobs were saved with. The
' constructor points ADTEMPUS_STORE at a fresh temporary file before connecting, and AdtExec hands
' that same path to the child process. That way the job it runs, and the log events and history it
' writes, are the ones the test reads back. UserScript and NewJob only build objects, so each test
' must Save its job before it calls AdtExec.
Imports System.Diagnostics
Imports RenroTia.adTempus.Client

' Scripts inside jobs: the scheduler stand-in runs a job's script steps, script conditions and script responses
' through the script engine (020), here as adtexec runs the job, over a store of the test's own.
Public Class ScriptJobTests
    ''' <summary>
    ''' Opening of a LogMessage call with its type and number filled in; a script line appends the
    ''' message expression and the closing parenthesis.
    ''' </summary>
    Private Const Log As String = "adTempus.LogMessage(RenroTia.adTempus.Server.MessageTypeEnum.Information, 0, "
    ''' <summary>
    ''' A new file name for each test instance keeps each test's jobs, log and history apart from
    ''' the others.
    ''' </summary>
    Private ReadOnly store As String = Path.Combine(Path.GetTempPath(), "scripts-" & Guid.NewGuid().ToString("N") & ".xml")
    Private ReadOnly scheduler As Scheduler

    Public Sub New()
        Environment.SetEnvironmentVariable("ADTEMPUS_STORE", store)
        scheduler = New Application().Connect("", "")
    End Sub

    ' A script whose UserScript.Run holds the lines.
    Private Function UserScript(language As String, ParamArray lines As String()) As Script
        Dim script As Script = scheduler.CreateObject(ClassIDEnum.Script)
        script.Name = "Script"
        script.ScriptLanguage = language
        script.ScriptBody = String.Join(vbLf, If(language = "C#",
            {"public class UserScript : RenroTia.adTempus.ScriptEngine.UserScriptBase { public override object Run() {"}.Concat(lines).Concat({"} }"}),
            {"Public Class UserScript", "Inherits RenroTia.adTempus.ScriptEngine.UserScriptBase", "Public Overrides Function Run() As Object"}.Concat(lines).Concat({"End Function", "End Class"})))
        Return script
    End Function

    ' A job with one script step for each script.
    Private Function NewJob(name As String, ParamArray scripts As Script()) As Job
        Dim job As Job = scheduler.CreateObject(ClassIDEnum.ADT_CLID_JOB)
        job.Name = name
        ' Steps are added in the order the scripts are given, and the first test relies on that
        ' order for one step to read what the step before it set.
        For Each script As Script In scripts
            Dim jobStep As JobStep = scheduler.CreateObject(ClassIDEnum.CLASS_JobStep)
            Dim task As ScriptExecutionTask = scheduler.CreateObject(ClassIDEnum.ScriptExecutionTask)
            task.Script = script
            jobStep.Task = task
            job.Steps.Add(jobStep)
        Next
        Return job
    End Function

    Private Function AdtExec(arguments As String) As Integer
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "adtexec.exe") & """ " & arguments) With {.UseShellExecute = False}
        info.EnvironmentVariables("ADTEMPUS_STORE") = store
        Using process As Process = Process.Start(info)
            ' Waits with no time limit, so a run that never ends blocks the test rather than
            ' failing it.
            process.WaitForExit()
            Return process.ExitCode
        End Using
    End Function

    Private Function Logged() As String
        ' Every log event in the store, joined by line feeds, so Contains finds a message from any
        ' run made so far in this test.
        Return String.Join(vbLf, scheduler.GetObjectsForClass(ClassIDEnum.LogEvent).Cast(Of LogEvent)().Select(Function(e) e.Message))
    End Function

    <Fact>
    Public Sub VisualBasicAndCSharpStepsShareTheJobsVariablesCheckpointAndLog()
        Dim library As ScriptLibrary = scheduler.CreateObject(ClassIDEnum.ScriptLibrary)
        library.Name = "Text"
        library.ScriptLanguage = "C#"
        library.ScriptBody = "public static class Text { public static string Quote(string s) { return ""'"" + s + ""'""; } }"
        library.Save()
        ' The C# step calls Text.Quote from the saved library and reads Rows, which only the
        ' VB.NET step before it sets: with Rows = "12" it logs C# read '12'.
        Dim report As Script = UserScript("C#", Log & """C# read "" + Text.Quote(adTempus.JobVariables[""Rows""])); return 0;")
        report.Shared = True
        report.IncludeLibraries.Add(library)
        report.Save()
        NewJob("Nightly", UserScript("VB.NET", Log & """VB read "" & adTempus.JobVariables(""Region""))", "adTempus.JobVariables(""Rows"") = ""12""",
            "adTempus.Checkpoint = ""counted""", "Return 0"), report).Save()
        ' Region comes only from the command line, so "VB read north" proves the /variables value
        ' reached the first step.
        Assert.Equal(0, AdtExec("Nightly /wait /variables Region=north"))
        Assert.Contains("VB read north", Logged())
        Assert.Contains("C# read '12'", Logged())
        Assert.Equal("counted", CType(scheduler.GetObjectsForClass(ClassIDEnum.ExecutionHistoryItem)(0), ExecutionHistoryItem).LastCheckpoint)
    End Sub

    <Fact>
    Public Sub ScriptWithAnErrorFailsWithItsLine()
        NewJob("Broken", UserScript("VB.NET", "Return nothere")).Save()
        Assert.Equal(6, AdtExec("Broken /wait"))
        Assert.Matches("'nothere' is not declared.* \(Line 4,", Logged())
    End Sub

    <Fact>
    Public Sub ScriptConditionDecidesAndScriptResponseAnswers()
        Dim job As Job = NewJob("Guarded", UserScript("C#", "return 0;"))
        Dim condition As ScriptCondition = scheduler.CreateObject(ClassIDEnum.ScriptCondition)
        ' The condition is true only when the Go variable passed on the command line is exactly
        ' "yes".
        condition.Script = UserScript("C#", "return adTempus.JobVariables[""Go""] == ""yes"";")
        job.Conditions.Add(condition)
        Dim response As Response = scheduler.CreateObject(ClassIDEnum.Response)
        Dim filter As JobEventFilter = scheduler.CreateObject(ClassIDEnum.JobEventFilter)
        filter.Event = JobEventEnum.JobSucceeded
        response.Events.Add(filter)
        Dim action As ScriptAction = scheduler.CreateObject(ClassIDEnum.ScriptAction)
        action.Script = UserScript("VB.NET", Log & """responded"")", "Return 0")
        response.actions.Add(action)
        job.Responses.Add(response)
        job.Save()
        ' With Go=no the condition holds the job back, the exit code is 6 and the JobSucceeded
        ' response does not run, so "responded" is absent until the second run.
        Assert.Equal(6, AdtExec("Guarded /wait /ignorejobconditions no /variables Go=no"))
        Assert.DoesNotContain("responded", Logged())
        Assert.Equal(0, AdtExec("Guarded /wait /ignorejobconditions no /variables Go=yes"))
        Assert.Contains("responded", Logged())
    End Sub
End Class
