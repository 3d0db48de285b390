/*
 * Keeps the client's process-wide objects in static fields, each read through a property that
 * locks its own guard object. The static constructor and every instance constructor call
 * CreateSysGlobalObjects. It fills the configuration, the transaction statistics and two ODBC data
 * source dictionaries, each only while its field is still null, so repeated construction reloads
 * nothing already present. InitializeRemoting must run after RemotingSettings is assigned. It
 * builds the service list for the remote machine, starts the first service if it is stopped,
 * connects the remoting client, loads the plugin configuration from it, and copies the selected
 * DSN settings onto DataSources. Failures in both setup paths are logged and handled rather than
 * thrown, which can leave later globals null.
 */
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using System;
using System.IO;
using System.Windows.Forms;
using GalraNo.GaldaRel.Data;
using System.ServiceProcess;
using GalraNo.GaldaRel.Remoting;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Input;
using GalraNo.GaldaRel.Output;
using GalraNo.GaldaRel.Rules;
using GalraNo.GaldaRel.MWF;
using GalraNo.GaldaRel.Controller;
using GalraNo.GaldaRel.AutoRoute;
using System.Threading;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Configuration;


namespace GalraNo.GaldaRel.ClientObjects
{
	internal class Globals : DefaultGlobals
    {
        /// <summary>
        /// Custom control code for GaldaRelServiceController.SendCommand. It lies in the 128–255
        /// range Windows reserves for service-defined commands.
        /// </summary>
        public const int CMD_POLL_NOW = 129;
        /// <summary>
        /// App setting key whose value becomes the configuration password when SystemConfig.xml
        /// supplies none.
        /// </summary>
        private const string CFG_FLD_CONFIG_PASSWORD = "pwd";
       

        
        
        // RTF Strings
        public const string RTF_CRLF = @"\par ";
        public const string RTF_BOLD = @"\plain\f2\fs16\cf0\b ";
        public const string RTF_BOLDUL = @"\plain\f2\fs16\cf0\b\ul ";
        public const string RTF_BLUEBOLDUL= @"\plain\f2\fs16\cf1\b\ul ";
        public const string RTF_BLUEBOLD = @"\plain\f2\fs16\cf1\b ";
        public const string RTF_NORMAL = @"\plain\f2\fs16\cf0 ";
        /// <summary>
        /// Opens the document group and defines the font and colour tables but leaves the group
        /// open. Text built with the format strings goes after it, and RTF_END's closing brace ends
        /// the document.
        /// </summary>
        public const string RTF_START = @"{\rtf1\ansi\deff0\deftab720{\fonttbl{\f0\fswiss MS Sans Serif;}{\f1\froman\fcharset2 Symbol;}{\f2\fswiss\fprq2 Tahoma;}{\f3\froman Times New Roman;}{\f4\froman Times New Roman;}}{\colortbl\red0\green0\blue0;\red0\green0\blue255;}";
        public const string RTF_END = " } ";

        
        /// <summary>
        /// Global objects for the entire App
        /// </summary>
        static private OdbcDataSourceDictionary m_DataSources = null;

        static private Object m_SysDataSourceMutex = typeof(OdbcDataSourceDictionary);

        static private OdbcDataSourceDictionary m_DataSourcesRunTime = null;
        /// <summary>
        /// Both this guard and m_SysDataSourceMutex are typeof(OdbcDataSourceDictionary), the same
        /// object, so the two dictionaries share one lock.
        /// </summary>
        static private Object m_SysRuntimeDataSourceMutex = typeof(OdbcDataSourceDictionary);

        static private Configuration.GaldaRelClientSystemConfiguration m_PluginConfig = null;
        static private Object m_PluginConfigMutex = typeof(Configuration.GaldaRelClientSystemConfiguration);

        static private ClientManagerConfig m_Config = null;
        static private Object m_SysConfigMutex = typeof(ClientManagerConfig);

        static private TransactionStatistics m_Stats = null;
        static private Object m_SysMutex = typeof(TransactionStatistics);

        static private GaldaRelServices m_BrileLixServices = null;
        static private Object m_SysMutexServices = typeof(GaldaRelServices);

        static private RemotingProfile m_RemotingProfile = null;
        static private Object m_SysRPMutex = typeof(RemotingProfile);

        static private RemotilanroVo m_RemotilanroVo = null;
        static private Object m_SysMutexRemoting = typeof(RemotilanroVo);

        
        
        /// <summary>
        /// Runs once per AppDomain before the first use of any static member, so even reading
        /// Config triggers all loading.
        /// </summary>
        static Globals()
        {
            CreateSysGlobalObjects();
        }
        
        public Globals()
        {
            // Calls the loader again. Each step checks for null first, so this mostly just logs
            // and reloads nothing already present.
            CreateSysGlobalObjects();
        }

        ~Globals()
        {
            // Closes any loggers opened
            Logger.StopLogging();
        }

        
        #region App Wide Constants

        public readonly static int BTN_HEIGHT = 25;
        public readonly static int BTN_WIDTH = 100;

        // DSN selections
        public readonly static string CFG_DSN_SELECTIONS_FILE = "dsn_selections.dat";
        public readonly static bool CFG_ENCRYPT_DSN_FILE = true;

        public readonly static string CFG_SERVICE_MGR_REFRESH_RATE = "ServiceRefreshRate";
        public readonly static string CFG_AGENT_SERVER_NAME = "AgentServerName";
        public readonly static string CFG_NUMBER_BRILELIX_SERVICES = "CntGaldaRelServices";
        public readonly static string CFG_BRILELIX_SERVICE_PREFIX = "Service";

        /// <summary>
        /// The value under CntMessageRegFiles gives a count N, and CreateSysGlobalObjects reads
        /// MessageRegFile1 through MessageRegFileN. For example, 2 reads MessageRegFile1 and
        /// MessageRegFile2.
        /// </summary>
        public readonly static string CFG_NUMBER_MESSAGE_REG_FILES = "CntMessageRegFiles";
        public readonly static string CFG_NEXMD_MSG_REF_FILE_PREFIX = "MessageRegFile";

        public readonly static string CFG_NUMBER_BRILELIX_AGENT_TYPES = "CntAgentTypes";
        public readonly static string CFG_BRILELIX_AGENT_TYPE_PREFIX = "Agent";

        public readonly static string AUTO_UPDATE_URI_KEY = "AutoUpdateURI";
        public readonly static string AUTO_UPDATE_FILENAME_KEY = "AutoUpdateFilename";
        #endregion

        #region Static Global Objects
        /// <summary>
        /// Client manager configuration loaded from the system configuration file
        /// </summary>
        public static ClientManagerConfig Config
        {
            get
            {
                // The lock covers only reading the reference. Callers then use the returned object
                // without it.
                lock(m_SysConfigMutex)
                {
                    return m_Config;
                }
            }
        }

        /// <summary>
        /// Static reference to the transaction type configuration
        /// </summary>
        public static TransactionStatistics Stats
        {
            get
            {
                lock (m_SysMutex)
                {
                    return m_Stats;
                }
            }
        }

        /// <summary>
        /// Abstraction Layer on the underlying service 
        /// </summary>
        public static GaldaRelServices BRILELIXServices
        {
            get
            {
                lock (m_SysMutexServices)
                {
                    return m_BrileLixServices;
                }
            }
        }

        /// <summary>
        /// Connection to the remoting service
        /// </summary>
        public static RemotilanroVo RemotilanroVoConnection
        {
            get
            {
                lock (m_SysMutexRemoting)
                {
                    return m_RemotilanroVo;
                }
            }
        }

        
        /// <summary>
        /// Manages all DSN's imported from the system and associated state information
        /// </summary>
        public static OdbcDataSourceDictionary DataSources
        {
            get
            {
                lock (m_SysDataSourceMutex)
                {
                    return m_DataSources;
                }
            }
        }



        /// <summary>
        /// Gets the current configuration of the client object model
        /// for all plugins, only valid after call to InitPluginConfiguration()
        /// after a connection to the remoting service has been obtained.
        /// </summary>
        public static GalraNo.GaldaRel.Configuration.GaldaRelClientSystemConfiguration PluginConfiguration
        {
            get
            {
                lock (m_PluginConfigMutex)
                {
                    return m_PluginConfig;
                }
            }
        }

        /// <summary>
        /// Gets or sets the remoting profile used for remoting connections
        /// </summary>
        public static RemotingProfile RemotingSettings
        {
            get
            {
                lock (m_SysRPMutex)
                {
                    return m_RemotingProfile;
                }
            }
            // Must be assigned before InitializeRemoting, which reads MachineName from this
            // profile and passes it to the remoting client.
            set
            {
                lock (m_SysRPMutex)
                    m_RemotingProfile = value;
            }
        }

        
        #endregion

        /// <summary>
        /// Initializes all of the global system objects
        /// </summary>
        private static void CreateSysGlobalObjects()
        {

            try
            {
                // Skips all loading when the host process is named devenv, leaving every global
                // null. A failure reading the process name is ignored, and loading continues.
                if (System.Diagnostics.Process.GetCurrentProcess().ProcessName == "devenv") return;
            }
            catch (Exception) { }

            try
            {

                lock (m_SysConfigMutex)
                {
                    if (m_Config == null)
                    {

                        // Load the Configuration File
                        if (File.Exists(Path.Combine(UtilityFunctions.GetExecutableFolder(), "SystemConfig.xml")))
                        {
                            // The file is read whole and deserialized into ClientManagerConfig. A
                            // read or parse failure jumps to the outer catch before assignment,
                            // leaving m_Config and every later global unset.
                            string strXML = File.ReadAllText(Path.Combine(UtilityFunctions.GetExecutableFolder(), "SystemConfig.xml"));
                            m_Config = (ClientManagerConfig)SerializationUtility.FromXml(ref strXML, typeof(ClientManagerConfig));

                            //Only read the app setting in the case that the configs were written prior to V2.7.1.40
                            //After that, the config was changed to support multiple MRCs and the password was moved into the xml configuration
                            if (string.IsNullOrWhiteSpace(m_Config.ConfigurationPassword))
                                m_Config.ConfigurationPassword = System.Configuration.ConfigurationManager.AppSettings[CFG_FLD_CONFIG_PASSWORD];
                        }
                        else
                        {
                            // Without the file, a ClientManagerConfig built with true is used, and
                            // nothing is written back here.
                            m_Config = new ClientManagerConfig(true);
                        }
                    }
                }

                lock (m_SysMutex)
                {
                    Logger.Info("Loading Transaction Type Information");
                    // Statistics are created once, and the file loop below only loads the
                    // registration files when they are first created.
                    bool loadRegFiles = false;
                    if (m_Stats == null)
                    {
                        m_Stats = new TransactionStatistics();
                        loadRegFiles = true;
                    }

                    // get the total number of xml config files for transaction
                    // type definintion.
                    string strRegFiles = System.Configuration.ConfigurationManager.AppSettings[CFG_NUMBER_MESSAGE_REG_FILES];
                    string regFile = string.Empty;

                    // The count is parsed only when the statistics were just created. A missing
                    // setting gives Convert.ToInt32(null) = 0 and loads nothing; a non-numeric one
                    // throws and skips both DSN steps below.
                    int cntRegFiles = loadRegFiles ? Convert.ToInt32(strRegFiles) : 0;
                    for (int fileIdx = 1; fileIdx <= cntRegFiles; fileIdx++)
                    {
                        regFile = System.Configuration.ConfigurationManager.AppSettings[CFG_NEXMD_MSG_REF_FILE_PREFIX + fileIdx.ToString()];
                        // The path is the executable folder string joined directly to the setting
                        // value, not through Path.Combine. The value must therefore supply any
                        // separator the folder string lacks.
                        Logger.Info("Loading File : " + UtilityFunctions.GetExecutableFolder()+ regFile);
                        m_Stats.AppendXMLFile(UtilityFunctions.GetExecutableFolder() + regFile);
                    }
                    Logger.Info("Finished Loading Transaction Type Files");
                }
                lock (m_SysDataSourceMutex)
                {
                    Logger.Info("Loading ODBC Data Source Records");
                    // Created once. The logged Count is however many entries the dictionary holds
                    // right after construction.
                    if (m_DataSources == null)
                        m_DataSources = new OdbcDataSourceDictionary();
                    Logger.Info("Finished Loading ODBC DSN Entries, Total : " + m_DataSources.Count);
                }

                lock (m_SysRuntimeDataSourceMutex)
                {
                    Logger.Info("Loading ODBC Data Source Records");
                    if (m_DataSourcesRunTime == null)
                        m_DataSourcesRunTime = new OdbcDataSourceDictionary();
                    Logger.Info("Finished Loading Run time ODBC DSN Entries, Total : " + m_DataSourcesRunTime.Count);
                }
            }
            catch (Exception ex)
            {
                Logger.Error("CreateSysGlobalObjects() Application Error");
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Initializes the plugin configuration used among the client
        /// </summary>
        public static void InitPluginConfiguration(string configInfo)
        {
            lock (m_PluginConfigMutex)
            {
                Logger.Info("Initializing Plugin Information");
                // Any previous configuration is cleared and dropped, so the null check below
                // always passes and each call builds a fresh object. The global dictionary is
                // passed by ref with Config.InstanceName, so Config must already be loaded. The
                // config lock is taken inside this one.
                if (m_PluginConfig != null)
                    m_PluginConfig.Clear();

                // fix for mrc where the plugin reloading gets
                // dups.
                m_PluginConfig = null;

                if (m_PluginConfig == null)
                    m_PluginConfig = new GaldaRelClientSystemConfiguration(ref m_DataSources, Config.InstanceName, configInfo);
                Logger.Info("Finished Loading Plugin Information");
            }
        }

        /// <summary>
        /// Same reset-and-rebuild as the string overload, but it builds from the caller's
        /// dictionary and passes no configuration text.
        /// </summary>
        public static void InitPluginConfiguration(OdbcDataSourceDictionary dsns)
        {
            lock (m_PluginConfigMutex)
            {
                Logger.Info("Initializing Plugin Information");
                if (m_PluginConfig != null)
                    m_PluginConfig.Clear();

                // fix for mrc where the plugin reloading gets
                // dups.
                m_PluginConfig = null;

                if (m_PluginConfig == null)
                    m_PluginConfig = new GaldaRelClientSystemConfiguration(ref dsns, Config.InstanceName);
                Logger.Info("Finished Loading Plugin Information");
            }
        }


        /// <summary>
        /// Each step is skipped once it has been done, so repeated calls only retry what failed.
        /// The service list is built once, and the remoting client is rebuilt only while it is
        /// null.
        /// </summary>
        public static void InitializeRemoting()
        {
            try
            {
                try
                {
                    if (System.Diagnostics.Process.GetCurrentProcess().ProcessName == "devenv") return;
                }
                catch (Exception) { }

                // Initialize Service Monitor Objects First, service controller uses globals 
                // And globals uses service controller, so give 'until' condition for recusion process
                lock (m_SysMutexServices)
                {
                    if (m_BrileLixServices == null)
                    {
                        Logger.Info("Obtaining Service Information");

                        // Built from the remoting profile's machine name. A null RemotingSettings
                        // throws here, and the catch below logs it.
                        m_BrileLixServices = new GaldaRelServices(RemotingSettings.MachineName);
                        Logger.Info("Finished Obtaining Service Information");
                    }

                    // The service at index 0 is started when its cached status is Stopped. Start
                    // can block for up to 320 seconds while m_SysMutexServices is held, and
                    // BRILELIXServices readers wait on that lock meanwhile.
                    if (m_BrileLixServices[0].CanStart)
                        m_BrileLixServices[0].Start();
                }

                lock (m_SysMutexRemoting)
                {
                    
                    Logger.Info("Beginning Remoting Configuration");
                    // A client that failed to connect is cleared, so later calls try again.
                    if (m_RemotilanroVo == null)
                    {
                        Logger.Info("Loading Remoting Client Information");
                        m_RemotilanroVo = new RemotilanroVo(typeof(RemoteHost), RemotingSettings, "Caduceus Client");
                        Logger.Info(m_RemotilanroVo.ToString());

                        Logger.Info("Connecting to Client");

                        // On success, the host's configuration XML goes to
                        // InitPluginConfiguration, which takes m_PluginConfigMutex while this
                        // thread still holds m_SysMutexRemoting.
                        if (m_RemotilanroVo.Connect())
                        {
                            Logger.Info("Finished Connecting to client");

                            string pluginConfigInfo = m_RemotilanroVo.ConfigurationXML;

                            Logger.Info("Configuration Information");
                            Logger.Info("Initializing Plugins");

                            InitPluginConfiguration(pluginConfigInfo);
                            Logger.Info("Finished loading plugin info");
                            foreach (OdbcDataSource ds in Globals.PluginConfiguration.SelectedODBCEntries)
                            {
                                Logger.Info("configuring DSN : " + ds.Dsn);

                                // Each selected DSN is looked up in DataSources by its upper-cased
                                // name. It receives the selection flag, user id, password,
                                // authentication mode and the production and portal-server flags.
                                // Every line reads DataSources through its property, so that lock
                                // is taken once per assignment.
                                Globals.DataSources[ds.Dsn.ToUpper()].IsSelected = true;
                                Globals.DataSources[ds.Dsn.ToUpper()].Uid = ds.Uid;
                                Globals.DataSources[ds.Dsn.ToUpper()].Password = ds.Password;
                                Globals.DataSources[ds.Dsn.ToUpper()].UseWindowsAuthentication = ds.UseWindowsAuthentication;
                                Globals.DataSources[ds.Dsn.ToUpper()].IsProductionDatabase = ds.IsProductionDatabase;
                                Globals.DataSources[ds.Dsn.ToUpper()].IsPortalServerDB = ds.IsPortalServerDB;
                            }

                            Logger.Info("Finished Remoting Client Config");
                        }
                        else
                        {
                            m_RemotilanroVo = null;
                            // Thrown only to reach the catch below, which logs it and hands it to
                            // ExceptionHandler; callers never see it.
                            throw new Exception("Unable to connect to the message relay services, " +
                                    "please make sure the message relay service has started");
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Logger.Error("InitializeRemoting Application Error");
                ExceptionHandler.HandleException(ex);
            }
        }

    }
}
