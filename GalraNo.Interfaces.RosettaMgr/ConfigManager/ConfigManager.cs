using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using GalraNo.Interfaces.Common.EmailNotification;
using GalraNo.Interfaces.Common.FTP;

namespace GalraNo.Interfaces.RosettaMgr
{
    /// <summary>
    /// The Rosetta configuration file (RosettaMgr.Exe.Config beside the program unless a path is
    /// given): the interface database, the agents, the e-mail alert set-up and the FTP agents, all
    /// under configuration/rosettaSection. Load reads the file, Save writes it back.
    /// </summary>
    public partial class ConfigManager
    {
        public const string ConfigFileName = "RosettaMgr.Exe.Config";

        private XDocument document;

        public ConfigManager()
            : this(Path.Combine(Path.GetDirectoryName(Assembly.GetEntryAssembly() != null
                ? Assembly.GetEntryAssembly().Location : Assembly.GetExecutingAssembly().Location), ConfigFileName))
        {
        }

        public ConfigManager(string configFilePath)
        {
            ConfigFilePath = configFilePath;
            Agents = new List<AgentInformation>();
            Database = new DatabaseInfo();
            General = new GeneralSettings();
            AlertSystemConfiguration = new AlertSystemConfiguration();
            FTPConfiguration = new FTPConfiguration();
        }

        public string ConfigFilePath { get; private set; }

        /// <summary>The file as last loaded or saved.</summary>
        public XDocument Document { get { return document; } }

        public DatabaseInfo Database { get; set; }

        public List<AgentInformation> Agents { get; private set; }

        public GeneralSettings General { get; private set; }

        public AlertSystemConfiguration AlertSystemConfiguration { get; set; }

        public FTPConfiguration FTPConfiguration { get; private set; }

        /// <summary>The install profile (rosettaSection/general/@profile); empty when none is set.</summary>
        public string Profile { get; set; }

        /// <summary>Reads the file; false when it is missing or not a Rosetta configuration.</summary>
        public bool LoadConfig()
        {
            try
            {
                Load();
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>Reads the file; throws when it is missing or has no rosettaSection.</summary>
        public void Load()
        {
            document = XDocument.Load(ConfigFilePath);
            XElement section = document.Root == null ? null : document.Root.Element("rosettaSection");
            if (document.Root.Name != "configuration" || section == null)
            {
                throw new InvalidDataException("No configuration/rosettaSection in " + ConfigFilePath);
            }

            General = GeneralSettings.FromXml(section.Element("general"));
            Profile = section.Element("general") == null ? string.Empty : ((string)section.Element("general").Attribute("profile") ?? string.Empty);
            // A file without a database element (before the single-database conversion) has none.
            Database = section.Element("database") == null ? null : DatabaseInfo.FromXml(section.Element("database"));
            Agents = new List<AgentInformation>();
            XElement agents = section.Element("agents");
            if (agents != null)
            {
                foreach (XElement agent in agents.Elements("agent"))
                {
                    Agents.Add(AgentInformation.FromXml(agent, Database));
                }
            }
            AlertSystemConfiguration = AlertSystemConfiguration.FromXml(section.Element("alertConfig"));
            FTPConfiguration = FTPConfiguration.FromXml(section.Element("ftpConfig"));
        }

        /// <summary>Writes the settings back into the file, keeping whatever else it holds.</summary>
        public void Save()
        {
            if (document == null || document.Root == null)
            {
                document = File.Exists(ConfigFilePath) ? XDocument.Load(ConfigFilePath) : new XDocument(new XElement("configuration"));
            }
            XElement section = document.Root.Element("rosettaSection");
            if (section == null)
            {
                section = new XElement("rosettaSection");
                document.Root.Add(section);
            }
            Replace(section, General.ToXml());
            if (!string.IsNullOrEmpty(Profile)) section.Element("general").SetAttributeValue("profile", Profile);
            if (Database != null) Replace(section, Database.ToXml("database"));
            Replace(section, new XElement("agents", Agents.Select(a => a.ToXml(Database))));
            Replace(section, AlertSystemConfiguration.ToXml());
            Replace(section, FTPConfiguration.ToXml());
            document.Save(ConfigFilePath);
        }

        public void SaveDatabase()
        {
            Save();
        }

        public void SaveProfile()
        {
            Save();
        }

        /// <summary>Removes the agent of that name; false when there is none.</summary>
        public bool RemoveAgent(AgentInformation agent)
        {
            return Agents.RemoveAll(a => string.Equals(a.Name, agent.Name, StringComparison.OrdinalIgnoreCase)) > 0;
        }

        /// <summary>Adds the agents of another configuration whose names this one lacks.</summary>
        public void Merge(ConfigManager other)
        {
            foreach (AgentInformation agent in other.Agents)
            {
                if (!Agents.Any(a => string.Equals(a.Name, agent.Name, StringComparison.OrdinalIgnoreCase)))
                {
                    Agents.Add(agent);
                }
            }
        }

        /// <summary>The agent as its rosettaSection entry stands in the loaded file, or null.</summary>
        public XElement ParseAgent(string agentName)
        {
            if (document == null) return null;
            XElement agents = document.Root.Element("rosettaSection").Element("agents");
            return agents == null ? null
                : agents.Elements("agent").FirstOrDefault(a => string.Equals((string)a.Attribute("name"), agentName, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>The agent entry an agent element of a configuration file describes.</summary>
        public AgentInformation ParseAgent(System.Xml.XmlNode agentNode)
        {
            return AgentInformation.FromXml(XElement.Parse(agentNode.OuterXml), Database);
        }

        private static void Replace(XElement section, XElement element)
        {
            XElement old = section.Element(element.Name);
            if (old != null) old.ReplaceWith(element); else section.Add(element);
        }

        /// <summary>The rosettaSection/general element: service-wide settings.</summary>
        public class GeneralSettings
        {
            public string LogArchiveDirectory { get; private set; }

            public void SetLogArchiveDirectory(string directory)
            {
                LogArchiveDirectory = directory;
            }

            internal static GeneralSettings FromXml(XElement element)
            {
                return new GeneralSettings { LogArchiveDirectory = element == null ? null : (string)element.Attribute("logArchiveDirectory") };
            }

            internal XElement ToXml()
            {
                XElement element = new XElement("general");
                if (LogArchiveDirectory != null) element.SetAttributeValue("logArchiveDirectory", LogArchiveDirectory);
                return element;
            }
        }

        /// <summary>
        /// One database connection: the ODBC DSN with user and password, and the server and
        /// database names behind it.
        /// </summary>
        [Serializable]
        public class DatabaseInfo
        {
            public DatabaseInfo()
                : this(string.Empty, string.Empty, string.Empty, string.Empty, string.Empty)
            {
            }

            public DatabaseInfo(string dsn, string userId, string password, string server, string databaseName)
            {
                DSN = dsn;
                UserID = userId;
                Password = password;
                Server = server;
                DatabaseName = databaseName;
            }

            /// <summary>From a SqlClient-style connection string (Data Source, Initial Catalog, User ID, Password, DSN).</summary>
            public DatabaseInfo(string connectionString)
                : this()
            {
                this.connectionString = connectionString;
                foreach (string pair in (connectionString ?? string.Empty).Split(';'))
                {
                    int eq = pair.IndexOf('=');
                    if (eq < 0) continue;
                    string key = pair.Substring(0, eq).Trim().ToLowerInvariant();
                    string value = pair.Substring(eq + 1).Trim();
                    switch (key)
                    {
                        case "dsn": DSN = value; break;
                        case "data source": case "server": Server = value; break;
                        case "initial catalog": case "database": DatabaseName = value; break;
                        case "user id": case "uid": UserID = value; break;
                        case "password": case "pwd": Password = value; break;
                    }
                }
            }

            /// <summary>
            /// The connection string this was made from (rebuilt from the parts where it was made
            /// from them).
            /// </summary>
            public string ConnectionString
            {
                get
                {
                    if (connectionString != null) return connectionString;
                    var builder = new System.Text.StringBuilder();
                    if (!string.IsNullOrEmpty(DSN)) builder.Append("DSN=").Append(DSN).Append(';');
                    if (!string.IsNullOrEmpty(Server)) builder.Append("Data Source=").Append(Server).Append(';');
                    if (!string.IsNullOrEmpty(DatabaseName)) builder.Append("Initial Catalog=").Append(DatabaseName).Append(';');
                    if (!string.IsNullOrEmpty(UserID)) builder.Append("User ID=").Append(UserID).Append(';');
                    if (!string.IsNullOrEmpty(Password)) builder.Append("Password=").Append(Password).Append(';');
                    return builder.ToString();
                }
            }

            private readonly string connectionString;

            public string DSN { get; set; }
            public string UserID { get; set; }
            public string Password { get; set; }
            public string Server { get; set; }
            public string DatabaseName { get; set; }

            public override bool Equals(object obj)
            {
                DatabaseInfo other = obj as DatabaseInfo;
                return other != null && string.Equals(DSN, other.DSN, StringComparison.OrdinalIgnoreCase)
                    && string.Equals(UserID, other.UserID, StringComparison.OrdinalIgnoreCase)
                    && Password == other.Password;
            }

            /// <summary>The DSN, with the server and database behind it where known.</summary>
            public override string ToString()
            {
                return string.IsNullOrEmpty(Server) ? DSN : string.Format("{0} ({1}\\{2})", DSN, Server, DatabaseName);
            }

            public override int GetHashCode()
            {
                return (DSN ?? string.Empty).ToLowerInvariant().GetHashCode();
            }

            internal static DatabaseInfo FromXml(XElement element)
            {
                if (element == null) return new DatabaseInfo();
                return new DatabaseInfo((string)element.Attribute("dsn") ?? string.Empty, (string)element.Attribute("user") ?? string.Empty,
                    (string)element.Attribute("password") ?? string.Empty, (string)element.Attribute("server") ?? string.Empty,
                    (string)element.Attribute("database") ?? string.Empty);
            }

            internal XElement ToXml(string name)
            {
                return new XElement(name, new XAttribute("dsn", DSN ?? string.Empty), new XAttribute("user", UserID ?? string.Empty),
                    new XAttribute("password", Password ?? string.Empty), new XAttribute("server", Server ?? string.Empty),
                    new XAttribute("database", DatabaseName ?? string.Empty));
            }
        }

        /// <summary>
        /// One agent entry: its name, agent type, the class and assembly that run it, the database
        /// it works on (the configuration's own unless the entry names another) and its options.
        /// </summary>
        [Serializable]
        public class AgentInformation
        {
            public AgentInformation(string name, string agentType, string agentClass, string agentAssembly, DatabaseInfo database)
            {
                Name = name;
                AgentType = agentType;
                AgentClass = agentClass;
                AgentAssembly = agentAssembly;
                Database = database;
                Options = new AgentOptions();
            }

            public string Name { get; set; }
            public string AgentType { get; set; }
            public string AgentClass { get; set; }
            public string AgentAssembly { get; set; }
            public DatabaseInfo Database { get; set; }
            public AgentOptions Options { get; set; }

            internal static AgentInformation FromXml(XElement element, DatabaseInfo configDatabase)
            {
                XElement db = element.Element("database");
                AgentInformation info = new AgentInformation((string)element.Attribute("name"), (string)element.Attribute("agentType"),
                    (string)element.Attribute("agentClass"), (string)element.Attribute("assembly"),
                    db == null ? configDatabase : DatabaseInfo.FromXml(db));
                info.Options = AgentOptions.FromXml(element.Element("options"));
                return info;
            }

            internal XElement ToXml(DatabaseInfo configDatabase)
            {
                XElement element = new XElement("agent", new XAttribute("name", Name ?? string.Empty),
                    new XAttribute("agentType", AgentType ?? string.Empty), new XAttribute("agentClass", AgentClass ?? string.Empty),
                    new XAttribute("assembly", AgentAssembly ?? string.Empty));
                if (Database != null && !Database.Equals(configDatabase)) element.Add(Database.ToXml("database"));
                element.Add(Options.ToXml());
                return element;
            }
        }
    }
}
