/*
 * Serves localized strings and embedded files from this assembly, grouped into sections named
 * after embedded resources under this namespace. GetResourceManager creates one
 * System.Resources.ResourceManager per section on first use and caches it in a lock-guarded
 * dictionary. GetStringResource turns missing or empty values into "", expands [token] markers
 * through ProductProperties.ReplaceTokens, then applies the requested TextCase; the named helpers
 * only fix the section, and overloads taking arguments pass the result through String.Format.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Resources;
using System.IO;

namespace  RenroTia.adTempus.Resources
{
    public static class ResourceManager
    {
       /// <summary>
       /// Keyed with the default ordinal, case-sensitive comparer, so "messages" and "Messages" get
       /// separate managers.
       /// </summary>
       private static readonly Dictionary< String, System.Resources.ResourceManager > resourceManagers = new Dictionary< String, System.Resources.ResourceManager >();

        /// <summary>
        ///     Performs lookup of the correct ResourceManager object
        /// </summary>
        /// <param name="section">The name of the section to retrieve the ResourceManager object for</param>
        /// <returns>The relevent ResourceManager object</returns>
        internal static System.Resources.ResourceManager GetResourceManager( String section )
        {
            // The lock makes check-then-add atomic, so concurrent first calls for one section
            // cannot both reach Add, which would throw on the duplicate key.
            lock ( resourceManagers )
            {
                System.Resources.ResourceManager rm;

                if ( resourceManagers.TryGetValue( section, out rm ) )
                {
                    return rm;
                }
                else
                {
                    // The resource base name is this namespace plus the section, so section
                    // "Messages" must exist as the embedded resource
                    // "RenroTia.adTempus.Resources.Messages".
                    rm = new System.Resources.ResourceManager( typeof( ResourceManager ).Namespace + "." + section, Assembly.GetExecutingAssembly() );
                    // A section is cached even if no such resource exists, because the
                    // ResourceManager constructor does not look for it; any failure surfaces later
                    // when a string is read.
                    resourceManagers.Add( section, rm );

                    return rm;
                }
            }
        }

        /// <summary>
        /// Formatting runs after token expansion, so [name] tokens are resolved before {0}-style
        /// placeholders are filled. Any exception from String.Format returns the unformatted text,
        /// e.g. "Missing {1}" with one argument comes back as written.
        /// </summary>
        public static String GetStringResource(String resourceSection, String stringKey, TextCase caseOption, params Object[] replacementStrings)
        {
            String output = GetStringResource(resourceSection, stringKey, caseOption);

            try
            {
                return String.Format(output, replacementStrings);
            }
            catch (Exception)
            {
                return output;
            }
        }

        public static String GetStringResource(String resourceSection, String stringKey, TextCase caseOption)
        {
            String output = GetResourceManager(resourceSection).GetString(stringKey);

            // Missing and empty values both become "", which also keeps the Substring calls below
            // from failing on empty text.
            if (String.IsNullOrEmpty(output))
            {
                return "";
            }

            output = ProductProperties.ReplaceTokens(output);

            switch (caseOption)
            {
                case TextCase.Unspecified:
                    {
                        return output;
                    }

                case TextCase.LowerFirstLetter:
                    {
                        // Only the first character changes, using current-culture casing, e.g.
                        // "Job Name" becomes "job Name".
                        return output.Substring(0, 1).ToLower() + output.Substring(1);
                    }

                // TitleCase is handled like CapitalizeFirstLetter: only the first character is
                // upper-cased.
                case TextCase.TitleCase:
                case TextCase.CapitalizeFirstLetter:
                    {
                        return output.Substring(0, 1).ToUpper() + output.Substring(1);
                    }

                default:
                    {
                        return output;
                    }
            }
        }

        public static String GetSecurityMetadata(String key)
        {
            return GetStringResource("SecurityMetadata", key, TextCase.Unspecified);
        }

        public static String GetMessage(String key)
        {
            return GetStringResource("Messages", key, TextCase.Unspecified);
        }

        public static String GetMessage(String key, params Object[] replacementStrings)
        {
            return GetStringResource("Messages", key, TextCase.Unspecified, replacementStrings);
        }

        public static String GetClassName(String key)
        {
            return GetStringResource("ClassNames", key, TextCase.Unspecified);
        }

        public static String GetLiteral(String key)
        {
            return GetLiteral(key, TextCase.Unspecified);
        }
        
		public static String GetLiteral(String key, TextCase caseOption)
        {
            return GetStringResource("Literals", key, caseOption);
        }

        public static String GetLiteral(String key, TextCase caseOption, params Object[] replacementStrings)
        {
            return GetStringResource("Literals", key, caseOption, replacementStrings);
        }

        public static String GetGeneralString(String key)
        {
            return GetStringResource("GeneralStrings", key, TextCase.Unspecified);
        }

        public static String GetGeneralString(String key, params Object[] replacementStrings)
        {
            return GetStringResource("GeneralStrings", key, TextCase.Unspecified, replacementStrings);
        }

        public static String GetString(String section, String key)
        {
            return GetStringResource(section, key, TextCase.Unspecified);
        }

        public static String GetFieldName(String fieldName)
        {
            return GetFieldName(null, fieldName);
        }

        /// <summary>
        /// Tries "className_fieldName" first, e.g. ("Job", "Name") looks up "Job_Name", then the
        /// bare field name, and finally returns fieldName itself when neither has a value.
        /// </summary>
        public static String GetFieldName(String className, String fieldName)
        {
            String output;

            if (String.IsNullOrEmpty(className))
            {
                output = GetStringResource("FieldNames", fieldName, TextCase.Unspecified);
            }
            else
            {
                output = GetStringResource("FieldNames", className + "_" + fieldName, TextCase.Unspecified);

                if (String.IsNullOrEmpty(output))
                {
                    output = GetStringResource("FieldNames", fieldName, TextCase.Unspecified);
                }
            }

            if (String.IsNullOrEmpty(output))
            {
                return fieldName;
            }

            return output;
        }

        /// <summary>
        /// Uses the assembly's simple name as the manifest prefix, so resource "X.txt" is looked up
        /// as "&lt;assembly name&gt;.X.txt".
        /// </summary>
        public static String GetStreamResourceAsString(String resourceName)
        {
            Assembly thisExe = typeof(ResourceManager).Assembly;
            String resourceAssemblyName = thisExe.GetName().Name;

            return GetStreamResourceAsString(resourceAssemblyName, resourceName, thisExe);
        }

        public static String GetStreamResourceAsString(String namespaceName, String resourceName, Assembly theAssembly)
        {
            // A manifest name that is not found yields "" rather than null.
            Stream stream = theAssembly.GetManifestResourceStream(namespaceName + "." + resourceName);
            if (stream == null)
            {
                return "";
            }

            // Disposing the reader also closes the manifest stream; token expansion covers the
            // whole text.
            using (StreamReader streamReader = new StreamReader(stream))
            {
                return ProductProperties.ReplaceTokens(streamReader.ReadToEnd());
            }
        }

        /// <summary>
        /// Returns the raw stream, or null when the name is not found, with no token expansion; the
        /// caller must dispose it.
        /// </summary>
        public static Stream GetStreamResourceAsStream(String namespaceName, String resourceName, Assembly theAssembly)
        {
            Stream stream = theAssembly.GetManifestResourceStream(namespaceName + "." + resourceName);
            return stream;
        }

        public static String GetScriptTemplate(String templateName)
        {
            // Template names get a "ScriptTemplates." prefix, so "Run" resolves to "<assembly
            // name>.ScriptTemplates.Run".
            return GetStreamResourceAsString("ScriptTemplates." + templateName);
        }
    }
}
