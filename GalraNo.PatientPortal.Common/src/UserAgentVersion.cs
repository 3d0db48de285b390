/*
 * Splits a version string into numeric components and a trailing suffix, keeping the original text
 * for ToString. Example: "10.0.1b" gives components [10, 0, 1], suffix "b" and MajorVersion 10. If
 * the pattern does not match, as with "5", which has fewer than two version characters, the
 * components and suffix stay null and MajorVersion is null.
 */
using System;
using System.Linq;
using System.ComponentModel;
using System.Text.RegularExpressions;

namespace GalraNo.PatientPortal.Common
{
    [ImmutableObject(true)]
    public sealed class UserAgentVersion
    {
        /// <summary>
        /// The options are combined with ^, which gives the same result as | here because each flag
        /// is a distinct bit.
        /// </summary>
        private static readonly Regex Expr = new Regex(@"(?<version>[0-9\.]+[0-9])[\._]?(?<suffix>.*)$", RegexOptions.IgnoreCase ^ RegexOptions.ExplicitCapture ^ RegexOptions.Compiled ^ RegexOptions.Singleline);

        private string m_Suffix;
        private string m_Unparsed;
        private int[] m_VersionComponents;

        public UserAgentVersion(string versionString)
        {
            // A null versionString makes Regex.Match throw ArgumentNullException.
            m_Unparsed = versionString;

            var m = Expr.Match(versionString);
            if (m.Success)
            {
                if (m.Groups["version"] != null)
                {
                    string version = m.Groups["version"].Value;
                    if (!string.IsNullOrEmpty(version))
                    {
                        // A piece that is not an integer becomes -1: "1..2" splits into "1", ""
                        // and "2", giving [1, -1, 2].
                        m_VersionComponents = (from s in Regex.Split(version, @"\.") select int.TryParse(s, out var ret) ? ret : -1).ToArray();
                    }
                }
                if (m.Groups["suffix"] != null)
                {
                    m_Suffix = m.Groups["suffix"].Value;
                }
            }
        }

        public int? MajorVersion
        {
            get
            {
                if (m_VersionComponents != null && m_VersionComponents.Length > 0)
                {
                    return m_VersionComponents[0];
                }
                return null;
            }
        }

        public string Suffix
        {
            get { return m_Suffix; }
        }

        public override String ToString()
        {
            return m_Unparsed;
        }

        /// <summary>
        /// Returns the stored array itself, so changes made by a caller affect this instance.
        /// </summary>
        public int[] VersionComponents
        {
            get { return m_VersionComponents; }
        }
    }
}
