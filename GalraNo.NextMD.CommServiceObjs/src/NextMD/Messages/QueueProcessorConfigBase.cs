using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing.Design;
using System.Reflection;
using System.Text;
using System.Xml.Serialization;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Generics;
using GalraNo.Core.Logging;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.ClientObjects;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Transport;

namespace GalraNo.NextMD.Messages
{
	/// <summary>
	/// Base class for the configuration settings of a queue processor.
	/// </summary>
	[Serializable]
	public abstract class QueueProcessorConfigBase : iQueueProcessorConfig, ISessionProvider, ISession, 
        IConfigurationProvider
	{
		protected class Constants
		{
			/// <summary>
			/// Polling Period configuration option
			/// </summary>
			public const string PollingPeriod = "POLLINGPERIOD";

			/// <summary>
			/// Max Processing Attempts configuration option
			/// </summary>
			public const string MaxProcessingAttempts = "MAX PROCESS ATTEMPTS";
			/// <summary>
			/// Log File Directory configuration option
			/// </summary>
			public const string LogFileDirectory = "LOG FILE DIRECTORY";
            /// <summary>
            /// Log file archive directory
            /// </summary>
            public const string LogFileArchiveDirectory = "LOG ARC DIRECTORY";
			/// <summary>
			/// Enable Log File configuration option
			/// </summary>
			public const string EnableLogFile = "ENABLE LOG FILE";
			/// <summary>
			/// Logging Event Threshold configuration option
			/// </summary>
			public const string LoggingEventThreshold = "LOGGING EVENT THRESHOLD";
			/// <summary>
			/// Enabled 
			/// </summary>
			public const string Enabled = "ENABLED";

			/// <summary>
			/// Inter Message Delay 
			/// </summary>
			public const string InterMessageDelay = "INTER MESSAGE DELAY";

            public const string PollingInterval = "POLLING INTERVAL";

            public const string RejectDir = "REJECT DIR";

            public const string AwaitingProcessingDir = "AWAITING PROCESSING DIR";

            public const string LogRetensionPeriod = "LOG RETENSION PERIOD";

            public const string InstalledMachineName = "INSTALLED MACHINE NAME";

            public const string InstalledIPAddress = "INSTALLED IP ADDREESS";

			public const string InstallDate = "INSTALLED DATE";

            public const string EnableEmailNotfn = "ENABLE EMAIL NOTIFICATION";

		}

		/// <summary>
        /// Current state of the settings
        /// </summary>
        private QueueProcessorConfigState m_CurrentState;
        /// <summary>
        /// Delay between messages
        /// </summary>
        private int m_InterMessageDelay = 0;
        /// <summary>
        /// Is this message processor active?
        /// </summary>
        private bool m_Enabled = false;

        /// <summary>
        /// Log Threshold
        /// </summary>
        private LogLevel m_LogThreshold;

        /// <summary>
        /// Reference to the DSN entry used to connect to the backened databas
        /// </summary>
        private OdbcDataSource m_ODBCEntry;

        /// <summary>
        /// Tag
        /// </summary>
        private object m_Tag = null;

        /// <summary>
        /// Installation Machine Name
        /// </summary>
        private string m_InstallMachineName = null;

        /// <summary>
        /// Installation IP Address
        /// </summary>
        private string m_InstallIPAddress = null;

		/// <summary>
		/// Install Date
		/// </summary>
		private DateTime m_InstallDate;

        /// <summary>
        /// Service User Account
        /// </summary>
        protected ServiceUserAccount m_ServiceUserAccount = null;

        #region configuration Options

        #region Logging and Polling
        #region LogDirectory
        /// <summary>
        /// Folder where the log files are to be written out to
        /// </summary>
        private string m_LogDirectory = "Log";
        #endregion

        #region LogArchiveDirectory
        /// <summary>
        /// Folder where the log files are archived
        /// </summary>
        private string m_LogArchiveDirectory = string.Empty;
        #endregion


        #region Polling Period
        /// <summary>
        /// Holds the polling interval interval for the queue processor
        /// </summary>
        private long m_PollingPeriod = 1;
        #endregion

        #region Polling Interval
        /// <summary>
        /// Polling Interval
        /// </summary>
        private PollingInterval m_Interval = PollingInterval.Minutes;
        #endregion

        #region Polling Attempts
        /// <summary>
        /// Number of times to try to process messages
        /// </summary>
        private int m_MaxProcessAttempts = 2;
        #endregion

        #region Enable Log File
        /// <summary>
        /// Whether or not to log to the text file
        /// </summary>
        private bool m_EnableLogFile = true;
        #endregion
        #endregion

        #region Private

        #region Processing Directory
        /// <summary>
        /// Processing Directory
        /// </summary>
        private string m_AwaitingProcessingDir = "FileImport";
        #endregion

        #region Rejected Message Repository
        /// <summary>
        /// Directory where the rejected messages are to be sent to
        /// </summary>
        private string m_RejectProcessingDir = "Rejected";
        #endregion


        #region Enable Email Notification
        /// <summary>
        /// Whether or not to send an email message notification whenever a message fails
        /// </summary>
        private bool m_EnableEmailNotification = true;
        #endregion



        #endregion
        #endregion

        /// <summary>
        /// Holds the type of plug in for this queue processor
        /// </summary>
        protected MessagesQueues m_QueueType = MessagesQueues.Unknown;

        /// <summary>
        /// Holds the site identifier for this queue processor
        /// </summary>
        private string m_SiteIdentifier = string.Empty;


		/// <summary>
		/// Name of the QueueProcessor
		/// </summary>
		private string m_PluginName = string.Empty;

        /// <summary>
        /// Name of the Queue Processor before it was globalized
        /// </summary>
        private string m_LegacyPluginName = string.Empty;

		/// <summary>
		/// InstanceName Name
		/// </summary>
		private string m_InstanceName = string.Empty;

		/// <summary>
		/// Log Target Name
		/// </summary>
		private string m_LogTargetName = string.Empty;

        /// <summary>
        /// Whether or not to load the configuration from the repository
        /// </summary>
        private bool m_LoadFromRepository = true;

        /// <summary>
        /// Certificate services API address
        /// </summary>
        const string certificateServiceAddr = "http://cert-host.example/API";

        /// <summary>
        /// Constructor
        /// </summary>
        public QueueProcessorConfigBase()
        {
            m_ServiceUserAccount = new ServiceUserAccount();
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn"></param>
        /// <param name="name"></param>
        public QueueProcessorConfigBase(OdbcDataSource dsn, string name)
            : this(dsn, name, Environment.MachineName)
        {}

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn"></param>
        /// <param name="name"></param>
        public QueueProcessorConfigBase(OdbcDataSource dsn, string name, string instanceName)
            : this(dsn, name, instanceName, true)
        { }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn"></param>
        /// <param name="name"></param>
        public QueueProcessorConfigBase(OdbcDataSource dsn, string name, string instanceName, bool LoadFromRepository)
		{
			// Starts as Unknown so that the first LoadSettings call always reads; LoadSettings
			// returns at once only when the state is Valid.
			m_CurrentState = QueueProcessorConfigState.Unknown;
			// A copy of the data source is kept, so this object holds its own entry rather than
			// the caller's instance.
			m_ODBCEntry = new OdbcDataSource(dsn);
			m_PluginName = name;
			m_InstanceName = instanceName;
			// The log target also names the local settings file, so DSN "Prod" with name "Lab"
			// gives the target "Prod Lab" and the file "Prod Lab.xml".
			m_LogTargetName = dsn.Dsn + " " + name;
            m_ServiceUserAccount = new ServiceUserAccount();
			// The install machine, address and UTC time are stamped on every construction and
			// later saved by Save, so they describe the machine that built this object.
			m_InstallMachineName = Environment.MachineName;
            m_InstallIPAddress = UtilityFunctions.FetchIPAddressInfo();
            m_InstallDate = DateTime.UtcNow;
            m_LoadFromRepository = LoadFromRepository;
            // The runtime type is read, so the legacy name comes from the concrete subclass;
            // inherit is false, so a base class attribute is not picked up.
            Type t = this.GetType();
            object[] attrs = t.GetCustomAttributes(typeof(LegacyGlobalizedNameAttribute), false);
            if (attrs != null && attrs.Length > 0)
            {
                // Only the first attribute is used; when it is absent the legacy name stays empty
                // and LoadSettings skips the rename step.
                this.m_LegacyPluginName = ((LegacyGlobalizedNameAttribute)attrs[0]).Description;
            }
		}

		/// <summary>
		/// Retrieve the number of ZENDAVO instances stored in the repository for this processor
		/// </summary>
		/// <returns>Number of ZENDAVO instances</returns>
		public virtual int NumberOfZendavoInstances()
		{
            // One instance is the answer whenever the option is missing, the database is not a
            // portal server database, or anything fails.
            int numberOfInstances = 1;

            try
            {
                // The instance count is read only from a portal server database; every other
                // connection reports one.
                if (m_ODBCEntry.IsPortalServerDB)
                {
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(m_ODBCEntry,
                        m_ODBCEntry.IsPortalServerDB, m_LogTargetName))
                    {
                        ConfigurationOptionCollection col = new ConfigurationOptionCollection(cdb, "NUMBER OF INSTANCES", "DEFAULT",
                            "NUMBER OF INSTANCES");

                        if (col.Count > 0)
                        {
                            // Only the first matching option is used; a value that is not an
                            // integer throws and the catch below turns it into one.
                            numberOfInstances = Convert.ToInt32(col[0].Value);
                        }
                    }
                }
            }
            catch
            {
                // Any failure, including a failed connection, is reported as one instance rather
                // than rethrown.
                return 1;
            }

            return numberOfInstances;
		}

		/// <summary>
		/// Loads the settings for an instance of a queue processor
		/// </summary>
		public virtual void LoadSettings()
		{
            try
            {
                // Settings already loaded are kept; set CurrentState to something other than Valid
                // to force a reload.
                if (m_CurrentState == QueueProcessorConfigState.Valid)
                {
                    return;
                }

                //Set some defaults to be used whenever loading settings
                SetDefaultValues();

                ZENDAVOConfigEntity[] cfgEntries = null;

                //Try to fetch the configuration settings from the repository first; if none are
                //retrieved we fall back on fetching the configuration settings from the database
                if (!m_ODBCEntry.IsPortalServerDB && m_LoadFromRepository)
                {
                    try
                    {
                        // At this point EnableLogFile still holds the default from
                        // SetDefaultValues, which is true.
                        if (EnableLogFile)
                        {
                            Logger.Info(m_LogTargetName, "Start Fetch from Repository");
                        }
                        ZENDAVOConfigEntity cfg = new ZENDAVOConfigEntity();
                        cfg.AppName = this.Name;
                        cfg.InstanceName = m_InstanceName;
                        cfg.CertificateNumber = UtilityFunctions.GetCertSerial();
                        cfg.DatabaseName = m_ODBCEntry.DatabaseName;
                        cfg.ServerIpAddress = m_InstallIPAddress;
                        cfg.ServerName = m_ODBCEntry.DatabaseServer;
                        
                        if (EnableLogFile)
                        {
                            Logger.Info(m_LogTargetName, cfg.ToString());
                        }

                        RepositorySettings repositorySetting = new RepositorySettings();
                        IMessageTransport transport = null;
                        transport = TransportLayerFactory.Create(repositorySetting.CompressionEnabled, repositorySetting.ServerAddress,
                            string.Empty, enumCertificateTypes.XmlCertificate, repositorySetting.TcpipPort, string.Empty,
                            repositorySetting.ProxyServer, string.Empty, repositorySetting.ServerDBProfile, m_LogTargetName); 
                        // A null or empty result here sends the load to the database branch below.
                        cfgEntries = transport.FetchSettings(repositorySetting.ServerDBProfile, cfg);

                        if (cfgEntries != null)
                        {
                            //Get the enable log file flag
                            foreach (ZENDAVOConfigEntity entry in cfgEntries)
                            {
                                // The log flag is read before the others so the following lines
                                // and SetValue's trace obey the stored setting rather than the
                                // default.
                                if (entry.KeyName == "ENABLE LOG FILE")
                                {
                                    m_EnableLogFile = UtilityFunctions.ConvertToBool(entry.Value);
                                    break;
                                }
                            }

                            if (m_EnableLogFile)
                            {
                                Logger.Info(m_LogTargetName, "Settings Retrieved from repository");
                                foreach (ZENDAVOConfigEntity entry in cfgEntries)
                                {
                                    Logger.Info(m_LogTargetName, string.Format("{0} - {1}", entry.Name, entry.Value));
                                }
                            }
                        }
                    }
                    catch (Exception exc)
                    {
                        // A repository failure is logged without a dialog and does not end the
                        // load; cfgEntries stays null and the database is read instead.
                        ExceptionHandler.ShowGUI = false;
                        ExceptionHandler.HandleException(exc, this.m_LogTargetName);
                    }
                }

                //If we were able to retrieve the configuration settings from the repository then
                //we'll assign the parameters here
                if (cfgEntries != null && cfgEntries.Length > 0)
                {
                    //Get the enable log file flag
                    foreach (ZENDAVOConfigEntity entry in cfgEntries)
                    {
                        // The flag is read first again so the trace written by SetValue follows
                        // the stored value from the first key onward.
                        if (entry.KeyName == "ENABLE LOG FILE")
                        {
                            m_EnableLogFile = UtilityFunctions.ConvertToBool(entry.Value);
                            break;
                        }
                    }
                            

                    foreach (ZENDAVOConfigEntity entry in cfgEntries)
                    {
                        bool purpose = false;
                        // SetValue handles the known keys; any key it returns false for is matched
                        // against a public writable property of the same name, ignoring case.
                        purpose = SetValue(entry.KeyName, entry.Value);
                        if (!purpose)
                        {
                            PropertyInfo prop = GetType().GetProperty(entry.KeyName,
                                BindingFlags.Public | BindingFlags.IgnoreCase |
                                BindingFlags.Instance);
                            // Properties of types other than string, int, long, bool and TimeSpan
                            // are left unchanged, as are keys with no matching property.
                            if (prop != null && prop.CanWrite)
                            {
                                if (prop.PropertyType == typeof(string))
                                {
                                    prop.SetValue(this, entry.Value, null);
                                }
                                else if (prop.PropertyType == typeof(int))
                                {
                                    // A value that is not a valid number throws here and ends the
                                    // whole load through the outer catch, which then tries the
                                    // local file.
                                    prop.SetValue(this, Convert.ToInt32(entry.Value), null);
                                }
                                else if (prop.PropertyType == typeof(long))
                                {
                                    prop.SetValue(this, Convert.ToInt64(entry.Value), null);
                                }
                                else if (prop.PropertyType == typeof(bool))
                                {
                                    prop.SetValue(this, UtilityFunctions.ConvertToBool(entry.Value), null);
                                }
                                else if (prop.PropertyType == typeof(TimeSpan))
                                {
                                    try
                                    {
                                        TimeSpan val;
                                        // A TimeSpan that does not parse leaves the property at
                                        // its current value instead of failing the load.
                                        if (TimeSpan.TryParse(entry.Value, out val))
                                        {
                                            prop.SetValue(this, val, null);
                                        }
                                    }
                                    catch (Exception exc)
                                    {
                                        ExceptionHandler.HandleException(exc, LogTargetName);
                                    }
                                }
                            }
                        }
                    }
                }
                else
                {
                    if (m_EnableLogFile)
                    {
                        Logger.Info(m_LogTargetName, "Start Fetch from Database");
                    }
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(m_ODBCEntry, m_ODBCEntry.IsPortalServerDB, m_LogTargetName))
                    {
                        // Settings stored under the legacy name are moved to the current name
                        // before they are read, so an instance saved before the rename still finds
                        // its options.
                        if (!string.IsNullOrEmpty(this.m_LegacyPluginName))
                        {
                            try
                            {
                                ConfigurationOptionCollection legacyCol = new ConfigurationOptionCollection(cdb, m_LegacyPluginName, m_InstanceName);
                                {
                                    if (legacyCol.Count > 0)
                                    {
                                        // The rename runs only when at least one option exists
                                        // under the legacy name.
                                        ConfigurationOptionCollection.UpdateLegacyNames(cdb, m_LegacyPluginName, this.Name, m_InstanceName);
                                    }
                                }
                            }
                            catch (Exception exc)
                            {
                                // A failed rename is logged and the load goes on with whatever is
                                // stored under the current name.
                                ExceptionHandler.ShowGUI = false;
                                ExceptionHandler.HandleException(exc, this.m_LogTargetName);
                            }
                        }

                        ConfigurationOptionCollection col = new ConfigurationOptionCollection(cdb, Name,
                            m_InstanceName);

                        foreach (ConfigurationOption cfgOption in col)
                        {
                            // As in the repository branch, the log flag is set before the loop so
                            // SetValue's trace follows the stored setting.
                            if (cfgOption.Name == "ENABLE LOG FILE")
                            {
                                m_EnableLogFile = UtilityFunctions.ConvertToBool(cfgOption.Value);
                                break;
                            }
                        }

                        //Set the values for the configuration options
                        foreach (ConfigurationOption cfgOption in col)
                        {
                            // Unknown database options are ignored here; unlike the repository
                            // branch there is no fallback to properties by name.
                            SetValue(cfgOption.Name, cfgOption.Value);
                        }
                    }
                }

                //If we've gotten this far then we can indicate that we have successfully loaded the settings
                //for an instance
                m_CurrentState = QueueProcessorConfigState.Valid;
            }
            catch (Exception exc)
            {
                // When the local file restores the settings, the failure is not reported and the
                // state is whatever the file held, not Error.
                if (!RestoreSettingsFromFile())
                {
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(exc, LogTargetName);
                    // Error is set only when both the live source and the local file have failed.
                    this.m_CurrentState = QueueProcessorConfigState.Error;
                }
            }
		}

		/// <summary>
		/// Set system defaults, in case they are nowhere to be found in the database
		/// </summary>
		protected virtual void SetDefaultValues()
		{
            try
            {

                // These load-time defaults differ from ResetDefaults: here polling is 1 minute and
                // the processor is disabled, there it is 60 seconds and enabled, the same 60
                // second period.
                m_LogDirectory = "Log";
                m_LogArchiveDirectory = string.Empty;
                m_PollingPeriod = 1;
                m_Interval = PollingInterval.Minutes;
                m_InterMessageDelay = 0;
                m_MaxProcessAttempts = 2;
                m_Enabled = false;
                m_EnableLogFile = true;
                m_EnableEmailNotification = true;
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LogTargetName);
            }
		}

		/// <summary>
		///  Sets instance specific properties. This member is typically called by LoadSettings, after
		///  it reads configuration file entries from the database.
		/// </summary>
		/// <param name="FldName">Field to be mapped</param>
		/// <param name="val">Value for the Field, <em>FldName</em></param>
		/// <returns>True or if False if the field wasn't found</returns>
		protected virtual bool SetValue(string FldName, string val)
		{
			// Every field set is traced when logging is on, which is why LoadSettings reads the
			// log flag before the other keys.
			if (EnableLogFile)
			{
				Logger.Trace(LogTargetName, string.Format("{0} {1} {2}",
					this.Name, FldName, val));
			}

			bool retVal = true;
			// Keys are matched upper-cased and trimmed, so "enabled " and "ENABLED" select the
			// same case.
			switch (FldName.ToUpper().Trim())
			{
				case Constants.MaxProcessingAttempts:
					// Numeric values that do not parse throw a FormatException to the caller
					// instead of returning false.
					this.m_MaxProcessAttempts = Convert.ToInt32(val.Trim());
					break;
				case Constants.LogFileDirectory:
					this.m_LogDirectory = val.Trim();
					break;
                case Constants.LogFileArchiveDirectory:
					this.m_LogArchiveDirectory = val.Trim();
					break;
                case Constants.AwaitingProcessingDir:
					this.m_AwaitingProcessingDir = val.Trim();
					break;
                case Constants.RejectDir:
					this.m_RejectProcessingDir = val.Trim();
					break;
				case Constants.Enabled:
					this.m_Enabled = UtilityFunctions.ConvertToBool(val.Trim());
					break;
				case Constants.EnableLogFile:
					this.m_EnableLogFile = UtilityFunctions.ConvertToBool(val.Trim());
					break;
				case Constants.InterMessageDelay:
					this.m_InterMessageDelay = Convert.ToInt32(val.Trim());
					break;
				case Constants.PollingPeriod:
					// The value is parsed as a 32-bit integer even though the period is stored as
					// a long, so a period above Int32.MaxValue cannot be loaded through this path.
					this.m_PollingPeriod = Convert.ToInt32(val.Trim());
					break;
                case Constants.PollingInterval:
                // Two key spellings are accepted for the polling interval.
                case "INTERVAL":
                    //Handle the case where the polling inteval may be encoded as an integer
                    //or a string (Windows services store the polling interval enum as an integer, legacy
                    //queue processors store the polling interval enum as a string)
                    if (UtilityFunctions.IsNumeric(val.Trim()))
                    {
                        // A numeric value is cast straight to the enum, so a number with no
                        // matching member is still accepted.
                        this.m_Interval = (PollingInterval)(Convert.ToInt32(val.Trim()));
                    }
                    else
                    {
                        // A name is parsed case-sensitively and must match a PollingInterval
                        // member exactly, otherwise Enum.Parse throws.
                        this.m_Interval = (PollingInterval)Enum.Parse(typeof(PollingInterval), val.Trim());
                    }
					break;
                // Both the spaced and the joined spelling of this key are accepted.
                case "ENABLE EMAIL NOTIFICATION":
                case "ENABLEEMAILNOTIFICATION":
                    this.m_EnableEmailNotification = UtilityFunctions.ConvertToBool(val.Trim());
                    break;
				default:
					// False tells LoadSettings to try a public property with the same name.
					retVal = false;
					break;
			}
			return retVal;
		}

		/// <summary>
		/// Folder where the log files are to be written out to
		/// </summary>
		[CategoryAttribute("Folders"), DescriptionAttribute("Select folder where log files are to be written for this message processor")]
        [Editor(typeof(UIFolderNameEditor), typeof(UITypeEditor))]
		[Browsable(true)]
		public virtual string LogDirectory
		{
			get
			{ return m_LogDirectory; }
			set
			{
				m_LogDirectory = value;
			}
		}

        /// <summary>
        /// Returns the state of the settings for this queue processor
        /// </summary>
        [BrowsableAttribute(false)]
        public QueueProcessorConfigState CurrentState
        {
            get
            { return m_CurrentState; }
            set
            {
                m_CurrentState = value;
            }
        }

		/// <summary>
		/// Folder where the message processors should dump the inbound messages they process
		/// into for archival purposes
		/// </summary>
		[Browsable(true)]
		[CategoryAttribute("Folders"),
        DescriptionAttribute("Select folder where log files are to be written for this message processor")]
        [Editor(typeof(UIFolderNameEditor), typeof(UITypeEditor))]
		public virtual string LogArchiveDirectory
		{
			get
			{ return m_LogArchiveDirectory; }
			set
			{
				m_LogArchiveDirectory = value;
			}
		}


		/// <summary>
		///  Folder where inbound files should be picked up for processing
		///  </summary>
		[DescriptionAttribute("Directory where HL7 and XML messages will be written to by external applications for processing by this queue processor")]
		[Browsable(true)]
		[CategoryAttribute("Folders"), Editor(typeof(UIFolderNameEditor), typeof(UITypeEditor))]
		public virtual string AwaitingProcessing
		{
			get{ return m_AwaitingProcessingDir; }
			set { m_AwaitingProcessingDir = value; }
		}

		/// <summary>
		/// Folder where the Rejected messages should be sent to
		/// </summary>
		[CategoryAttribute("Folders"), Editor(typeof(UIFolderNameEditor), typeof(UITypeEditor))]
		[Browsable(true)]
		[DescriptionAttribute("Directory where rejected messages will be written")]
		public virtual string RejectedMessagesFolder
		{
			get
			{	return m_RejectProcessingDir;	}

			set { m_RejectProcessingDir = value; }
		}


		/// <summary>
		/// Minimum delay in milliseconds between message processing
		/// </summary>
		[Browsable(true)]
		[CategoryAttribute("Message Processing"),
		DescriptionAttribute("Delay in milliseconds between sending messages")]
		public virtual int InterMessageDelay
		{
			get
			{ return m_InterMessageDelay; }
			set
			{
				// Negative delays are silently ignored, so the previous value stays in place.
				if (value >= 0)
					m_InterMessageDelay = value;
			}
		}

		/// <summary>
		/// Number of times to attempt to process a single message before sending it to the rejected messages box
		/// </summary>
		[Browsable(true)]
		[CategoryAttribute("Message Processing"),
		DescriptionAttribute("Maximum number of times to attempt to process a single message before rejecting it")]
		public virtual int MaxProcessingAttempts
		{
			get
			{ return m_MaxProcessAttempts; }
			set
			{
				m_MaxProcessAttempts = value;
			}
		}

		/// <summary>
		/// Whether or not to enable this message processor.
		/// A disabled message processor will not attempt to carry out any work.
		/// </summary>
		[CategoryAttribute("Message Processing"),
		Browsable(true), DescriptionAttribute("Enable or disable this message processing application")]
		public bool Enabled
		{
			get
			{ return m_Enabled; }
			set
			{
				m_Enabled = value;
			}
		}

		/// <summary>
		/// Whether or no to enable application event logging in a text file
		/// </summary>
		[CategoryAttribute("Message Processing"),
		DescriptionAttribute("Enable or disable application event logging"),
		Browsable(true)]
		public virtual bool EnableLogFile
		{
			get
			{ return m_EnableLogFile; }
			set
			{
				m_EnableLogFile = value;
			}
		}

		/// <summary>
		/// Application Log Threshold
		/// </summary>
		[CategoryAttribute("Message Processing"),
		DescriptionAttribute("Application Logging Threshold, specfies how verbose the application logs should be"),
		Browsable(false)]
		public virtual int LoggingEventThreshold
		{
			get
			{ return (int) m_LogThreshold; }
			set
			{
				// Any integer is cast to LogLevel, including values with no named level.
				m_LogThreshold = (LogLevel) value;
			}
		}

        /// <summary>
        /// Polling Period in seconds
        /// </summary>
        [Browsable(true)]
        [CategoryAttribute("Message Processing"),
        DescriptionAttribute("Number of time intervals (seconds, minutes, etc...) before the application will poll for new messages")]
        public virtual long PollingPeriod
        {
            get
            { return m_PollingPeriod; }
            set
            {
                m_PollingPeriod = value;
            }
        }

        /// <summary>
        /// Interval to use for the polling period
        /// </summary>
        [Browsable(true)]
        [CategoryAttribute("Message Processing"), DescriptionAttribute("Polling interval")]
        public virtual PollingInterval Interval
        {
            get
            { return m_Interval; }
            set
            {
                m_Interval = value;
            }
        }

        /// <summary>
        /// DSN Entry
        /// </summary>
        [Browsable(false)]
        public OdbcDataSource DSNEntry
        {
            get
            { return m_ODBCEntry; }
            set
            { m_ODBCEntry = value; }
        }

        #region ISession Members

        /// <summary>
        /// Name of the Plug in
        /// </summary>
        [Browsable(false)]
        public string Name
        {
            get
            {
                return m_PluginName;
            }
            set
            {
                m_PluginName = value;
            }
        }

        /// <summary>
        /// Plug in instance name
        /// </summary>
        [Browsable(false)]
        public string InstanceName
        {
            get
            {
                return m_InstanceName;
            }
            set
            {
                this.m_InstanceName = value;
            }
        }

        /// <summary>
        /// Installation machine name
        /// </summary>
        [Browsable(false)]
        public string InstallMachineName
        {
            get
            { return m_InstallMachineName;}
            set
            {this.m_InstallMachineName = value;}
        }

        /// <summary>
        /// Installation IP Address
        /// </summary>
        [Browsable(false)]
        public string InstallIPAddress
        {
            get
            { return m_InstallIPAddress;}
            set
            {m_InstallIPAddress = value;}
        }

        /// <summary>
        /// Installation date
        /// </summary>
        [Browsable(false)]
        public DateTime InstallDate
        {
            get
            {return m_InstallDate;}
            set
            {m_InstallDate = value;}
        }

        
        /// <summary>
        /// Log target name for this queue processor instance
        /// </summary>
        [Browsable(false)]
        public string LogTargetName
        {
            get
            {
                return m_LogTargetName;
            }

            set
            {
                m_LogTargetName = value;
            }
        }

        #endregion

        #region ISessionProvider Members

        /// <summary>
        /// Tag object
        /// </summary>
        [Browsable(false), XmlIgnore()]
        public object Tag
        {
            get
            { return m_Tag;}
            set
            { m_Tag = value;}
        }

        /// <summary>
        /// Type of queue processor
        /// </summary>
        [Browsable(false)]
        public MessagesQueues QueueType
        {
            get
            {
                return m_QueueType;
            }
            set
            {
                this.m_QueueType = value;
            }
        }

        /// <summary>
        /// Site identifier to use for the Queue Processor, if any
        /// </summary>
        [Browsable(false)]
        public virtual string SiteIdentifier
        {
            get
            {
                return this.m_SiteIdentifier;
            }
        }
        #endregion

        /// <summary>
        /// Whether or not to enable email notification for failed messages
        /// </summary>
        [Category("Email Notification"), Browsable(true),
        Description("Enable / disable email notification for failed messages.")]
        public virtual bool EnableEmailNotification
        {
            get
            {
                return m_EnableEmailNotification;
            }
            set
            {
                m_EnableEmailNotification = value;
            }
        }

        #region ToString Override
        /// <summary>
        /// Converts this classes instance information to a string
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            StringBuilder buffer = new StringBuilder();
            buffer.AppendFormat("Queue Processor Name : {0} \r\n", this.Name);
            buffer.AppendFormat("Data Source Entry : {0} \r\n", m_ODBCEntry.Dsn);
            buffer.AppendFormat("Instance Name : {0} \r\n", m_InstanceName);

            buffer.AppendFormat("Application Log File Directory : {0} \r\n", m_LogDirectory);
            buffer.AppendFormat("Application Log Archive Directory : {0} \r\n", m_LogArchiveDirectory);
            buffer.AppendFormat("Application Awaiting Processing Directory : {0} \r\n", m_AwaitingProcessingDir);
            buffer.AppendFormat("Application Message Reject Directory : {0} \r\n", m_RejectProcessingDir);

            buffer.AppendFormat("Install Machine Name : {0} \r\n", m_InstallMachineName);
            buffer.AppendFormat("Install IP Address : {0} \r\n", m_InstallIPAddress);
            buffer.AppendFormat("Install Date : {0} \r\n", m_InstallDate.ToString());

            buffer.AppendFormat("Max Processing Attempts : {0} \r\n", m_MaxProcessAttempts);
            buffer.AppendFormat("Enable Message Processor : {0} \r\n", m_Enabled.ToString());
            buffer.AppendFormat("Enable Application Event Logging : {0} \r\n", m_EnableLogFile);

            buffer.AppendFormat("Application Event Logging Threshold: {0} \r\n", m_LogThreshold.ToString());
            buffer.AppendFormat("Polling Period : {0}\r\n", m_PollingPeriod);
            buffer.AppendFormat("Polling Interval : {0}\r\n", m_Interval.ToString());

            buffer.AppendFormat("Inter Message Delay : {0}\r\n", m_InterMessageDelay);
            buffer.AppendFormat("Plug in Name: {0}\r\n", m_PluginName);
            buffer.AppendFormat("Log Target Name: {0}\r\n", m_LogTargetName);
            buffer.AppendFormat("Enable Faile Message Email Notification: {0}\r\n", m_EnableEmailNotification.ToString());

            return buffer.ToString();
        }
        #endregion

        /// <summary>
        /// Retrieves the settings for the queue processor and persists them in the repository
        /// </summary>
        /// <param name="cdb">Client database Connection object</param>
        protected virtual void SaveToRepository(ClientDatabaseConnection cdb)
        {
            // Nothing is sent to the repository for a server database connection.
            if (cdb.IsNextMDServerDB)
            {
                return;
            }
            List<ZENDAVOConfigEntity> entities = new List<ZENDAVOConfigEntity>();

            //Extract the collection of properties from the this class
            PropertyInfo[] props;
            
            //If the queue processor is disabled then do not query the properties since
            //the queue processor will not work if it's disabled. 
            if (!this.Enabled)
            {
                // A disabled processor sends only its Enabled flag, so the repository learns it is
                // off without receiving the other settings.
                props = new PropertyInfo[1];
                props[0] = this.GetType().GetProperty("Enabled");
            }   
            else
            {
                // Every public property is a candidate, including ones added by subclasses and the
                // interface-free ones such as CurrentState.
                props = this.GetType().GetProperties();
            }

            foreach (PropertyInfo prop in props)
            {
                if (prop.CanRead)
                {
                    // Only value types and strings are sent; object-valued properties such as
                    // DSNEntry and Tag are skipped.
                    if (prop.PropertyType.IsValueType ||
                        prop.PropertyType == typeof(string))
                    {
                        ZENDAVOConfigEntity cfg = new ZENDAVOConfigEntity();
                        cfg.AppName = this.Name;
                        cfg.InstanceName = this.InstanceName;
                        cfg.DatabaseName = cdb.NGDatabase;
                        cfg.CertificateNumber = UtilityFunctions.GetCertSerial();
                        cfg.ServerIpAddress = this.InstallIPAddress;
                        cfg.ServerName = cdb.NGServerName;
                        cfg.KeyName = prop.Name;
                        object oVal = prop.GetValue(this, null);
                        if (oVal != null)
                        {
                            // Values are sent in their ToString form, so enums travel as their
                            // names and LoadSettings must parse them back by name.
                            cfg.Value = oVal.ToString();
                        }
                        else
                        {
                            // A null string is sent as an empty value rather than omitted.
                            cfg.Value = string.Empty;
                        }
                        entities.Add(cfg);                        
                    }
                }
            }

            RepositorySettings repositorySetting = new RepositorySettings();
            IMessageTransport transport = null;
            transport = TransportLayerFactory.Create(repositorySetting.CompressionEnabled, repositorySetting.ServerAddress,
                string.Empty, enumCertificateTypes.XmlCertificate, repositorySetting.TcpipPort, string.Empty,
                repositorySetting.ProxyServer, string.Empty, repositorySetting.ServerDBProfile, string.Empty);    
            // The whole set goes in one call, so the repository receives either this list or
            // nothing from this method.
            transport.SaveSettings(repositorySetting.ServerDBProfile, entities.ToArray());
        }

        /// <summary>
        /// Save a setting
        /// </summary>
        /// <param name="cdb">Client Database Connection</param>
        /// <param name="optionName">Name of the option</param>
        /// <param name="val">Value of the setting</param>
        /// <returns>True if the option was saved successfully or False if it wasn't</returns>
        protected virtual bool SaveSetting(ref ClientDatabaseConnection cdb, string optionName, string val)
        {          
            ConfigurationOption opt = new ConfigurationOption(this.Name, this.InstanceName,
                    optionName, val);
            return opt.Save(cdb, this.m_ServiceUserAccount);
        }

        /// <summary>
        /// Saves the settings to a flat file
        /// </summary>
        protected virtual void SaveFlatSettingsFile()
        {
            // The same folder and file name are used by RestoreSettingsFromFile, so both must
            // change together.
            string cfgDir =  System.IO.Path.Combine(UtilityFunctions.GetExecutableFolder(),
                "Comm Services Config");
            if (!System.IO.Directory.Exists(cfgDir))
            {
                // The folder is created on first save so serialization does not fail on a fresh
                // install.
                System.IO.Directory.CreateDirectory(cfgDir);
            }

            SerializationUtility.ToXml(this,
                System.IO.Path.Combine(cfgDir, m_LogTargetName + ".xml"), true);
        }

        /// <summary>
        /// Restores the configuration settings for this plug in from a configuration
        /// file if available
        /// </summary>
        /// <returns></returns>
        protected virtual bool RestoreSettingsFromFile()
        {
            try
            {
                string cfgDir = System.IO.Path.Combine(UtilityFunctions.GetExecutableFolder(),
                    "Comm Services Config");
                string cfgFilePath = System.IO.Path.Combine(cfgDir, m_LogTargetName + ".xml");
                // No file means no restore; LoadSettings then reports the original failure.
                if (!System.IO.File.Exists(cfgFilePath))
                {
                    return false;
                }

                string xml = System.IO.File.ReadAllText(cfgFilePath);
                // The file is deserialized into a separate instance whose readable and writable
                // properties are copied onto this one.
                object refValue = SerializationUtility.FromXml(ref xml, this.GetType());
                PropertyInfo[] props = this.GetType().GetProperties();
                foreach (PropertyInfo prop in props)
                {
                    // Read-only properties such as SiteIdentifier are not restored from the file.
                    if (prop.CanRead && prop.CanWrite)
                    {
                        // CurrentState is also read-write, so the state saved in the file is
                        // copied along with the settings.
                        prop.SetValue(this, prop.GetValue(refValue, null), null);
                    }
                }
                return true;
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc, m_LogTargetName);
                return false;
            }
        }
        

        /// <summary>
        /// Saves the settings for an instance of a queue processor to the repository and the database
        /// </summary>
        /// <returns></returns>
        public virtual bool Save(ref ClientDatabaseConnection cdb)
        {
            bool success = true;

            try
            {
                //Save the configuration values to a repository on the server
                try
                {
                    // The repository save is best effort; a failure is logged and the database
                    // save below still runs.
                    SaveToRepository(cdb);
                }
                catch (Exception exc)
                {
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(exc, this.m_LogTargetName);
                }

                //Be sure to make use of a transactional block here
                using (TransactionalBlock block = new TransactionalBlock(cdb))
                {
                    // Each option is written only while all earlier ones succeeded, so the first
                    // failure skips the rest and aborts the block.
                    if (success)
                    {
                        success = SaveSetting(ref cdb, Constants.LogFileDirectory,
                            this.m_LogDirectory.ToString());
                    }
                    if (success)
                    {
                        success = SaveSetting(ref cdb, Constants.LogFileArchiveDirectory,
                            this.m_LogArchiveDirectory);
                    }
                    if (success)
                    {
                        success = SaveSetting(ref cdb, Constants.EnableLogFile,
                           this.m_EnableLogFile.ToString());
                    }
                    if (success)
                    {
                        success = SaveSetting(ref cdb, Constants.Enabled,
                           this.m_Enabled.ToString());
                    }
                    if (success)
                    {
                        success = SaveSetting(ref cdb, Constants.PollingPeriod,
                           this.m_PollingPeriod.ToString());
                    }
                    if (success)
                    {
                        success = SaveSetting(ref cdb, Constants.InterMessageDelay,
                           this.m_InterMessageDelay.ToString());
                    }
                    if (success)
                    {
                        // The threshold is stored as its integer value, which SetValue ignores
                        // since it has no case for this key.
                        success = SaveSetting(ref cdb, Constants.LoggingEventThreshold,
                           Convert.ToInt32(m_LogThreshold).ToString());
                    }
                    if (success)
                    {
                        success = SaveSetting(ref cdb, Constants.MaxProcessingAttempts,
                           this.m_MaxProcessAttempts.ToString());
                    }
                    if (success)
                    {
                        // The interval is stored as its integer value; SetValue accepts this
                        // through its numeric branch.
                        success = SaveSetting(ref cdb, Constants.PollingInterval,
                           Convert.ToInt32(this.m_Interval).ToString());
                    }
                    if (success)
                    {
                        success = SaveSetting(ref cdb, Constants.RejectDir,
                          this.m_RejectProcessingDir.ToString());
                    }
                    if (success)
                    {
                        success = SaveSetting(ref cdb, Constants.AwaitingProcessingDir,
                             this.m_AwaitingProcessingDir.ToString());
                    }
                    if (success)
                    {
                        success = SaveSetting(ref cdb, Constants.InstalledMachineName,
                            m_InstallMachineName.ToString());
                    }
                    if (success)
                    {
                        success = SaveSetting(ref cdb, Constants.InstalledIPAddress,
                            m_InstallIPAddress.ToString());
                    }
                    if (success)
                    {
                        success = SaveSetting(ref cdb, Constants.InstallDate,
                             m_InstallDate.ToString());
                    }
                    if (success)
                    {
                        success = SaveSetting(ref cdb, Constants.EnableEmailNotfn,
                            this.m_EnableEmailNotification.ToString());
                    }
                    if (success)
                    {
                        // The transaction commits only when every option was saved.
                        block.Complete();
                    }
                    else
                    {
                        block.Abort();
                    }
                }
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exc, m_LogTargetName);
                // An exception anywhere, including inside the block, makes the method return
                // false.
                success = false;
            }

            return success;
        }

        /// <summary>
        /// Resets all defaults to those imposed by this plug in
        /// </summary>
        public virtual void ResetDefaults()
        {
            // Unlike SetDefaultValues, this also resets the folder paths and the instance name,
            // and enables the processor.
            this.m_LogDirectory = UtilityFunctions.NormalizePath("Log");
            this.m_RejectProcessingDir = UtilityFunctions.NormalizePath("Rejected");
            this.m_AwaitingProcessingDir = UtilityFunctions.NormalizePath("FileImport");
            this.m_PollingPeriod = 60;
            this.m_Interval = PollingInterval.Seconds;
            this.m_InterMessageDelay = 0;
            this.m_MaxProcessAttempts = 2;
            this.m_Enabled = true;
            this.m_EnableLogFile = true;
            this.m_InstanceName = "Default";
            this.m_EnableEmailNotification = true;
        }

        /// <summary>
        /// Performs the necessary changes after the initial configuration has been completed
        /// </summary>
        /// <param name="cdb"></param>
        public virtual bool PostConfigurationProcessing(ref ClientDatabaseConnection cdb)
        {
            // Subclasses override this for work after configuration; the base class has nothing to
            // do and reports success.
            return true;
        }

        #region ISessionProvider Members

        [Browsable(false)]
        object ISessionProvider.this[string name]
        {
            get
            {
                // Lookup is by exact, case-sensitive property name; an unknown name reads as null.
                PropertyInfo info = this.GetType().GetProperty(name);
                if (info == null)
                {
                    return null;
                }
                else
                {
                    return info.GetValue(this, null);
                }
            }
            set
            {
                PropertyInfo info = this.GetType().GetProperty(name);
                if (info == null)
                {
                    // Writing an unknown name throws, while reading it returns null.
                    throw new Exception("Invalid Property Index");
                }
                else
                {
                    // The value must already be of the property's type; no conversion is made
                    // here.
                    info.SetValue(this, value, null);
                }
            }
        }

        [Browsable(false)]
        object ISessionProvider.this[int index]
        {
            get
            {
                // The index follows the order returned by GetProperties, which the runtime does
                // not define, and an index out of range throws rather than returning null.
                PropertyInfo prop = this.GetType().GetProperties()[index];
                if (prop == null)
                {
                    return null;
                }
                else
                {
                    return prop.GetValue(this, null);
                }
            }
            set
            {
                PropertyInfo prop = this.GetType().GetProperties()[index];
                if (prop == null)
                {
                    throw new Exception("Invalid Property Index");
                }
                else
                {
                    prop.SetValue(this, value, null);
                }
            }
        }

        #endregion

        /// <summary>
        /// Service user account
        /// </summary>
        [Browsable(false)]
        NGWebEntity ISession.User
        {
            get
            {
                // The service account is exposed through two casts, so it must be convertible to
                // both EmrUser and EMRUserExtended.
                return (EMRUserExtended)(EmrUser)m_ServiceUserAccount;
            }
        }

        /// <summary>
        /// Fetch user identifier property for the current user
        /// </summary>
        string ISession.CurrentUserId
        {
            get
            {
                return m_ServiceUserAccount.Id;
            }
        }

        /// <summary>The same user id for the processors that read it from their settings.</summary>
        public string CurrentUserId
        {
            get
            {
                return m_ServiceUserAccount.Id;
            }
        }

        /// <summary>
        /// Name of the Data Source Entry used
        /// </summary>
        string ISession.Environment
        {
            get
            {
                return this.DSNEntry.Dsn;
            }
            set
            {
                // The environment always comes from the DSN entry and cannot be set through this
                // interface.
                throw new NotImplementedException("The Environment Property for this class implementation is read only");
            }
        }   

        #region IConfigurationProvider Members


        /// <summary>
        /// Fetch configuration options by name
        /// </summary>
        /// <param name="name">Name of the configuration option</param>
        /// <returns>The configuratio option string</returns>
        string IConfigurationProvider.this[string name]
        {
            get
            {
                // A property of this name takes precedence; only names without a property are
                // looked up in the assembly settings.
                PropertyInfo info = this.GetType().GetProperty(name);
                if (info == null)
                {
                    AssemblySettings setting = new AssemblySettings();
                    string val = setting[name];
                    // An empty assembly setting is reported as null, the same as a missing one.
                    if (string.IsNullOrEmpty(val))
                    {
                        return null;
                    }

                    return val;
                }
                else
                {
                    // Property values are returned as strings; a null property value becomes an
                    // empty string.
                    return Convert.ToString(info.GetValue(this, null));
                }
            }
        }

        /// <summary>
        /// Fetch the connection information of this queue processor
        /// </summary>
        /// <param name="environment">Environment identifier</param>
        /// <returns>The data source entry used by this queue processor</returns>
        OdbcDataSourceEntry IConfigurationProvider.ConnectionInformation(string environment)
        {
            // The environment argument is not used; the same data source is returned for every
            // environment.
            return m_ODBCEntry;
        }

        #endregion
    }
}
