using System;

namespace GalraNo.Interfaces.Common.Remoting
{
    /// <summary>The database an agent works on, as shown to the consoles.</summary>
    [Serializable]
    public class DSNSummary
    {
        public DSNSummary()
            : this(string.Empty, string.Empty, string.Empty)
        {
        }

        public DSNSummary(string dsn, string server, string database)
        {
            DSN = dsn;
            Server = server;
            Database = database;
        }

        public string DSN { get; private set; }
        public string Server { get; private set; }
        public string Database { get; private set; }
    }

    /// <summary>
    /// One agent's state as the service sends it to its consoles and monitor (copied by value).
    /// </summary>
    [Serializable]
    public class AgentSummary
    {
        public AgentSummary(string name, DSNSummary dsn, bool isRunning, bool isValid)
        {
            Name = name;
            DSN = dsn;
            IsRunning = isRunning;
            IsValid = isValid;
            Metrics = new AgentMetrics();
            LastActivity = DateTime.Now;
        }

        public string Name { get; private set; }
        public DSNSummary DSN { get; private set; }
        public bool IsRunning { get; set; }
        public bool IsValid { get; set; }
        /// <summary>Whether the agent's class could be loaded (the consoles' name for IsValid).</summary>
        public bool IsValidClass { get { return IsValid; } set { IsValid = value; } }
        public AgentMetrics Metrics { get; set; }
        /// <summary>When the agent last processed or queued a message.</summary>
        public DateTime LastActivity { get; set; }
        /// <summary>The agent's recent log text, as the console shows it.</summary>
        public AgentLog AgentLog { get; set; } = new AgentLog();

        /// <summary>Takes another summary's state (all but the name) into this one.</summary>
        public void Update(AgentSummary other)
        {
            DSN = other.DSN;
            IsRunning = other.IsRunning;
            IsValid = other.IsValid;
            Metrics = other.Metrics;
            LastActivity = other.LastActivity;
            AgentLog = other.AgentLog;
        }
    }

    /// <summary>An agent's recent log text.</summary>
    [Serializable]
    public class AgentLog
    {
        public string Log { get; set; } = string.Empty;
    }

    /// <summary>Callbacks of the main Rosetta service to a console.</summary>
    public interface IRosettaClientEventHandler
    {
        void UpdateAgentSummary(AgentSummary agentSummary);
        void ServiceClosing();
    }
}
