using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Xml;

namespace GalraNo.GaldaRel
{
    /// <summary>
    /// AssemblySettings
    /// 
    /// The AssemblySettings class will retrieve configuraiton parameters 
    /// from an assembly level configuration file (the assembly's code base
    /// followed by ".config"). Every "setting" element found there is stored
    /// under the value of its first attribute.
    /// </summary>

    public class AssemblySettings
    {

        /// <summary>
        /// Holds settings read once at construction; later changes to the file are not seen.
        /// </summary>
        Dictionary<string, string> m_Values;

        /// <summary>
        /// Default constructor.  Reads the configuration file of the calling assembly.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(
            System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public AssemblySettings()
            : this(System.Reflection.Assembly.GetCallingAssembly())
        {
        }
        /// <summary>
        /// Reads the configuration file of the given assembly.
        /// </summary>
        public AssemblySettings(Assembly asm)
        {
            m_Values = new Dictionary<string, string>();
            GetConfig(asm);
        }

        public string this[string key]
        {
            get
            {
                string val = null;
                // A missing key, or a null stored value, comes back as an empty string, never
                // null.
                if (m_Values != null && m_Values.ContainsKey(key))
                {
                    val = m_Values[key];
                }
                if (val != null)
                {
                    return val;
                }
                else
                {
                    return "";
                }
            }
        }

        private IDictionary GetConfig()
        {
            return GetConfig(System.Reflection.Assembly.GetCallingAssembly());
        }
        private IDictionary GetConfig(Assembly asm)
        {

            try
            {
                string s = asm.CodeBase + ".config";
                // Stripping the scheme turns the code-base URI into a local file path. Other URI
                // forms keep their prefix, and the open then fails.
                s = s.Replace("file:///", String.Empty);
                using (FileStream fs = new FileStream(s, FileMode.Open, FileAccess.Read, FileShare.Read))
                {
                    System.Xml.XmlDocument xd = new System.Xml.XmlDocument();
                    // With no resolver, external DTDs or entities named in the file are not
                    // fetched.
                    xd.XmlResolver = null;
                    xd.Load(fs);
                    XmlNodeList nl = xd.GetElementsByTagName("setting");
                    foreach (XmlNode xn in nl)
                    {
                        if (xn.LocalName == "setting")
                        {
                            // The key is the first attribute, whatever its name. A duplicate key
                            // or an element without attributes throws, and the catch stops reading
                            // at that point while keeping the earlier entries. A missing file
                            // leaves the settings empty.
                            m_Values.Add(xn.Attributes[0].Value, xn.InnerText);
                        }
                    }
                }
            }
            catch
            {
            }
            // The result is always null; the settings are filled as a side effect.
            return null;
        }
    }
}
