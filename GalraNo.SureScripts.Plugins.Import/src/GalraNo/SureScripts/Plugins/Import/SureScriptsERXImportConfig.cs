/*
 * Holds the settings for the retail message import queue processor. The data-source constructor
 * reads every surescripts_config row and passes each key/value pair through AssignItemValue, which
 * sets the matching private field. Properties expose those fields, and many overrides only forward
 * to the base class so they can hide base settings from the property display. SetDefaultValues
 * fills an empty import URL from assembly settings, choosing the production or test entry, and
 * resets the server proxy address. Save writes the base settings first, then upserts only the
 * import URL and the enabled flag inside a transactional block.
 */
using GalraNo.MD.EMR.ExternalReferences;
using GalraNo.MD.EMR.ExternalReferences.SureScripts;
using GalraNo.NextMD;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;

namespace GalraNo.SureScripts.Plugins.Import
{
    /// <summary>
    /// The SureScripts ERX import configuration class
    /// </summary>
    [Serializable()]
    [GlobalizedCategory("CategoryRetail", typeof(SureScriptsERXImportConfig), "SureScriptsERX.Properties.Resources")]
    [LegacyGlobalizedName("LegacyNameRetailImport", typeof(SureScriptsERXImportConfig), "SureScriptsERX.Properties.Resources")]
    [GlobalizedName("NameRetailImport", typeof(SureScriptsERXImportConfig), "SureScriptsERX.Properties.Resources")]
    [GlobalizedDescription("DescriptionRetailImport", typeof(SureScriptsERXImportConfig), "SureScriptsERX.Properties.Resources")]
    public class SureScriptsERXImportConfig : QueueProcessorConfigClient
    {
        private string msSiteID = string.Empty;
        private string msImportUrl = string.Empty;
        private string msExportUrl = string.Empty;
        private string msUsername = string.Empty;
        private string msPassword = string.Empty;
        private string msAccountID = string.Empty;
        private string msPortalID = string.Empty;
        private string msProxyAddress = string.Empty;
        private string msServerProxyAddress = string.Empty;
        /// <summary>
        /// Defaults to 60000, and AssignItemValue falls back to this same value when a stored
        /// WEB_SERVICE_TIMEOUT cannot be parsed as an int.
        /// </summary>
        private int miWebServiceTimeout = 60000;
        private string msPharmacyDirectUrl = string.Empty;
        /// <summary>
        /// Used only by the catch blocks in the constructor and in Save to record failures.
        /// </summary>
        private ProcessorLog ImportLog = new ProcessorLog();

        /// <summary>
        /// Default Constructor
        /// </summary>
        public SureScriptsERXImportConfig() {}

        /// <summary>
        /// The query has no WHERE clause, so every instance name loads the same rows. Each matching
        /// row overwrites its field, so when a config_id appears twice, the row read last wins. Ids
        /// that AssignItemValue does not recognise are ignored, because its return value is
        /// discarded.
        /// </summary>
        public SureScriptsERXImportConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, SureScriptsERX.Properties.Resources.NameRetailImport, instanceName, false)
        {
            // A failure is logged and passed to the global handler but is not rethrown, so the
            // object is still built, keeping whatever fields were assigned before the error and
            // the defaults for the rest.
            try
            {
                using (ClientDatabaseConnection db = ProcessorUtility.OpenDBConnection(dsn, "Retail Import Queue", EnableLogFile))
                {
                    string SQL = "SELECT config_value, config_id FROM surescripts_config";
                    using (IDataReader result = db.Query(SQL, CommandBehavior.Default))
                    {
                        while (result.Read())
                        {
                            // Only the value is trimmed. An id stored with surrounding spaces
                            // fails the case-insensitive match and is skipped. A database null
                            // gives an empty string through DBNull.ToString.
                            AssignItemValue(result["config_id"].ToString(), result["config_value"].ToString().Trim());
                        }
                        result.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                ImportLog.CatchHandler(ex, "SureScriptsERXImportConfig()");
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                return;
            }
        }

        /// <summary>
        /// Constructor which accepts a datasource.
        /// </summary>
        /// <param name="dsn">OdbcDataSource</param>
        public SureScriptsERXImportConfig(OdbcDataSource dsn)
            : this(dsn, "")
        {
        }

        /// <summary>
        /// Retail Site ID
        /// </summary>
        [Browsable(false)]
		[Category("Retail Message Processing")]
        [Description("Retail Site ID")]
        public string SiteID
        {
            get { return msSiteID; }
            set { msSiteID = value; }
        }

        /// <summary>
        /// GalraNo URL for downloading messages.
        /// </summary>
		[Description("GalraNo URL for downloading messages.")]
        [Browsable(true)]
        [Category("Retail Message Processing")]
        public string ImportUrl
        {
            get { return msImportUrl; }
            set { msImportUrl = value; }
        }

        /// <summary>
        /// Client proxy address.
        /// </summary>
        [Browsable(false)]
        [Category("Retail Message Processing")]
        [Description("Client proxy address.")]
        public override string ProxyServerAddress
        {
            get { return msProxyAddress; }
            set { msProxyAddress = value; }
        }

        /// <summary>
        /// ZENDAVO proxy address.
        /// </summary>
        [Browsable(false)]
        [Category("Retail Message Processing")]
        [Description("ZENDAVO proxy address.")]
        public string ServerProxyServerAddress
        {
            get { return msServerProxyAddress; }
            set { msServerProxyAddress = value; }
        }

        /// <summary>
        /// Web service timeout.
        /// </summary>
        [Browsable(false)]
        [Category("Retail Message Processing")]
        [Description("Web service timeout.")]
        public int WebServiceTimeout
        {
            get { return miWebServiceTimeout; }
            set { miWebServiceTimeout = value; }
        }

        [Browsable(true)]
        [Category("Message Processing")]
        [Description("Interval for polling (in minutes). Minimum 5 minutes.")]
        public override long PollingPeriod
        {
            // Both the getter and the setter clamp to a minimum of 5. Setting 3 stores 5 and
            // setting 10 stores 10. A base value of 5 or less, however it was set, also reads back
            // as 5.
            get { return base.PollingPeriod > 5 ? base.PollingPeriod : 5; }
            set
            {
                if (value > 5)
                    base.PollingPeriod = value;
                else
                    base.PollingPeriod = 5;
            }
        }
        /// <summary>
        /// GalraNo URL for posting messages Pharmacy Direct.
        /// </summary>
        [Browsable(false)]
        [Category("Retail Message Processing")]
        [Description("GalraNo URL for posting messages Pharmacy Direct.")]
        public string PharmacyDirectUrl
        {
            get { return msPharmacyDirectUrl; }
            set { msPharmacyDirectUrl = value; }
        }
        /// <summary>
        /// This override and the similar ones below add no logic; they exist only to carry
        /// Browsable attributes. Most hide the base setting, while LogArchiveDirectory is marked
        /// visible.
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
        /// <summary>
        /// Read-only, and it always mirrors SiteID, which is filled only from the SITE_ID row or
        /// the SiteID setter.
        /// </summary>
        [Browsable(false)]
        public override string SiteIdentifier
        {
            get
            {
                return SiteID;
            }
        }
        /// <summary>
        /// Function used to initialize all values.
        /// </summary>
        protected override void SetDefaultValues()
        {
            AssemblySettings assy = new AssemblySettings();

            // The base defaults are applied first, so the import URL adjustment below works on top
            // of them.
            base.SetDefaultValues();
            // for local and integration allow existing value to override

            if (((OdbcDataSourceEntry)DSNEntry).IsProductionDatabase)
            {
                if (string.IsNullOrEmpty(ImportUrl))
                {
                    ImportUrl = assy["SSProdImportURL"];
                }
            }
            else
            {
                if (string.IsNullOrEmpty(ImportUrl))
                {
                    ImportUrl = assy["SSTestImportURL"];
                }
            }
            // Assigned unconditionally, so any value loaded from SERVICE_PROXY_ADDRESS is replaced
            // whenever this method runs.
            ServerProxyServerAddress = ProcessorUtility.GetDefaultProxyAddress();
        }

        /// <summary>
        /// Saves this configuration class to the database.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            // A failed save is reported by the rethrown exception after logging, so callers only
            // ever get true back.
            bool bReturn = true;

            try
            {
                // base.Save runs before the transactional block opens, so its writes are outside
                // that block.
                base.Save(ref cdb);

                // Both value writes sit inside the block, and Complete is reached only when both
                // have succeeded.
                using (TransactionalBlock tran = new TransactionalBlock(cdb))
                {

                    SaveValue(ref cdb, "SS_MSG_IMPORT_URL", this.msImportUrl);
                    // bool.ToString produces "True" or "False", and AssignItemValue matches these
                    // case-insensitively against "TRUE" when loading.
                    SaveValue(ref cdb, "ENABLE_IMPORT", this.Enabled.ToString());

                    tran.Complete();
                }
            }
            catch (Exception ex)
            {
                ImportLog.CatchHandler(ex, "Save()");
                bReturn = false;
                throw ex;
            }

            return bReturn;
        }

        /// <summary>
        /// Private function to save a value to db
        /// </summary>
        private void SaveValue(ref ClientDatabaseConnection cdb, string ConfigID, string ConfigValue)
        {
            // Turning null into an empty string keeps the Trim calls below from throwing, and
            // stores an empty config_value instead of a null.
            if (ConfigValue == null)
            {
                ConfigValue = string.Empty;
            }

            // Works as an upsert: the UPDATE runs first and the INSERT runs only when no row was
            // affected. For example, the first save of SS_MSG_IMPORT_URL updates 0 rows and then
            // inserts it with created_by 0 and the current timestamps. The UPDATE changes every
            // row with that config_id and leaves modified_by and modify_timestamp unchanged.
            string SQLUpdate = "update surescripts_config set config_value = @configvalue where config_id = @configid";

            string SQLInsert = " insert into surescripts_config (config_id, config_value, created_by, create_timestamp, modified_by, modify_timestamp) values (@configid, @configvalue, 0, getdate(), 0, getdate())";

            // The value is trimmed on write, which matches the trim applied when the constructor
            // reads it back.
            int nOut = cdb.ExecuteNonQuery(SQLUpdate, new GalraNo.Data.SmartParam("@configid", ConfigID),
                                         new GalraNo.Data.SmartParam("@configvalue", ConfigValue.Trim()));
            if (nOut == 0)
                cdb.ExecuteNonQuery(SQLInsert, new GalraNo.Data.SmartParam("@configid", ConfigID),
                                         new GalraNo.Data.SmartParam("@configvalue", ConfigValue.Trim()));
        }

        /// <summary>
        /// Private function to Assign values read from a database.
        /// </summary>
        /// <param name="Item">Name of the item.</param>
        /// <param name="Value">Value of the item.</param>
        /// <returns>True/False on success/failure</returns>
        private bool AssignItemValue(string Item, string Value)
        {
            // Keys are compared without regard to case, and the first match assigns its field and
            // returns true. An unrecognised key returns false and changes nothing.
            if (string.Compare(Item, "SS_MSG_IMPORT_URL", true) == 0)
            {
                msImportUrl = Value;
                return true;
            }
            else
            if (string.Compare(Item, "ENABLE_IMPORT", true) == 0)
            {
                // Only "true" in any casing enables the queue; any other text, including an empty
                // string, disables it.
                Enabled = (string.Compare(Value, "TRUE", true) == 0);
                return true;
            }
            else
            if (string.Compare(Item, "PROXY_ADDRESS", true) == 0)
            {
                msProxyAddress = Value;
                return true;
            }
            else
            if (string.Compare(Item, "SERVICE_PROXY_ADDRESS", true) == 0)
            {
                msServerProxyAddress = Value;
                return true;
            }
            else
            if (string.Compare(Item, "WEB_SERVICE_TIMEOUT", true) == 0)
            {
                // On failure TryParse writes 0 into the field, so it must be reset. For example,
                // "abc" or an empty value ends as 60000, "30000" becomes 30000, and a negative
                // number is kept as given.
                if (!int.TryParse(Value, out miWebServiceTimeout))
                {
                    miWebServiceTimeout = 60000;
                }
                return true;
            }
            else
            if (string.Compare(Item, "SITE_ID", true) == 0)
            {
                msSiteID = Value;
                return true;
            }
            else
                if (string.Compare(Item, "PHARMACY_DIRECT_URL", true) == 0)
                {
                    msPharmacyDirectUrl = Value;
                    return true;
                }
            return false;
        }
    }
}
