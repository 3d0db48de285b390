using System;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.Common
{
    /// <summary>
    /// The agent as the HIE gateway's agent proxies run it: made from a connection string and a log
    /// writer, logging through that writer, counting its holding-tank messages.
    /// </summary>
    public partial class AgentInfo : IDisposable
    {
        public AgentInfo(string name, string agentType, AgentOptions options, string connectionString, object logWriter,
                         AgentBehaviorInfo.DirectionEnum direction, AgentBehaviorInfo.DTLFormatEnum dtlFormat,
                         AgentBehaviorInfo.ProcessingTypeEnum processingType)
            : this(name, agentType, options, null, null, null, logWriter)
        {
            ConnectionString = connectionString;
            Direction = direction;
            DTLFormat = dtlFormat;
            ProcessingType = processingType;
        }

        /// <summary>The agent's database connection string, where it was made from one.</summary>
        public string ConnectionString { get; private set; }

        /// <summary>The agent type's name (as AgentType).</summary>
        public string Type
        {
            get { return AgentType; }
        }

        /// <summary>The agent's database look-ups.</summary>
        public Lookup Lookup
        {
            get { return lookup ?? (lookup = new Lookup(this)); }
        }

        private Lookup lookup;

        // What the engine's processors keep of the message being processed (the person it is for,
        // the master files and appointment history read for it); an import clears them after each
        // message.
        public object ActivePerson { get; set; }

        public object MasterFileList { get; set; }

        public object PatAptHistCollection { get; set; }

        /// <summary>
        /// The agent's interface id: intrf_interface_ids.interface_id of the row named as the agent;
        /// Guid.Empty when the agent has no row there.
        /// </summary>
        public Guid Id
        {
            get
            {
                if (!id.HasValue)
                {
                    using (GalraNo.Data.DatabaseClient db = CreateDBClient())
                    {
                        Guid value;
                        id = Guid.TryParse(db.ExecuteSmartValue("SELECT interface_id FROM intrf_interface_ids WHERE interface_name = @interface_name",
                            new GalraNo.Data.SmartParam("@interface_name", Name)).GetString(), out value) ? value : Guid.Empty;
                    }
                }
                return id.Value;
            }
        }

        private Guid? id;

        /// <summary>What the agent logged while it ran (kept for the queue entry's activity record).</summary>
        public AgentActivity Activity
        {
            get { return activity; }
        }

        private readonly AgentActivity activity = new AgentActivity();

        /// <summary>The external system of the message being processed.</summary>
        public string ExternalSystemID { get; set; }

        public AgentMetrics AgentMetrics
        {
            get { return Metrics; }
        }

        public void IncrementHoldingTankCount()
        {
            Metrics.HoldingTankCount++;
        }

        public void Trace(string message)
        {
            Write(LogLevel.TRC, message);
        }

        public void Info(string message)
        {
            Write(LogLevel.INF, message);
        }

        public void Warning(string message)
        {
            Write(LogLevel.WRN, message);
        }

        public void Error(string message)
        {
            Write(LogLevel.ERR, message);
        }

        /// <summary>Closes the agent's log writer.</summary>
        public void Dispose()
        {
            var disposable = LogWriter as IDisposable;
            if (disposable != null) disposable.Dispose();
        }

        private void Write(LogLevel level, string message)
        {
            activity.Add(level, message);
            var writer = LogWriter as LogWriter;
            var coreLogger = LogWriter as ICoreLogger;
            if (writer != null)
            {
                switch (level)
                {
                    case LogLevel.TRC: Logger.Trace(writer, message); break;
                    case LogLevel.INF: Logger.Info(writer, message); break;
                    case LogLevel.WRN: Logger.Warning(writer, message); break;
                    default: Logger.Error(writer, message); break;
                }
            }
            else if (coreLogger != null)
            {
                switch (level)
                {
                    case LogLevel.TRC: coreLogger.Trace(message); break;
                    case LogLevel.INF: coreLogger.Info(message); break;
                    case LogLevel.WRN: coreLogger.Warning(message); break;
                    default: coreLogger.Error(message); break;
                }
            }
        }
    }

    /// <summary>The entries an agent logged, in order; Serialize gives them as one text.</summary>
    [Serializable]
    public class AgentActivity
    {
        private readonly System.Collections.Generic.List<ActivityEntry> activityList = new System.Collections.Generic.List<ActivityEntry>();

        internal void Add(LogLevel level, string message)
        {
            lock (activityList)
            {
                activityList.Add(new ActivityEntry(DateTime.Now, level, message));
            }
        }

        public string Serialize()
        {
            var text = new System.Text.StringBuilder();
            lock (activityList)
            {
                foreach (ActivityEntry entry in activityList)
                {
                    text.AppendFormat("{0:yyyy-MM-dd HH:mm:ss.fff} {1} {2}", entry.Time, entry.Level, entry.Message).AppendLine();
                }
            }
            return text.ToString();
        }
    }

    /// <summary>One logged entry of an agent's activity.</summary>
    [Serializable]
    public class ActivityEntry
    {
        public ActivityEntry(DateTime time, LogLevel level, string message)
        {
            Time = time;
            Level = level;
            Message = message;
        }

        public DateTime Time { get; private set; }

        public LogLevel Level { get; private set; }

        public string Message { get; private set; }
    }
}
