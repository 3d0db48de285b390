using System;
using System.Diagnostics;

namespace GalraNo.Core.Logging
{
    /// <summary>
    /// Times the block of a using statement and, when it ends, logs how long the named operation took
    /// to the given log target (at Trace unless a level is given).
    /// </summary>
    public sealed class DurationTimer : IDisposable
    {
        private readonly string m_Name;
        private readonly string m_LogTarget;
        private readonly LogLevel m_Level;
        private readonly Stopwatch m_Watch;

        public DurationTimer(string name, string logTarget)
            : this(name, logTarget, (int)LogLevel.Trace)
        {
        }

        public DurationTimer(string name, string logTarget, LogLevel level)
            : this(name, logTarget, (int)level)
        {
        }

        public DurationTimer(string name, string logTarget, int level)
        {
            m_Name = name;
            m_LogTarget = logTarget;
            m_Level = (LogLevel)level;
            m_Watch = Stopwatch.StartNew();
        }

        /// <summary>The time since the timer started.</summary>
        public TimeSpan Elapsed
        {
            get { return m_Watch.Elapsed; }
        }

        public void Dispose()
        {
            if (!m_Watch.IsRunning)
                return;
            m_Watch.Stop();
            string message = string.Format("{0} took {1} ms", m_Name, m_Watch.ElapsedMilliseconds);
            switch (m_Level)
            {
                case LogLevel.FAT:
                case LogLevel.CRT:
                case LogLevel.ERR:
                    Logger.Error(m_LogTarget, message);
                    break;
                case LogLevel.WRN:
                    Logger.Warning(m_LogTarget, message);
                    break;
                case LogLevel.INF:
                    Logger.Info(m_LogTarget, message);
                    break;
                default:
                    Logger.Trace(m_LogTarget, message);
                    break;
            }
        }
    }
}
