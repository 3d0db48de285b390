using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Xml;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>
    /// One configured agent: its entry of the configuration file and its options. Its properties
    /// (option values) live in the configuration_options table of its database, one row per
    /// option under the agent's name; options defined as local stay in the configuration file.
    /// </summary>
    public class Agent
    {
        private Dictionary<string, string> origProperties = new Dictionary<string, string>();

        /// <param name="isNew">True for an agent being added (not yet in the configuration).</param>
        /// <param name="information">The agent's configuration entry.</param>
        public Agent(bool isNew, ConfigManager.AgentInformation information)
        {
            if (information == null)
            {
                throw new ArgumentNullException("information");
            }
            IsNew = isNew;
            Information = information;
            PropertyTable = new PropertyHash();
        }

        public bool IsNew { get; private set; }

        /// <summary>The agent's type definition (direction, DTL format, processing type), where it was looked up.</summary>
        public AgentTypeInfo AgentType { get; set; }

        public ConfigManager.AgentInformation Information { get; private set; }

        public string Name { get { return Information.Name; } }

        public AgentOptions Options
        {
            get { return Information.Options; }
            set { Information.Options = value; }
        }

        /// <summary>The option values last read (ReadProperties) and changed since.</summary>
        public PropertyHash PropertyTable { get; private set; }

        /// <summary>
        /// Reads the agent's option values: from its database (fromDatabase) or from its
        /// configuration entry, local options always from the entry. The values read become the
        /// original values SaveProperties compares with.
        /// </summary>
        public PropertyHash ReadProperties(bool fromDatabase)
        {
            Dictionary<string, AgentProperty> definitions = GetPropertyDefinitions();
            Dictionary<string, string> stored = new Dictionary<string, string>(StringComparer.Ordinal);
            if (fromDatabase)
            {
                using (DatabaseClient client = OpenDatabase())
                using (SmartDataTable table = new SmartDataTable("SELECT key_name, option_value FROM configuration_options WHERE instance_name = @name",
                    client, new SmartParam("@name", Name)))
                {
                    for (int i = 0; i < table.Count; i++)
                    {
                        stored[table[i]["key_name"].ToString()] = table[i]["option_value"].ToString();
                    }
                }
            }
            foreach (string name in Options.Names)
            {
                AgentProperty definition;
                if (!fromDatabase || (definitions.TryGetValue(name, out definition) && definition.Local))
                {
                    stored[name] = Options.OptionValue(name);
                }
            }

            PropertyHash hash = new PropertyHash();
            foreach (KeyValuePair<string, string> value in stored)
            {
                AgentProperty definition;
                if (!definitions.TryGetValue(value.Key, out definition))
                {
                    definition = new AgentProperty(value.Key, string.Empty, false, false);
                }
                hash.Add(definition, value.Value);
            }
            PropertyTable = hash;
            SetOrigProperties();
            return hash;
        }

        /// <summary>Takes the current values as the original ones.</summary>
        public void SetOrigProperties()
        {
            origProperties = PropertyTable.ToStoredValues();
        }

        public void SaveProperties()
        {
            SaveProperties(true);
        }

        /// <summary>
        /// Writes the values changed since the original ones: local options (and all options when
        /// toDatabase is false) into the configuration entry, the others into the database.
        /// </summary>
        public void SaveProperties(bool toDatabase)
        {
            Dictionary<string, string> current = PropertyTable.ToStoredValues();
            List<KeyValuePair<string, string>> changed = current.Where(p =>
            {
                string orig;
                return !origProperties.TryGetValue(p.Key, out orig) || orig != p.Value;
            }).ToList();
            if (changed.Count == 0)
            {
                return;
            }

            Dictionary<string, AgentProperty> definitions = PropertyTable.Properties.ToDictionary(p => p.Name, StringComparer.Ordinal);
            List<KeyValuePair<string, string>> toDb = new List<KeyValuePair<string, string>>();
            foreach (KeyValuePair<string, string> value in changed)
            {
                AgentProperty definition;
                bool local = definitions.TryGetValue(value.Key, out definition) && definition.Local;
                if (toDatabase && !local)
                {
                    toDb.Add(value);
                }
                else
                {
                    Options[value.Key] = value.Value;
                }
            }

            if (toDb.Count > 0)
            {
                using (DatabaseClient client = OpenDatabase())
                {
                    client.BeginSmartTransaction();
                    try
                    {
                        foreach (KeyValuePair<string, string> value in toDb)
                        {
                            int rows = client.ExecuteNonQuery("UPDATE configuration_options SET option_value = @value WHERE instance_name = @name AND key_name = @key",
                                new SmartParam("@value", value.Value), new SmartParam("@name", Name), new SmartParam("@key", value.Key));
                            if (rows == 0)
                            {
                                client.ExecuteNonQuery("INSERT INTO configuration_options (app_name, instance_name, key_name, option_value, created_by, modified_by) " +
                                    "VALUES (@app, @name, @key, @value, 0, 0)",
                                    new SmartParam("@app", AgentManager.ApplicationName), new SmartParam("@name", Name),
                                    new SmartParam("@key", value.Key), new SmartParam("@value", value.Value));
                            }
                        }
                        client.CommitSmartTransaction();
                    }
                    catch
                    {
                        client.RollbackSmartTransaction();
                        throw;
                    }
                }
            }
            origProperties = current;
        }

        /// <summary>
        /// Advanced auditing (Enable_Advanced_Audit) may be switched on only where the
        /// AllowAuditSetUp environment variable is YES; otherwise the value goes back to the
        /// original one and is saved, and the user is told when showMessage is set.
        /// </summary>
        public void CheckAdvancedAudit(string agentType, bool showMessage)
        {
            const string option = "Enable_Advanced_Audit";
            string current = PropertyTable.GetStoredValue(option);
            string orig;
            origProperties.TryGetValue(option, out orig);
            if (current == null || !string.Equals(current, "YES", StringComparison.OrdinalIgnoreCase)
                || string.Equals(orig, current, StringComparison.OrdinalIgnoreCase)
                || string.Equals(Environment.GetEnvironmentVariable("AllowAuditSetUp"), "YES", StringComparison.OrdinalIgnoreCase))
            {
                return;
            }
            PropertyTable[option] = orig ?? "NO";
            SaveProperties(true);
            if (showMessage)
            {
                MessageBox.Show(string.Format("Advanced auditing is not set up on this machine; it stays off for the {0}.", agentType),
                    "Advanced Audit", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        /// <summary>Moves the agent's rows in its database to the new name.</summary>
        public void ChangeName(string newName)
        {
            using (DatabaseClient client = OpenDatabase())
            {
                client.BeginSmartTransaction();
                try
                {
                    client.ExecuteNonQuery("UPDATE configuration_options SET instance_name = @newName WHERE instance_name = @name",
                        new SmartParam("@newName", newName), new SmartParam("@name", Name));
                    client.ExecuteNonQuery("UPDATE intrf_subscriptions SET agent_name = @newName WHERE agent_name = @name",
                        new SmartParam("@newName", newName), new SmartParam("@name", Name));
                    client.ExecuteNonQuery("UPDATE intrf_interface_ids SET interface_name = @newName WHERE interface_name = @name",
                        new SmartParam("@newName", newName), new SmartParam("@name", Name));
                    client.CommitSmartTransaction();
                }
                catch
                {
                    client.RollbackSmartTransaction();
                    throw;
                }
            }
        }

        /// <summary>
        /// The agent as an agent element of an agents file: name, agentType, class and assembly,
        /// and its options (the values read, else those of its configuration entry) as add
        /// elements with key and value.
        /// </summary>
        public XmlNode Export()
        {
            XmlDocument doc = new XmlDocument();
            XmlElement agent = doc.CreateElement(XmlDefine.Node.Agent);
            agent.SetAttribute("name", Information.Name ?? string.Empty);
            agent.SetAttribute("agentType", Information.AgentType ?? string.Empty);
            agent.SetAttribute("class", Information.AgentClass ?? string.Empty);
            agent.SetAttribute("assembly", Information.AgentAssembly ?? string.Empty);
            XmlElement options = doc.CreateElement(XmlDefine.Node.Options);
            Dictionary<string, string> values = PropertyTable.Hashtable.Count > 0
                ? PropertyTable.ToStoredValues()
                : Options.Names.ToDictionary(n => n, n => Options.OptionValue(n));
            foreach (KeyValuePair<string, string> value in values.OrderBy(v => v.Key, StringComparer.Ordinal))
            {
                XmlElement add = doc.CreateElement(XmlDefine.Node.Option);
                add.SetAttribute("key", value.Key);
                add.SetAttribute("value", value.Value ?? string.Empty);
                options.AppendChild(add);
            }
            agent.AppendChild(options);
            doc.AppendChild(agent);
            return agent;
        }

        internal DatabaseClient OpenDatabase()
        {
            ConfigManager.DatabaseInfo db = Information.Database;
            if (db == null || string.IsNullOrEmpty(db.DSN))
            {
                throw new InvalidOperationException(string.Format("Agent {0} has no database.", Name));
            }
            return new DatabaseClient(new InstanceMgr("RosettaMgr"), db.DSN, db.UserID, db.Password);
        }

        /// <summary>The option definitions that apply to this agent: the shared ones, then its type's.</summary>
        private Dictionary<string, AgentProperty> GetPropertyDefinitions()
        {
            Dictionary<string, AgentProperty> definitions = new Dictionary<string, AgentProperty>(StringComparer.Ordinal);
            List<XmlNode> nodes = AgentManager.OptionsDocument.SelectNodes("/agents/options/option").Cast<XmlNode>().ToList();
            XmlNode type = AgentManager.GetAgentTypeNode(Information.AgentType);
            if (type != null)
            {
                nodes.AddRange(type.SelectNodes("options/option").Cast<XmlNode>());
            }
            foreach (XmlNode node in nodes)
            {
                string name = node.Attributes["name"].Value;
                definitions[name] = new AgentProperty(name, Attr(node, "category"), Attr(node, "local") == "true", Attr(node, "list") == "true");
            }
            return definitions;
        }

        private static string Attr(XmlNode node, string name)
        {
            XmlAttribute attribute = node.Attributes[name];
            return attribute == null ? string.Empty : attribute.Value;
        }
    }
}
