// Stand-in for the scheduler's newer .NET client API: its objects, each a view of the older API's object over
// the same store record, with OIDs as Shared.OID, dates as DateTimeOffset? (null where there is none) and
// states as Shared.JobState.
extern alias Older;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using RenroTia.adTempus.Client.Collections;
using RenroTia.adTempus.Shared;
using O = Older::RenroTia.adTempus.Client;

namespace RenroTia.adTempus.Client
{
    public class ADTObject
    {
        internal Scheduler Scheduler;
        internal O.IADTObject Older;

        internal static ADTObject Wrap(Scheduler scheduler, O.IADTObject older)
        {
            ADTObject wrapper;
            if (older is O.Job) wrapper = new Job();
            else if (older is O.JobGroup) wrapper = new JobGroup();
            else if (older is O.JobQueue) wrapper = new JobQueue();
            else if (older is O.ExecutionHistoryItem) wrapper = new ExecutionHistoryItem();
            else if (older is O.ExecutionHistoryStep) wrapper = new ExecutionHistoryStep();
            else if (older is O.LogEvent) wrapper = new LogMessage();
            else if (older is O.CapturedFile) wrapper = new CapturedFile();
            else if (older is O.JobVariable) wrapper = new JobVariable();
            else wrapper = new ADTObject();
            wrapper.Scheduler = scheduler;
            wrapper.Older = older;
            return wrapper;
        }

        internal T Wrap<T>(O.IADTObject older) where T : ADTObject
        {
            return older == null ? null : (T)Wrap(Scheduler, older);
        }

        internal static DateTimeOffset? ToOffset(object date)
        {
            return date is DateTime ? new DateTimeOffset((DateTime)date) : (DateTimeOffset?)null;
        }

        public OID OID { get { return OID.ParseOID(Older.OID); } }

        /// <summary>Sign-in is a plain stand-in: the signed-in user may do everything.</summary>
        public bool CanPerform(SecurityPermission permission)
        {
            return true;
        }

        public virtual ADTObject ParentObject { get { return null; } }
    }

    public class JobGroup : ADTObject
    {
        O.JobGroup Group { get { return (O.JobGroup)Older; } }

        public string Name { get { return Group.Name; } }
        public bool IsRootGroup { get { return Group.IsRootGroup; } }

        public JobGroupCollection GetGroups(ObjectFetchOptions options, bool includeDeleted)
        {
            return new JobGroupCollection(Group.Groups.Cast<O.JobGroup>().Select(g => Wrap<JobGroup>(g)));
        }

        public IEnumerable<Job> GetJobs(ObjectFetchOptions options, bool includeDeleted)
        {
            return Group.Jobs.Cast<O.Job>().Select(j => Wrap<Job>(j)).ToList();
        }

        /// <summary>The stand-in holds no group, so no group holds its jobs.</summary>
        public HoldType GetEffectiveHoldType()
        {
            return HoldType.None;
        }
    }

    public class JobQueue : ADTObject
    {
        /// <summary>A disabled queue holds its jobs.</summary>
        public HoldType HoldType { get { return ((O.JobQueue)Older).Enabled ? HoldType.None : HoldType.QueueExplicit; } }
    }

    public class Job : ADTObject
    {
        O.Job OlderJob { get { return (O.Job)Older; } }

        public string Name { get { return OlderJob.Name; } }
        public string FullyQualifiedName { get { return OlderJob.FullyQualifiedName; } }
        public JobGroup Group { get { return Wrap<JobGroup>(OlderJob.Group); } }
        public JobQueue JobQueue { get { return Wrap<JobQueue>(OlderJob.JobQueue); } }
        public HoldType HoldType { get { return OlderJob.Held ? HoldType.QueueExplicit : HoldType.None; } }

        public JobStatus GetStatus(bool refresh)
        {
            return new JobStatus(OlderJob.GetStatus(refresh));
        }

        /// <summary>The job's runs and its log messages, as the parameters select them (the job is the target).</summary>
        public void GetHistoryAndMessages(InstanceQueryParameters instanceParameters, out ExecutionHistoryItemCollection history,
            LogQueryParameters logParameters, out LogMessageCollection messages)
        {
            var context = Scheduler.ReadOnlyDataContext;
            history = context.GetJobHistory(instanceParameters);
            messages = context.GetLogMessages(logParameters);
        }

        /// <summary>The variables that the job's runs get: those of its groups, from the root down, then its own (a nearer
        /// group's or the job's variable of the same name wins).</summary>
        public IEnumerable<JobVariable> GetJobVariables()
        {
            var groups = new List<O.JobGroup>();
            for (O.JobGroup group = OlderJob.Group; group != null; group = group.ParentGroup) groups.Insert(0, group);
            var variables = new Dictionary<string, JobVariable>(StringComparer.OrdinalIgnoreCase);
            foreach (O.JobGroup group in groups)
                foreach (O.JobVariable variable in group.JobVariables)
                    variables[variable.Name] = Wrap<JobVariable>(variable);
            foreach (O.JobVariable variable in OlderJob.JobVariables) variables[variable.Name] = Wrap<JobVariable>(variable);
            return variables.Values.ToList();
        }
    }

    public class JobVariable : ADTObject
    {
        O.JobVariable Variable { get { return (O.JobVariable)Older; } }

        public string Name { get { return Variable.Name; } }
        public string Value { get { return Variable.Value; } }
        public JobVariableType VariableType { get { return Variable.AddToEnvironment ? JobVariableType.Environment : JobVariableType.Standard; } }
    }

    /// <summary>A job's status, from its runs. Times are in seconds, processor times in milliseconds.</summary>
    public class JobStatus
    {
        readonly O.JobStatus older;

        internal JobStatus(O.JobStatus older)
        {
            this.older = older;
        }

        public JobState Status { get { return (JobState)(int)older.Status; } }
        public int ActiveInstances { get { return older.ActiveInstances; } }
        public int TotalExecutions { get { return older.TotalExecutions; } }
        public double TotalTime { get { return older.TotalTime; } }
        public double UserModeTime { get { return older.UserModeTime * 1000; } }
        public double KernelModeTime { get { return older.KernelModeTime * 1000; } }
        public DateTimeOffset? ExecutionStart { get { return ADTObject.ToOffset(older.ExecutionStart); } }
        public DateTimeOffset? ExecutionFinish { get { return ADTObject.ToOffset(older.ExecutionFinish); } }
        public DateTimeOffset? NextStart { get { return ADTObject.ToOffset(older.NextStart); } }
    }

    public class ExecutionHistoryItem : ADTObject
    {
        O.ExecutionHistoryItem Instance { get { return (O.ExecutionHistoryItem)Older; } }

        public Job Job { get { return Wrap<Job>(Instance.Job); } }
        public JobState Status { get { return (JobState)(int)Instance.Status; } }
        public bool StatusAcknowledged { get { return Instance.StatusAcknowledged; } }
        public bool IsRunning { get { return Instance.IsRunning; } }
        public bool IsWaiting { get { return Instance.IsWaiting; } }
        public DateTimeOffset? ExecutionStart { get { return ToOffset(Instance.ExecutionStart); } }
        public DateTimeOffset? ExecutionFinish { get { return ToOffset(Instance.ExecutionFinish); } }
        public string ComputerNameOrAgentName { get { return Instance.ComputerName; } }
        public int InstanceID { get { return Instance.instanceID; } }
        public int LastStepNumber { get { return Instance.LastStepNumber; } }
        public string LastCheckpoint { get { return Instance.LastCheckpoint; } }

        public void AcknowledgeStatus(int flags)
        {
            Instance.AcknowledgeStatus(flags);
        }

        public void ReleaseWaitingInstance(int flags, string reason)
        {
            Instance.ReleaseWaitingInstance(flags, reason);
        }

        /// <summary>The run's steps, in the order they ran.</summary>
        public IEnumerable<ExecutionHistoryStep> GetSteps()
        {
            return Instance.Steps.Cast<O.IADTObject>().Select(s => Wrap<ExecutionHistoryStep>(s)).ToList();
        }

        /// <summary>The files that the run captured.</summary>
        public IEnumerable<CapturedFile> GetCapturedFiles()
        {
            return Instance.CapturedFiles.Cast<O.IADTObject>().Select(f => Wrap<CapturedFile>(f)).ToList();
        }
    }

    public class ExecutionHistoryStep : ADTObject
    {
        O.ExecutionHistoryStep Step { get { return (O.ExecutionHistoryStep)Older; } }

        public int StepNumber { get { return Step.StepNumber; } }
        public string StepDescription { get { return Step.StepDescription; } }
        public JobState Status { get { return (JobState)(int)Step.Status; } }
        public int Result { get { return Step.Result; } }
        public string Checkpoint { get { return Step.Checkpoint; } }
        public DateTimeOffset? ExecutionStart { get { return ToOffset(Step.ExecutionStart); } }
        public DateTimeOffset? ExecutionFinish { get { return ToOffset(Step.ExecutionFinish); } }

        /// <summary>The run of the step.</summary>
        public override ADTObject ParentObject { get { return Wrap<ExecutionHistoryItem>(Step.ParentObject); } }

        /// <summary>The files that the step captured.</summary>
        public IEnumerable<CapturedFile> GetCapturedFiles()
        {
            return ((ExecutionHistoryItem)ParentObject).GetCapturedFiles().Where(f => f.StepNumber == StepNumber).ToList();
        }
    }

    public class LogMessage : ADTObject
    {
        O.LogEvent Event { get { return (O.LogEvent)Older; } }

        public bool IsAlert { get { return Event.IsAlert; } }
        public bool Acknowledged { get { return Event.Acknowledged; } }
        public DateTimeOffset? MessageTimestamp { get { return ToOffset(Event.MessageTimestamp); } }
        public string Message { get { return Event.Message; } }
        public int InstanceID { get { return Event.instanceID; } }
        public int StepNumber { get { return Event.StepNumber; } }

        /// <summary>The job that logged the message, or null.</summary>
        public Job Job { get { return (Job)Scheduler.ReadOnlyDataContext.GetObject(OID.ParseOID(Event.JobOID)); } }

        public MessageType MessageType
        {
            get
            {
                switch (Event.MessageType)
                {
                    case O.MessageTypeEnum.Information: return MessageType.Information;
                    case O.MessageTypeEnum.Warning: return MessageType.Warning;
                    case O.MessageTypeEnum.Error: return MessageType.Error;
                    case O.MessageTypeEnum.ErrorSystem: return MessageType.Critical;
                    default: return MessageType.Debug;
                }
            }
        }

        public void Acknowledge(int flags)
        {
            Event.Acknowledge(flags);
        }
    }

    public class CapturedFile : ADTObject
    {
        O.CapturedFile File { get { return (O.CapturedFile)Older; } }

        public string OriginalFileName { get { return File.OriginalFileName; } }
        public string OriginalPath { get { return File.OriginalPath; } }
        public DateTime LastModified { get { return File.FileDate.ToLocalTime(); } }
        public long FileSize { get { return File.FileSizeLow; } }
        public string CaptureType { get { return File.CaptureType; } }
        public int StepNumber { get { return File.StepNumber; } }

        /// <summary>The step of the run that captured the file, or the run.</summary>
        public override ADTObject ParentObject
        {
            get
            {
                var run = Wrap<ExecutionHistoryItem>(File.ParentObject);
                return (ADTObject)run.GetSteps().FirstOrDefault(s => s.StepNumber == StepNumber) ?? run;
            }
        }

        public void WriteContentsToStream(Stream stream)
        {
            File.WriteContentsToStream(stream);
        }
    }
}
