using System;
using System.Collections;

namespace GalraNo.Core.Logging
{
    /// <summary>One log entry on its way to a log writer.</summary>
    public class QueueMsg
    {
        public string msg;
        public LogLevel level;
        public string logName;
        public Hashtable extraInfo;
        public DateTime dateTime;

        public QueueMsg(string message) : this(message, LogLevel.INF, null, null)
        {
        }

        public QueueMsg(string message, LogLevel level, string logName, Hashtable extraInfo)
        {
            this.msg = message;
            this.level = level;
            this.logName = logName;
            this.extraInfo = extraInfo;
            this.dateTime = DateTime.Now;
        }

        /// <summary>The three-letter text of the level, as written to a log file.</summary>
        public static string LevelText(LogLevel level)
        {
            switch (level)
            {
                case LogLevel.FAT: return "FAT";
                case LogLevel.CRT: return "CRT";
                case LogLevel.ERR: return "ERR";
                case LogLevel.WRN: return "WRN";
                case LogLevel.TRC: return "TRC";
                case LogLevel.PRO: return "PRO";
                case LogLevel.SQL: return "SQL";
                case LogLevel.ADM: return "ADM";
                default: return "INF";
            }
        }
    }

    public class LogEventArgs : EventArgs
    {
        public QueueMsg msg;

        public LogEventArgs(QueueMsg msg)
        {
            this.msg = msg;
        }
    }

    public delegate void LogEventHandler(object sender, LogEventArgs e);

    /// <summary>Events raised while messages are logged.</summary>
    public class LogEvents
    {
        public virtual event LogEventHandler MessageLogged;
        public virtual event LogEventHandler QueueSizeWarning;
        public virtual event LogEventHandler LogException;

        internal void OnMessageLogged(QueueMsg msg)
        {
            LogEventHandler handler = MessageLogged;
            if (handler != null)
                handler(this, new LogEventArgs(msg));
        }

        internal void OnLogException(QueueMsg msg)
        {
            LogEventHandler handler = LogException;
            if (handler != null)
                handler(this, new LogEventArgs(msg));
        }
    }
}
