/*
 * Holds the settings for a retail message export and runs its export cycle. The settings live as
 * one row per key in the surescripts_config table. Constructors that take a data source read every
 * row and route each config_id through AssignItemValue into a field; Save writes the fields back
 * through SaveValue, which updates a row or inserts it if missing, inside one TransactionalBlock.
 * LoadSettings reloads from the table when SiteID is empty, and SetDefaultValues fills unset
 * credentials and URLs from assembly settings, choosing production or test keys by database.
 * SureScriptsERXExportQueue builds this config, and on each cycle it creates an SS_Export_Message
 * that uploads data and then retries errors.
 */
using System;
using System.ComponentModel;


using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Data;

namespace GalraNo.SureScripts.Plugins.Export
{
    /// <summary>
    /// Contains the configuration data and methods for the class.
    /// </summary>
    [Serializable()]
    [GlobalizedCategory("CategoryRetail", typeof(SureScriptsERXExportConfig), @"SureScriptsERX.Properties.Resources")]
    [GlobalizedName("NameRetailExport", typeof(SureScriptsERXExportConfig), @"SureScriptsERX.Properties.Resources")]
    [GlobalizedDescription("DescriptionRetailExport", typeof(SureScriptsERXExportConfig), @"SureScriptsERX.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNameRetailExport", typeof(SureScriptsERXExportConfig), @"SureScriptsERX.Properties.Resources")]
    public class SureScriptsERXExportConfig : QueueProcessorConfigClient
    {
        #region Data members
        //Portal and account must be reversed otherwise SS will not reply to a 'get' request
        private string msSiteID = string.Empty;              //added in v80
        /// <summary>
        /// Import URL is not among the keys that AssignItemValue reads or Save writes, so it exists
        /// only in memory through ImportUrl.
        /// </summary>
        private string msImportUrl = string.Empty;           //  obtain messages
        private string msExportUrl = string.Empty;           //  post messages
        /// <summary>
        /// Username and password are stored under NG_SS_USERNAME and NG_SS_PASSWORD after passing
        /// through EncryptBlowFishValue, and are read back through DecryptBlowFishValue.
        /// </summary>
        private string msUsername = string.Empty;            //  username
        private string msPassword = string.Empty;            //  password
        private string msAccountID = string.Empty;           //  portal id (prescriber's personal account id)
        private string msPortalID = string.Empty;            //  account id (key assigned by Surescripts for Pharmacy Connection Services)
        private string msProxyAddress = string.Empty;        // proxy server address
        private string msServerProxyAddress = string.Empty;  // proxy address for ZENDAVO
        /// <summary>
        /// Test mode is also stored through EncryptBlowFishValue, as the text of the bool.
        /// </summary>
        private bool mbTestMode = false;                     // true is admin test messages
        /// <summary>
        /// A stored WEB_SERVICE_TIMEOUT that does not parse as an integer puts this back to 60000.
        /// </summary>
        private int miWebServiceTimeout = 60000;          // milliseconds for the web service default is 60 sec
        private string msSiteName = string.Empty;           // the site name of the customer's practice   added v86
        /// <summary>
        /// When this is empty, the ZENDAVOServerName getter returns the machine name instead.
        /// </summary>
        private string msZENDAVOServerName = string.Empty;       // Server which is running ZENDAVO    added v86
        private string msPharmacyDirectUrl = string.Empty;          // Pharmacy Direct URL  added 6.0
        /// <summary>
        /// Logger used only by the catch block in LoadFromDB.
        /// </summary>
        private ProcessorLog ExportLog = new ProcessorLog();

        #endregion

        /// <summary>
        /// Constructs a new SureScriptsERXExportConfig with default values.
        /// </summary>
        public SureScriptsERXExportConfig() : base() { }

        /// <summary>
        /// Creates the queue for processing
        /// </summary>
        /// <param name="dsn">Data source for accessing the data.</param>
        /// <param name="instanceName">Instance name for maintaining the object.</param>
        public SureScriptsERXExportConfig(OdbcDataSource dsn, string instanceName) : base(dsn, SureScriptsERX.Properties.Resources.NameRetailExport, instanceName, false)
        {
            // Table values are applied after the base constructor has run, so they override
            // whatever the base set up.
            LoadFromDB(dsn);
        }

        /// <summary>
        /// Creates the queue for processing
        /// </summary>
        /// <param name="dsn">Data source for accessing the data.</param>
        public SureScriptsERXExportConfig(OdbcDataSource dsn) : this(dsn, "") 
        {
            LoadFromDB(dsn);
        }


        /// <summary>
        /// Reads every key/value row from surescripts_config and applies each one to this object.
        /// Rows are applied in reader order, so if a config_id appears twice the last row read
        /// wins.
        /// </summary>
        private void LoadFromDB(OdbcDataSource dsn)
        {
            try
            {
                // The connection is labelled "Retail Export Queue" and takes the base class's
                // EnableLogFile setting.
                using (ClientDatabaseConnection cdb = ProcessorUtility.OpenDBConnection(dsn, "Retail Export Queue", EnableLogFile))
                {
                    string q = "SELECT config_value, config_id FROM surescripts_config";
                    System.Data.IDataReader dr = cdb.Query(q, System.Data.CommandBehavior.Default);
                    while (dr.Read())
                    {
                        // AssignItemValue returns false for an unknown config_id; that result is
                        // ignored here, so extra rows in the table are skipped quietly.
                        AssignItemValue(dr["config_id"].ToString(), dr["config_value"].ToString());
                    }

                    // The reader is closed before the using block disposes the connection it reads
                    // from.
                    dr.Close();
                    dr.Dispose();
                }
            }
            catch (Exception ex)
            {
                // Errors are logged and passed to ExceptionHandler but not rethrown. Construction
                // therefore finishes, with fields assigned before the failure kept and the rest
                // left at their initial values.
                ExportLog.CatchHandler(ex, "SureScriptsERXExportConfig()");
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }


        /// <summary>
        /// Loads settings from the windows config file.
        /// </summary>
        public override void LoadSettings()
        {
            // Base settings load first, so the SiteID check below sees any value that the base
            // loaded.
            base.LoadSettings();

            // An empty SiteID triggers a reread of the table.
            if (string.IsNullOrEmpty(this.SiteID))
            {
                LoadFromDB(base.DSNEntry);
                // The config is written back only when the reread produced a site ID. If SiteID is
                // still empty, nothing is saved.
                if (!string.IsNullOrEmpty(this.SiteID))
                {
                    //save to database...
                    using (ClientDatabaseConnection cdb = ProcessorUtility.OpenDBConnection(base.DSNEntry, "Retail Export Queue", EnableLogFile))
                    {
                        // The save uses a connection opened just for it, disposed as soon as the
                        // save returns.
                        this.SaveToRepository(cdb);
                    }
                }
            }
        }


        /// <summary>
        /// Writes the data to the database.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool Saved = true;

            try
            {
                // Base settings are written on cdb before the TransactionalBlock below is created.
                base.Save(ref cdb);

                // tbl.Complete is reached only when every SaveValue call before it has returned
                // without throwing.
                using (TransactionalBlock tbl = new TransactionalBlock(cdb))
                {
                    SaveValue(ref cdb, "SS_PORTAL_ID", this.msPortalID);

                    // SITE_ID is skipped when empty, so an empty in-memory SiteID never overwrites
                    // a stored one.
                    if (!string.IsNullOrEmpty(this.msSiteID))
                        SaveValue(ref cdb, "SITE_ID", this.msSiteID);

                    // Every other key, apart from SITE_NAME and ZENDAVO_SERVER, is written even
                    // when its value is empty.
                    SaveValue(ref cdb, "SS_ACCOUNT_ID", this.msAccountID);
                    SaveValue(ref cdb, "SS_MSG_EXPORT_URL", this.msExportUrl);


                    // The credential values pass through EncryptBlowFishValue here;
                    // AssignItemValue reverses this with DecryptBlowFishValue when loading.
                    SaveValue(ref cdb, "NG_SS_USERNAME", ProcessorUtility.EncryptBlowFishValue(this.msUsername));
                    SaveValue(ref cdb, "NG_SS_PASSWORD", ProcessorUtility.EncryptBlowFishValue(this.msPassword));

                    SaveValue(ref cdb, "PROXY_ADDRESS", this.msProxyAddress);
                    SaveValue(ref cdb, "SERVICE_PROXY_ADDRESS", this.msServerProxyAddress);
                    // bool.ToString gives "True" or "False". AssignItemValue compares
                    // ENABLE_EXPORT against "TRUE" ignoring case, so it round-trips.
                    SaveValue(ref cdb, "ENABLE_EXPORT", this.Enabled.ToString());
                    // Test mode goes through EncryptBlowFishValue as "True" or "False". On load it
                    // is decrypted and upper-cased before the comparison with "TRUE".
                    SaveValue(ref cdb, "SS_TEST_MODE", ProcessorUtility.EncryptBlowFishValue(this.mbTestMode.ToString()));
                    // The timeout is stored as decimal text, which Int32.TryParse reads back.
                    SaveValue(ref cdb, "WEB_SERVICE_TIMEOUT", this.WebServiceTimeout.ToString());

                    // The ZENDAVOServerName getter never returns empty (it falls back to the machine
                    // name), so this check always passes and ZENDAVO_SERVER is always written.
                    if (!String.IsNullOrEmpty(this.ZENDAVOServerName))
                        SaveValue(ref cdb, "ZENDAVO_SERVER", this.ZENDAVOServerName);
                    // SITE_NAME is skipped when empty, so a stored site name is kept rather than
                    // blanked.
                    if (!String.IsNullOrEmpty(this.SiteName))
                        SaveValue(ref cdb, "SITE_NAME", this.SiteName);

                    // The Pharmacy Direct URL is written even when empty, which clears any stored
                    // value.
                    SaveValue(ref cdb, "PHARMACY_DIRECT_URL", this.msPharmacyDirectUrl);

                    tbl.Complete();
                }
            }
            catch (System.Exception ex)
            {
                // The exception is rethrown right after this, so callers see a failure only as the
                // exception. Whenever the method returns, the result is true.
                Saved = false;
                throw ex;
            }
            return Saved;
        }

        /// <summary>
        /// Writes one key as an upsert. It tries an update first and inserts only when no row was
        /// changed. For example, if SITE_NAME has no row, the update affects 0 rows and the insert
        /// adds one with created_by and modified_by set to 0 and both timestamps from getdate(). If
        /// several rows share the key, all of them are updated and no insert follows.
        /// </summary>
        private void SaveValue(ref ClientDatabaseConnection cdb, string ConfigID, string ConfigValue)
        {
            // A null value is stored as an empty string, because Trim below would fail on null.
            if (ConfigValue == null)
                ConfigValue = string.Empty;

            string sql_update = "update surescripts_config set config_value = @configvalue where config_id = @configid";
            string sql_insert = " insert into surescripts_config (config_id, config_value, created_by, create_timestamp, modified_by, modify_timestamp) values (@configid, @configvalue, 0, getdate(), 0, getdate())";
            // The value is trimmed in both statements, so leading and trailing spaces never reach
            // the table.
            if (cdb.ExecuteNonQuery(sql_update, new GalraNo.Data.SmartParam("@configid", ConfigID), new GalraNo.Data.SmartParam("@configvalue", ConfigValue.Trim())) == 0)
                cdb.ExecuteNonQuery(sql_insert, new GalraNo.Data.SmartParam("@configid", ConfigID), new GalraNo.Data.SmartParam("@configvalue", ConfigValue.Trim()));

        }

        /// <summary>
        /// Maps one config_id, matched ignoring case, to its field or property. It returns true
        /// when the key is recognised and false otherwise. Each key is checked in turn and the
        /// first match returns.
        /// </summary>
        private bool AssignItemValue(string Item, string Value)
        {
            if (string.Compare(Item, "NG_SS_PASSWORD", true) == 0)
            {
                // Stored credentials are kept in the table through EncryptBlowFishValue, so they
                // are passed through DecryptBlowFishValue before use.
                msPassword = ProcessorUtility.DecryptBlowFishValue(Value);
                return true;
            }

            if (string.Compare(Item, "NG_SS_USERNAME", true) == 0)
            {
                msUsername = ProcessorUtility.DecryptBlowFishValue(Value);
                return true;
            }

            if (string.Compare(Item, "SS_MSG_EXPORT_URL", true) == 0)
            {
                msExportUrl = Value;
                return true;
            }

            if (string.Compare(Item, "SITE_ID", true) == 0)
            {
                // SiteID goes through its property, which sets msSiteID directly.
                this.SiteID = Value;
                return true;
            }

            if (string.Compare(Item, "ENABLE_EXPORT", true) == 0)
            {
                // Any value other than "true", in any letter case, turns export off. For example,
                // "Yes" gives false.
                Enabled = (string.Compare(Value, "TRUE", true) == 0 ? true : false);
                return true;
            }

            if (string.Compare(Item, "PROXY_ADDRESS", true) == 0)
            {
                // This goes through the overridden ProxyServerAddress, whose setter stores into
                // msProxyAddress rather than into the base class.
                ProxyServerAddress = Value;
                return true;
            }
            if (string.Compare(Item, "SERVICE_PROXY_ADDRESS", true) == 0)
            {
                msServerProxyAddress = Value;
                return true;
            }
            if (string.Compare(Item, "SS_TEST_MODE", true) == 0)
            {
                // The value is decrypted first, then upper-cased, so "True" or "TRUE" both give
                // true after decryption.
                mbTestMode = (ProcessorUtility.DecryptBlowFishValue(Value).ToUpper() == "TRUE" ? true : false);
                return true;
            }

            if (string.Compare(Item, "SS_ACCOUNT_ID", true) == 0)
            {
                msAccountID = Value;
                return true;
            }

            if (string.Compare(Item, "SS_PORTAL_ID", true) == 0)
            {
                this.msPortalID = Value;
                return true;
            }
            if (string.Compare(Item, "WEB_SERVICE_TIMEOUT", true) == 0)
            {
                // When parsing fails, TryParse writes 0 to the field, so the field is reset to
                // 60000. For example, "abc" gives 60000 and "30000" gives 30000. No range check is
                // applied.
                if (!Int32.TryParse(Value, out miWebServiceTimeout))
                    miWebServiceTimeout = 60000; // default to 60 sec.
                return true;
            }
            if (string.Compare(Item, "ZENDAVO_SERVER", true) == 0)
            {
                // The field is set directly, bypassing the setter, so an empty stored value stays
                // empty and the getter falls back to the machine name.
                msZENDAVOServerName = Value;
                return true;
            }

            if (string.Compare(Item, "SITE_NAME", true) == 0)
            {
                msSiteName = Value;
                return true;
            }

            if (string.Compare(Item, "PHARMACY_DIRECT_URL", true) == 0)
            {
                msPharmacyDirectUrl = Value;
                return true;
            }
            // Unrecognised keys leave every field unchanged.
            return false;
        }
        #region public properties

        /// <summary>
        /// Portal address
        /// </summary>
        [
        Category("Retail Message Processing")
        , Description("Retail portal for posting messages.")
        , Browsable(true)
        ]
        public string PortalID
        {
            // Saved and loaded under the SS_PORTAL_ID key.
            get { return (msPortalID); }
            set { msPortalID = value; }
        }

        /// <summary>
        /// Account ID
        /// </summary>
        [
        Category("Retail Message Processing")
        , Browsable(true)
        , Description("Retail account for posting messages.")
        ]
        public string AccountID
        {
            // Saved and loaded under the SS_ACCOUNT_ID key.
            get { return (msAccountID); }
            set { msAccountID = value; }
        }

        [
        Category("Retail Message Processing")
        , Browsable(true)
        , Description("Retail Site ID")
        ]
        public string SiteID
        {
            // An empty value makes LoadSettings reread the table, and Save then skips the SITE_ID
            // key.
            get { return msSiteID; }
            set { msSiteID = value; }
        }

        /// <summary>
        /// URL for downloading retail messages.
        /// </summary>
        [
        Category("Retail Message Processing")
        , Browsable(false)
        , Description("GalraNo URL for downloading messages.")
        ]
        public string ImportUrl
        {
            // Not saved to or loaded from surescripts_config.
            get { return (msImportUrl); }
            set { msImportUrl = value; }

        }

        /// <summary>
        /// GalraNo URL for posting retail messages.
        /// </summary>
        [
        Category("Retail Message Processing")
        , Description("GalraNo URL for posting messages.")
        , Browsable(true)
        ]
        public string ExportUrl
        {
            // Saved and loaded under SS_MSG_EXPORT_URL.
            get { return (msExportUrl); }
            set { msExportUrl = value; }

        }

        /// <summary>
        /// Contains the username that will be used when downloading and uploading retail messages.
        /// </summary>
        [
        Category("Retail Message Processing")
        , Description("Retail username for sending messages.")
        , PasswordPropertyText(true)
        , Browsable(true)
        ]
        public string Username
        {
            // PasswordPropertyText masks this value in a property grid; it is stored through
            // EncryptBlowFishValue.
            get { return (msUsername); }
            set { msUsername = value; }
        }

        /// <summary>
        /// Contains the login password of the administration user.
        /// </summary>
        [
        PasswordPropertyText(true)
        , Description("Retail password for sending messages.")
        , Category("Retail Message Processing")
        , Browsable(true)
        ]
        public string Password
        {
            // Stored under NG_SS_PASSWORD through EncryptBlowFishValue, and masked in a property
            // grid.
            get { return (msPassword); }
            set { msPassword = value; }
        }

        /// <summary>
        /// Contains the proxy address.
        /// </summary>
		[
        Category("Retail Message Processing")
        , Browsable(true)
        , Description("Client proxy address.")
        ]
        public override string ProxyServerAddress
        {
            // This override is backed by this class's own field and is persisted as PROXY_ADDRESS.
            // The base class's value is not used.
            get { return (msProxyAddress); }
            set { msProxyAddress = value; }
        }

        [
        Category("Retail Message Processing")
        , Browsable(true)
        , Description("ZENDAVO proxy address.")
        ]
        public string ServerProxyServerAddress
        {
            // Persisted as SERVICE_PROXY_ADDRESS. SetDefaultValues fills it from
            // ProcessorUtility.GetDefaultProxyAddress when empty.
            get { return (msServerProxyAddress); }
            set { msServerProxyAddress = value; }
        }
        /// <summary>
        /// Contains a value indicating if administration messages are sent in test mode.
        /// </summary>
        [
        Category("Retail Message Processing")
        , Browsable(false)
        , Description("Send Retail administration messages in test mode.")
        ]
        public bool TestMode
        {
            // Hidden from the property grid. SetDefaultValues overwrites it from assembly settings
            // every time it runs.
            get { return (mbTestMode); }
            set { mbTestMode = value; }
        }

        [
        Category("Retail Message Processing")
        , Browsable(true)
        , Description("Web Service Timeout. (in milliseconds)")
        ]
        public int WebServiceTimeout
        {
            // Values are in milliseconds and are not range checked when set.
            get { return miWebServiceTimeout; }
            set { miWebServiceTimeout = value; }
        }

        [
        Category("Message Processing")
        , Browsable(true)
        , Description("Interval for polling (in minutes)")
        ]
        public override long PollingPeriod
        {
            set
            {
                // The override only forwards to the base class, so it can carry this class's
                // Category and Description attributes.
                base.PollingPeriod = value;
            }
            get
            {
                return base.PollingPeriod;
            }

        }
        [
        Category("Message Processing")
        , Browsable(true)
        , Description("Server which is running ZENDAVO")
        ]
        public string ZENDAVOServerName
        {
            // Because of this fallback, the getter never returns an empty string.
            get
            {
                // An empty or unset ZENDAVO server name falls back to the name of the machine running
                // this code.
                if (string.IsNullOrEmpty(msZENDAVOServerName))
                    return System.Environment.MachineName;
                else
                    return msZENDAVOServerName;
            }
            set
            {
                // An empty value is stored as the machine name, so after any set the field is
                // never empty.
                if (string.IsNullOrEmpty(value))
                    msZENDAVOServerName = System.Environment.MachineName;
                else
                    msZENDAVOServerName = value;
            }

        }

        [
        Category("Message Processing")
        , Browsable(true)
        , Description("Name of client.")
        ]
        public string SiteName
        {
            // Persisted as SITE_NAME, and only when the value is not empty.
            get { return this.msSiteName; }
            set { this.msSiteName = value; }
        }

        [
        Category("Retail Message Processing")
        , Browsable(true)
        , Description("GalraNo URL for posting messages Pharmacy Direct.")
        ]
        public string PharmacyDirectUrl
        {
            // Persisted as PHARMACY_DIRECT_URL, including when empty.
            get { return (msPharmacyDirectUrl); }
            set { msPharmacyDirectUrl = value; }
        }
        #endregion  // public properties
        #region hide base class properties
        /// <summary>
        /// Each override in this region only forwards to the base class. It exists so the attribute
        /// can hide the base property from a property grid.
        /// </summary>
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

		/// <summary>
		/// This one stays visible. The queue copies it into ProcessorUtility.LogArchiveDirectory
		/// when it is constructed.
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

        [Browsable(false)]
        public override PollingInterval Interval
        {
            get
            {
                return base.Interval;
            }

            set
            {
                base.Interval = value;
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
        #endregion

        #region Overridden Methods

        /// <summary>
        /// Method that is called to set default variable values.
        /// </summary>
        protected override void SetDefaultValues()
        {
            // Assembly settings are read through this indexer by key name. The WebServiceTimeout
            // parse further down writes miWebServiceTimeout on every call, and falls back to 60000
            // when the setting does not parse as an integer.
            AssemblySettings appSettings = new AssemblySettings();

            // Base defaults run first, so the checks below see whatever the base assigned.
            base.SetDefaultValues();

            // The database kind selects between the SSProd and SSTest key sets. In both sets, each
            // string field is filled only when it is empty, so values that are already set win.
            if (DSNEntry.IsProductionDatabase)
            {
                //Get Production values from app set
                if (string.IsNullOrEmpty(AccountID)) AccountID = appSettings["SSProdAccountId"];
                // Same fill-if-empty rule as AccountID, using the production export URL key.
                if (string.IsNullOrEmpty(ExportUrl)) ExportUrl = appSettings["SSProdExportUrl"];
                if (string.IsNullOrEmpty(Password)) Password = appSettings["SSProdPassword"];
                if (string.IsNullOrEmpty(PortalID)) PortalID = appSettings["SSProdPortalId"];
                // Unlike the string fields, TestMode is overwritten every time, whatever its
                // current value.
                TestMode = GalraNo.NextMD.UtilityFunctions.ConvertToBool(appSettings["SSProdTestMode"]);
                if (string.IsNullOrEmpty(Username)) Username = appSettings["SSProdUserName"];


            }
            else
            {
                //Get Test Values from the assembly settings.
                if (string.IsNullOrEmpty(AccountID)) AccountID = appSettings["SSTestAccountId"];
                if (string.IsNullOrEmpty(ExportUrl)) ExportUrl = appSettings["SSTestExportUrl"];
                if (string.IsNullOrEmpty(Password)) Password = appSettings["SSTestPassword"];
                if (string.IsNullOrEmpty(PortalID)) PortalID = appSettings["SSTestPortalId"];
                // TestMode is overwritten from the test key set every time, as in the production
                // branch.
                TestMode = GalraNo.NextMD.UtilityFunctions.ConvertToBool(appSettings["SSTestTestMode"]);
                if (string.IsNullOrEmpty(Username)) Username = appSettings["SSTestUserName"];


            }
            //Common items
            if (!Int32.TryParse(appSettings["WebServiceTimeout"], out miWebServiceTimeout))
                WebServiceTimeout = 60000;
            // The service proxy is taken from ProcessorUtility only when no value has been set
            // yet.
            if (string.IsNullOrEmpty(this.ServerProxyServerAddress))
                this.ServerProxyServerAddress = ProcessorUtility.GetDefaultProxyAddress();
            // The ZENDAVO server name is always reset to this machine's name as a default.
            this.ZENDAVOServerName = System.Environment.MachineName;
            // This turns a null site name into an empty string; an existing name is left as it is.
            if (string.IsNullOrEmpty(this.msSiteName))
                this.SiteName = string.Empty;

        }

        #endregion //Overridden Methods
    }
    /// <summary>
    /// A queue processor tied to SureScriptsERXExportConfig by QueueProcessorConfigClass. Both
    /// constructors build the config from the same data source, which makes the config load
    /// surescripts_config.
    /// </summary>
    [
	GlobalizedDescription("DescriptionRetailExport", typeof(SureScriptsERXExportConfig), @"SureScriptsERX.Properties.Resources")
	, Serializable()
    , QueueProcessorConfigClass(typeof(SureScriptsERXExportConfig))
    , GlobalizedCategory("CategoryRetail", typeof(SureScriptsERXExportConfig), @"SureScriptsERX.Properties.Resources")
    , GlobalizedName("NameRetailExport", typeof(SureScriptsERXExportConfig), @"SureScriptsERX.Properties.Resources")
    , LegacyGlobalizedName("LegacyNameRetailExport", typeof(SureScriptsERXExportConfig), @"SureScriptsERX.Properties.Resources")
    ]
    public class SureScriptsERXExportQueue : QueueProcessorBase<SureScriptsERXExportConfig>
    {
        /// <summary>
        /// The data source passed to the constructor, kept alongside the config.
        /// </summary>
        OdbcDataSource m_dsn;
        /// <summary>
        /// A logger separate from the one inside the config; it is handed to each
        /// SS_Export_Message.
        /// </summary>
        private ProcessorLog ExportLog = new ProcessorLog();

        /// <summary>
        /// Constructs a new SureScripts implementation of a QueueProcessor.
        /// </summary>
        /// <param name="dsn">Data source object that contains information about the system and database.</param>
        public SureScriptsERXExportQueue(OdbcDataSource dsn)
            : base(dsn, new SureScriptsERXExportConfig(dsn))
        {
            this.m_dsn = dsn;
            // LogArchiveDirectory is set on ProcessorUtility itself rather than on this instance,
            // so the most recently constructed queue decides its value.
            ProcessorUtility.LogArchiveDirectory = this.Config.LogArchiveDirectory;
        }

        /// <summary>
        /// Constructs a new SureScripts implementation of a QueueProcessor.
        /// </summary>
        /// <param name="dsn">Data source object that contains information about the system and database.</param>
        /// <param name="instanceName">Database instance name</param>
        public SureScriptsERXExportQueue(OdbcDataSource dsn, string instanceName)
            : base(dsn, new SureScriptsERXExportConfig(dsn, instanceName))
        {
            this.m_dsn = dsn;
            // Same ProcessorUtility assignment as the other constructor, here from a config built
            // with the instance name.
            ProcessorUtility.LogArchiveDirectory = this.Config.LogArchiveDirectory;
        }

        #region Overridden Methods
        /// <summary>
        /// Handles the processing of messages
        /// </summary>
        /// <returns>Contains the message that will be logged in the Message Processing Plugin Log.</returns>
        protected override string HandleMessageProcessing()
        {
            // An empty result means the cycle finished without an exception.
            string msgs = string.Empty;

            try
            {
                // The export message receives the config, this queue and the logger. It is
                // disposed when the cycle ends, including when an exception is thrown.
                using (SS_Export_Message em = new SS_Export_Message(Config.DSNEntry, Config, this, ExportLog))
                {
                    // Uploading runs before retrying errors, so a failure during upload skips the
                    // retry for this cycle.
                    em.UploadData();
                    em.RetryErrors();
                }

            }
            catch (Exception ex)
            {
                // The exception is logged, passed to ExceptionHandler under this queue's log name,
                // and not rethrown.
                ExportLog.CatchHandler(ex, "HandleMessageProcessing()");
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, m_LogName);
                // The text built here from the exception is returned as the cycle's message for
                // the plugin log.
                msgs = GalraNo.NextMD.UtilityFunctions.RecursiveExceptionMessage(ex);
            }
            return msgs;
        }
        #endregion //Overridden Methods
    }
}
