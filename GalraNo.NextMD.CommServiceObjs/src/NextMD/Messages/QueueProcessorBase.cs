/*
 * Runs queue processing on a schedule. A one-second timer, and for client configs with file
 * watching also a directory monitor, both call PollNow. PollNow blocks overlapping runs, works out
 * the next due time from the config interval, calls the subclass's HandleMessageProcessing and
 * saves the last run time to the database. Construction sets up logging, loads settings, reads the
 * saved last run time and the database version, and wires the timer but leaves it off. Start and
 * Stop switch the timer and watcher, and m_IsRunning decides whether a finished poll restarts the
 * timer. Notifications go both to OnEvent subscribers and to the log, and helpers send
 * notification emails and build a resources report.
 */
using System;
using System.Net;
using System.IO;
using System.Data.Odbc;
using System.Text;
using System.Threading;
using System.Collections;
using System.Timers;
using System.Diagnostics;
using System.Collections.Generic;
using System.Configuration;
using System.Linq;

using GalraNo.Data.DataAccess;
using GalraNo.Core.Data;
using GalraNo.Core.Security;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Core.Network;

using GalraNo.NextMD;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Interfaces;
using GalraNo.NextMD.IOLib;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Engines;

namespace GalraNo.NextMD.Messages
{
    /// <summary>
    /// Subclasses supply the real work by overriding HandleMessageProcessing. The constructors cast
    /// the passed iQueueProcessorConfig to TConfigClass, so the config object must really be of
    /// that type.
    /// </summary>
    public abstract class QueueProcessorBase<TConfigClass> : iQueueProcessor where TConfigClass : iQueueProcessorConfig
    {
        /// <summary>
        /// Option key for the last run time, stored per processor Name and Config.InstanceName by
        /// FetchLastRunTime and SaveLastRunTime.
        /// </summary>
        const string ConfigLastRunTime = "Last Run Time";
        private Queue MessageQueue = new Queue();
        protected TConfigClass Config;
        private OdbcDataSource DataSource;
        /// <summary>
        /// Ticks every 1000 ms once started, but each tick only checks whether m_NextPollTime has
        /// passed. The real polling cadence comes from the config interval, and the timer only sets
        /// how often that due time is checked.
        /// </summary>
        private System.Timers.Timer m_Timer = new System.Timers.Timer();
        private DirectoryFileMonitor FileWatcher = new DirectoryFileMonitor();
        /// <summary>
        /// Placeholder until FetchLastRunTime replaces it with the stored value. After each
        /// successful poll it is set to that poll's start time and saved.
        /// </summary>
        protected DateTime m_LastRunTime = new DateTime(1980, 1, 1, 12, 0, 0);

        /// <summary>
        /// Built by SetupRosettaAgents and read by GetRosettaResourcesReport; it stays null until a
        /// subclass calls SetupRosettaAgents.
        /// </summary>
        protected NGRosettaProxy m_RosettaAgents;
        protected ServiceUserAccount m_ServiceAccount;

        /// <summary>
        /// The site GUIDs the heartbeat's messages are tagged with (task tracker and portal). No source
        /// gives their values: new ones, only uniqueness matters.
        /// </summary>
        protected const string BaseSiteGUIDTaskTracker = "5E1C2B7A-3F64-4C0E-9D21-7A8B6C4D2E10";

        protected const string BaseSiteGUIDNextMD = "9B3F6D12-8C47-4A5E-B0D3-1F2E4A6C8B90";

        /// <summary>The account the processor saves as (m_ServiceAccount).</summary>
        protected ServiceUserAccount ServiceAccount
        {
            get { return m_ServiceAccount; }
        }

        protected LogWriter m_LogWriter;
        protected string m_LogFileName;
        protected string m_LogName;
        private LogLevel m_LoggingLevel = LogLevel.LogInfo;
        private string m_Version;

        /// <summary>
        /// Text of the start time of the latest poll that got past the overlap guard. It is set
        /// before the work runs, so it changes even when that poll fails.
        /// </summary>
        private string m_LastPollTime = "";
        /// <summary>
        /// Set and cleared only by the PollNow call that took it under m_PollLock, which is the
        /// real guard against two polls at once.
        /// </summary>
        private bool m_IsPolling;
        /// <summary>
        /// Volatile because the timer and file-watcher threads read it in PollNow's finally block
        /// while Start and Stop write it.
        /// </summary>
        private volatile bool m_IsRunning;
        private readonly object m_PollLock = new object();
        /// <summary>
        /// Initialize overwrites this with one full period after construction, so the first
        /// scheduled poll waits that long unless PollNow(true) is called.
        /// </summary>
        private DateTime m_NextPollTime = new DateTime(1979, 1, 1, 12, 0, 0);
        private string m_Name;
        private bool m_EnableResMonitor;
        public event OnQueueProcessorEvent OnEvent;


        /// <summary>
        /// Uses config.Name as the processor name; the other constructor takes the name explicitly.
        /// Both hand everything to Initialize.
        /// </summary>
        public QueueProcessorBase(OdbcDataSource dsn, iQueueProcessorConfig config)
        {
            Initialize(dsn, config, config.Name);
        }

        public QueueProcessorBase(OdbcDataSource dsn, iQueueProcessorConfig config, string name)
        {
            Initialize(dsn, config, name);
        }

        /// <summary>
        /// The order matters. The logger starts before LoadSettings, so log paths and thresholds
        /// come from the config as it stood before loading. The database steps need the connection
        /// settings. The constructors discard the return value, so a failure shows only through
        /// HandleException.
        /// </summary>
        private bool Initialize(OdbcDataSource dsn, iQueueProcessorConfig config, string name)
        {
            bool flag = true;
            try
            {
                m_Name = name;
                Config = (TConfigClass)config;
                DataSource = dsn;
                m_ServiceAccount = new ServiceUserAccount();
    

                if (Config.EnableLogFile)
                {
                    StartLogger(config);
                }

                Config.LoadSettings();            
           
                 
                InitializeResourcesMonitor();
                if (Config.EnableLogFile)
                {
                    Logger.Info(m_LogWriter, config.ToString());
                }


                // A single connection serves the last-run lookup, the version read and the account
                // save, and the using block disposes it.
                using (ClientDatabaseConnection cdb = GetDBConnection())
                {
                    FetchLastRunTime(cdb);

                    // The client database version picks the Rosetta component directory in
                    // RosettaDirectoryLocation.
                    m_Version = cdb.Version.VersionNumber;
                    if (m_ServiceAccount == null) m_ServiceAccount = new ServiceUserAccount();

                    // The service account is saved only when the connection reports it is not the
                    // NextMD server database.
                    if (!cdb.IsNextMDServerDB)
                        m_ServiceAccount.Save(cdb, m_ServiceAccount);

                    m_NextPollTime = CalcNextPollingTime();
                }

                // The Elapsed handler is attached once here, with the timer left disabled; Start
                // turns it on.
                m_Timer.Enabled = false;
                m_Timer.Elapsed += new ElapsedEventHandler(OnTimerElapsed);
                m_Timer.Interval = 1000.0;
            }
            catch (Exception ex)
            {
                flag = false;
                HandleException(ex, "Initialize");
            }
            return flag;
        }


        private void EnableResMonitor()
        {
        }

        /// <summary>
        /// Resource monitoring stays off unless the EnableResMonitor appSetting is present and
        /// converts to true. Any exception while reading or converting also leaves it off.
        /// </summary>
        private void InitializeResourcesMonitor()
        {
            if (!m_EnableResMonitor)
            {
                // The option can be turned on by adding EnableResMonitor in the appSettings of the config file.
                try
                {
                    String val = ConfigurationManager.AppSettings["EnableResMonitor"];

                    if (!String.IsNullOrEmpty(val))
                        m_EnableResMonitor = UtilityFunctions.ConvertToBool(val);

                }
                catch
                {
                    m_EnableResMonitor = false;
                }
            }

            if (m_EnableResMonitor)
                EnableResMonitor();
        }

        /// <summary>
        /// Builds the log file path as the normalized LogDirectory plus LogTargetName plus ".log".
        /// For example, a directory "C:\Logs" and a name "Client1" give "C:\Logs\Client1.log". If
        /// reading or converting EnableLogEncryption throws, encryption stays on.
        /// </summary>
        private void StartLogger(iQueueProcessorConfig config)
        {
            bool EnableLogEncryption = true;

            m_LogName = Config.LogTargetName;
            m_LogFileName = Path.Combine(UtilityFunctions.NormalizePath(config.LogDirectory), m_LogName + ".log");

            try
            {
                string setting = System.Configuration.ConfigurationManager.AppSettings["EnableLogEncryption"];
                EnableLogEncryption = UtilityFunctions.ConvertToBool(setting);
            }
            catch
            {
                EnableLogEncryption = true;
            }

            // With an archive directory configured, it is created if absent and handed to the
            // writer; otherwise the writer gets no archive location.
            if (!string.IsNullOrEmpty(config.LogArchiveDirectory))
            {

                if (!Directory.Exists(config.LogArchiveDirectory))
                {

                    Directory.CreateDirectory(config.LogArchiveDirectory);

                }
                m_LogWriter = new XLogWriter(m_LogName, m_LogFileName, UtilityFunctions.NormalizePath(config.LogArchiveDirectory),
                    EnableLogEncryption);

            }
            else
            {

                m_LogWriter = new XLogWriter(m_LogName, m_LogFileName, EnableLogEncryption);

            }

            m_LoggingLevel = (LogLevel)config.LoggingEventThreshold;

            if (!Directory.Exists(config.LogDirectory))
            {
                Directory.CreateDirectory(config.LogDirectory);
            }

            // Logger.LevelSettings is shared through the Logger type, and these steps only ever
            // switch a flag on, never off. In one process, the most verbose threshold of any
            // processor therefore wins. A flag turns on when the threshold's numeric value is at
            // least that level's value.
            if (Config.EnableLogFile)
            {

                if (!Logger.LevelSettings.LogFatal)
                {

                    Logger.LevelSettings.LogFatal = (int)m_LoggingLevel >= (int)LogLevel.LogFatal;

                }

                if (!Logger.LevelSettings.LogCritial)
                {

                    Logger.LevelSettings.LogCritial = (int)m_LoggingLevel >= (int)LogLevel.LogCritial;


                }

                if (!Logger.LevelSettings.LogError)
                {

                    Logger.LevelSettings.LogError = (int)m_LoggingLevel >= (int)LogLevel.LogError;

                }

                if (!Logger.LevelSettings.LogWarning)
                {

                    Logger.LevelSettings.LogWarning = (int)m_LoggingLevel >= (int)LogLevel.LogWarning;

                }

                if (!Logger.LevelSettings.LogInfo)
                {

                    Logger.LevelSettings.LogInfo = (int)m_LoggingLevel >= (int)LogLevel.LogInfo;

                }

                if (!Logger.LevelSettings.LogTrace)
                {

                    Logger.LevelSettings.LogTrace = (int)m_LoggingLevel >= (int)LogLevel.LogTrace;

                }

                if (!Logger.LevelSettings.LogProtocol)
                {

                    Logger.LevelSettings.LogProtocol = (int)m_LoggingLevel >= (int)LogLevel.LogProtocol;

                }

                if (!Logger.LevelSettings.LogSQL)
                {

                    Logger.LevelSettings.LogSQL = (int)m_LoggingLevel >= (int)LogLevel.LogSQL;

                }

                if (!Logger.LevelSettings.LogAdmin)
                {

                    // Admin logging is tied to the LogAlways level rather than to a level of its
                    // own.
                    Logger.LevelSettings.LogAdmin = (int)m_LoggingLevel >= (int)LogLevel.LogAlways;

                }

            }

            // Exceptions are logged and no dialog is shown, because the processor runs without a
            // user interface.
            ExceptionHandler.EnableLogging = true;

            ExceptionHandler.ShowGUI = false;

            if (Config.EnableLogFile)
            {

                Logger.StartLogging(m_LogWriter);

            }
        }

        /// <summary>
        /// m_LogWriter is null when logging was never started. The empty catch absorbs that case
        /// and any other failure, so the finalizer cannot throw.
        /// </summary>
        ~QueueProcessorBase()
        {
            try
            {
                MessageQueue.Clear();
                MessageQueue = null;

                m_LogWriter.Dispose();
                m_LogWriter = null;
            }
            catch (Exception)
            { }
        }

        /// <summary>
        /// Maps the export path to a local folder through the machine's shares and watches that
        /// folder for new files. Each share is tried in three forms: the share itself, the share
        /// plus FILEEXPORT, and that second form with the machine name swapped for the DNS host
        /// name of "LocalHost". The first exact match wins. Comparison is by uppercased string
        /// equality, and every candidate ends with a separator, so the normalized export path must
        /// end with one too.
        /// </summary>
        protected void StartFileWatcher(string path)
        {
            try
            {
                // Start file watcher to recognize new update files
                // Each Share path contains FILEEXPORT dir, send this path to file watcher
                if (this.Config is QueueProcessorConfigClient && (this.Config as QueueProcessorConfigClient).EnableFileWatcher)
                {
                    GalraNo.Core.Network.ShareCollection _ShareCollection = new ShareCollection();
                    string _LocalPath = "";
                    string _ThisPath = string.Empty;

                    string _exportDir = GalraNo.NextMD.UtilityFunctions.NormalizePath(path.ToUpper());
 
                    if (this.Config.EnableLogFile)
                    {
                        Logger.Info(m_LogWriter, "Current Export Path : " + _exportDir);
                    }

                    foreach (Share _FileShare in _ShareCollection)
                    {

                        // Ex:  ShareRetriever - /SERVER/SHARE/FILEEXPORT
                        _ThisPath = _FileShare.ToString().ToUpper() + Path.DirectorySeparatorChar;
                        if (this.Config.EnableLogFile)
                        {
                            Logger.Info(m_LogWriter, "testing Share Path : " + _ThisPath);
                        }
                        if (_ThisPath.Equals(_exportDir))
                        {
                            _LocalPath = _FileShare.Path;
                            break;
                        }

                        // ShareRetriever - C:\Program Files\GalraNoNextMD
                        if (_LocalPath == "")
                        {
                            _ThisPath = _FileShare.ToString().ToUpper() + Path.DirectorySeparatorChar + "FILEEXPORT" + Path.DirectorySeparatorChar;
                            if (this.Config.EnableLogFile)
                            {
                                Logger.Info(m_LogWriter, "testing Share Path : " + _ThisPath);
                            }
                            if (_ThisPath.Equals(_exportDir))
                            {
                                // A match on the FILEEXPORT form watches the share's local path
                                // plus "FileExport", not the share root.
                                _LocalPath = _FileShare.Path + Path.DirectorySeparatorChar + "FileExport";
                                break;
                            }
                        }

                        // We had a situation coming up where the IP in the datasource settings of the LU didn't match the Server name or IP where the processors were installed.
                        // This should provide a logical work around. 
                        if (_LocalPath == "")
                        {
                            _ThisPath = _FileShare.ToString().ToUpper() + Path.DirectorySeparatorChar + "FILEEXPORT" + Path.DirectorySeparatorChar;
                            _ThisPath = _ThisPath.Replace(System.Environment.MachineName.ToUpper(), System.Net.Dns.GetHostEntry("LocalHost").HostName.ToUpper());
                            if (this.Config.EnableLogFile)
                            {
                                Logger.Info(m_LogWriter, "testing Share Path : " + _ThisPath);
                            }
                            if (_ThisPath.Equals(_exportDir))
                            {
                                _LocalPath = _FileShare.Path + Path.DirectorySeparatorChar + "FileExport";
                                break;
                            }
                        }

                        if (_LocalPath != "")
                        {
                            break;
                        }
                    }
                    if (this.Config.EnableLogFile)
                    {
                        Logger.Info(m_LogWriter, "Watching Local Path : " + _LocalPath);
                    }

                    // With no matching share, nothing is watched and only the empty path is
                    // logged.
                    if (_LocalPath != "")
                    {
                        if (this.Config.EnableLogFile)
                        {
                            Logger.Info(m_LogWriter, "Starting Watcher Thread : " + _LocalPath);
                        }
                        // Only files with the extensions txt, dat, xml or zip raise the event, and
                        // FileWatcher_OnIncomingFile handles it.
                        this.FileWatcher.NewFileEvent(_LocalPath, "txt|dat|xml|zip");
                        this.FileWatcher.OnIncomingFile += new DirectoryFileMonitor.IncomingFile(FileWatcher_OnIncomingFile);
                    }
                }
            }
            catch (Exception ex)
            {
                HandleException(ex, "StartFileWatcher");
            }

        }

        #region Common Properties/Methods

        public NGRosettaProxy RosettaAgents { get { return m_RosettaAgents; } }

        /// <summary>
        /// Each call builds a new proxy pointed at the version-specific Rosetta directory.
        /// </summary>
        public NGBizModelProxy CreateBizModel()
        {
            NGBizModelProxy agent = new NGBizModelProxy(Config, this, RosettaDirectoryLocation());
            return agent;
        }


        protected virtual string RosettaDirectoryLocation()
        {
            // Note that here we are accessing the Version from the client DB. What's missing is that there isn't a check against the Server DB. 

            return UtilityFunctions.RosettaDirectoryLocation(m_Version);

        }

        /// <summary>
        /// Any existing proxy is disposed before it is replaced. DBName joins the processor name
        /// and DSN; for example, "Claims" and "PracticeDB" give "Claims_PracticeDB".
        /// </summary>
        protected virtual void SetupRosettaAgents()
        {
            if (m_RosettaAgents != null)
                m_RosettaAgents.Dispose();

            m_RosettaAgents = new NGRosettaProxy(Config, this, RosettaDirectoryLocation(), null);

            m_RosettaAgents.DBName = Name + "_" + Config.DSNEntry.Dsn;

        }

        protected virtual void DisposeRosettaAgents()
        {
            if (m_RosettaAgents != null)
                m_RosettaAgents.Dispose();

        }

        public virtual bool IsPollingNow { get { return m_IsPolling; } }

        /// <summary>
        /// The setter stores the text first and then parses it with DateTime.Parse. An unparseable
        /// value throws after m_LastPollTime has already changed, leaving m_LastRunTime as it was.
        /// </summary>
        public string LastPollTime
        {
            get { return m_LastPollTime; }

            set
            {
                m_LastPollTime = value;
                m_LastRunTime = DateTime.Parse(value);
            }
        }

        public string Name { get { return m_Name; } set { m_Name = value; } }

        public string LogTargetName { get { return m_LogName; } }

        public LogWriter ProcessorLogWriter { get { return m_LogWriter; } }

        protected bool IsResourceMonitorEnabled
        {
            get
            {
                return m_EnableResMonitor;
            }
        }

        /// <summary>
        /// This cheap early exit avoids a nested log entry; PollNow(false) checks the overlap again
        /// under the lock.
        /// </summary>
        public virtual string PollNow()
        {

            if (IsPollingNow)
            {
                if (Config.EnableLogFile)
                {
                    Logger.Trace(m_LogWriter, "Is already polling");

                }

                return string.Empty;
            }

            return PollNow(false);
        }

        /// <summary>
        /// Returns an empty string whenever the poll is skipped: already polling, not yet due, no
        /// config or disabled. Otherwise it returns HandleMessageProcessing's message or the
        /// exception message. ignoreNextRunTime bypasses only the due-time check, not the Enabled
        /// or overlap checks. The started flag makes sure only the call that set m_IsPolling clears
        /// it.
        /// </summary>
        public virtual string PollNow(bool ignoreNextRunTime)
        {
            string message = string.Empty;
            bool started = false;
            try
            {
                if (IsPollingNow)
                {
                    if (Config.EnableLogFile)
                    {
                        Logger.Trace(m_LogWriter, "Is already polling");

                    }

                    return string.Empty;
                }

                if (!ignoreNextRunTime && DateTime.Now < m_NextPollTime)
                {
                    return string.Empty;
                }

                if (Config == null)
                    return string.Empty;

                if (!Config.Enabled)
                {
                    return string.Empty;
                }

                // Two threads, the timer and the file watcher, can both pass the unlocked
                // IsPollingNow check. The test-and-set under the lock lets only one of them
                // proceed.
                lock (m_PollLock)
                {
                    if (m_IsPolling)
                    {
                        return string.Empty;
                    }
                    m_IsPolling = true;
                    started = true;
                }
                // The timer is stopped while work runs so ticks don't pile up during a long poll.
                // The finally block starts it again on every path after this point while the
                // processor is running.
                m_Timer.Stop();
                m_LastPollTime = DateTime.Now.ToString();
                DateTime beginCurrent = DateTime.Now;
                // The next due time is computed when the poll starts, so the interval runs start
                // to start. With a 5-minute interval, a poll that starts at 10:00 and takes 2
                // minutes is next due at 10:05.
                m_NextPollTime = CalcNextPollingTime();
                
                if (Config.EnableLogFile)
                {
                    Logger.Trace(m_LogWriter, string.Format("last Run time {0}, Next Poll time {1}", beginCurrent.ToString(), m_NextPollTime.ToString()));

                }

                FireEvent("Starting Queue Processing " + m_Name, enumQueueProcessorMessageType.MsgPollingStart);

                message = HandleMessageProcessing();
                // A non-empty result without "SUCCESS" in any case counts as a failure. "3 sent -
                // Success" passes, while "Timeout" is thrown, so the last run time is neither
                // advanced nor saved.
                if (message != string.Empty && message.ToUpper().IndexOf("SUCCESS") < 0)
                {
                    throw new Exception(message);
                }
                // The saved time is when this run began, not when it ended.
                m_LastRunTime = beginCurrent;

                using (ClientDatabaseConnection cdb = GetDBConnection())
                {
                    SaveLastRunTime(cdb, m_ServiceAccount);
                }

                FireEvent("Finished Queue Processing " + m_Name, enumQueueProcessorMessageType.MsgPollingEnd);
            }
            catch (Exception ex)
            {
                HandleException(ex, "PollNow()");
                message = ex.Message;
            }
            finally
            {
                // If Stop ran during the poll, m_IsRunning is false and the timer stays stopped.
                if (started)
                {
                    m_IsPolling = false;
                    if (m_IsRunning)
                        m_Timer.Start();
                }
            }

            return message;
        }

        /// <summary>
        /// The base result is empty, which PollNow treats as success.
        /// </summary>
        protected virtual string HandleMessageProcessing()
        {
            return string.Empty;
        }

        #endregion

        #region interface methods

        /// <summary>
        /// With the config disabled, Start does nothing: no events fire and the timer stays off.
        /// Pause and Resume share this behaviour through Stop and Start.
        /// </summary>
        public virtual void Start()
        {
            try
            {
                if (!Config.Enabled)
                {
                    return;
                }


                FireEvent("Starting Queue Processor " + m_Name, enumQueueProcessorMessageType.MsgPending);
                FireEvent("Starting Queue Processor " + m_Name, enumQueueProcessorMessageType.MsgClientStatus);

                m_IsRunning = true;

                m_Timer.Start();
                if (this.Config is QueueProcessorConfigClient && (this.Config as QueueProcessorConfigClient).EnableFileWatcher)
                {
                    this.FileWatcher.Enable(true);
                }

            }
            catch (Exception ex)
            {
                HandleException(ex, "Start");
            }

        }

        public virtual void Stop()
        {
            try
            {
                if (!Config.Enabled)
                {
                    return;
                }


                FireEvent("Stopping Queue Processor " + m_Name, enumQueueProcessorMessageType.MsgClientStatus);

                // m_IsRunning is cleared before the timer stops, so a poll still in flight will
                // not restart the timer in its finally block.
                m_IsRunning = false;
                m_Timer.Stop();

                if (this.Config is QueueProcessorConfigClient && (this.Config as QueueProcessorConfigClient).EnableFileWatcher)
                {
                    this.FileWatcher.Enable(false);
                }


               
            }
            catch (Exception ex)
            {
                HandleException(ex, "Stop");
            }
        }

        public virtual void Pause()
        {
            Stop();
        }

        public virtual void Resume()
        {
            Start();
        }

        #endregion

        #region methods

        /// <summary>
        /// A new connection is returned on each call, and the caller disposes it, as the using
        /// blocks here do.
        /// </summary>
        protected virtual ClientDatabaseConnection GetDBConnection()
        {
            // This DB Connection always uses the config/log target name of the processor which for client processors is the "Client System Name"

            return new ClientDatabaseConnection(Config.DSNEntry, Config.DSNEntry.IsPortalServerDB, Config.LogTargetName);
        }

        /// <summary>
        /// Adds PollingPeriod in the configured unit to the current time, and any other interval
        /// value falls back to hours. For example, Minutes with a period of 15 at 09:00 gives
        /// 09:15.
        /// </summary>
        private DateTime CalcNextPollingTime()
        {
            switch (Config.Interval)
            {
                case PollingInterval.Seconds:
                    return DateTime.Now.AddSeconds(Config.PollingPeriod);

                case PollingInterval.Minutes:
                    return DateTime.Now.AddMinutes(Config.PollingPeriod);

                case PollingInterval.Hours:
                    return DateTime.Now.AddHours(Config.PollingPeriod);

                case PollingInterval.Days:
                    return DateTime.Now.AddDays(Config.PollingPeriod);

                default:
                    return DateTime.Now.AddHours(Config.PollingPeriod);
            }
        }

        /// <summary>A notification without a type of its own: information.</summary>
        public void FireEvent(string msg)
        {
            FireEvent(msg, enumQueueProcessorMessageType.Information);
        }

        /// <summary>
        /// Raises OnEvent synchronously on the calling thread, passing the processor name for both
        /// name arguments and the DSN. It then logs by type: polling start and end at Protocol
        /// level, errors at Error, the transaction, eligibility, update, listening and pending
        /// types at Info, and everything else, Information and ClientStatus included, at Trace.
        /// </summary>
        public void FireEvent(string msg, enumQueueProcessorMessageType MsgType)
        {
            if (OnEvent != null)
            {
                OnEvent(new QueueProcessorNotificationMessageBase(msg, Name, Name, DataSource.Dsn, MsgType));
            }
            if (Config.EnableLogFile)
            {
                switch (MsgType)
                {
                    case enumQueueProcessorMessageType.MsgPollingStart:
                        Logger.Protocol(m_LogWriter, msg);
                        break;
                    case enumQueueProcessorMessageType.MsgPollingEnd:
                        Logger.Protocol(m_LogWriter, msg);
                        break;
                    case enumQueueProcessorMessageType.MsgTransaction:
                        Logger.Info(m_LogWriter, msg);
                        break;
                    case enumQueueProcessorMessageType.MsgEligibilityCheck:
                        Logger.Info(m_LogWriter, msg);
                        break;
                    case enumQueueProcessorMessageType.MsgUpdateAvailable:
                        Logger.Info(m_LogWriter, msg);
                        break;
                    case enumQueueProcessorMessageType.MsgListening:
                        Logger.Info(m_LogWriter, msg);
                        break;
                    case enumQueueProcessorMessageType.MsgPending:
                        Logger.Info(m_LogWriter, msg);
                        break;
                    case enumQueueProcessorMessageType.MsgError:
                        Logger.Error(m_LogWriter, msg);
                        break;
                    default:
                        Logger.Trace(m_LogWriter, msg);
                        break;
                };
            }
        }

        
        /// <summary>
        /// Also carries the processing time, the success flag and the transaction type for
        /// subscribers. The log entry is always at Info level.
        /// </summary>
        public void FireTransCompleteEvent(string msg, enumQueueProcessorMessageType MsgType, long processingTime, bool wasSuccessful, string TransactionType)
        {
            if (OnEvent != null)
            {
                OnEvent(new QueueProcessorsTransCompleteMessage(msg, Name, Name, DataSource.Dsn, MsgType, processingTime, wasSuccessful, TransactionType));
            }
            if (Config.EnableLogFile)
            {
                Logger.Info(m_LogWriter, msg);
            }
        }

        /// <summary>
        /// Runs on a thread-pool thread each second. PollNow still applies the due-time check, so
        /// most ticks return at once.
        /// </summary>
        protected void OnTimerElapsed(object sender, ElapsedEventArgs e)
        {
            if (Config.Enabled)
            {
                PollNow();
            }
        }

        /// <summary>
        /// A new file does not force an immediate poll. PollNow() still waits for the due time and
        /// skips the call if a poll is already running.
        /// </summary>
        private void FileWatcher_OnIncomingFile(object sender, IncomingFileEvtArgs e)
        {
            FireEvent("New File Detected : " + e.FileName, enumQueueProcessorMessageType.MsgClientStatus);
            if (m_IsRunning)
            {
                PollNow();
            }
        }

        /// <summary>
        /// Uses the first matching option and falls back to the 1980 default when none exists. If
        /// the lookup or parse throws, it returns false and m_LastRunTime keeps its previous value.
        /// </summary>
        protected bool FetchLastRunTime(ClientDatabaseConnection DBConn)
        {
            bool flag = true;
            try
            {


                GalraNo.NextMD.ConfigurationOptionCollection _ConfigOption = new GalraNo.NextMD.ConfigurationOptionCollection(DBConn, this.Name, this.Config.InstanceName, ConfigLastRunTime);
                if (_ConfigOption.Count != 0)
                    m_LastRunTime = DateTime.Parse(_ConfigOption[0].Value.ToString());
                else
                    m_LastRunTime = new DateTime(1980, 1, 1, 12, 0, 0);


            }
            catch (Exception ex)
            {
                flag = false;
                HandleException(ex, "FetchLastRunTime()");
            }
            return flag;
        }

        /// <summary>
        /// The time is stored with DateTime.ToString and read back with DateTime.Parse, so the
        /// round trip depends on both using the same culture.
        /// </summary>
        protected virtual bool SaveLastRunTime(ClientDatabaseConnection DBConn, GalraNo.GaldaRel.NGWebObject currentUser)
        {
            bool flag = true;
            try
            {
                GalraNo.NextMD.ConfigurationOption _ConfigOption = new GalraNo.NextMD.ConfigurationOption(
                   this.Name, this.Config.InstanceName, ConfigLastRunTime, m_LastRunTime.ToString());

                _ConfigOption.Save(DBConn, currentUser);
            }
            catch (Exception ex)
            {
                flag = false;
                HandleException(ex, "SaveLastRunTime()");
            }
            return flag;
        }

        /// <summary>
        /// Reads the SMTP server, port, sender and recipient from the "HEART BEAT PROCESSOR"
        /// options for this instance, and any that are missing stay empty. Messages whose error
        /// text is empty or only the "error message:" label are skipped. Each remaining message
        /// goes through the overload that takes a port, with no BCC and no archive. Exceptions are
        /// swallowed and the method always returns true.
        /// </summary>
        public bool SendEmailMessage(
           ClientDatabaseConnection cdb, List<EmailNotification> emailMessages)
        {
            try
            {

                GalraNo.NextMD.ConfigurationOptionCollection _NextMDOptions = new GalraNo.NextMD.ConfigurationOptionCollection();

                string _smptpServer = string.Empty;
                string _smptpPort = string.Empty;
                string _fromEmailAddr = string.Empty;
                string _notificationEmailAddress = string.Empty;



                _NextMDOptions = new GalraNo.NextMD.ConfigurationOptionCollection(cdb, "HEART BEAT PROCESSOR", this.Config.InstanceName, "SMTP SERVER ADDRESS");
                if (_NextMDOptions != null && _NextMDOptions.Count > 0)
                    _smptpServer = _NextMDOptions[0].Value;

                _NextMDOptions = new GalraNo.NextMD.ConfigurationOptionCollection(cdb, "HEART BEAT PROCESSOR", this.Config.InstanceName, "SMTP SERVER PORT");
                if (_NextMDOptions != null && _NextMDOptions.Count > 0)
                    _smptpPort = _NextMDOptions[0].Value;

                _NextMDOptions = new GalraNo.NextMD.ConfigurationOptionCollection(cdb, "HEART BEAT PROCESSOR", this.Config.InstanceName, "FROM EMAIL ADDRESS");
                if (_NextMDOptions != null && _NextMDOptions.Count > 0)
                    _fromEmailAddr = _NextMDOptions[0].Value;

                _NextMDOptions = new GalraNo.NextMD.ConfigurationOptionCollection(cdb, "HEART BEAT PROCESSOR", this.Config.InstanceName, "NOTIFICATION EMAIL ADDRESS");
                if (_NextMDOptions != null && _NextMDOptions.Count > 0)
                    _notificationEmailAddress = _NextMDOptions[0].Value;


                foreach (EmailNotification _eMessage in emailMessages)
                {
                    if (!string.IsNullOrEmpty(_eMessage.ErrorMessage) &&
                        _eMessage.ErrorMessage.Trim().ToLower() != "error message:")
                    {
                        this.SendEmailMessage(_notificationEmailAddress.Trim(), _eMessage.Subject,
                                                  _eMessage.ErrorMessage, null, false, _smptpServer.Trim(), _smptpPort.Trim(), _fromEmailAddr.Trim(),
                                                  string.Empty, string.Empty, _eMessage.MessageID);
                    }
                }
            }
            catch
            {
                ;
            }
            return true;
        }

        /// <summary>
        /// A blank body counts as nothing to send and returns true. A non-empty LastErrorMessage
        /// after Send is treated as a failure and returns false. The archive path is plain
        /// concatenation, so the directory must end with a separator: "C:\Archive\" and "42" give
        /// "C:\Archive\42.txt". An archive write failure is ignored and does not change the result.
        /// </summary>
        public bool SendEmailMessage(string email, string subject, string body, string[] fileattachments,
                                             bool IsHtmlMessage, string smtpServerName, string fromEmailAddress, string debugCCEmail,
                                             string emailArchiveDir, string messageId)
        {
            if (string.IsNullOrEmpty(body.Trim()))
            {
                return true;
            }

            bool flag = true;
            try
            {
                GalraNo.Core.Network.Email _email = new GalraNo.Core.Network.Email();
                _email.SMTPServer = smtpServerName;
                _email.FromAddress = fromEmailAddress;
                
                _email.ToAddress = email;
                _email.ToBCCAddress = debugCCEmail;

                _email.Send(subject, body,fileattachments, IsHtmlMessage);
                if (_email.LastErrorMessage != "")
                {
                    throw new Exception(_email.LastErrorMessage);
                }
                try
                {
                    if (!string.IsNullOrEmpty(emailArchiveDir))
                    {
                        File.WriteAllText(emailArchiveDir + messageId + ".txt", _email.ToString());
                    }
                }
                catch (Exception) { ; }
            }
            catch (Exception ex)
            {
                HandleException(ex, "SendEmailMessage");
                flag = false;
            }
            return flag;
        }


        /// <summary>
        /// Same rules as the overload above, but it also sets the SMTP port and uses the
        /// five-argument Send.
        /// </summary>
        public bool SendEmailMessage(string email, string subject, string body, string[] fileattachments,
                                          bool IsHtmlMessage, string smtpServerName, string smtpPort, string fromEmailAddress, string debugCCEmail,
                                          string emailArchiveDir, string messageId)
        {
            if (string.IsNullOrEmpty(body.Trim()))
            {
                return true;
            }

            bool flag = true;
            try
            {
                GalraNo.Core.Network.Email _email = new GalraNo.Core.Network.Email();
                _email.SMTPServer = smtpServerName;
                _email.SMTPPort = smtpPort;
                _email.FromAddress = fromEmailAddress;
               
                _email.ToAddress = email;
                _email.ToBCCAddress = debugCCEmail;

                _email.Send(subject, body, fileattachments, IsHtmlMessage, true);
                if (_email.LastErrorMessage != "")
                {
                    throw new Exception(_email.LastErrorMessage);
                }
                try
                {
                    if (!string.IsNullOrEmpty(emailArchiveDir))
                    {
                        File.WriteAllText(emailArchiveDir + messageId + ".txt", _email.ToString());
                    }
                }
                catch (Exception) { ; }
            }
            catch (Exception ex)
            {
                HandleException(ex, "SendEmailMessage");
                flag = false;
            }
            return flag;
        }

        #endregion

        public override string ToString()
        {
            return Config.ToString();
        }
        /// <summary>
        /// Keeps ExceptionHandler from showing a dialog while handling and then restores its
        /// earlier setting. With the log file enabled, the message and stack trace are first logged
        /// under the log target name.
        /// </summary>
        protected void HandleException(Exception ex, string message)
        {
            bool flag = ExceptionHandler.ShowGUI;
            ExceptionHandler.ShowGUI = false;
            if (Config.EnableLogFile)
            {
                Logger.Error(Config.LogTargetName, ex.Message);
                Logger.Error(Config.LogTargetName, ex.StackTrace);
            }
            ExceptionHandler.HandleException(ex, Config.LogTargetName, message);
            ExceptionHandler.ShowGUI = flag;
        }


        /// <summary>
        /// Turns on per-AppDomain CPU and memory accounting for the process; .NET does not allow
        /// turning it back off. A failure is logged at Trace level and returns false.
        /// </summary>
        static public bool EnableResourcesMonitoring(string logTargetName)
        {
            try
            {
                AppDomain.MonitoringIsEnabled = true;
                return true;

            }
            catch (Exception ex)
            {
                Logger.Trace(logTargetName, "Failed to enabled application domain monitoring. Resources statistics will be disabled.\r\nError:" + ex.Message);
                return false;
            }
        }


        /// <summary>
        /// Returns a bare message with no header when monitoring is off. If m_RosettaAgents was
        /// never set up, the exception is caught and its text is appended. Processor time prints as
        /// minutes, seconds and hundredths, so 1 min 5.437 s gives "01:05.43". Memory totals are
        /// divided by 1024*1024 in whole numbers, so 5,500,000 bytes gives "5.000".
        /// </summary>
        protected virtual string GetRosettaResourcesReport()
        {
            StringBuilder resReport = new StringBuilder("*********\r\nRosetta resources report:\r\n");
            try
            {

                if (!AppDomain.MonitoringIsEnabled)
                    return "Monitoring is not enabled";

                resReport.AppendFormat("Rosetta components allocated memory: {0}\r\n", m_RosettaAgents.AllocatedMemorySize.ToString("0.000"));
                resReport.AppendFormat("Rosetta components memory survived collection: {0}\r\n", m_RosettaAgents.SurvivedMemorySize.ToString("0.000"));
                TimeSpan analyzerProc = m_RosettaAgents.TotalProcessorTime(m_LogName);
                if (analyzerProc != TimeSpan.MinValue)
                    resReport.AppendFormat("Total processing time used by Rosetta components: {0}\r\n", String.Format("{0:00}:{1:00}.{2:00}", analyzerProc.Minutes, analyzerProc.Seconds, (analyzerProc.Milliseconds / 10)));

                Int64 allocatedMemory = AppDomain.CurrentDomain.MonitoringTotalAllocatedMemorySize;

                resReport.AppendFormat("Total allocated memory: {0}\r\n", (allocatedMemory / (1024 * 1024)).ToString("0.000"));

                allocatedMemory = AppDomain.CurrentDomain.MonitoringSurvivedMemorySize;

                resReport.AppendFormat("Total memory survived collection: {0}\r\n", (allocatedMemory / (1024 * 1024)).ToString("0.000"));

            }
            catch (Exception ex)
            {
                resReport.AppendFormat("Failed to get resources data: {0}", ex.Message);
            }

            return resReport.ToString();
        }
    }

}
