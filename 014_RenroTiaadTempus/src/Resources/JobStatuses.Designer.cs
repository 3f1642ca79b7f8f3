namespace RenroTia.adTempus.Resources {
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class JobStatuses {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal JobStatuses() {
        }
        
        /// <summary>
        ///   Returns the cached ResourceManager instance used by this class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("RenroTia.adTempus.Resources.JobStatuses", typeof(JobStatuses).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Overrides the current thread's CurrentUICulture property for all
        ///   resource lookups using this strongly typed resource class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static string Abandoned {
            get {
                return ResourceManager.GetString("Abandoned", resourceCulture);
            }
        }
        
        internal static string Aborted {
            get {
                return ResourceManager.GetString("Aborted", resourceCulture);
            }
        }
        
        internal static string Aborting {
            get {
                return ResourceManager.GetString("Aborting", resourceCulture);
            }
        }
        
        internal static string AgentDispatched {
            get {
                return ResourceManager.GetString("AgentDispatched", resourceCulture);
            }
        }
        
        internal static string AgentQueued {
            get {
                return ResourceManager.GetString("AgentQueued", resourceCulture);
            }
        }
        
        internal static string CompletedWithErrors {
            get {
                return ResourceManager.GetString("CompletedWithErrors", resourceCulture);
            }
        }
        
        internal static string CompletedWithWarnings {
            get {
                return ResourceManager.GetString("CompletedWithWarnings", resourceCulture);
            }
        }
        
        internal static string ConditionFailed {
            get {
                return ResourceManager.GetString("ConditionFailed", resourceCulture);
            }
        }
        
        internal static string ConditionNotMet {
            get {
                return ResourceManager.GetString("ConditionNotMet", resourceCulture);
            }
        }
        
        internal static string ExecutionFailed {
            get {
                return ResourceManager.GetString("ExecutionFailed", resourceCulture);
            }
        }
        
        internal static string Failed {
            get {
                return ResourceManager.GetString("Failed", resourceCulture);
            }
        }
        
        internal static string Killed {
            get {
                return ResourceManager.GetString("Killed", resourceCulture);
            }
        }
        
        internal static string Killing {
            get {
                return ResourceManager.GetString("Killing", resourceCulture);
            }
        }
        
        internal static string Missed {
            get {
                return ResourceManager.GetString("Missed", resourceCulture);
            }
        }
        
        internal static string NotRun {
            get {
                return ResourceManager.GetString("NotRun", resourceCulture);
            }
        }
        
        internal static string Queued {
            get {
                return ResourceManager.GetString("Queued", resourceCulture);
            }
        }
        
        internal static string ResourceFailed {
            get {
                return ResourceManager.GetString("ResourceFailed", resourceCulture);
            }
        }
        
        internal static string Resubmitted {
            get {
                return ResourceManager.GetString("Resubmitted", resourceCulture);
            }
        }
        
        internal static string Running {
            get {
                return ResourceManager.GetString("Running", resourceCulture);
            }
        }
        
        internal static string Skipped {
            get {
                return ResourceManager.GetString("Skipped", resourceCulture);
            }
        }
        
        internal static string Starting {
            get {
                return ResourceManager.GetString("Starting", resourceCulture);
            }
        }
        
        internal static string Succeeded {
            get {
                return ResourceManager.GetString("Succeeded", resourceCulture);
            }
        }
        
        internal static string TriggerFailed {
            get {
                return ResourceManager.GetString("TriggerFailed", resourceCulture);
            }
        }
        
        internal static string Unknown {
            get {
                return ResourceManager.GetString("Unknown", resourceCulture);
            }
        }
        
        internal static string WaitingForCondition {
            get {
                return ResourceManager.GetString("WaitingForCondition", resourceCulture);
            }
        }
        
        internal static string WaitingForDelay {
            get {
                return ResourceManager.GetString("WaitingForDelay", resourceCulture);
            }
        }
        
        internal static string WaitingForExclusionPeriod {
            get {
                return ResourceManager.GetString("WaitingForExclusionPeriod", resourceCulture);
            }
        }
        
        internal static string WaitingForPreviousInstance {
            get {
                return ResourceManager.GetString("WaitingForPreviousInstance", resourceCulture);
            }
        }
        
        internal static string WaitingForResource {
            get {
                return ResourceManager.GetString("WaitingForResource", resourceCulture);
            }
        }
        
        internal static string WaitingForRestart {
            get {
                return ResourceManager.GetString("WaitingForRestart", resourceCulture);
            }
        }
        
        internal static string WaitingForTrigger {
            get {
                return ResourceManager.GetString("WaitingForTrigger", resourceCulture);
            }
        }
    }
}
