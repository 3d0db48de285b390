/*
 * Loads and saves the settings of the automated pharmacy download processor, stored as key/value
 * rows in the surescripts_config table. The database constructor opens a connection and feeds each
 * row to AssignItemValue, which maps known config_id keys onto properties and ignores the rest.
 * Save first lets the base class persist its settings, then writes four of these keys inside one
 * transactional block through SaveValue, which updates a row and inserts it when none exists. Most
 * inherited settings are overridden only to hide them from, or show them in, a property grid, and
 * the polling interval is pinned to Immediate.
 */
using System;
using System.Data;
using System.ComponentModel;

using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Contracts;

using GalraNo.Data;

using GalraNo.NextMD.Attributes;

namespace GalraNo.SureScripts.Plugins.PharmacyDownload
{
    [Serializable]
    [GlobalizedDescription("DescriptionPharmacyDownload", typeof(SureScriptsPharmacyDownloadConfig), "SureScriptsERX.Properties.Resources")]
    [GlobalizedCategory("CategoryRetail", typeof(SureScriptsPharmacyDownloadConfig), "SureScriptsERX.Properties.Resources")]
    [GlobalizedName("NamePharmacyDownload", typeof(SureScriptsPharmacyDownloadConfig), "SureScriptsERX.Properties.Resources")]
    public class SureScriptsPharmacyDownloadConfig : QueueProcessorConfigClient
    {
        #region Standard Properties

        /// <summary>
        /// Each override in this class only forwards to the base property; it exists so Browsable,
        /// Category and Description can decide whether a property grid shows the inherited setting
        /// and under which heading.
        /// </summary>
        [Browsable(true)]
        public override String LogArchiveDirectory
        {
            get { return base.LogArchiveDirectory; }
            set { base.LogArchiveDirectory = value; }
        }

        /// <summary>
        /// Loaded from and saved under the SS_MSG_EXPORT_URL key.
        /// </summary>
        [Browsable(false)]
        public String ExportURL { get; set; }

        [Browsable(true)]
        [Category("Retail Message Processing")]
        [Description("Automatically match new pharmacies to existing pharmacies when found.")]
        public Boolean AutoMatch { get; set; }

        [Description("Automatically add new pharmacies when found.")]
        [Category("Retail Message Processing")]
        public Boolean ImportNewPharmacies { get; set; }

        /// <summary>
        /// Filled from WEB_SERVICE_TIMEOUT when the row exists; Save does not write this key, nor
        /// ZIP_CODES or SITE_ID, so these three are only read here.
        /// </summary>
        [Browsable(false)]
        public Int32 WebServiceTimeout { get; set; }

        [Browsable(false)]
        public String ZipCodes { get; set; }
        #endregion //Standard Properties

        #region Custom Properties
        [Browsable(true)]
        [Category("Message Processing")]
        [Description("Interval for polling (in days)")]
        public override long PollingPeriod
        {
            get { return base.PollingPeriod; }
            set { base.PollingPeriod = value; }
        }

        [Description("Retail Site ID")]
        [Browsable(false)]
        [Category("Retail Message Processing")]
        public String SiteID { get; set; }

        [Browsable(false)]
        public override long MaxRecordsPerCycle
        {
            get { return base.MaxRecordsPerCycle; }
            set { base.MaxRecordsPerCycle = value; }
        }

        [Browsable(false)]
        public override String ServerAddress
        {
            get { return base.ServerAddress; }
            set { base.ServerAddress = value; }
        }

        [Browsable(false)]
        public override String ServerDBProfile
        {
            get { return base.ServerDBProfile; }
            set { base.ServerDBProfile = value; }
        }

        [Browsable(false)]
        public override enumCertificateTypes SSLCertificateLocation
        {
            get { return base.SSLCertificateLocation; }
            set { base.SSLCertificateLocation = value; }
        }

        [Browsable(false)]
        public override String SSLCertificateName
        {
            get { return base.SSLCertificateName; }
            set { base.SSLCertificateName = value; }
        }

        [Browsable(false)]
        public override String TCPIPPortNumber
        {
            get { return base.TCPIPPortNumber; }
            set { base.TCPIPPortNumber = value; }
        }

        [Browsable(false)]
        public override Int32 InterMessageDelay
        {
            get { return base.InterMessageDelay; }
            set { base.InterMessageDelay = value; }
        }

        [Browsable(false)]
        public override String LogDirectory
        {
            get { return base.LogDirectory; }
            set { base.LogDirectory = value; }
        }

        [Browsable(false)]
        public override Int32 LoggingEventThreshold
        {
            get { return base.LoggingEventThreshold; }
            set { base.LoggingEventThreshold = value; }
        }

        [Browsable(false)]
        public override Int32 MaxProcessingAttempts
        {
            get { return base.MaxProcessingAttempts; }
            set { base.MaxProcessingAttempts = value; }
        }

        [Browsable(false)]
        public override String AwaitingProcessing
        {
            get { return base.AwaitingProcessing; }
            set { base.AwaitingProcessing = value; }
        }

        [Browsable(false)]
        public override String RejectedMessagesFolder
        {
            get { return base.RejectedMessagesFolder; }
            set { base.RejectedMessagesFolder = value; }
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
        public override Boolean CompressionEnabled
        {
            get { return base.CompressionEnabled; }
            set { base.CompressionEnabled = value; }
        }

        [Browsable(false)]
        public override Boolean EnableFileWatcher
        {
            get { return base.EnableFileWatcher; }
            set { base.EnableFileWatcher = value; }
        }

        [Browsable(false)]
        public override String ProxyServerAddress
        {
            get { return base.ProxyServerAddress; }
            set { base.ProxyServerAddress = value; }
        }
       
        /// <summary>
        /// Both accessors ignore their input: reads always return Immediate and any assignment
        /// stores Immediate in the base.
        /// </summary>
        [Browsable(false)]
        public override PollingInterval Interval
        {
            get { return PollingInterval.Immediate; }
            set { base.Interval = PollingInterval.Immediate; }
        }

        /// <summary>
        /// Used by the catch blocks below; as a field initializer it is set before the constructor
        /// body runs, so it is ready even if loading fails.
        /// </summary>
        ProcessorLog PhamracyLog = new ProcessorLog();

        #endregion //Custom Properties

        #region Constructors

        /// <summary>
        /// Builds an instance without touching the database, so every property keeps its default or
        /// base-class value.
        /// </summary>
        public SureScriptsPharmacyDownloadConfig()
            : base()
        {
        }


        /// <summary>
        /// Lets the base constructor load its own settings first, then overlays this processor's
        /// keys read from surescripts_config. Any failure, including a failed connection, is logged
        /// through PhamracyLog and passed to the shared exception handler.
        /// </summary>
        public SureScriptsPharmacyDownloadConfig(OdbcDataSource dsn, String instanceName)
            : base(dsn, SureScriptsERX.Properties.Resources.NamePharmacyDownload, instanceName, false)
        {
            // load in config properties
            try
            {
                // The connection is disposed at the end of the using block; OpenDBConnection
                // throws when it cannot connect, which lands in the catch below.
                using (ClientDatabaseConnection cdb = ProcessorUtility.OpenDBConnection(dsn, "SureScripts Automated Pharmacy Download", EnableLogFile))
                {
                    String Query = "SELECT config_value, config_id FROM surescripts_config";

                    using (IDataReader reader = cdb.Query(Query, CommandBehavior.Default))
                    {
                        while (reader.Read())
                        {
                            // Values are trimmed before parsing. An unrecognised config_id is
                            // skipped, but a value that fails Boolean.Parse throws and leaves the
                            // loop, so rows after it are not applied.
                            AssignItemValue(reader["config_id"].ToString(), reader["config_value"].ToString().Trim());
                        }
                        reader.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                PhamracyLog.CatchHandler(ex, "SureScriptsPharmacyDownloadConfig()");
                Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Same as the main constructor with an empty instance name.
        /// </summary>
        public SureScriptsPharmacyDownloadConfig(OdbcDataSource dsn)
            : this(dsn, String.Empty)
        {
        }

        #endregion //Constructors

        #region Public Methods

        /// <summary>
        /// Callers get either true or the rethrown exception, because the catch rethrows after
        /// setting blnSuccess to false.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool blnSuccess = true;
            try
            {
                // The base save runs before, and outside, the transactional block that wraps this
                // class's own keys.
                base.Save(ref cdb);

                using (TransactionalBlock TBlock = new TransactionalBlock(cdb))
                {
                    // Each bool is stored through ToString, giving "True" or "False", which
                    // Boolean.Parse in AssignItemValue reads back.
                    SaveValue(ref cdb, "SS_MSG_EXPORT_URL", this.ExportURL);

                    SaveValue(ref cdb, "AUTO_MATCH_PHARMACIES", this.AutoMatch.ToString());

                    SaveValue(ref cdb, "IMPORT_NEW_PHARMACIES", this.ImportNewPharmacies.ToString());
                   
                    // save properties
                    SaveValue(ref cdb, "ENABLE_AUTO_PHARMACY_DOWNLOAD", this.Enabled.ToString());

                    // Reached only when all four SaveValue calls returned without throwing.
                    TBlock.Complete();
                }
            }
            catch (Exception ex)
            {
                PhamracyLog.CatchHandler(ex, "Save()");
                blnSuccess = false;
                throw ex;
            }
            return blnSuccess;
        }

        #endregion //Public Methods

        #region Private Methods

        /// <summary>
        /// Upserts one config row: a null value is stored as an empty string and every value is
        /// trimmed. Rows it inserts carry 0 as creator and modifier and the server's getdate()
        /// time.
        /// </summary>
        private void SaveValue(ref ClientDatabaseConnection cdb, String ConfigID, String ConfigValue)
        {
            if (ConfigValue == null)
                ConfigValue = String.Empty;

            String Query = "update surescripts_config set config_value = @configvalue where config_id = @configid";
            String InsertQuery = " insert into surescripts_config (config_id, config_value, created_by, create_timestamp, modified_by, modify_timestamp) values (@configid, @configvalue, 0, getdate(), 0, getdate())";

            // Example: on the first save of AUTO_MATCH_PHARMACIES no row matches, the update
            // reports 0 rows, and the insert adds the row with "True" or "False"; later saves take
            // the update path only.
            if (cdb.ExecuteNonQuery(Query, new SmartParam("@configid", ConfigID),
                                            new SmartParam("@configvalue", ConfigValue.Trim())) == 0)
            {
                // didnt update anything, need to insert
                cdb.ExecuteNonQuery(InsertQuery, new SmartParam("@configid", ConfigID),
                                                 new SmartParam("@configvalue", ConfigValue.Trim()));
            }
        }

        /// <summary>
        /// Matches config_id case-insensitively, so "site_id" and "SITE_ID" both set SiteID.
        /// Returns true when the key was recognised.
        /// </summary>
        private bool AssignItemValue(String Item, String Value)
        {
           if (String.Compare(Item, "SS_MSG_EXPORT_URL", true) == 0)
            {
                this.ExportURL = Value;
                return true;
            }
            else if (String.Compare(Item, "AUTO_MATCH_PHARMACIES", true) == 0)
            {
                // Boolean.Parse ignores case but throws FormatException on anything other than
                // true or false, including an empty value.
                this.AutoMatch = Boolean.Parse(Value);
                return true;
            }
            else if (String.Compare(Item, "IMPORT_NEW_PHARMACIES", true) == 0)
            {
                this.ImportNewPharmacies = Boolean.Parse(Value);
                return true;
            }                      
            else if (String.Compare(Item, "ENABLE_AUTO_PHARMACY_DOWNLOAD", true) == 0)
            {
                this.Enabled = Boolean.Parse(Value);
                return true;
            }
            else if (String.Compare(Item, "WEB_SERVICE_TIMEOUT", true) == 0)
            {
                // A value that is not an integer, e.g. "abc" or "", gives 60000; a valid "30000"
                // is stored as 30000.
                Int32 iValue = -1;
                
                if (Int32.TryParse(Value, out iValue))
                    this.WebServiceTimeout = iValue;
                else
                    this.WebServiceTimeout = 60000; //If any conversion error, we can assign default TimeOut.

                return true;
            }
            else if (String.Compare(Item, "ZIP_CODES", true) == 0)
            {
                this.ZipCodes = Value;
                return true;
            }
            else if (String.Compare(Item, "SITE_ID", true) == 0)
            {
                this.SiteID = Value;
                return true;
            }
            // Unknown keys return false; the constructor discards this result.
            return false;
            
        }

        #endregion //Private methods
    }
}
