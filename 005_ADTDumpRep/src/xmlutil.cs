/*
 * Static helpers that read typed values from an XmlElement: a numeric attribute, or the text of a
 * named child as bool, int or string. Each returns the supplied default when the attribute or
 * child is missing.
 */
using System;
using System.Xml;

namespace ADTDumpRep
{
    class xmlutil
    {
        /// <summary>
        /// A missing attribute comes back as an empty string, which makes Convert.ToInt64 throw, so
        /// defaultValue is returned; non-numeric text is handled the same way.
        /// </summary>
        public static long GetAttribute(XmlElement parent, string name, long defaultValue)
        {
            string v = parent.GetAttribute(name);
            if (v != null)
            {
                try
                {
                    return Convert.ToInt64(v);
                }
                catch (Exception ex)
                {
                }
            }

            return defaultValue;
        }

        public static bool GetValue(XmlElement parent, string name, bool defaultValue)
        {
            // The name is evaluated as an XPath relative to parent, and the first match is used.
            XmlElement child = (XmlElement)parent.SelectSingleNode(name);
            if (child == null)
            {
                return defaultValue;
            }

            // Unlike GetAttribute, malformed text throws to the caller instead of falling back to
            // the default.
            return Boolean.Parse(child.InnerText);
        }

        public static int GetValue(XmlElement parent, string name, int defaultValue)
        {
            XmlElement child = (XmlElement)parent.SelectSingleNode(name);
            if (child == null)
            {
                return defaultValue;
            }

            // Convert.ToInt32 throws on non-numeric or out-of-range text.
            return Convert.ToInt32(child.InnerText);
        }

        public static string GetValue(XmlElement parent, string name, string defaultValue)
        {
            XmlElement child = (XmlElement)parent.SelectSingleNode(name);
            if (child == null)
            {
                return defaultValue;
            }

            return child.InnerText;
        }

        
    }
}
