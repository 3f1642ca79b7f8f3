using System;
using System.Linq;
using System.Text;

namespace RenroTia.adTempus
{
    /// <summary>
    /// Common constant definitions for the Tempus product suite.
    /// </summary>
    internal static class Constants
    {
        /// <summary>
        /// The current database schema version number.
        /// </summary>
        public const int CurrentDatabaseSchemaVersion = 501;

        /// <summary>
        /// The current extension framework version number.
        /// </summary>
        public const int CurrentExtensionFrameworkVersion = 400;

        /// <summary>
        /// Major version number for the product suite.
        /// </summary>
        public const int MajorVersion = 5;

        /// <summary>
        /// Suffix value that is used on registry keys for the current version.
        /// </summary>
        public const string RegistryPathVersion = "5.0";

        /// <summary>
        /// Suffix value that is used to name file paths for the current version.
        /// </summary>
        public const string FilePathVersion = "5.0";

        /// <summary>
        /// Obtains a version-specific registry path for a managed component.
        /// </summary>
        /// <param name="subPath">Additional path elements, where components are separated by '\\' characters, or null if no additional path
        /// is required.  The &quot;Software\\RenroTia\\adTempus\\" prefix and version number are automatically included and should not
        /// be part of the subpath provided.</param>
        /// <returns>Version-specific registry path.</returns>
        public static string GetVersionSpecificRegistryPath(string subPath)
        {
            // example of desired 5.0 registry path: Software\RenroTia\adTempus\5.0\[subpath]

            StringBuilder path = new StringBuilder();
            // The version suffix comes from RegistryPathVersion, so changing that constant moves
            // every version-specific setting to a new key.
            path.Append(@"Software\RenroTia\adTempus\");
            path.Append(RegistryPathVersion);
            // subPath is appended as given, so a leading backslash in it would produce a doubled
            // separator in the key path.
            if (!String.IsNullOrEmpty(subPath))
            {
                // The separator is added only when a subPath follows, because the prefix has no
                // trailing backslash after the version; a null subPath gives
                // Software\RenroTia\adTempus\5.0.
                path.Append(@"\");
                path.Append(subPath);
            }
            return path.ToString();
        }

        /// <summary>
        /// Obtains a registry path for a core component.
        /// </summary>
        /// <param name="subPath">Additional path elements, where components are separated by '\\' characters, or null if no additional path
        /// is required.  The &quot;Software\\RenroTia\\adTempus" prefix is automatically included and should not
        /// be part of the subpath provided.</param>
        /// <returns>Common core registry path.</returns>
        public static string GetAllInstancesRegistryPath(string subPath)
        {
            // example of desired registry path: Software\RenroTia\adTempus\[subpath]

            StringBuilder path = new StringBuilder();
            // No trailing backslash here, so this root is shared by all versions and instances;
            // the versioned and instance paths both sit beneath it.
            path.Append(@"Software\RenroTia\adTempus");
            // With no subPath the result is the product root key, Software\RenroTia\adTempus.
            if (!String.IsNullOrEmpty(subPath))
            {
                path.Append(@"\");
                path.Append(subPath);
            }
            return path.ToString();
        }

        /// <summary>
        /// Obtains an instance-specific registry path for a managed component.
        /// </summary>
        /// <param name="instanceName">Instance name, or null/empty string to default to the &quot;Default&quot; instance name.</param>
        /// <param name="subPath">Additional path elements, where components are separated by '\\' characters, or null if no additional path
        /// is required.  The &quot;Software\\RenroTia\\adTempus\\instances\\&quot; prefix with the instance name are automatically included and should not
        /// be part of the subpath provided.</param>
        /// <returns>Instance-specific component registry path.</returns>
        public static string GetInstanceRegistryPath(string instanceName, string subPath)
        {
            // example of desired registry path: Software\RenroTia\adTempus\instances\[instanceName]\[subpath]

            StringBuilder path = new StringBuilder();
            path.Append(@"Software\RenroTia\adTempus\instances\");
            // Null or empty instance names map to "Default", so callers that pass nothing share
            // one key with callers that name "Default" explicitly.
            if (String.IsNullOrEmpty(instanceName))
                path.Append("Default");
            else
                path.Append(instanceName);
            // An empty or null subPath yields the instance key itself with no trailing separator,
            // e.g. Software\RenroTia\adTempus\instances\Default.
            if (!String.IsNullOrEmpty(subPath))
            {
                path.Append(@"\");
                path.Append(subPath);
            }
            return path.ToString();
        }
    }
}
