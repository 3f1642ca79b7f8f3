// Stand-in for the scheduler's newer .NET client API: the connection, its data contexts and services. Every
// call goes to the older API's stand-in (RenroTia.adTempus.Client, alias "Older"), which keeps the one store
// that the console, adtexec and this API share.
extern alias Older;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using RenroTia.adTempus.Client.Collections;
using RenroTia.adTempus.Shared;
using O = Older::RenroTia.adTempus.Client;

namespace RenroTia.adTempus.Client
{
    public class Scheduler
    {
        internal readonly O.Scheduler Older;

        Scheduler(O.Scheduler older)
        {
            Older = older;
        }

        /// <summary>Signs the user in to the scheduler of the server. Sign-in is a plain stand-in: the account must
        /// be one of this machine, and the password the one that the scheduler's credential profile for the
        /// account holds.</summary>
        public static Scheduler Connect(string serverName, string userName, string password)
        {
            O.Scheduler older = new O.Application().ConnectRemote(serverName, userName, password);
            older.ValidateLoginCredentials(userName, password);
            var profiles = older.GetObjectsForClass(O.ClassIDEnum.CredentialProfile).Cast<O.CredentialProfile>()
                .Where(p => string.Equals(AccountName(p.UserID), AccountName(userName), StringComparison.OrdinalIgnoreCase)).ToList();
            if (profiles.Count == 0)
                throw new UnauthorizedAccessException("The scheduler holds no credential profile for \"" + userName + "\", so it can't check the password.");
            if (!profiles.Any(p => p.VerifyPassword(password, false)))
                throw new UnauthorizedAccessException("The password of \"" + userName + "\" is not correct.");
            return new Scheduler(older);
        }

        static string AccountName(string userName)
        {
            return userName.Substring(userName.LastIndexOf('\\') + 1);
        }

        public string ServerAddress { get { return Older.ServerAddress; } }

        public DateTimeOffset ServerTime { get { return new DateTimeOffset(Older.ServerTime); } }

        public DataContext ReadOnlyDataContext { get { return new DataContext(this); } }

        public DataContext NewDataContext()
        {
            return new DataContext(this);
        }

        public JobServices JobServices { get { return new JobServices(this); } }
    }

    /// <summary>A view of the scheduler's objects. Every read goes to the store as it stands, so a context holds
    /// nothing of its own.</summary>
    public class DataContext : IDisposable
    {
        readonly Scheduler scheduler;

        internal DataContext(Scheduler scheduler)
        {
            this.scheduler = scheduler;
        }

        public void Dispose()
        {
        }

        /// <summary>The object with the OID, or null when there is none.</summary>
        public ADTObject GetObject(OID oid)
        {
            try
            {
                return oid == null ? null : ADTObject.Wrap(scheduler, scheduler.Older.GetObject(oid.ToString()));
            }
            catch (System.Runtime.InteropServices.COMException)
            {
                // A run keeps its steps and captured files inside its record: they are found through the runs.
                return Query(new O.JobHistoryFilter()).Cast<ExecutionHistoryItem>()
                    .SelectMany(i => i.GetSteps().Cast<ADTObject>().Concat(i.GetCapturedFiles())).FirstOrDefault(o => o.OID.Equals(oid));
            }
        }

        /// <summary>The group with the OID, whose subgroups and jobs are read when asked for.</summary>
        public JobGroup GetJobTree(OID groupOID, bool includeGroups, bool recurse, bool includeJobs)
        {
            return GetObject(groupOID) as JobGroup;
        }

        public ExecutionHistoryItemCollection GetJobHistory(InstanceQueryParameters parameters)
        {
            var filter = new O.JobHistoryFilter();
            foreach (JobState status in parameters.Statuses) filter.AddStatus((O.JobStatusEnum)(int)status);
            foreach (OID job in parameters.TargetObjects) filter.AddJobOID(job.ToString());
            if (parameters.StatusAcknowledged != 0)
                filter.StatusAcknowledged = parameters.StatusAcknowledged == IncludeExcludeType.Include ? O.TriStateBoolean.TSBTrue : O.TriStateBoolean.TSBFalse;
            return new ExecutionHistoryItemCollection(Page(Query(filter), parameters.PageNumber, parameters.PageSize).Cast<ExecutionHistoryItem>());
        }

        public LogMessageCollection GetLogMessages(LogQueryParameters parameters)
        {
            var filter = new O.LogFilter();
            if (parameters.TargetObjects.Count > 0)
            {
                filter.IncludeAllJobs = false;
                filter.IncludeNonJobEvents = false;
                foreach (OID job in parameters.TargetObjects) filter.AddJobOID(job.ToString());
            }
            var clauses = new List<string>();
            if (parameters.GetAlerts != 0) clauses.Add("IsAlert = " + (parameters.GetAlerts == IncludeExcludeType.Include ? 1 : 0));
            if (parameters.MessageAcknowledged != 0) clauses.Add("Acknowledged = " + (parameters.MessageAcknowledged == IncludeExcludeType.Include ? 1 : 0));
            filter.AdditionalFilterClause = string.Join(" and ", clauses);
            return new LogMessageCollection(Page(Query(filter), parameters.PageNumber, parameters.PageSize).Cast<LogMessage>());
        }

        /// <summary>The runs that the monitor shows: those running and those started in the period. The stand-in
        /// starts no job by its schedule, so no job has future start times.</summary>
        public void GetJobMonitorData(JobMonitorViewFetchOptions options, object agents, DateTime? start, DateTime? end, out DateTime requestTime,
            object queues, out ReadOnlyCollection<JobExecutionTimes> futureJobs, out ExecutionHistoryItemCollection history)
        {
            requestTime = DateTime.Now;
            futureJobs = new ReadOnlyCollection<JobExecutionTimes>(new List<JobExecutionTimes>());
            history = new ExecutionHistoryItemCollection(Query(new O.JobHistoryFilter()).Cast<ExecutionHistoryItem>().Where(i =>
                (options.HasFlag(JobMonitorViewFetchOptions.Running) && i.IsRunning) ||
                (options.HasFlag(JobMonitorViewFetchOptions.PastStartTime) && i.ExecutionStart >= start && i.ExecutionStart <= end)));
        }

        internal IEnumerable<ADTObject> Query(O.IObjectRequestFilter filter)
        {
            int total = 0;
            return scheduler.Older.GetObjectsWhere(filter, 0, true, ref total).Cast<O.IADTObject>().Select(o => ADTObject.Wrap(scheduler, o)).ToList();
        }

        static IEnumerable<ADTObject> Page(IEnumerable<ADTObject> items, int pageNumber, int pageSize)
        {
            return pageSize > 0 ? items.Skip(Math.Max(pageNumber - 1, 0) * pageSize).Take(pageSize) : items;
        }
    }

    /// <summary>What is done to several objects at once, or to runs.</summary>
    public class JobServices
    {
        readonly Scheduler scheduler;

        internal JobServices(Scheduler scheduler)
        {
            this.scheduler = scheduler;
        }

        public void AcknowledgeInstanceStatus(OID[] instances)
        {
            foreach (OID oid in instances) ((O.ExecutionHistoryItem)scheduler.Older.GetObject(oid.ToString())).AcknowledgeStatus(0);
        }

        public void AcknowledgeLogMessageStatus(OID[] messages)
        {
            foreach (OID oid in messages) ((O.LogEvent)scheduler.Older.GetObject(oid.ToString())).Acknowledge(0);
        }

        /// <summary>Starts a run of the job, with the variable values given for it (in its programs' environment).</summary>
        public void ExecuteJob(OID job, JobExecutionOptions options)
        {
            var older = new O.JobExecutionOptions();
            foreach (KeyValuePair<string, string> value in options.VariableValues)
            {
                var variable = (O.JobVariable)scheduler.Older.CreateObject(O.ClassIDEnum.JobVariable);
                variable.Name = value.Key;
                variable.Value = value.Value;
                variable.AddToEnvironment = true;
                older.JobVariables.Add(variable);
            }
            ((O.Job)scheduler.Older.GetObject(job.ToString())).ExecuteJob(older);
        }

        /// <summary>Asks the run to end; it ends its step's program and stops.</summary>
        public void TerminateInstance(OID instance)
        {
            var older = (O.ExecutionHistoryItem)scheduler.Older.GetObject(instance.ToString());
            older.Job.Terminate(0, older.instanceID);
        }
    }

    public class JobExecutionOptions
    {
        /// <summary>Values of job variables for this run, by name.</summary>
        public Dictionary<string, string> VariableValues { get; } = new Dictionary<string, string>();
    }

    public enum IncludeExcludeType
    {
        Include = 1,
        Exclude = 2
    }

    [Flags]
    public enum JobMonitorViewFetchOptions
    {
        QueueState = 1,
        PastStartTime = 2,
        FutureStartTime = 4,
        Running = 8
    }

    /// <summary>Which runs a query returns; what is not set does not filter. Runs come newest first.</summary>
    public class InstanceQueryParameters
    {
        public enum HistorySortOrder
        {
            StartTimeDesc,
            StartTimeDESCENDING = StartTimeDesc
        }

        public List<OID> TargetObjects { get; } = new List<OID>();
        public List<JobState> Statuses { get; } = new List<JobState>();
        public IncludeExcludeType StatusAcknowledged { get; set; }
        public int PageNumber { get; set; }
        public int PageSize { get; set; }
        public List<HistorySortOrder> SortOrder { get; } = new List<HistorySortOrder>();
    }

    /// <summary>Which log messages a query returns; what is not set does not filter. Messages come newest first.</summary>
    public class LogQueryParameters
    {
        public enum MessageSource
        {
            All
        }

        public enum LogMessageSortOrder
        {
            TimestampDesc
        }

        public List<OID> TargetObjects { get; } = new List<OID>();
        public IncludeExcludeType GetAlerts { get; set; }
        public MessageSource MessageSources { get; set; }
        public IncludeExcludeType MessageAcknowledged { get; set; }
        public int PageNumber { get; set; }
        public int PageSize { get; set; }
        public List<LogMessageSortOrder> SortOrder { get; } = new List<LogMessageSortOrder>();
    }

    /// <summary>The times at which a job is to start.</summary>
    public class JobExecutionTimes
    {
        public OID JobOID { get; set; }
        public string FullyQualifiedJobName { get; set; }
        public List<DateTime> ExecutionTimes { get; } = new List<DateTime>();
    }
}

namespace RenroTia.adTempus.Client.Collections
{
    public class JobGroupCollection : Collection<JobGroup>
    {
        internal JobGroupCollection(IEnumerable<JobGroup> items) : base(items.ToList()) { }
    }

    public class ExecutionHistoryItemCollection : Collection<ExecutionHistoryItem>
    {
        internal ExecutionHistoryItemCollection(IEnumerable<ExecutionHistoryItem> items) : base(items.ToList()) { }
    }

    public class LogMessageCollection : Collection<LogMessage>
    {
        internal LogMessageCollection(IEnumerable<LogMessage> items) : base(items.ToList()) { }
    }
}
