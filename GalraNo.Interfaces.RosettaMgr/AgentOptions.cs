using System;
using System.Collections.Generic;
using System.Xml.Linq;

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>
    /// The options of one agent, by name (case-insensitive), as kept in its options element of the
    /// configuration file. Agents that need typed options derive from it.
    /// </summary>
    [Serializable]
    public class AgentOptions
    {
        private readonly Dictionary<string, object> options = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);

        /// <summary>The option's value; reading an option the agent does not have is an error.</summary>
        public object this[string name]
        {
            get
            {
                object value;
                if (!options.TryGetValue(name, out value))
                {
                    throw new ArgumentException(string.Format("Missing option: '{0}'", name));
                }
                return value;
            }
            set { options[name] = value; }
        }

        public IEnumerable<string> Names { get { return options.Keys; } }

        public bool OptionExist(string name)
        {
            return options.ContainsKey(name);
        }

        public bool OptionExists(string name)
        {
            return OptionExist(name);
        }

        /// <summary>The option's value as text, or null when the agent has no such option.</summary>
        public string OptionValue(string name)
        {
            object value;
            return options.TryGetValue(name, out value) && value != null ? Convert.ToString(value) : null;
        }

        public void Remove(string name)
        {
            options.Remove(name);
        }

        internal static AgentOptions FromXml(XElement element)
        {
            AgentOptions result = new AgentOptions();
            if (element != null)
            {
                foreach (XElement option in element.Elements("option"))
                {
                    result[(string)option.Attribute("name")] = (string)option.Attribute("value");
                }
            }
            return result;
        }

        internal XElement ToXml()
        {
            XElement element = new XElement("options");
            foreach (KeyValuePair<string, object> option in options)
            {
                element.Add(new XElement("option", new XAttribute("name", option.Key), new XAttribute("value", Convert.ToString(option.Value) ?? string.Empty)));
            }
            return element;
        }
    }
}
