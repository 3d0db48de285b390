using System;
using System.IO;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Core.Logging.Extensions;

namespace GalraNo.GaldaRel
{
    /// <summary>
    /// GaldaRel's implementation for application logging
    /// </summary>
    public class GaldaRelApplicationLogger
    {
        private const string CFG_ENABLE_LOG_FILE = "EnableLogFile",
                             CFG_LOG_FILE_DIR = "LogFileDir",
                             CFG_LOG_FILE_NAME = "LogFileName",
                             CFG_LOG_LEVEL = "LoggingLevel",
                             CFG_LOG_RETENSION = "LogRetensionPeriod", //This IS spelled wrong in the configuration files.
                             CFG_ENABLE_LOG_ENCRYPTION = "EnableLogEncryption";

        XLogWriter m_LogWriter;
        private bool m_EnableLogging = true;
        private string m_LogDirectory = UtilityFunctions.GetExecutableFolder(true);
        private string m_LogFileName = "BRILELIXQueueProcessor_";
        private LogLevel m_LoggingLevel = LogLevel.Warning;
        private string m_LastErrorMessage = "";
        private bool m_EnableLogEncryption = true;

        /// <summary>
        /// Initializes the logging for the GaldaRel application.
        /// </summary>
        public GaldaRelApplicationLogger()
        {
            Initialize(String.Empty);
        }

        /// <summary>
        /// Initializes the logging for the GaldaRel application with the provided name.
        /// This logFileName is overridden by any existing log file name in the configuration file.
        /// </summary>
        /// <param name="defaultLogFileName">Name of the default log file.</param>
        public GaldaRelApplicationLogger(string DefaultLogFileName)
        {
            Initialize(DefaultLogFileName);
        }

        /// <summary>
        /// Reads the app settings once at construction. Any failure stops the rest of setup, so
        /// logging may never start; the reason is kept in LastErrorMessage.
        /// </summary>
        private void Initialize(string DefaultLogFileName)
        {
            try
            {
                m_EnableLogging = UtilityFunctions.ConvertToBool(System.Configuration.ConfigurationManager.AppSettings[CFG_ENABLE_LOG_FILE]);
                // The directory is concatenated directly with the file name below, so it must end
                // with a separator.
                m_LogDirectory = UtilityFunctions.NormalizePath(System.Configuration.ConfigurationManager.AppSettings[CFG_LOG_FILE_DIR]);
                if (!string.IsNullOrEmpty(DefaultLogFileName))
                {
                    m_LogFileName = DefaultLogFileName;
                }
                else
                {
                    // With no default name and no setting the name becomes null, and the log path
                    // is then the directory plus ".log".
                    m_LogFileName = System.Configuration.ConfigurationManager.AppSettings[CFG_LOG_FILE_NAME];
                }
                // A missing setting converts to 0, which leaves only admin logging on.
                m_LoggingLevel = (LogLevel)(Convert.ToInt32(System.Configuration.ConfigurationManager.AppSettings[CFG_LOG_LEVEL]));
                try
                {
                    m_EnableLogEncryption = UtilityFunctions.ConvertToBool(System.Configuration.ConfigurationManager.AppSettings[CFG_ENABLE_LOG_ENCRYPTION]);
                }
                catch
                {
                    m_EnableLogEncryption = true;
                }

                if (!System.IO.Directory.Exists(m_LogDirectory))
                {
                    System.IO.Directory.CreateDirectory(m_LogDirectory);
                }

                // Each level also enables all lower ones, e.g. 4 turns on Fatal, Critical, Error
                // and Warning.
                Logger.LevelSettings.LogFatal = (int)m_LoggingLevel >= (int)LogLevel.LogFatal;
                Logger.LevelSettings.LogCritial = (int)m_LoggingLevel >= (int)LogLevel.LogCritial;
                Logger.LevelSettings.LogError = (int)m_LoggingLevel >= (int)LogLevel.LogError;
                Logger.LevelSettings.LogWarning = (int)m_LoggingLevel >= (int)LogLevel.LogWarning;
                Logger.LevelSettings.LogInfo = (int)m_LoggingLevel >= (int)LogLevel.LogInfo;
                Logger.LevelSettings.LogTrace = (int)m_LoggingLevel >= (int)LogLevel.LogTrace;
                Logger.LevelSettings.LogProtocol = (int)m_LoggingLevel >= (int)LogLevel.LogProtocol;
                Logger.LevelSettings.LogSQL = (int)m_LoggingLevel >= (int)LogLevel.LogSQL;
                Logger.LevelSettings.LogAdmin = (int)m_LoggingLevel >= 0;

                string LogRetensionInDays = System.Configuration.ConfigurationManager.AppSettings[CFG_LOG_RETENSION];
                if (!string.IsNullOrEmpty(LogRetensionInDays))
                {
                    int daysToKeep = Convert.ToInt32(LogRetensionInDays);

                    // Zero or negative values leave the logger's existing retention.
                    if (daysToKeep > 0)
                    {
                        Logger.ArchiveDaysToKeep = daysToKeep;
                    }
                }

                ExceptionHandler.EnableLogging = true;
                ExceptionHandler.ShowGUI = false;
                // The writer is handed to Logger and not stored in m_LogWriter, so StopLogging has
                // no writer of its own to dispose.
                if (m_EnableLogging)
                {
                    XLogWriter lw = new XLogWriter(m_LogFileName, m_LogDirectory + m_LogFileName + ".log", m_EnableLogEncryption);
                    Logger.StartLogging(lw);
                }
                
            }
            catch (Exception ex)
            {
                m_LastErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);
            }
        }

        /// <summary>
        /// Gets a value indicating if the Logger was enabled or not.
        /// </summary>
        /// <value><c>True</c> if enabled,
        /// <c>false</c> otherwise.</value>
        public bool Enabled
        {
            get { return m_EnableLogging; }
        }

        /// <summary>
        /// Gets the directory in which GaldaRel is logging information.
        /// </summary>
        /// <value>The directory to which GaldaRel logs information.</value>
        public string LoggingDirecotory
        {
            get { return m_LogDirectory; }
        }

        /// <summary>
        /// Gets the base name to which all GaldaRel log files are appended and created.
        /// </summary>
        /// <value>The base name of the GaldaRel log files.</value>
        /// <remarks>Note: This file name is not used for logging, but GaldaRel log files are appended to this name, such as 
        /// NX1MDQueueProcessor_20090727_0000.log where this name is: NX1MDQueueProcessor.</remarks>/
        public string LogFileName
        {
            get { return m_LogFileName; }
        }

        /// <summary>
        /// Gets the level threshold of events for logging.
        /// </summary>
        /// <value>The level threshold of events for logging.</value>
        public LogLevel EventLevelThreshold
        {
            get { return m_LoggingLevel; }
        }

        /// <summary>
        /// an error message generated from failed configuration
        /// </summary>
        public string LastErrorMessage
        {
            get { return m_LastErrorMessage; }
        }

        /// <summary>
        /// Stops the logging.
        /// </summary>
        public void StopLogging()
        {
            if (m_LogWriter != null)
            {
                m_LogWriter.Dispose();
            }
            m_LogWriter = null;
            Logger.StopLogging();
        }
    }
}
