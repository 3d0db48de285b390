using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>
    /// One option of an agent as its definition describes it: name, category (e.g. Events),
    /// whether it is kept only locally (not in the database) and whether it holds a list.
    /// </summary>
    [Serializable]
    public class AgentProperty
    {
        public AgentProperty(string name, string category, bool local, bool isList)
        {
            Name = name;
            Category = category ?? string.Empty;
            Local = local;
            IsList = isList;
        }

        public string Name { get; private set; }
        public string Category { get; private set; }
        public bool Local { get; private set; }
        public bool IsList { get; private set; }
    }

    /// <summary>
    /// An agent's option values by name: text, or an ArrayList for list options (stored as
    /// "{[a]}{[b]}"), with the definitions of the options it holds.
    /// </summary>
    [Serializable]
    public class PropertyHash
    {
        private static readonly Regex ListItem = new Regex(@"\{\[(.*?)\]\}");

        private readonly Hashtable hashtable = new Hashtable();
        private readonly List<AgentProperty> properties = new List<AgentProperty>();

        public Hashtable Hashtable { get { return hashtable; } }

        public List<AgentProperty> Properties { get { return properties; } }

        public object this[string name]
        {
            get { return hashtable[name]; }
            set { hashtable[name] = value; }
        }

        /// <summary>Adds a stored value, turning the text of a list option into an ArrayList.</summary>
        public void Add(AgentProperty property, string storedValue)
        {
            properties.Add(property);
            if (property.IsList)
            {
                ArrayList list = new ArrayList();
                foreach (Match m in ListItem.Matches(storedValue ?? string.Empty))
                {
                    list.Add(m.Groups[1].Value);
                }
                hashtable[property.Name] = list;
            }
            else
            {
                hashtable[property.Name] = storedValue ?? string.Empty;
            }
        }

        /// <summary>The value as it is stored: a list joined as "{[a]}{[b]}", other values as text.</summary>
        public string GetStoredValue(string name)
        {
            object value = hashtable[name];
            IEnumerable list = value as IEnumerable;
            if (list != null && !(value is string))
            {
                StringBuilder sb = new StringBuilder();
                foreach (object item in list)
                {
                    sb.Append("{[").Append(item).Append("]}");
                }
                return sb.ToString();
            }
            return value == null ? null : value.ToString();
        }

        /// <summary>Every value as stored, by name.</summary>
        public Dictionary<string, string> ToStoredValues()
        {
            return hashtable.Keys.Cast<string>().ToDictionary(k => k, GetStoredValue, StringComparer.Ordinal);
        }
    }
}
