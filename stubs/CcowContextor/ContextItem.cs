// Stand-in for the CCOW contextor's context item (coclass ContextItem of VERGENCECONTEXTORLib,
// ProgId VergenceContextor.ContextItem): one named value of the context. The name is built from
// subject, role, prefix and, where one is given, suffix, joined by dots.
using System;
using System.Runtime.InteropServices;

namespace CcowContextor
{
    [ComVisible(true)]
    [ProgId("VergenceContextor.ContextItem")]
    [ClassInterface(ClassInterfaceType.None)]
    public class ContextItem : VERGENCECONTEXTORLib.ContextItem
    {
        private string m_Name = "";
        private string m_Value;
        private string m_Subject = "";
        private string m_Role = "";
        private string m_Prefix = "";
        private string m_Suffix = "";

        public string Name { get { return m_Name; } set { m_Name = value ?? ""; } }

        public string Value { get { return m_Value; } set { m_Value = value; } }

        public string Subject { get { return m_Subject; } set { m_Subject = value ?? ""; BuildName(); } }

        public string Role { get { return m_Role; } set { m_Role = value ?? ""; BuildName(); } }

        public string Prefix { get { return m_Prefix; } set { m_Prefix = value ?? ""; BuildName(); } }

        public string Suffix { get { return m_Suffix; } set { m_Suffix = value ?? ""; BuildName(); } }

        /// <summary>The subject an item name belongs to: its part before the first dot.</summary>
        internal static string SubjectOf(string name)
        {
            int dot = name.IndexOf('.');
            return dot < 0 ? name : name.Substring(0, dot);
        }

        private void BuildName()
        {
            m_Name = m_Subject + "." + m_Role + "." + m_Prefix + (m_Suffix.Length > 0 ? "." + m_Suffix : "");
        }

        public VERGENCECONTEXTORLib.ContextItem Clone()
        {
            return (VERGENCECONTEXTORLib.ContextItem)MemberwiseClone();
        }
    }
}
