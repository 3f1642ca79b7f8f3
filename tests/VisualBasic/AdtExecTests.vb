' Runs adtexec.exe as a second process under mono, against a job store file that belongs to this
' test instance, and checks its exit codes, its output and what each run leaves in the store. The
' constructor sets ADTEMPUS_STORE before it connects. AdtExec passes the same path to the child
' process, so both sides read and write one store. SaveJob writes a one-step shell job through the
' client library. Each test then starts adtexec with its arguments and reads status, history or
' captured output back through the same scheduler.
Imports System.Diagnostics
Imports RenroTia.adTempus.Client

' adtexec (016) run as a user runs it, in a second process, on jobs saved through the scheduler's client
' library (the stand-in in stubs/), over a store of the test's own.
Public Class AdtExecTests
    ''' <summary>
    ''' A new GUID-named path for each instance keeps one test's jobs out of the next test's store.
    ''' </summary>
    Private ReadOnly store As String = Path.Combine(Path.GetTempPath(), "adtexec-" & Guid.NewGuid().ToString("N") & ".xml")
    Private ReadOnly scheduler As Scheduler

    Public Sub New()
        ' The variable is set before Connect is called; the child process does not inherit it from
        ' here but gets the path explicitly in AdtExec.
        Environment.SetEnvironmentVariable("ADTEMPUS_STORE", store)
        scheduler = New Application().Connect("", "")
    End Sub

    ' A job in group "Nightly" whose one step runs the shell command.
    Private Sub SaveJob(name As String, command As String, Optional windowMode As Integer = 0)
        ' The group is saved before the job refers to it; each call saves another group named
        ' "Nightly".
        Dim group As JobGroup = scheduler.CreateObject(ClassIDEnum.adJobGroupClass)
        group.Name = "Nightly"
        group.Save()
        Dim job As Job = scheduler.CreateObject(ClassIDEnum.ADT_CLID_JOB)
        job.Name = name
        job.Group = group
        Dim jobStep As JobStep = scheduler.CreateObject(ClassIDEnum.CLASS_JobStep)
        Dim task As ProgramExecutionTask = scheduler.CreateObject(ClassIDEnum.CLASS_ProgramExecutionTask)
        task.ExecutionTarget = "/bin/sh"
        ' The command is wrapped in double quotes, so any quotes inside it must arrive already
        ' escaped, as in the Backup test: "true" becomes -c "true".
        task.CommandLineParameters = "-c """ & command & """"
        task.WindowMode = windowMode
        jobStep.Task = task
        job.Steps.Add(jobStep)
        job.Save()
    End Sub

    Private Function AdtExec(arguments As String, Optional ByRef output As String = Nothing) As Integer
        Dim program As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "adtexec.exe")
        ' The program path is quoted so that a base directory containing spaces stays one argument
        ' to mono.
        Dim info As New ProcessStartInfo("mono", """" & program & """ " & arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        info.EnvironmentVariables("ADTEMPUS_STORE") = store
        Using process As Process = Process.Start(info)
            ' Standard output is read to the end before WaitForExit, so a child that fills the
            ' pipe cannot block while this process waits for it to exit.
            output = process.StandardOutput.ReadToEnd()
            process.WaitForExit()
            Return process.ExitCode
        End Using
    End Function

    <Fact>
    Public Sub RunsTheJobAndExitsWithItsStatus()
        ' The step runs test "$TARGET" = tape, so the step succeeds only when /variables sets
        ' TARGET to tape.
        SaveJob("Backup", "test \""$TARGET\"" = tape")
        Assert.Equal(0, AdtExec("Backup /wait /variables TARGET=tape"))
        ' With TARGET=disk the step fails, and adtexec reports the failed run as exit code 6.
        Assert.Equal(6, AdtExec("Backup /wait /variables TARGET=disk"))
        ' After the two runs the job's status is that of the last, failed run, and its execution
        ' count is 2.
        Dim status As JobStatus = CType(scheduler.GetObjectsForClass(ClassIDEnum.Job)(0), Job).GetStatus(True)
        Assert.Equal(JobStatusEnum.ADT_STATUS_ERROR, status.Status)
        Assert.Equal(2, status.TotalExecutions)
    End Sub

    <Fact>
    Public Sub AHeldJobRunsOnlyWithIgnoreHeld()
        SaveJob("Backup", "true")
        Dim job As Job = CType(scheduler.GetObjectsForClass(ClassIDEnum.Job)(0), Job)
        job.Held = True
        job.Save()
        ' A held job is refused with code 255 unless /ignoreheld is given.
        Assert.Equal(255, AdtExec("Backup /wait"))
        Assert.Equal(0, AdtExec("Backup /wait /ignoreheld"))
    End Sub

    <Fact>
    Public Sub ListsTheJobsThatMatchThePattern()
        SaveJob("Backup", "true")
        Dim output As String = Nothing
        ' The pattern back* matches Backup case-insensitively; the listing shows the group path
        ' and the job ID.
        Assert.Equal(0, AdtExec("back* /list", output))
        Assert.Contains("\Nightly\Backup (ID {", output)
        Assert.Equal(0, AdtExec("report* /list", output))
        Assert.Contains("No jobs found", output)
    End Sub

    <Fact>
    Public Sub FailuresGiveTheExitCodesOfTheProgram()
        ' The expected codes: 2 when no job has the name, 1 when no job is named at all, and 255
        ' when /server names another host.
        Assert.Equal(2, AdtExec("Missing /wait"))
        Assert.Equal(1, AdtExec("/wait"))
        Assert.Equal(255, AdtExec("Missing /server elsewhere"))
    End Sub

    ' Window mode 5 is Capture Console: the step's output is kept with the run, as a captured file in the store.
    <Fact>
    Public Sub KeepsTheCapturedConsoleOutputOfTheRun()
        SaveJob("Report", "echo Done", 5)
        Assert.Equal(0, AdtExec("Report /wait"))
        ' The first item of the job's execution history is the only run made here.
        Dim run As ExecutionHistoryItem = CType(scheduler.GetObjectsForClass(ClassIDEnum.Job)(0), Job).GetExecutionHistory(0, 0)(0)
        Dim captured As CapturedFile = run.CapturedFiles(0)
        Using contents As New MemoryStream
            captured.WriteContentsToStream(contents)
            ' echo ends its output with a line feed, so the captured text is "Done" followed by
            ' vbLf.
            Assert.Equal("Done" & vbLf, Text.Encoding.UTF8.GetString(contents.ToArray()))
        End Using
        Assert.Equal("Console", captured.CaptureType)
    End Sub
End Class
