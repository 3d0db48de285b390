using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>
    /// One agent type of the agent types list (Options.xml, embedded in this assembly): its name,
    /// direction, message format, processing type and categories.
    /// </summary>
    [Serializable]
    public class AgentTypeInfo
    {
        public string Name { get; set; }
        public string Direction { get; set; }
        public string DtlFormat { get; set; }
        public string ProcessingType { get; set; }
        public string[] Categories { get; set; }

        internal static AgentTypeInfo FromXml(XmlNode node)
        {
            return new AgentTypeInfo
            {
                Name = Text(node, "type"),
                Direction = Text(node, "direction"),
                DtlFormat = Text(node, "dtlFormat"),
                ProcessingType = Text(node, "processingType"),
                Categories = node.SelectNodes("categories/category").Cast<XmlNode>().Select(c => c.InnerText).ToArray()
            };
        }

        private static string Text(XmlNode node, string child)
        {
            XmlNode value = node.SelectSingleNode(child);
            return value == null ? string.Empty : value.InnerText;
        }
    }

    /// <summary>
    /// Agent-wide operations: the agent types list, exporting agents to an agents XML file and
    /// deleting an agent's rows from its database.
    /// </summary>
    public static class AgentManager
    {
        public const string OptionsResourceName = "GalraNo.Interfaces.RosettaMgr.Options.xml";
        public const string ApplicationName = "Rosetta Interface Engine";

        private static XmlDocument optionsDocument;

        /// <summary>The agent types list (read once from the embedded Options.xml).</summary>
        public static XmlDocument OptionsDocument
        {
            get
            {
                if (optionsDocument == null)
                {
                    XmlDocument doc = new XmlDocument();
                    using (Stream stream = typeof(AgentManager).Assembly.GetManifestResourceStream(OptionsResourceName))
                    {
                        doc.Load(stream);
                    }
                    optionsDocument = doc;
                }
                return optionsDocument;
            }
        }

        /// <summary>The agent types whose definitions the XPath selects (e.g. by category).</summary>
        public static AgentTypeInfo[] GetAgentTypes(string xpath)
        {
            return OptionsDocument.SelectNodes(xpath).Cast<XmlNode>().Select(AgentTypeInfo.FromXml).ToArray();
        }

        /// <summary>The agent type of that name, or null when the list has none.</summary>
        public static AgentTypeInfo GetAgentType(string agentType)
        {
            XmlNode node = GetAgentTypeNode(agentType);
            return node == null ? null : AgentTypeInfo.FromXml(node);
        }

        internal static XmlNode GetAgentTypeNode(string agentType)
        {
            return OptionsDocument.SelectNodes("//agents/agent").Cast<XmlNode>()
                .FirstOrDefault(n => n.SelectSingleNode("type") != null && n.SelectSingleNode("type").InnerText == agentType);
        }

        /// <summary>
        /// The agents as an agents XML document (one agent element each, with its options), the
        /// form an agent backup file has.
        /// </summary>
        public static XmlDocument ExportOptions(Agent[] agents)
        {
            XmlDocument doc = new XmlDocument();
            XmlElement root = doc.CreateElement(XmlDefine.Node.Agents);
            root.SetAttribute("dateTime", DateTime.Now.ToString("MM-dd-yyyy hh:mm:ss"));
            doc.AppendChild(root);
            foreach (Agent agent in agents)
            {
                root.AppendChild(doc.ImportNode(agent.Export(), true));
            }
            return doc;
        }

        /// <summary>Removes the agent's options, subscriptions and interface id from its database.</summary>
        public static void DeleteAgent(Agent agent)
        {
            using (DatabaseClient client = agent.OpenDatabase())
            {
                client.BeginSmartTransaction();
                try
                {
                    client.ExecuteNonQuery("DELETE FROM configuration_options WHERE instance_name = @name", new SmartParam("@name", agent.Name));
                    client.ExecuteNonQuery("DELETE FROM intrf_subscriptions WHERE agent_name = @name", new SmartParam("@name", agent.Name));
                    client.ExecuteNonQuery("DELETE FROM intrf_interface_ids WHERE interface_name = @name", new SmartParam("@name", agent.Name));
                    client.CommitSmartTransaction();
                }
                catch
                {
                    client.RollbackSmartTransaction();
                    throw;
                }
            }
        }
    }

    /// <summary>Element names of the Rosetta configuration and agent files.</summary>
    public static class XmlDefine
    {
        public static class Node
        {
            public const string Rosetta = "rosettaSection";
            public const string Agents = "agents";
            public const string Agent = "agent";
            public const string Options = "options";
            public const string Option = "add";
        }
    }

    public static class Utilities
    {
        /// <summary>The release of the agents file format this library writes.</summary>
        public const string CurrentVersion = "5.8.2";

        /// <summary>
        /// The server behind a DSN. A connection-string DSN ("Server=...;Database=...") gives its server; a
        /// bare ODBC name has no registry to read here, so it is taken as the server's name.
        /// </summary>
        public static string GetDatabaseServer(string dsn)
        {
            if (dsn != null && dsn.IndexOf('=') >= 0)
                return new ConfigManager.DatabaseInfo(dsn).Server;
            return dsn ?? string.Empty;
        }

        /// <summary>The database behind a DSN: a connection-string DSN's Database; empty for a bare ODBC name.</summary>
        public static string GetDatabase(string dsn)
        {
            if (dsn != null && dsn.IndexOf('=') >= 0)
                return new ConfigManager.DatabaseInfo(dsn).DatabaseName;
            return string.Empty;
        }

        /// <summary>The message followed by the exception's messages, innermost last.</summary>
        public static string GetExceptionMessage(string message, Exception ex)
        {
            List<string> lines = new List<string> { message };
            for (Exception e = ex; e != null; e = e.InnerException)
            {
                lines.Add(e.Message);
            }
            return string.Join(Environment.NewLine, lines.ToArray());
        }
    }
}
