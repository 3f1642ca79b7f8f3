/*
 * Derives the product's registry key paths, file-system paths and display strings from the values
 * in ProductStrings, caching the product name, registry root, file path and Program Files folder
 * in static fields on first read. Every registry path starts at RegistryPath and nests a version
 * segment "5.0", an "instances" key or a caller's sub-key below it, joined with backslashes, while
 * file paths use the platform separator. GetInstancePath and GetInstanceDataPath read an
 * instance's key under HKLM through OpenRegistryKey and fall back to a path built under
 * ProgramFilesFolder when the key or its values are missing. ReplaceTokens expands bracketed
 * [name] tokens from the ProductStrings resource section and is also applied by ResourceManager to
 * the strings it returns.
 */
using System;
using System.CodeDom.Compiler;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Win32;

namespace  RenroTia.adTempus.Resources
{
    public class ProductProperties
    {
         public static readonly Boolean AllowWebHelp = true;
        public static readonly Boolean IsWhiteLabel = false;
        public static readonly Boolean SupportUpdateCheck = true;

        /// <summary>
        /// Lazily filled caches for the properties below; null means not yet read, so if the source
        /// value is itself null it is looked up again on every access.
        /// </summary>
        private static String m_ProductName = null;
        private static String m_RegistryPath = null;
        private static String m_FilePath = null;

        /// <summary>
        /// Cache for ProgramFilesFolder; an empty string counts as unresolved as well as null.
        /// </summary>
        private static String m_ProgramFilesFolder = null;

        public static String ProductName
        {
            get
            {
                if (m_ProductName == null)
                {
                    m_ProductName = ProductStrings.ProductName;
                }

                return m_ProductName;
            }
        }

        public static String RegistryPath
        {
            get
            {
                if (m_RegistryPath == null)
                {
                    // The result is relative to a hive, e.g. a ProductPath of "P" yields
                    // "Software\P", which the registry path builders below extend.
                    m_RegistryPath = "Software\\" + ProductStrings.ProductPath;
                }

                return m_RegistryPath;
            }
        }

        public static String FilePath
        {
            get
            {
                if (m_FilePath == null)
                {
                    m_FilePath = ProductStrings.ProductPath;
                }

                return m_FilePath;
            }
        }

        /// <summary>
        /// Reads a key from the "ProductStrings" resource section, whose manager
        /// ResourceManager.GetResourceManager creates and caches; a key the section lacks gives
        /// null.
        /// </summary>
        private static String Get(String propName)
        {
            return ResourceManager.GetResourceManager("ProductStrings").GetString(propName);
        }

        public static String ReplaceTokens(String source)
        {
            // Null and empty input come back unchanged, so a missing resource value can be passed
            // straight through.
            if (String.IsNullOrEmpty(source))
            {
                return source;
            }

            StringBuilder sb = new StringBuilder(source);
            // Matches bracketed names of letters, digits, underscores and hyphens in any case;
            // "[Product_Name]" gives "Product_Name" as group 1, which is used as the resource key.
            MatchCollection tokens = Regex.Matches(source, @"\[([a-z0-9_-]+)\]", RegexOptions.IgnoreCase);

            foreach (Match t in tokens)
            {
                String token = Get(t.Groups[1].Value);

                // A token with no resource entry stays in the text as written, brackets included.
                // StringBuilder.Replace swaps every occurrence at once, so a repeated token is
                // replaced on its first match and its later matches change nothing.
                if (token != null)
                {
                    sb.Replace(t.Value, token);
                }
            }

            return sb.ToString();
        }

        public static String VersionSpecificRegistryPath
        {
            get
            {
                return GetVersionSpecificRegistryPath(null);
            }
        }

        /// <summary>
        /// Appends the fixed version segment, e.g. subPath "Jobs" gives RegistryPath\5.0\Jobs; a
        /// null or empty subPath ends the path at "5.0" with no trailing backslash, which is what
        /// VersionSpecificRegistryPath returns.
        /// </summary>
        public static String GetVersionSpecificRegistryPath(String subPath)
        {
            StringBuilder sb = new StringBuilder();
            sb.Append(RegistryPath);
            sb.Append('\\');
            sb.Append("5.0");

            if (!String.IsNullOrEmpty(subPath))
            {
                sb.Append('\\');
                sb.Append(subPath);
            }

            return sb.ToString();
        }

        public static String GetVersionIndependentRegistryPath(String subPath)
        {
            StringBuilder sb = new StringBuilder();
            sb.Append(RegistryPath);

            if (!String.IsNullOrEmpty(subPath))
            {
                sb.Append('\\');
                sb.Append(subPath);
            }

            return sb.ToString();
        }

        /// <summary>
        /// Produces the same string as GetVersionIndependentRegistryPath: RegistryPath alone, or
        /// RegistryPath\subPath.
        /// </summary>
        public static String GetAllInstancesRegistryPath(String subPath)
        {
            StringBuilder sb = new StringBuilder();
            sb.Append(RegistryPath);

            if (!String.IsNullOrEmpty(subPath))
            {
                sb.Append('\\');
                sb.Append(subPath);
            }

            return sb.ToString();
        }

        public static String InstanceRoot
        {
            get
            {
                StringBuilder sb = new StringBuilder();
                sb.Append(RegistryPath);
                sb.Append('\\');
                sb.Append("instances");

                return sb.ToString();
            }
        }

        /// <summary>
        /// Builds InstanceRoot\name\subPath, e.g. ("Prod", "Settings") gives
        /// RegistryPath\instances\Prod\Settings; a null or empty instance name selects "Default".
        /// </summary>
        public static String GetInstanceRegistryPath(String instanceName, String subPath = null)
        {
            StringBuilder sb = new StringBuilder(InstanceRoot);
            sb.Append('\\');

            if (String.IsNullOrEmpty(instanceName))
            {
                sb.Append("Default");
            }
            else
            {
                sb.Append(instanceName);
            }

            if (!String.IsNullOrEmpty(subPath))
            {
                sb.Append('\\');
                sb.Append(subPath);
            }

            return sb.ToString();
        }

        /// <summary>
        /// Same shape as the version-specific registry path but rooted at FilePath and joined with
        /// Path.DirectorySeparatorChar, e.g. FilePath\5.0\Logs on Windows.
        /// </summary>
        public static String GetVersionSpecificFilePath(String subPath)
        {
            StringBuilder sb = new StringBuilder();
            sb.Append(FilePath);
            sb.Append(Path.DirectorySeparatorChar);
            sb.Append("5.0");

            if (!String.IsNullOrEmpty(subPath))
            {
                sb.Append(Path.DirectorySeparatorChar);
                sb.Append(subPath);
            }

            return sb.ToString();
        }

        /// <summary>
        /// Picks the 64-bit registry view when the operating system is x64 and the 32-bit view on
        /// any other architecture, whatever the process bitness. Returns null when the sub-key does
        /// not exist; the caller owns and must dispose the returned key.
        /// </summary>
        public static RegistryKey OpenRegistryKey(RegistryHive hive, String keyName, Boolean writable)
        {
            if (RuntimeInformation.OSArchitecture == Architecture.X64)
            {
                return RegistryKey.OpenBaseKey(hive, RegistryView.Registry64)?.OpenSubKey(keyName, writable);
            }
            else
            {
                return RegistryKey.OpenBaseKey(hive, RegistryView.Registry32)?.OpenSubKey(keyName, writable);
            }
        }

        /// <summary>
        /// Returns the instance key's "Location" value, alone or combined with subPath; a missing
        /// key or empty value falls through to the default layout.
        /// </summary>
        public static String GetInstancePath(String instanceName, String subPath = null)
        {
            String instanceKey = GetInstanceRegistryPath(instanceName);

            using (RegistryKey key = OpenRegistryKey(RegistryHive.LocalMachine, instanceKey, false))
            {
                if (key != null)
                {
                    String location = key.GetValue("Location")?.ToString();

                    if (!String.IsNullOrEmpty(location))
                    {
                        if (String.IsNullOrEmpty(subPath))
                        {
                            return location;
                        }

                        return Path.Combine(location, subPath);
                    }
                }
            }

            // not installed, assume default path
            StringBuilder sb = new StringBuilder();
            // Default layout is ProgramFilesFolder\FilePath\instances\name\subPath, e.g. ending in
            // instances\Default when both arguments are null.
            sb.Append(ProgramFilesFolder);
            sb.Append(Path.DirectorySeparatorChar);
            sb.Append(FilePath);
            sb.Append(Path.DirectorySeparatorChar);
            sb.Append("instances");
            sb.Append(Path.DirectorySeparatorChar);

            if (String.IsNullOrEmpty(instanceName))
            {
                sb.Append("Default");
            }
            else
            {
                sb.Append(instanceName);
            }

            if (!String.IsNullOrEmpty(subPath))
            {
                sb.Append(Path.DirectorySeparatorChar);
                sb.Append(subPath);
            }

            return sb.ToString();
        }

        /// <summary>
        /// Resolves in three steps: the key's "DataPath" value as stored, else its "Location" with
        /// "bin" appended, else the default layout ending in "data". So an installed instance
        /// without DataPath gets Location\bin\subPath, while one with no key gets
        /// ...\instances\name\data\subPath.
        /// </summary>
        public static String GetInstanceDataPath(String instanceName, String subPath = null)
        {
            String instanceKey = GetInstanceRegistryPath(instanceName);

            using (RegistryKey key = OpenRegistryKey(RegistryHive.LocalMachine, instanceKey, false))
            {
                if (key != null)
                {
                    String path = key.GetValue("DataPath")?.ToString();

                    if (!String.IsNullOrEmpty(path))
                    {
                        if (String.IsNullOrEmpty(subPath))
                        {
                            // Path.Combine with a single argument returns that argument, so this
                            // is DataPath itself.
                            return Path.Combine(path);
                        }

                        return Path.Combine(path, subPath);
                    }

                    path = key.GetValue("Location")?.ToString();

                    if (!String.IsNullOrEmpty(path))
                    {
                        if (String.IsNullOrEmpty(subPath))
                        {
                            return Path.Combine(path, "bin");
                        }

                        return Path.Combine(path, "bin", subPath);
                    }
                }
            }

            // not installed, assume default path
            StringBuilder sb = new StringBuilder();
            sb.Append(ProgramFilesFolder);
            sb.Append(Path.DirectorySeparatorChar);
            sb.Append(FilePath);
            sb.Append(Path.DirectorySeparatorChar);
            sb.Append("instances");
            sb.Append(Path.DirectorySeparatorChar);

            if (String.IsNullOrEmpty(instanceName))
            {
                sb.Append("Default");
            }
            else
            {
                sb.Append(instanceName);
            }

            sb.Append(Path.DirectorySeparatorChar);
            sb.Append("data");

            if (!String.IsNullOrEmpty(subPath))
            {
                sb.Append(Path.DirectorySeparatorChar);
                sb.Append(subPath);
            }

            return sb.ToString();
        }

        /// <summary>
        /// Rewrites "RenroTia.adTempus" or a bare "RenroTia", in any letter case, to NamespaceBase.
        /// The longer form is tried first, so "RenroTia.adTempus.X" becomes NamespaceBase + ".X"
        /// rather than keeping ".adTempus".
        /// </summary>
        public static String ReplaceNamespace(String source)
        {
            // A null source makes Regex.Replace throw ArgumentNullException, whereas ReplaceTokens
            // passes null through.
            return Regex.Replace(source, @"(RenroTia(?:\.adTempus)?)", ProductStrings.NamespaceBase, RegexOptions.IgnoreCase);
        }

        public static Boolean HasAdditionalFeature(String name)
        {
            // A null, empty or whitespace-only feature list enables nothing.
            if (String.IsNullOrWhiteSpace(ProductStrings.AdditionalEnabledFeatures))
            {
                return false;
            }

            // The list is split on commas and semicolons and each entry compared ordinally
            // ignoring case, e.g. "Alpha;beta" contains "BETA"; entries are not trimmed, so in
            // "Alpha, Beta" the second entry is " Beta".
            return ProductStrings.AdditionalEnabledFeatures.Split(',', ';').Contains(name, StringComparer.OrdinalIgnoreCase);
        }

        public static String ProgramFilesFolder
        {
            get
            {
                if (String.IsNullOrEmpty(m_ProgramFilesFolder))
                {
                    // ProgramW6432 names the native Program Files folder even in a 32-bit process,
                    // where SpecialFolder.ProgramFiles gives the x86 folder; it is unset on 32-bit
                    // Windows, hence the fallback below.
                    m_ProgramFilesFolder = Environment.GetEnvironmentVariable("ProgramW6432");
                }

                // If both sources are empty nothing is cached, and the lookup repeats on the next
                // read.
                if (String.IsNullOrEmpty(m_ProgramFilesFolder))
                {
                    m_ProgramFilesFolder = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles);
                }

                return m_ProgramFilesFolder;
            }
        }
    }
}
