/*
 * Runs adtchkpt under mono in two ways: as the program step of a job saved to a store of its own,
 * and directly with the OID of that job's run. It checks the checkpoint the run holds and the exit
 * code adtchkpt gives for each list of candidate checkpoints.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using RenroTia.adTempus.Client;
using Xunit;

// adtchkpt (011) run as a job's program step runs it, under the scheduler stand-in in stubs/, over a store
// of the test's own.
public class AdtChkptTests
{
    static readonly string Program = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "adtchkpt.exe");

    /// <summary>
    /// Quotes the program path so that spaces survive, reads all of standard output before waiting
    /// so the child cannot block on a full pipe, and returns the exit code.
    /// </summary>
    static int AdtChkpt(string arguments, out string output)
    {
        var info = new ProcessStartInfo("mono", "\"" + Program + "\" " + arguments) { UseShellExecute = false, RedirectStandardOutput = true };
        using (var process = Process.Start(info))
        {
            output = process.StandardOutput.ReadToEnd();
            process.WaitForExit();
            return process.ExitCode;
        }
    }

    [Fact]
    public void StepSetsTheCheckpointThatTheInstanceHolds()
    {
        // A new GUID names a fresh store file for each run, so tests never share records; it is
        // set before connecting.
        Environment.SetEnvironmentVariable("ADTEMPUS_STORE", Path.Combine(Path.GetTempPath(), "adtchkpt-" + Guid.NewGuid().ToString("N") + ".xml"));
        var scheduler = new Application().Connect("", "");
        var job = (Job)scheduler.CreateObject(ClassIDEnum.Job);
        job.Name = "Load";
        var step = (JobStep)scheduler.CreateObject(ClassIDEnum.JobStep);
        var task = (ProgramExecutionTask)scheduler.CreateObject(ClassIDEnum.ProgramExecutionTask);
        task.ExecutionTarget = "mono";
        task.CommandLineParameters = "\"" + Program + "\" -s Loaded";
        task.SuccessMinCode = 1; // adtchkpt -s exits with 1 when the checkpoint is set
        step.Task = task;
        job.Steps.Add(step);
        job.Save();

        // The same options object is read after ExecuteJob for its ExecutionRequestID, which the
        // poll uses to find the run.
        var options = new JobExecutionOptions { checkpoint = "Started" };
        job.ExecuteJob(options);
        ExecutionHistoryItem instance;
        // Polls every 200 ms until the run stops; with no time limit, the test hangs if the run
        // never ends.
        do
        {
            Thread.Sleep(200);
            instance = (ExecutionHistoryItem)scheduler.GetInstancesForRequest(options.ExecutionRequestID)[0];
        } while (instance.IsRunning);

        Assert.Equal(JobStatusEnum.ADT_STATUS_SUCCESS, instance.Status);
        Assert.Equal("Loaded", instance.LastCheckpoint);
        // Exit code 2 is expected when Loaded, the run's last checkpoint, is among the candidates,
        // and 0 when only Started is given.
        Assert.Equal(2, AdtChkpt("-q -i " + instance.OID + " Started Loaded", out _));
        Assert.Equal(0, AdtChkpt("-q -i " + instance.OID + " Started", out _));
        // An empty argument, as from an empty shell variable, is a candidate like any other.
        Assert.Equal(2, AdtChkpt("-q -i " + instance.OID + " \"\" Loaded", out _));
    }

    [Fact]
    public void QuestionMarkShowsTheUsage()
    {
        Assert.Equal(0, AdtChkpt("-?", out var output));
        Assert.Contains("Usage: adtchkpt", output);
    }
}
