namespace RenroTia.adTempus.Resources {
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class FieldNames {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal FieldNames() {
        }
        
        /// <summary>
        ///   Returns the cached ResourceManager instance used by this class.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("RenroTia.adTempus.Resources.FieldNames", typeof(FieldNames).Assembly);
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
        
        internal static string Agent {
            get {
                return ResourceManager.GetString("Agent", resourceCulture);
            }
        }
        
        internal static string ComputerMonitor_MatchText {
            get {
                return ResourceManager.GetString("ComputerMonitor_MatchText", resourceCulture);
            }
        }
        
        internal static string Credentials {
            get {
                return ResourceManager.GetString("Credentials", resourceCulture);
            }
        }
        
        internal static string DatabaseConnectionInfo {
            get {
                return ResourceManager.GetString("DatabaseConnectionInfo", resourceCulture);
            }
        }
        
        internal static string DateCriterion {
            get {
                return ResourceManager.GetString("DateCriterion", resourceCulture);
            }
        }
        
        internal static string DayMask {
            get {
                return ResourceManager.GetString("DayMask", resourceCulture);
            }
        }
        
        internal static string EncryptedPassword {
            get {
                return ResourceManager.GetString("EncryptedPassword", resourceCulture);
            }
        }
        
        internal static string Filespec {
            get {
                return ResourceManager.GetString("Filespec", resourceCulture);
            }
        }
        
        internal static string JobGroup {
            get {
                return ResourceManager.GetString("JobGroup", resourceCulture);
            }
        }
        
        internal static string JobQueue {
            get {
                return ResourceManager.GetString("JobQueue", resourceCulture);
            }
        }
        
        internal static string MessagingServiceProvider {
            get {
                return ResourceManager.GetString("MessagingServiceProvider", resourceCulture);
            }
        }
        
        internal static string MonthMask {
            get {
                return ResourceManager.GetString("MonthMask", resourceCulture);
            }
        }
        
        internal static string Name {
            get {
                return ResourceManager.GetString("Name", resourceCulture);
            }
        }
        
        internal static string NotificationMessage {
            get {
                return ResourceManager.GetString("NotificationMessage", resourceCulture);
            }
        }
        
        internal static string NotificationSubject {
            get {
                return ResourceManager.GetString("NotificationSubject", resourceCulture);
            }
        }
        
        internal static string Password {
            get {
                return ResourceManager.GetString("Password", resourceCulture);
            }
        }
        
        internal static string RecipientAddress {
            get {
                return ResourceManager.GetString("RecipientAddress", resourceCulture);
            }
        }
        
        internal static string RemoteTargetJob {
            get {
                return ResourceManager.GetString("RemoteTargetJob", resourceCulture);
            }
        }
        
        internal static string ReturnAddress {
            get {
                return ResourceManager.GetString("ReturnAddress", resourceCulture);
            }
        }
        
        internal static string SaveLocation {
            get {
                return ResourceManager.GetString("SaveLocation", resourceCulture);
            }
        }
        
        internal static string ScriptFileLanguage {
            get {
                return ResourceManager.GetString("ScriptFileLanguage", resourceCulture);
            }
        }
        
        internal static string SelectionScript {
            get {
                return ResourceManager.GetString("SelectionScript", resourceCulture);
            }
        }
        
        internal static string SerializedServiceDefinition {
            get {
                return ResourceManager.GetString("SerializedServiceDefinition", resourceCulture);
            }
        }
        
        internal static string SerializedTransferConfiguration {
            get {
                return ResourceManager.GetString("SerializedTransferConfiguration", resourceCulture);
            }
        }
        
        internal static string ServerAddress {
            get {
                return ResourceManager.GetString("ServerAddress", resourceCulture);
            }
        }
        
        internal static string TargetJob {
            get {
                return ResourceManager.GetString("TargetJob", resourceCulture);
            }
        }
        
        internal static string TargetObject {
            get {
                return ResourceManager.GetString("TargetObject", resourceCulture);
            }
        }
        
        internal static string TargetURL {
            get {
                return ResourceManager.GetString("TargetURL", resourceCulture);
            }
        }
        
        internal static string WeekdayMask {
            get {
                return ResourceManager.GetString("WeekdayMask", resourceCulture);
            }
        }
    }
}
