using System;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.Common
{
    /// <summary>
    /// What a running agent knows of itself: name, type, options and its database login. Lives in
    /// this assembly (namespace GalraNo.Interfaces.Common, where its callers name it) because it is
    /// built from the agent options of RosettaMgr.
    /// </summary>
    [Serializable]
    public partial class AgentInfo
    {
        public delegate void StatusChangedEventHandler(object sender, EventArgs e);

        public event StatusChangedEventHandler StatusChanged;

        private bool running;

        public AgentInfo(string name, string agentType, AgentOptions options, string dsn, string userId, string password)
            : this(name, agentType, options, dsn, userId, password, null)
        {
        }

        public AgentInfo(string name, string agentType, AgentOptions options, string dsn, string userId, string password, object logWriter)
        {
            Name = name;
            AgentType = agentType;
            Options = options ?? new AgentOptions();
            DSN = dsn;
            UserID = userId;
            Password = password;
            LogWriter = logWriter;
            Metrics = new AgentMetrics();
        }

        /// <summary>
        /// An agent run by a tool rather than by the service (the holding-tank migration): its settings come from
        /// the configuration it is given.
        /// </summary>
        public AgentInfo(string name, string agentType, GalraNo.Core.Configuration.IConfiguration configuration, string dsn, string userId, string password,
                         object logWriter, AgentBehaviorInfo.DirectionEnum direction, AgentBehaviorInfo.DTLFormatEnum dtlFormat,
                         AgentBehaviorInfo.ProcessingTypeEnum processingType)
            : this(name, agentType, null, dsn, userId, password, logWriter)
        {
            Configuration = configuration;
            Direction = direction;
            DTLFormat = dtlFormat;
            ProcessingType = processingType;
        }

        /// <summary>An agent built from its stored options (the holding tank's reprocessing, 146).</summary>
        public AgentInfo(string name, string agentType, AgentOptions options, string dsn, string userId, string password,
                         AgentBehaviorInfo.DirectionEnum direction, AgentBehaviorInfo.DTLFormatEnum dtlFormat,
                         AgentBehaviorInfo.ProcessingTypeEnum processingType)
            : this(name, agentType, options, dsn, userId, password, null)
        {
            Direction = direction;
            DTLFormat = dtlFormat;
            ProcessingType = processingType;
        }

        public GalraNo.Core.Configuration.IConfiguration Configuration { get; private set; }
        public AgentBehaviorInfo.DirectionEnum Direction { get; private set; }
        public AgentBehaviorInfo.DTLFormatEnum DTLFormat { get; private set; }
        public AgentBehaviorInfo.ProcessingTypeEnum ProcessingType { get; private set; }

        /// <summary>A new client on the agent's database, for the caller to dispose.</summary>
        public GalraNo.Data.DatabaseClient CreateDBClient()
        {
            return new GalraNo.Data.DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance, DSN, UserID, Password);
        }

        public string Name { get; private set; }
        public string AgentType { get; private set; }

        public AgentOptions Options { get; private set; }
        public string DSN { get; private set; }
        public string UserID { get; private set; }
        public string Password { get; private set; }
        public object LogWriter { get; private set; }
        public AgentMetrics Metrics { get; private set; }

        /// <summary>Setting it to another value raises StatusChanged.</summary>
        public bool IsRunning
        {
            get { return running; }
            set
            {
                if (running == value) return;
                running = value;
                StatusChangedEventHandler handler = StatusChanged;
                if (handler != null) handler(this, EventArgs.Empty);
            }
        }
    }
}
