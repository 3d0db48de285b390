/*
 * Adapts the static Logger from GalraNo.Core.Logging to ILoggingService. A static method turns a
 * comma-separated list of level names into the Logger's process-wide LevelSettings flags, so it
 * affects every instance at once. Each instance keeps only a target name. Its Error, Info, Trace
 * and Warning members format the message when arguments are given, prefix it with the current
 * managed thread id, and pass it with the target to the Logger method of the same level.
 */
using System;
using System.Linq;
using System.Text;
using System.Threading;
using GalraNo.Core.Logging;

namespace GalraNo.PatientPortal.Common
{
    /// <summary>
    /// Wrap GalraNo.Core.Logging in the ILoggingService interface 
    /// </summary>
    [Serializable]
    public sealed class CoreLoggingService : ILoggingService
    {
        /// <summary>
        /// Target name passed as the first argument of every Logger call; the parameterless
        /// constructor sets it to "Default".
        /// </summary>
        private string m_Target;

        /// <summary>
        /// Sets the level settings from string.
        /// </summary>
        /// <param name="configString">The config string.</param>
        /// <remarks>
        /// <para>Enables logging according to the comma-separated level names passed in</para>
        /// --or--
        /// <para>Enables all levels if configString contains '*'</para>
        /// </remarks>
        public static void SetLevelSettingsFromString(string configString)
        {
            // A null configString throws here. Pieces are trimmed before matching, so " error ,
            // Trace" yields "error" and "Trace" and turns on only LogError and LogTrace; an empty
            // string yields one empty piece, which matches nothing and leaves every level off.
            string[] entries = configString.Split(',');
            string[] stuff = entries.Select(x => x.Trim()).ToArray();
            // An exact "*" piece wins over any other names and returns before the flags are
            // cleared; a piece such as "a*" is not a match and is ignored like any unknown name.
            if (stuff.Contains("*"))
            {
                Logger.LevelSettings.EnableAllLevels();
                return;
            }
            // Every flag is cleared first so that only the listed levels stay on; without this,
            // levels turned on by an earlier call would persist.
            Logger.LevelSettings.LogAdmin = false;
            Logger.LevelSettings.LogCritial = false;
            Logger.LevelSettings.LogError = false;
            Logger.LevelSettings.LogFatal = false;
            Logger.LevelSettings.LogInfo = false;
            Logger.LevelSettings.LogProtocol = false;
            Logger.LevelSettings.LogSQL = false;
            Logger.LevelSettings.LogTrace = false;
            Logger.LevelSettings.LogWarning = false;
            foreach (string item in stuff)
            {
                // Names match case-insensitively, unknown names are skipped, and a repeated name
                // just sets the same flag again; each match continues straight to the next piece.
                if (item.Equals("Admin", StringComparison.OrdinalIgnoreCase))
                {
                    Logger.LevelSettings.LogAdmin = true;
                    continue;
                }
                if (item.Equals("Critical", StringComparison.OrdinalIgnoreCase))
                {
                    Logger.LevelSettings.LogCritial = true;
                    continue;
                }
                if (item.Equals("Error", StringComparison.OrdinalIgnoreCase))
                {
                    Logger.LevelSettings.LogError = true;
                    continue;
                }
                if (item.Equals("Fatal", StringComparison.OrdinalIgnoreCase))
                {
                    Logger.LevelSettings.LogFatal = true;
                    continue;
                }
                if (item.Equals("Info", StringComparison.OrdinalIgnoreCase))
                {
                    Logger.LevelSettings.LogInfo = true;
                    continue;
                }
                if (item.Equals("Protocol", StringComparison.OrdinalIgnoreCase))
                {
                    Logger.LevelSettings.LogProtocol = true;
                    continue;
                }
                if (item.Equals("SQL", StringComparison.OrdinalIgnoreCase))
                {
                    Logger.LevelSettings.LogSQL = true;
                    continue;
                }
                if (item.Equals("Trace", StringComparison.OrdinalIgnoreCase))
                {
                    Logger.LevelSettings.LogTrace = true;
                    continue;
                }
                if (item.Equals("Warning", StringComparison.OrdinalIgnoreCase))
                {
                    Logger.LevelSettings.LogWarning = true;
                    continue;
                }
            }
        }

        /// <summary>
        /// Create an instance of <see cref="CoreLoggingService"/>
        /// </summary>
        public CoreLoggingService()
            : this("Default")
        {
        }

        /// <summary>
        /// Create an instance of <see cref="CoreLoggingService"/>
        /// </summary>
        /// <param name="target">name of the log target passed to GalraNo.Core.Logging.Logger</param>
        public CoreLoggingService(string target)
        {
            m_Target = target;
        }

        /// <summary>
        /// Prefix a message with the managed thread id of the current thread
        /// </summary>
        /// <param name="msg">The message.</param>
        /// <returns>The prefixed message.</returns>
        private string PrefixMessage(string msg)
        {
            // Example: on managed thread 7, "started" becomes "[7] started".
            StringBuilder x = new StringBuilder();

            x.Append("[");
            x.Append(Thread.CurrentThread.ManagedThreadId);
            x.Append("] ");
            x.Append(msg);

            return x.ToString();
        }

        #region ILoggingService Members

        void ILoggingService.Close()
        {
            // StopLogging takes no target, so closing one instance is not limited to its own
            // target.
            Logger.StopLogging();
        }

        void ILoggingService.Error(string msg)
        {
            Logger.Error(m_Target, PrefixMessage(msg));
        }

        void ILoggingService.Error(string msg, params object[] args)
        {
            // The message is formatted before the prefix is added, so braces in msg act as
            // placeholders while the thread prefix never does; a format error throws before
            // anything reaches the Logger.
            Logger.Error(m_Target, PrefixMessage(String.Format(msg, args)));
        }

        void ILoggingService.Info(string msg)
        {
            Logger.Info(m_Target, PrefixMessage(msg));
        }

        void ILoggingService.Info(string msg, params object[] args)
        {
            Logger.Info(m_Target, PrefixMessage(String.Format(msg, args)));
        }

        void ILoggingService.Trace(string msg)
        {
            Logger.Trace(m_Target, PrefixMessage(msg));
        }

        void ILoggingService.Trace(string msg, params object[] args)
        {
            Logger.Trace(m_Target, PrefixMessage(String.Format(msg, args)));
        }

        void ILoggingService.Warning(string msg)
        {
            Logger.Warning(m_Target, PrefixMessage(msg));
        }

        void ILoggingService.Warning(string msg, params object[] args)
        {
            Logger.Warning(m_Target, PrefixMessage(String.Format(msg, args)));
        }

        #endregion
    }
}
