using System;
using System.Collections.Generic;
using System.IO;

namespace GalraNo.GaldaRel.Core
{
    /// <summary>
    /// An HTML page (a file beside the program) whose placeholders of the form {Name} are replaced by the
    /// values of the variables of that name.
    /// </summary>
    public class HtmlTemplate
    {
        private readonly Dictionary<string, string> m_Variables = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        private readonly TemplateVariables m_Accessor;

        public HtmlTemplate(string templateFileName)
        {
            TemplateFileName = templateFileName;
            m_Accessor = new TemplateVariables(m_Variables);
        }

        public string TemplateFileName { get; private set; }

        /// <summary>The values by variable name; a variable not set reads as null.</summary>
        public TemplateVariables Variables
        {
            get { return m_Accessor; }
        }

        /// <summary>The page with every placeholder replaced.</summary>
        public string Render()
        {
            string path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, TemplateFileName);
            string html = File.ReadAllText(path);
            foreach (KeyValuePair<string, string> variable in m_Variables)
                html = html.Replace("{" + variable.Key + "}", variable.Value ?? string.Empty);
            return html;
        }

        public override string ToString()
        {
            return Render();
        }

        /// <summary>The template's values by name; a name not set reads as null.</summary>
        public class TemplateVariables
        {
            private readonly Dictionary<string, string> m_Values;

            internal TemplateVariables(Dictionary<string, string> values)
            {
                m_Values = values;
            }

            public string this[string name]
            {
                get
                {
                    string value;
                    return m_Values.TryGetValue(name, out value) ? value : null;
                }
                set { m_Values[name] = value; }
            }
        }
    }
}
