/*
 * Defines configuration and processing for two product listing import services: one for LDM and
 * one for PDR. Each config class reads its settings from the surescripts_config table, matching
 * rows by config_id. It fills any setting still empty from assembly settings, picking production
 * or test keys by whether the database is marked as production. On Save it writes each setting
 * back with an update that falls back to an insert. The LDM queue processor builds its config from
 * the data source and, on each cycle, opens a connection and passes the configured URL and portal
 * ID to LDMProductListingManager. The many base-property overrides only change how each property
 * shows in a property grid, and both configs pin the polling interval to DailyAfterFixedTime.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Odbc;
using System.Globalization;
using GalraNo.EMR.ExternalReferences;
using GalraNo.NextMD;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using GalraNo.Data;
using GalraNo.SureScripts.Plugins;
using GalraNo.Core.ExceptionHandling;
using GalraNo.EMR.ExternalReferences.LDMNet;

namespace SureScriptsERX
{
    #region LDM Product Listing Import Service
    #region LDMProductListingImportConfig
    /// <summary>
    /// Settings for the LDM import, held in name/value rows of surescripts_config. The
    /// GlobalizedName, Description and Category attributes read their text from the assembly's
    /// resource file, by the keys given.
    /// </summary>
    [Serializable]
    [GlobalizedName("NameLDMProductListingImport", typeof(LDMProductListingImportConfig), "SureScriptsERX.Properties.Resources")] 
    [GlobalizedDescription("DescriptionLDMProductListingImport", typeof(LDMProductListingImportConfig), "SureScriptsERX.Properties.Resources")]

    [GlobalizedCategory("CategoryRetail", typeof(LDMProductListingImportConfig), "SureScriptsERX.Properties.Resources")]

    public class LDMProductListingImportConfig : QueueProcessorConfigClient
    {
        /// <summary>
        /// Marked Browsable(true) so this inherited setting shows in the property grid; get and set
        /// pass straight through to the base.
        /// </summary>
        [Browsable(true)]
        public override string LogArchiveDirectory
        {
            get
            {
                return base.LogArchiveDirectory;
            }
            set
            {
                base.LogArchiveDirectory = value;
            }
        }      

        /// <summary>
        /// The six LDM network strings below are loaded by AssignItemValue and written by Save,
        /// except WebServiceTimeout, which neither method touches in this class.
        /// </summary>
        [Category("LDM Network Configuration")]
        [Description("LDM Portal ID")]
        [Browsable(true)]
        public string PortalID { get; set; }

        [Category("LDM Network Configuration")]
        [Description("LDM Product Listing URL")]
        [Browsable(true)]
        public string ProductListingURL { get; set; }

        [Category("LDM Network Configuration")]
        [Description("LDM Rules Engine Server URL")]
        [Browsable(true)]
        public string RulesEngineServerURL { get; set; }

        [Category("LDM Network Configuration")]
        [Description("LDM Cache Server URL")]
        [Browsable(true)]
        public string CacheServerURL { get; set; }

        [Category("LDM Network Configuration")]
        [Description("LDM Cache Format")]
        [Browsable(true)]
        public string CacheFormat { get; set; }

        [Category("LDM Network Configuration")]
        [Description("LDM Default Location ID")]
        [Browsable(true)]
        public string DefaultLocationID { get; set; }

        /// <summary>
        /// Hidden from the grid and not read from or written to surescripts_config by this class,
        /// so it keeps whatever value it is given in memory.
        /// </summary>
        [Browsable(false)]
        public int WebServiceTimeout { get; set; }

        /// <summary>
        /// Overridden only to move the inherited polling period into the Message Processing group
        /// with its own description; the value is stored by the base.
        /// </summary>
        [Category("Message Processing")]
        [Description("Interval for polling (in days)")]
        [Browsable(true)]
        public override long PollingPeriod
        {
            get
            {
                return base.PollingPeriod;
            }

            set
            {
                base.PollingPeriod = value;
            }
        }

        /// <summary>
        /// From here down to ProxyServerAddress, each override only hides an inherited setting with
        /// Browsable(false); the getter and setter forward to the base unchanged.
        /// </summary>
        [Browsable(false)]
        public override long MaxRecordsPerCycle
        {
            get
            {
                return base.MaxRecordsPerCycle;
            }

            set
            {                
                base.MaxRecordsPerCycle = value;
            }
        }
             
        [Browsable(false)]
        public override string ServerAddress
        {
            get
            {
                return base.ServerAddress;
            }

            set
            {                
                base.ServerAddress = value;
            }
        }

        [Browsable(false)]
        public override string ServerDBProfile
        {
            get
            {
                return base.ServerDBProfile;
            }

            set
            {                
                base.ServerDBProfile = value;
            }
        }
     
        [Browsable(false)]
        public override enumCertificateTypes SSLCertificateLocation
        {
            get
            {
                return base.SSLCertificateLocation;
            }

            set
            {                
                base.SSLCertificateLocation = value;
            }
        }
           
        [Browsable(false)]
        public override string SSLCertificateName
        {
            get
            {
                return base.SSLCertificateName;
            }

            set
            {                
                base.SSLCertificateName = value;
            }
        }
            
        [Browsable(false)]
        public override string TCPIPPortNumber 
        {
            get
            {
                return base.TCPIPPortNumber;
            }

            set
            {
                base.TCPIPPortNumber = value;
            }
        }
                
        [Browsable(false)]
        public override int InterMessageDelay
        {
            get
            {
                return base.InterMessageDelay;
            }

            set
            {
                base.InterMessageDelay = value;
            }
        }

        [Browsable(false)]
        public override string LogDirectory
        {
            get
            {
                return base.LogDirectory;
            }

            set
            {
                base.LogDirectory = value;
            }
        }

        [Browsable(false)]
        public override int LoggingEventThreshold
        {
            get
            {
                return base.LoggingEventThreshold;
            }

            set
            {                
                base.LoggingEventThreshold = value;
            }
        }

        [Browsable(false)]
        public override int MaxProcessingAttempts
        {
            get
            {
                return base.MaxProcessingAttempts;
            }

            set
            {
                base.MaxProcessingAttempts = value;
            }
        }

        [Browsable(false)]
        public override string AwaitingProcessing
        {
            get
            {
                return base.AwaitingProcessing;
            }

            set
            {
                base.AwaitingProcessing = value;
            }
        }

        [Browsable(false)]
        public override string RejectedMessagesFolder 
        {
            get
            {
                return base.RejectedMessagesFolder;
            }

            set
            {
                base.RejectedMessagesFolder = value;
            }
        }

        [Browsable(false)]
        public override string ServiceOverrideName 
        {
            get
            {
                return base.ServiceOverrideName;
            }

            set
            {  
                base.ServiceOverrideName = value;
            }
        }

        [Browsable(false)]
        public override string ServiceAccountEMRUserId 
        {
            get
            {
                return base.ServiceAccountEMRUserId;
            }

            set
            {
                base.ServiceAccountEMRUserId = value;
            }
        }

        [Browsable(false)]
        public override bool CompressionEnabled 
        {
            get
            {
                return base.CompressionEnabled;
            }

            set
            {
                base.CompressionEnabled = value;
            }
        }

        [Browsable(false)]
        public override bool EnableFileWatcher 
        {
            get
            {
                return base.EnableFileWatcher;
            }

            set
            {
                base.EnableFileWatcher = value;
            }
        }

        [Browsable(false)]
        public override string ProxyServerAddress
        {
            get
            {
                return base.ProxyServerAddress;
            }

            set
            {
                base.ProxyServerAddress = value;
            }
        }

        /// <summary>
        /// The getter ignores the stored value and the setter discards its argument. Setting any
        /// other interval still stores DailyAfterFixedTime, and reading it back gives the same
        /// value.
        /// </summary>
        [Browsable(false)]
        public override PollingInterval Interval
        {
            get
            {
                return PollingInterval.DailyAfterFixedTime;
            }

            set
            {
                base.Interval = PollingInterval.DailyAfterFixedTime;
            }
        }

        /// <summary>
        /// Per-instance log that the constructor and Save use for caught exceptions.
        /// </summary>
        GalraNo.SureScripts.Plugins.ProcessorLog PhamracyLog = new ProcessorLog();
 
        #region Constructor
        /// <summary>
        /// Builds an empty config with no database read; every LDM string stays null until
        /// assigned.
        /// </summary>
        public LDMProductListingImportConfig()
        {
        }

        /// <summary>
        /// Loads the LDM settings for one instance. It reads every row of the shared
        /// surescripts_config table, and AssignItemValue keeps only the LDM keys.
        /// </summary>
        public LDMProductListingImportConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, Properties.Resources.NameLDMProductListingImport, instanceName, false)
        {
            try
            {
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(dsn))
                {
                    // The whole table is read with no filter. Rows for other services are passed
                    // on too and skipped by AssignItemValue.
                    string sql = "SELECT config_value, config_id FROM surescripts_config";
                    using (IDataReader reader = cdb.Query(sql, CommandBehavior.Default))
                    {
                        while (reader.Read())
                        {
                            // Values are trimmed before assignment, so a stored " abc " becomes
                            // "abc". If a config_id appears twice, the row read last wins. The
                            // bool result of AssignItemValue is ignored here.
                            AssignItemValue(reader["config_id"].ToString(), reader["config_value"].ToString().Trim());
                        }

                        reader.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                // Failures are logged and handed to ExceptionHandler but not rethrown. The object
                // is still built, holding only the values assigned before the error.
                PhamracyLog.CatchHandler(ex, "LDMProductListingImportConfig()");
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Same as the two-argument constructor with an empty instance name.
        /// </summary>
        public LDMProductListingImportConfig(OdbcDataSource dsn)
            : this(dsn, string.Empty)
        {
        }
        #endregion

    #region IDAv5 Methods
        /// <summary>
        /// Persists the base settings first, then upserts each LDM value by its config_id. It
        /// returns true only when no exception occurred; any exception is logged and rethrown to
        /// the caller.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            try
            {
                // base.Save runs before the TransactionalBlock is opened, so its writes are not
                // enclosed by that block.
                base.Save(ref cdb);

                // The six SaveValue calls share one TransactionalBlock on the same connection.
                using (TransactionalBlock trn = new TransactionalBlock(cdb))
                {
                    SaveValue(ref cdb, "LDM_PORTAL_ID", PortalID);
                    SaveValue(ref cdb, "LDM_PRODUCT_LISTING_URL", ProductListingURL);
                    SaveValue(ref cdb, "LDM_RULES_ENGINE_SERVER_URL", RulesEngineServerURL);
                    SaveValue(ref cdb, "LDM_CACHE_SERVER_URL", CacheServerURL);
                    SaveValue(ref cdb, "LDM_CACHE_FORMATS", CacheFormat);
                    SaveValue(ref cdb, "LDM_DEFAULT_LOCATION_ID", DefaultLocationID);
           
                    // Reached only if every SaveValue above finished without throwing.
                    trn.Complete();
                }
            }
            catch (Exception ex)
            {
                PhamracyLog.CatchHandler(ex, "Save()");
                throw;
            }

            return true;
        }
    #endregion

    #region IDAv4 Methods
        #region SetDefaultValues
        /// <summary>
        /// Sets Enabled and fills each empty LDM setting from AssemblySettings. Keys with a Prod_
        /// prefix are used on a production database and keys with a Test_ prefix otherwise. A
        /// setting that already has a value is kept.
        /// </summary>
        protected override void SetDefaultValues()
        {
            AssemblySettings settings = new AssemblySettings();
            base.SetDefaultValues();

            // Enabled is set to true on every call, whatever it held before.
            Enabled = true;
            
            // Unlike the other LDM settings, CacheFormat is assigned with no empty check, so any
            // value it already held is replaced.
            CacheFormat = settings["LDM_Cache_Formats"];
            // DSNEntry.IsProductionDatabase decides which of the two groups of settings keys
            // supplies the defaults below.
            var ProductionDB = this.DSNEntry.IsProductionDatabase;
            if (ProductionDB)
            {
                // String.IsNullOrEmpty treats null and "" alike. A value of " " counts as present
                // and is kept.
                if (String.IsNullOrEmpty(ProductListingURL))
                {
                    ProductListingURL = settings["LDM_Prod_Product_Listing_URL"];
                }

                if (String.IsNullOrEmpty(PortalID))
                {
                    PortalID = settings["LDM_Prod_Portal_ID"];
                }

                if (String.IsNullOrEmpty(RulesEngineServerURL))
                {
                    RulesEngineServerURL = settings["LDM_Prod_Rules_Engine_Server_URL"];
                }

                if (String.IsNullOrEmpty(CacheServerURL))
                {
                    CacheServerURL = settings["LDM_Prod_Cache_Server_URL"];
                }

                if (String.IsNullOrEmpty(DefaultLocationID))
                {
                    DefaultLocationID = settings["LDM_Prod_Default_Location_ID"];
                }
            }
            else
            {
                if (String.IsNullOrEmpty(ProductListingURL))
                {
                    ProductListingURL = settings["LDM_Test_Product_Listing_URL"];
                }

                if (String.IsNullOrEmpty(PortalID))
                {
                    PortalID = settings["LDM_Test_Portal_ID"];
                }

                if (String.IsNullOrEmpty(RulesEngineServerURL))
                {
                    RulesEngineServerURL = settings["LDM_Test_Rules_Engine_Server_URL"];
                }

                if (String.IsNullOrEmpty(CacheServerURL))
                {
                    CacheServerURL = settings["LDM_Test_Cache_Server_URL"];
                }

                if (String.IsNullOrEmpty(DefaultLocationID))
                {
                    DefaultLocationID = settings["LDM_Test_Default_Location_ID"];
                }
            }
        }

        #endregion SetDefaultValues
    #endregion

    #region Helper Functions
        /// <summary>
        /// Upserts one row of surescripts_config. A null value is stored as an empty string, and
        /// every value is trimmed, so "  x " is saved as "x".
        /// </summary>
        private void SaveValue(ref ClientDatabaseConnection cdb, string ConfigID, string ConfigValue)
        {
            if (ConfigValue == null)
            {
                ConfigValue = string.Empty;
            }

            // Tries an update first. ExecuteNonQuery returns the number of rows changed, and the
            // insert below runs only when that number is 0. If several rows share the config_id,
            // all of them are updated.
            if (cdb.ExecuteNonQuery("update surescripts_config set config_value = @configvalue where config_id = @configid",
                                    new SmartParam("@configid", ConfigID),
                                    new SmartParam("@configvalue", ConfigValue.Trim())) == 0)
            {
                // Record didnt exist to update so add it
                cdb.ExecuteNonQuery(
                    " insert into surescripts_config (config_id, config_value, created_by, create_timestamp, modified_by, modify_timestamp) values (@configid, @configvalue, 0, getdate(), 0, getdate())",
                    new SmartParam("@configid", ConfigID), new SmartParam("@configvalue", ConfigValue.Trim()));
            }
        }

        /// <summary>
        /// Maps a config_id to its property with a case-insensitive ordinal match, so
        /// "ldm_portal_id" sets PortalID. It returns false and changes nothing for any other id.
        /// </summary>
        private bool AssignItemValue(string Item, string Value)
        {
            if (String.Compare(Item, "LDM_PORTAL_ID", StringComparison.OrdinalIgnoreCase) == 0)
            {
                PortalID = Value;
                return true;
            }
            else if (String.Compare(Item, "LDM_PRODUCT_LISTING_URL", StringComparison.OrdinalIgnoreCase) == 0)
            {
                ProductListingURL = Value;
                return true;
            }
            else if (String.Compare(Item, "LDM_CACHE_FORMATS", StringComparison.OrdinalIgnoreCase) == 0)
            {
                CacheFormat = Value;
                return true;
            }
            else if (String.Compare(Item, "LDM_RULES_ENGINE_SERVER_URL", StringComparison.OrdinalIgnoreCase) == 0)
            {
                RulesEngineServerURL = Value;
                return true;
            }
            else if (String.Compare(Item, "LDM_CACHE_SERVER_URL", StringComparison.OrdinalIgnoreCase) == 0)
            {
                CacheServerURL = Value;
                return true;
            }
            else if (String.Compare(Item, "LDM_DEFAULT_LOCATION_ID", StringComparison.OrdinalIgnoreCase) == 0)
            {
                DefaultLocationID = Value;
                return true;
            }
            
            // Reached for every non-LDM row of the shared table, such as the PDR keys.
            return false;
        }


    #endregion
    }
    #endregion
    #region LDMProductListingImportQueue
    /// <summary>
    /// Queue processor for the LDM import. QueueProcessorConfigClass ties it to
    /// LDMProductListingImportConfig, and it shares that class's resource keys for name,
    /// description and category.
    /// </summary>
    [GlobalizedDescription("DescriptionLDMProductListingImport", typeof(LDMProductListingImportConfig), "SureScriptsERX.Properties.Resources")]
    [QueueProcessorConfigClass(typeof(LDMProductListingImportConfig))]
    [GlobalizedName("NameLDMProductListingImport", typeof(LDMProductListingImportConfig), "SureScriptsERX.Properties.Resources")]
    [GlobalizedCategory("CategoryRetail", typeof(LDMProductListingImportConfig), "SureScriptsERX.Properties.Resources")]
 
    public class LDMProductListingImportQueue : QueueProcessorBase<LDMProductListingImportConfig>, IDisposable
    {
        /// <summary>
        /// Data source kept so OpenDBConnection can open a new connection for each use.
        /// </summary>
        private readonly OdbcDataSource m_dsn;
 
        /// <summary>
        /// Processor-level log for trace messages and caught exceptions; Dispose releases it.
        /// </summary>
        private readonly GalraNo.SureScripts.Plugins.ProcessorLog PharmacyLog = new ProcessorLog();

        #region Constructors
        /// <summary>
        /// The base constructor receives a config loaded from the default instance. Config is
        /// therefore populated before the Enabled check below runs.
        /// </summary>
        public LDMProductListingImportQueue(OdbcDataSource dsn)
            : base(dsn, new LDMProductListingImportConfig(dsn))
        {
            m_dsn = dsn;
              
            // Nothing else happens at construction when the loaded config is disabled.
            if (Config.Enabled)
            {
                using (var pharms = OpenDBConnection())
                {
                    // The connection is opened only for this call and disposed right after it; the
                    // returned value is not kept.
                    ProcessorUtility.GetERXUserID(pharms);
                }

                // Raises a REFRESH notification with empty text and a count of 0 once the enabled
                // processor is set up.
                FireTransCompleteEvent(string.Empty, enumQueueProcessorMessageType.REFRESH, 0, true, string.Empty);
            }
        }

        /// <summary>
        /// Same steps as the single-argument constructor, but the config is loaded for the named
        /// instance.
        /// </summary>
        public LDMProductListingImportQueue(OdbcDataSource dsn, string instanceName)
            : base(dsn, new LDMProductListingImportConfig(dsn, instanceName))
        {
            m_dsn = dsn; 
 
            if (Config.Enabled)
            {
                using (var pharms = OpenDBConnection())
                {
                    ProcessorUtility.GetERXUserID(pharms);
                }

                FireTransCompleteEvent(string.Empty, enumQueueProcessorMessageType.REFRESH, 0, true, string.Empty);
            }
        }
        #endregion

        #region HandleMessageProcessing
        /// <summary>
        /// One processing cycle. It opens a connection, downloads the product listing with the
        /// configured URL and portal ID, raises a READACK event and logs the record count. It
        /// returns an empty string on success, or the text from
        /// UtilityFunctions.RecursiveExceptionMessage on failure.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            string retVal = string.Empty;

            try
            {
                PharmacyLog.LogTrace("Starting LDM Product Listing Import");
                using (var pharms = OpenDBConnection())
                {
                    // Only ProductListingURL and PortalID from the config are passed to the
                    // manager here.
                    LDMProductListingManager ListingManager =
                        new LDMProductListingManager(Config.ProductListingURL, Config.PortalID);

                    // The manager writes through the open connection and returns the number of
                    // records it processed, which is only logged.
                    int recordsProcessed = ListingManager.DownloadProductListingData(pharms);
                    // Fired only after the download returns without throwing, so a failed cycle
                    // raises no READACK.
                    FireTransCompleteEvent("Transaction Complete", enumQueueProcessorMessageType.READACK, 0, true,
                                           "Pharmacy Data");
                    PharmacyLog.LogTrace("Total records processed: " + recordsProcessed);
                }

                PharmacyLog.LogTrace("Completed LDM Product Listing Import");
            }
            catch (Exception ex)
            {
                PharmacyLog.CatchHandler(ex, "HandleMessageProcessing()");
                ExceptionHandler.HandleException(ex);
                // The error text becomes the return value, while the exception itself is not
                // rethrown.
                retVal = UtilityFunctions.RecursiveExceptionMessage(ex);
            }

            return retVal;
        }
        #endregion

        /// <summary>
        /// Opens a new ClientDatabaseConnection for the stored data source. It is labelled with the
        /// service name and follows the config's EnableLogFile flag; callers dispose it.
        /// </summary>
        private ClientDatabaseConnection OpenDBConnection()
        {
            return ProcessorUtility.OpenDBConnection(m_dsn, "LDM Product Listing Import", Config.EnableLogFile);
        }
 
        /// <summary>
        /// Disposes only this processor's PharmacyLog, after a null check.
        /// </summary>
        public void Dispose()
        {
            if (this.PharmacyLog != null)
            {
                this.PharmacyLog.Dispose();
            }
        }
    }
    #endregion
    #endregion
    #region PDR Product Listing Import Service
    #region PDRProductListingImportConfig
    /// <summary>
    /// Settings for the PDR import, stored in the same surescripts_config table as the LDM settings
    /// but under PDR_ config ids plus ENABLE_PDR_PRODUCT_LISTING_UPDATE and WEB_SERVICE_TIMEOUT.
    /// </summary>
    [Serializable]
    [GlobalizedName("NamePDRProductListingImport", typeof(PDRProductListingImportConfig), "SureScriptsERX.Properties.Resources")]
    [GlobalizedDescription("DescriptionPDRProductListingImport", typeof(PDRProductListingImportConfig), "SureScriptsERX.Properties.Resources")]

    [GlobalizedCategory("CategoryRetail", typeof(PDRProductListingImportConfig), "SureScriptsERX.Properties.Resources")]

    public class PDRProductListingImportConfig : QueueProcessorConfigClient
    {
        /// <summary>
        /// Shown in the property grid; the value is stored by the base.
        /// </summary>
        [Browsable(true)]
        public override string LogArchiveDirectory
        {
            get
            {
                return base.LogArchiveDirectory;
            }
            set
            {
                base.LogArchiveDirectory = value;
            }
        }
       
        /// <summary>
        /// These six PDR strings are each loaded by AssignItemValue and written by Save.
        /// </summary>
        [Category("PDR Network Configuration")]
        [Description("PDR GalraNo Partner ID")]
        [Browsable(true)]
        public string PartnerID { get; set; }

        [Category("PDR Network Configuration")]
        [Description("PDR GalraNo License Key")]
        [Browsable(true)]
        public string LicenseKey { get; set; }

        [Category("PDR Network Configuration")]
        [Description("URL to PDR Web Service")]
        [Browsable(true)]
        public string ServiceURL { get; set; }

        [Category("PDR Network Configuration")]
        [Description("URL to PDR FDB Product Listing Data File")]
        [Browsable(true)]
        public string ProductListingURL { get; set; }

        [Category("PDR Network Configuration")]
        [Description("URL to PDR FDB Product Listing Signal File")]
        [Browsable(true)]
        public string SignalFileURL { get; set; }

        /// <summary>
        /// Kept as a plain string: it is stored and reloaded exactly as given, after trimming, with
        /// no date parsing.
        /// </summary>
        [Category("PDR Network Configuration")]
        [Description("Date and time of most recent product listing file that was processed")]
        [Browsable(true)]
        public string LastFileDateTime { get; set; }

        /// <summary>
        /// Set only when a WEB_SERVICE_TIMEOUT row is read; Save does not write it back.
        /// </summary>
        [Browsable(false)]
        public int WebServiceTimeout { get; set; }

        /// <summary>
        /// Exposes the inherited polling period under Message Processing; storage stays in the
        /// base.
        /// </summary>
        [Category("Message Processing")]
        [Description("Interval for polling (in days)")]
        [Browsable(true)]
        public override long PollingPeriod
        {
            get
            {
                return base.PollingPeriod;
            }

            set
            {
                base.PollingPeriod = value;
            }
        }

        /// <summary>
        /// As in the LDM config, the overrides from here to ProxyServerAddress only hide inherited
        /// settings from the grid.
        /// </summary>
        [Browsable(false)]
        public override long MaxRecordsPerCycle
        {
            get
            {
                return base.MaxRecordsPerCycle;
            }

            set
            {
                base.MaxRecordsPerCycle = value;
            }
        }

        [Browsable(false)]
        public override string ServerAddress
        {
            get
            {
                return base.ServerAddress;
            }

            set
            {
                base.ServerAddress = value;
            }
        }

        [Browsable(false)]
        public override string ServerDBProfile
        {
            get
            {
                return base.ServerDBProfile;
            }

            set
            {
                base.ServerDBProfile = value;
            }
        }

        [Browsable(false)]
        public override enumCertificateTypes SSLCertificateLocation
        {
            get
            {
                return base.SSLCertificateLocation;
            }

            set
            {
                base.SSLCertificateLocation = value;
            }
        }

        [Browsable(false)]
        public override string SSLCertificateName
        {
            get
            {
                return base.SSLCertificateName;
            }

            set
            {
                base.SSLCertificateName = value;
            }
        }

        [Browsable(false)]
        public override string TCPIPPortNumber
        {
            get
            {
                return base.TCPIPPortNumber;
            }

            set
            {
                base.TCPIPPortNumber = value;
            }
        }

        [Browsable(false)]
        public override int InterMessageDelay
        {
            get
            {
                return base.InterMessageDelay;
            }

            set
            {
                base.InterMessageDelay = value;
            }
        }

        [Browsable(false)]
        public override string LogDirectory
        {
            get
            {
                return base.LogDirectory;
            }

            set
            {
                base.LogDirectory = value;
            }
        }

        [Browsable(false)]
        public override int LoggingEventThreshold
        {
            get
            {
                return base.LoggingEventThreshold;
            }

            set
            {
                base.LoggingEventThreshold = value;
            }
        }

        [Browsable(false)]
        public override int MaxProcessingAttempts
        {
            get
            {
                return base.MaxProcessingAttempts;
            }

            set
            {
                base.MaxProcessingAttempts = value;
            }
        }

        [Browsable(false)]
        public override string AwaitingProcessing
        {
            get
            {
                return base.AwaitingProcessing;
            }

            set
            {
                base.AwaitingProcessing = value;
            }
        }

        [Browsable(false)]
        public override string RejectedMessagesFolder
        {
            get
            {
                return base.RejectedMessagesFolder;
            }

            set
            {
                base.RejectedMessagesFolder = value;
            }
        }

        [Browsable(false)]
        public override string ServiceOverrideName
        {
            get
            {
                return base.ServiceOverrideName;
            }

            set
            {
                base.ServiceOverrideName = value;
            }
        }

        [Browsable(false)]
        public override string ServiceAccountEMRUserId
        {
            get
            {
                return base.ServiceAccountEMRUserId;
            }

            set
            {
                base.ServiceAccountEMRUserId = value;
            }
        }

        [Browsable(false)]
        public override bool CompressionEnabled
        {
            get
            {
                return base.CompressionEnabled;
            }

            set
            {
                base.CompressionEnabled = value;
            }
        }

        [Browsable(false)]
        public override bool EnableFileWatcher
        {
            get
            {
                return base.EnableFileWatcher;
            }

            set
            {
                base.EnableFileWatcher = value;
            }
        }

        [Browsable(false)]
        public override string ProxyServerAddress
        {
            get
            {
                return base.ProxyServerAddress;
            }

            set
            {
                base.ProxyServerAddress = value;
            }
        }

        /// <summary>
        /// Always reads as DailyAfterFixedTime, and the setter ignores its argument.
        /// </summary>
        [Browsable(false)]
        public override PollingInterval Interval
        {
            get
            {
                return PollingInterval.DailyAfterFixedTime;
            }

            set
            {
                base.Interval = PollingInterval.DailyAfterFixedTime;
            }
        }

        /// <summary>
        /// Per-instance log used by the constructor and Save for caught exceptions.
        /// </summary>
        GalraNo.SureScripts.Plugins.ProcessorLog PhamracyLog = new ProcessorLog();

        #region Constructor
        /// <summary>
        /// Builds an empty config with no database read.
        /// </summary>
        public PDRProductListingImportConfig()
        {
        }

        /// <summary>
        /// Reads every row of surescripts_config and lets AssignItemValue pick out the PDR keys.
        /// Errors are logged and handled but not rethrown.
        /// </summary>
        public PDRProductListingImportConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, Properties.Resources.NamePDRProductListingImport , instanceName, false)
        {
            try
            {
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(dsn))
                {
                    string sql = "SELECT config_value, config_id FROM surescripts_config";
                    using (IDataReader reader = cdb.Query(sql, CommandBehavior.Default))
                    {
                        while (reader.Read())
                        {
                            // A failure here, for example a bad value under
                            // ENABLE_PDR_PRODUCT_LISTING_UPDATE, leaves the loop. Any rows not yet
                            // read stay unassigned.
                            AssignItemValue(reader["config_id"].ToString(), reader["config_value"].ToString().Trim());
                        }

                        reader.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                // Handled the same way as in the LDM config: the exception is logged and passed to
                // ExceptionHandler, and the partly loaded object is kept.
                PhamracyLog.CatchHandler(ex, "PDRProductListingImportConfig()");
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Same as the two-argument constructor with an empty instance name.
        /// </summary>
        public PDRProductListingImportConfig(OdbcDataSource dsn)
            : this(dsn, string.Empty)
        {
        }
        #endregion

    #region IDAv5 Methods
        /// <summary>
        /// Writes the base settings, then upserts the seven PDR rows in one TransactionalBlock.
        /// Errors are logged and rethrown, so true means every write returned normally.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            try
            {
                // Runs outside the TransactionalBlock opened below.
                base.Save(ref cdb);

                using (TransactionalBlock trn = new TransactionalBlock(cdb))
                {
                    SaveValue(ref cdb, "PDR_PARTNER_ID", PartnerID);
                    SaveValue(ref cdb, "PDR_LICENSE_KEY", LicenseKey);
                    SaveValue(ref cdb, "PDR_SERVICE_URL", ServiceURL);
                    SaveValue(ref cdb, "PDR_PRODUCT_LISTING_URL", ProductListingURL);
                    SaveValue(ref cdb, "PDR_SIGNAL_FILE_URL", SignalFileURL);
                    SaveValue(ref cdb, "PDR_LAST_FILE_DATE_TIME", LastFileDateTime);
                    // Enabled is written as "True" or "False" using the invariant culture.
                    // Convert.ToBoolean in AssignItemValue reads that same text back, so the flag
                    // survives a save and reload.
                    SaveValue(ref cdb, "ENABLE_PDR_PRODUCT_LISTING_UPDATE", Enabled.ToString(CultureInfo.InvariantCulture));
             
                    // Only reached if all seven SaveValue calls succeeded.
                    trn.Complete();
                }
            }
            catch (Exception ex)
            {
                PhamracyLog.CatchHandler(ex, "Save()");
                throw;
            }

            return true;
        }
    #endregion

    #region IDAv4 Methods
        #region SetDefaultValues
        /// <summary>
        /// Sets Enabled and fills empty PDR settings from AssemblySettings. Settings that already
        /// have values are kept.
        /// </summary>
        protected override void SetDefaultValues()
        {
            AssemblySettings settings = new AssemblySettings();
            base.SetDefaultValues();

            Enabled = true;

            // Partner ID and license key use the same settings key whatever the database type.
            if (String.IsNullOrEmpty(PartnerID))
            {
                PartnerID = settings["PDR_Partner_ID"];
            }
            if (String.IsNullOrEmpty(LicenseKey))
            {
                LicenseKey = settings["PDR_License_Key"];
            }

            // Only the three URLs depend on the database type: Prod_ keys for a production
            // database, Test_ keys otherwise.
            var ProductionDB = this.DSNEntry.IsProductionDatabase;
            if (ProductionDB)
			{
                if (String.IsNullOrEmpty(ProductListingURL))
                {
                    ProductListingURL = settings["PDR_Prod_Product_Listing_URL"];
                }
                if (String.IsNullOrEmpty(SignalFileURL))
                {
                    SignalFileURL = settings["PDR_Prod_Signal_File_URL"];
                }
                if (String.IsNullOrEmpty(ServiceURL))
                {
                    ServiceURL = settings["PDR_Prod_Service_URL"];
                }
            }
            else
            {
                if (String.IsNullOrEmpty(ProductListingURL))
                {
                    ProductListingURL = settings["PDR_Test_Product_Listing_URL"];
                }
                if (String.IsNullOrEmpty(SignalFileURL))
                {
                    SignalFileURL = settings["PDR_Test_Signal_File_URL"];
                }
                if (String.IsNullOrEmpty(ServiceURL))
                {
                    ServiceURL = settings["PDR_Test_Service_URL"];
                }
             }
        }

        #endregion SetDefaultValues
    #endregion

    #region Helper Functions
        /// <summary>
        /// Upsert helper for one config_id. It turns null into an empty string, trims the value,
        /// and inserts only when the update changed 0 rows.
        /// </summary>
        private void SaveValue(ref ClientDatabaseConnection cdb, string ConfigID, string ConfigValue)
        {
            if (ConfigValue == null)
            {
                ConfigValue = string.Empty;
            }

            // An update affecting 0 rows means no row holds this config_id yet, so the insert
            // below creates it with created_by and modified_by set to 0.
            if (cdb.ExecuteNonQuery("update surescripts_config set config_value = @configvalue where config_id = @configid",
                                    new SmartParam("@configid", ConfigID),
                                    new SmartParam("@configvalue", ConfigValue.Trim())) == 0)
            {
                // Record didnt exist to update so add it
                cdb.ExecuteNonQuery(
                    " insert into surescripts_config (config_id, config_value, created_by, create_timestamp, modified_by, modify_timestamp) values (@configid, @configvalue, 0, getdate(), 0, getdate())",
                    new SmartParam("@configid", ConfigID), new SmartParam("@configvalue", ConfigValue.Trim()));
            }
        }

        /// <summary>
        /// Case-insensitive ordinal match of a config_id to a PDR property. It returns false for
        /// ids that belong to other services.
        /// </summary>
        private bool AssignItemValue(string Item, string Value)
        {
            if (String.Compare(Item, "PDR_PARTNER_ID", StringComparison.OrdinalIgnoreCase) == 0)
            {
                PartnerID = Value;
                return true;
            }
            else if (String.Compare(Item, "PDR_LICENSE_KEY", StringComparison.OrdinalIgnoreCase) == 0)
            {
                LicenseKey = Value;
                return true;
            }
            else if (String.Compare(Item, "PDR_SERVICE_URL", StringComparison.OrdinalIgnoreCase) == 0)
            {
                ServiceURL = Value;
                return true;
            }
            else if (String.Compare(Item, "PDR_PRODUCT_LISTING_URL", StringComparison.OrdinalIgnoreCase) == 0)
            {
                ProductListingURL = Value;
                return true;
            }
            else if (String.Compare(Item, "PDR_SIGNAL_FILE_URL", StringComparison.OrdinalIgnoreCase) == 0)
            {
                SignalFileURL = Value;
                return true;
            }
            else if (String.Compare(Item, "PDR_LAST_FILE_DATE_TIME", StringComparison.OrdinalIgnoreCase) == 0)
            {
                LastFileDateTime = Value;
                return true;
            }
            else if (String.Compare(Item, "ENABLE_PDR_PRODUCT_LISTING_UPDATE", StringComparison.OrdinalIgnoreCase) == 0)
            {
                // Convert.ToBoolean accepts "True" or "false" in any letter case. Any other text,
                // including the empty string a null column yields, throws FormatException, which
                // the constructor's catch receives.
                Enabled = Convert.ToBoolean(Value);
                return true;
            }
            else if (String.Compare(Item, "WEB_SERVICE_TIMEOUT", StringComparison.OrdinalIgnoreCase) == 0)
            {
                int nTimeout;
                // Falls back to 60000 when the text is not a whole number. For example, "30000"
                // sets 30000, while "" or "abc" sets 60000.
                WebServiceTimeout = int.TryParse(Value, out nTimeout) ? nTimeout : 60000;
                return true;
            }
            else
            {
                // Ids not listed above, such as the LDM keys, are skipped.
                return false;
            }
        }


    #endregion
    }
    #endregion
    #endregion
}
