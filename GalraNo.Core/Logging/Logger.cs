using System;
using System.Collections.Generic;

namespace GalraNo.Core.Logging
{
    /// <summary>
    /// The process-wide logger. StartLogging registers a writer under its name; the first writer started
    /// (while none is the default) becomes the default log target. Messages name their target by writer
    /// or by name, else they go to the default target. A level switched off in LevelSettings is dropped.
    /// </summary>
    public static class Logger
    {
        private static readonly object s_Lock = new object();
        private static readonly Dictionary<string, LogWriter> s_Writers = new Dictionary<string, LogWriter>(StringComparer.OrdinalIgnoreCase);
        private static readonly LogEvents s_LogEvents = new LogEvents();
        private static LogWriter s_Default;

        public static LevelSettings LevelSettings
        {
            get { return LevelSettings.Instance; }
        }

        /// <summary>How many days archived log files are kept; 0 or less keeps them all.</summary>
        public static int ArchiveDaysToKeep { get; set; }

        public static LogEvents LogEvents
        {
            get { return s_LogEvents; }
        }

        /// <summary>True while a default writer is started.</summary>
        public static bool Logging
        {
            get { lock (s_Lock) return s_Default != null; }
        }

        /// <summary>The name of the default writer (null when logging is stopped).</summary>
        public static string DefaultLogTarget
        {
            get { lock (s_Lock) return s_Default == null ? null : s_Default.logName; }
        }

        public static void StartLogging(LogWriter writer)
        {
            if (writer == null)
                throw new ArgumentNullException("writer");
            lock (s_Lock)
            {
                s_Writers[writer.logName ?? string.Empty] = writer;
                if (s_Default == null || s_Default.IsDisposed)
                    s_Default = writer;
            }
        }

        public static void StopLogging()
        {
            lock (s_Lock)
            {
                s_Writers.Clear();
                s_Default = null;
            }
        }

        /// <summary>Stops logging; writes are synchronous, so nothing is left to wait for.</summary>
        public static void StopLogging(int timeout)
        {
            StopLogging();
        }

        public static LogWriter FindLogWriter(string name)
        {
            LogWriter writer;
            lock (s_Lock)
                return name != null && s_Writers.TryGetValue(name, out writer) && !writer.IsDisposed ? writer : null;
        }

        internal static void RemoveWriter(LogWriter writer)
        {
            lock (s_Lock)
            {
                string key = writer.logName ?? string.Empty;
                LogWriter found;
                if (s_Writers.TryGetValue(key, out found) && found == writer)
                    s_Writers.Remove(key);
                if (s_Default == writer)
                    s_Default = null;
            }
        }

        public static void LogQueueMessage(QueueMsg msg)
        {
            if (msg == null || !LevelSettings.IsEnabled(msg.level))
                return;
            LogWriter writer;
            lock (s_Lock)
                writer = msg.logName != null ? FindLogWriter(msg.logName) ?? s_Default : s_Default;
            Write(writer, msg);
        }

        private static void Log(LogWriter writer, LogLevel level, string message)
        {
            if (!LevelSettings.IsEnabled(level))
                return;
            if (writer == null)
                lock (s_Lock) writer = s_Default;
            Write(writer, new QueueMsg(message, level, writer == null ? null : writer.logName, null));
        }

        private static void Log(string target, LogLevel level, string message)
        {
            if (!LevelSettings.IsEnabled(level))
                return;
            Log(FindLogWriter(target), level, message);
        }

        private static void Write(LogWriter writer, QueueMsg msg)
        {
            if (writer != null && !writer.IsDisposed)
            {
                try
                {
                    writer.WriteMessage(msg);
                }
                catch (Exception ex)
                {
                    // A failing log write never reaches the caller; it is reported through LogException.
                    s_LogEvents.OnLogException(new QueueMsg(ex.Message, LogLevel.ERR, msg.logName, null));
                    return;
                }
            }
            s_LogEvents.OnMessageLogged(msg);
        }

        public static void Trace(string message) { Log((LogWriter)null, LogLevel.TRC, message); }
        public static void Trace(string target, string message) { Log(target, LogLevel.TRC, message); }
        public static void Trace(LogWriter writer, string message) { Log(writer, LogLevel.TRC, message); }

        public static void Debug(string message) { Log((LogWriter)null, LogLevel.TRC, message); }

        public static void Info(string message) { Log((LogWriter)null, LogLevel.INF, message); }
        public static void Info(string target, string message) { Log(target, LogLevel.INF, message); }
        public static void Info(LogWriter writer, string message) { Log(writer, LogLevel.INF, message); }

        public static void Warning(string message) { Log((LogWriter)null, LogLevel.WRN, message); }
        public static void Warning(string target, string message) { Log(target, LogLevel.WRN, message); }
        public static void Warning(LogWriter writer, string message) { Log(writer, LogLevel.WRN, message); }

        public static void Error(string message) { Log((LogWriter)null, LogLevel.ERR, message); }
        public static void Error(string target, string message) { Log(target, LogLevel.ERR, message); }
        public static void Error(LogWriter writer, string message) { Log(writer, LogLevel.ERR, message); }

        public static void Critical(string message) { Log((LogWriter)null, LogLevel.CRT, message); }
        public static void Critical(LogWriter writer, string message) { Log(writer, LogLevel.CRT, message); }

        public static void Fatal(string message) { Log((LogWriter)null, LogLevel.FAT, message); }

        public static void Protocol(string message) { Log((LogWriter)null, LogLevel.PRO, message); }
        public static void Protocol(string target, string message) { Log(target, LogLevel.PRO, message); }
        public static void Protocol(LogWriter writer, string message) { Log(writer, LogLevel.PRO, message); }

        public static void SQL(LogWriter writer, string message) { Log(writer, LogLevel.SQL, message); }
    }

    /// <summary>Finds the writers started through Logger.</summary>
    public class LogProvider
    {
        private static readonly LogProvider s_Instance = new LogProvider();

        public static LogProvider Instance
        {
            get { return s_Instance; }
        }

        public bool Logging
        {
            get { return Logger.Logging; }
        }

        public LogWriter FindLogWriter(string name)
        {
            return Logger.FindLogWriter(name);
        }

        public XMLLogWriter FindXmlLogWriter(string name)
        {
            return Logger.FindLogWriter(name) as XMLLogWriter;
        }
    }

    /// <summary>An ICoreLogger writing to the writer started under a log target name.</summary>
    public class LogWriterWrapper : ICoreLogger
    {
        private readonly string m_Target;

        public LogWriterWrapper(string logTarget)
        {
            m_Target = logTarget;
        }

        public void Trace(string message) { Logger.Trace(m_Target, message); }
        public void Info(string message) { Logger.Info(m_Target, message); }
        public void Warning(string message) { Logger.Warning(m_Target, message); }
        public void Error(string message) { Logger.Error(m_Target, message); }
        public void Critical(string message) { Logger.Critical(Logger.FindLogWriter(m_Target), message); }
        public string LoggerName { get { return m_Target; } }
    }

    /// <summary>An ICoreLogger that drops every message.</summary>
    public class NullLogWriterWrapper : ICoreLogger
    {
        public void Trace(string message) { }
        public void Info(string message) { }
        public void Warning(string message) { }
        public void Error(string message) { }
        public void Critical(string message) { }
        public string LoggerName { get { return null; } }
    }

    /// <summary>Where archived log files go: LogFiles\LogArchive beside the program.</summary>
    public class LogArchiveManager
    {
        private static readonly LogArchiveManager s_Instance = new LogArchiveManager();

        public static LogArchiveManager Instance
        {
            get { return s_Instance; }
        }

        public string LogArchivePath
        {
            get { return System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LogFiles", "LogArchive"); }
        }
    }

    /// <summary>Whether XML logs are written encrypted.</summary>
    public class LogEncryptionManager
    {
        private static readonly LogEncryptionManager s_Instance = new LogEncryptionManager();

        public static LogEncryptionManager Instance
        {
            get { return s_Instance; }
        }

        public bool UseEncryptionForLogging
        {
            get { return true; }
        }
    }
}
