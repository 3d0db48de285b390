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
}
