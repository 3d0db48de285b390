/*
 * Holds the settings of a server queue processor that transmits person documents: batch size,
 * fetch order, notification address, web service URL, certificate issuer name and a queue-size
 * limit. SetDefaultValues fills them in for a new config. SetValue maps each stored setting name
 * onto its field and passes any unknown name to the base class. Save writes the base settings
 * first and then this class's settings inside one transaction. The name constants are the keys
 * shared by loading and saving, so changing the text of one orphans its stored value.
 */
using System;
using System.ComponentModel;
using System.Xml.Serialization;

using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;

using GalraNo.Core.ExceptionHandling;
using System.Net.Mail;

namespace GalraNo.GaldaRel.Plugins
{
    /// <summary>
    /// PersonDocumentTransmit server queue processor configuration class
    /// </summary>
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(GaldaRelServerPersonDocumentTransmitConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("NameGaldaRelServerPersonDocumentTransmit", typeof(GaldaRelServerPersonDocumentTransmitConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescriptionAttribute("DescriptionGaldaRelServerPersonDocumentTransmit", typeof(GaldaRelServerPersonDocumentTransmitConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersionAttribute]
    [Serializable]
    public class GaldaRelServerPersonDocumentTransmitConfig : QueueProcessorConfigServer
    {

        #region Config Constants
        /// <summary>
        /// SetValue upper-cases and trims the incoming name before comparing, so these constants
        /// must stay upper case to match. Save writes them exactly as they are spelled here.
        /// </summary>
        private const String ConfigMaxRecordsPerCycle = "MAX RECORDS PER CYCLE";
        private const String ConfigToEmail = "NOTIFICATION EMAIL ADDRESS";
        private const String UseAscOrder = "USE ASCENDING ORDER";
        private const String InfluenceHealthWebServ = "INFLUENCE HEALTH WEB SRVICE";
        private const String InfluenceHealthCert = "INFLUENCE HEALTH CERTIFICATE ISSUER NAME";
        private const String QueueLim = "INFLUENCE HEALTH QUEUE LIMIT";
        /// <summary>
        /// Has no field default. SetDefaultValues fills it, and Save calls ToString on it.
        /// </summary>
        private String m_NotificationEmailAddress;

        #region Routing To Influence/OpenHIM Config
        private String m_InfluenceHealthWebService;
        private String m_InfluenceHealthCertificate;
        /// <summary>
        /// Defaults to 0 until SetDefaultValues sets it to 100 or a stored value is loaded.
        /// </summary>
        private Int32 m_QueueLimit;
        #endregion
        #endregion

        #region Types/Renderers
        /// <summary>
        /// Declared as Int64, but SetValue parses the stored text with Convert.ToInt32, so a stored
        /// value above Int32.MaxValue fails to load and is logged.
        /// </summary>
        private Int64 m_MaxRecordsPerCycle = 10;
        /// <summary>
        /// Starts as true at construction and is set to true again by SetDefaultValues.
        /// </summary>
        private bool m_UseAscendingOrder = true;

        #region Notificaation Config
        [Category("Email Notification")]
        [Description("Notification Email Address")]
        public String NotificationEmailAddress
        {
            get
            {
                return m_NotificationEmailAddress;
            }
            set
            {
                m_NotificationEmailAddress = value;
            }
        }
        #endregion

        /// <summary>
        /// Loaded from the stored text through UtilityFunctions.ConvertToBool and saved with
        /// bool.ToString, which gives "True" or "False".
        /// </summary>
        [Description("Fetch records in Ascending or Descending Order. Default Ascending Order")]
        [Browsable(true)]
        [Category("Message Processing")]
        public bool UseAscendingOrder
        {
            get
            {
                return m_UseAscendingOrder;
            }
            set
            {
                m_UseAscendingOrder = value;
            }
        }

        #region Routing To Influence/OpenHIM Config
        /// <summary>
        /// Loaded and saved as a whole number under the QueueLim key. SetDefaultValues sets it to
        /// 100.
        /// </summary>
        [Browsable(true)]
        [Category("Message Processing")]
        [Description("Maximum allowed queue size for email sending. If queue size is more than this, an email will be sent.")]
        public Int32 QueueLimit {
            get
            {
                return m_QueueLimit;
            }
            set
            {
                m_QueueLimit = value;
            }
        }
        /// <summary>
        /// Stored as text under the InfluenceHealthCert key, with no check of its format.
        /// </summary>
        [Browsable(true)]
        [Category("Message Processing")]
        [Description("Influence health certificate issuer name")]
        public String InfluenceHealthCertificate
        {
            get
            {
                return m_InfluenceHealthCertificate;
            }
            set
            {
                m_InfluenceHealthCertificate = value;
            }
        }

        /// <summary>
        /// Stored as text under the InfluenceHealthWebServ key, with no check that it is a valid
        /// URL.
        /// </summary>
        [DisplayName("Influence Health web service url")]
        [Description("Influence Health web service url")]
        [Category("Message Processing")]
        [Browsable(true)]
        public String InfluenceHealthWebService
        {
            get
            {
                return m_InfluenceHealthWebService;
            }
            set
            {
                m_InfluenceHealthWebService = value;
            }
        }

        #endregion

        /// <summary>
        /// The maximum records to process each cycle
        /// </summary>
        [Description("Maximum Number of records to process in a single polling cycle")]
        [Browsable(true)]
        [Category("Message Processing")]
        public virtual Int64 MaxRecordsPerCycle
        {

            // Virtual, so a subclass can override how the batch size is read. SetDefaultValues
            // leaves it at the field initializer value of 10.
            get
            {
                return m_MaxRecordsPerCycle;
            }
            set
            {
                m_MaxRecordsPerCycle = value;
            }
        }
        #endregion

        #region Constructors
        /// <summary>
        /// Default constructor, should only be used for serialization
        /// </summary>
        public GaldaRelServerPersonDocumentTransmitConfig()
        {
            // need this line, even though it is basically the default, for the designer
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn">The database connection config to use for database persistence</param>
        /// <param name="instanceId">The specific instance id in the database to persist to</param>
        public GaldaRelServerPersonDocumentTransmitConfig(OdbcDataSource dsn, String instanceId)
            : base(dsn, Properties.Resources.NameGaldaRelServerPersonDocumentTransmit, instanceId)
        {
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn">The database connection config to use for database persistence</param>
        /// <param name="name"></param>
        /// <param name="instanceId">The specific instance id in the database to persist to</param>
        public GaldaRelServerPersonDocumentTransmitConfig(OdbcDataSource dsn, String name, String instanceId)
            : base(dsn, name, instanceId)
        {
        }
        #endregion

        #region Methods

        /// <summary>
        /// Calls the base defaults first and then overrides polling and this class's settings, so
        /// these values win over any base defaults.
        /// </summary>
        protected override void SetDefaultValues()
        {
            //default to polling every minute
            base.SetDefaultValues();
            // An Interval of minutes with a PollingPeriod of 1 gives one poll per minute.
            Interval = PollingInterval.Minutes;
            PollingPeriod = 1;
            m_NotificationEmailAddress = "portaldev@vendor.example";
            base.SMTPFromEMAILAddress = "portaldev@vendor.example";
            InfluenceHealthWebService = "http://localhost:50775/InfluenceHealth.asmx";
            UseAscendingOrder = true;
            InfluenceHealthCertificate = "if-test.hospital.example";
            QueueLimit = 100;

        }

        /// <summary>
        /// Allows the subclasses to pull out their personal settings from the database
        /// </summary>
        /// <param name="FldName"></param>
        /// <param name="val"></param>
        /// <returns></returns>
        protected override bool SetValue(String FldName, String val)
        {
            // A parse failure in one of this class's own cases is caught and logged, and the
            // method still returns true with the field unchanged.
            bool bRet = true;
            try
            {
                // For example, " max records per cycle " is normalized to "MAX RECORDS PER CYCLE"
                // and matches the first case.
                switch (FldName.Trim().ToUpper())
                {
                    case ConfigMaxRecordsPerCycle:
                        // Text that is not a number, such as "abc", throws a FormatException here,
                        // which the catch below handles.
                        m_MaxRecordsPerCycle = Convert.ToInt32(val.Trim());
                        break;
                    case ConfigToEmail:
                        m_NotificationEmailAddress = val.Trim();
                        break;
                    case UseAscOrder:
                        m_UseAscendingOrder = UtilityFunctions.ConvertToBool(val.Trim());
                        break;
                    #region Influence
                    case InfluenceHealthCert:
                        m_InfluenceHealthCertificate = val.Trim();
                        break;
                    case InfluenceHealthWebServ:
                        m_InfluenceHealthWebService = val.Trim();
                        break;
                    case QueueLim:
                        m_QueueLimit = Convert.ToInt32(val.Trim());
                        break;
                    #endregion
                    // An unknown name is passed to the base class, and the base result becomes
                    // this method's return value.
                    default:
                        bRet = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception exSetVal)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exSetVal, LogTargetName);
                // The exception chain is also written to the console, in addition to the log
                // target.
                System.Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(exSetVal));
            }
            return bRet;
        }

        /// <summary>
        /// Save this config to the given data connection
        /// </summary>
        /// <param name="cdb"></param>
        /// <returns></returns>
        /// <remarks>All sublasses should override this method in order to store thier settings in the database.</remarks>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            // Set to false by the first setting that fails, which stops the remaining writes.
            bool bRet = true;
            try
            {
                //save the base settings
                #region Base Settings
                bRet = base.Save(ref cdb);

                //now, save our settings
                //use a transactional block to ensure that all of our settings are
                //stored at once
                using (TransactionalBlock txBlock = new TransactionalBlock(cdb))
                {
                    // Each SaveSetting runs only while every earlier write succeeded. The first
                    // failure skips the rest.
                    if (bRet)
                        bRet = SaveSetting(ref cdb, ConfigMaxRecordsPerCycle, m_MaxRecordsPerCycle.ToString());
                    if (bRet)
                        bRet = SaveSetting(ref cdb, ConfigToEmail, m_NotificationEmailAddress.ToString());
                    if (bRet)
                        bRet = SaveSetting(ref cdb, UseAscOrder, m_UseAscendingOrder.ToString());
                    #region Influence
                    if (bRet)
                        bRet = SaveSetting(ref cdb, InfluenceHealthWebServ, m_InfluenceHealthWebService);
                    if (bRet)
                        bRet = SaveSetting(ref cdb, InfluenceHealthCert, m_InfluenceHealthCertificate);
                    if (bRet)
                        bRet = SaveSetting(ref cdb, QueueLim, m_QueueLimit.ToString());
                    #endregion
                    // The block completes only if the base save and all six settings succeeded;
                    // otherwise it is aborted. The base save above runs before this block and is
                    // not part of it.
                    if (bRet)
                        txBlock.Complete();
                    else
                        txBlock.Abort();
                }
                #endregion
                // The flat settings file is written whether or not the database save succeeded,
                // provided nothing threw.
                SaveFlatSettingsFile();
            }
            catch (Exception exSetVal)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exSetVal);
                // Any exception, including one from the flat-file write, turns into a false return
                // rather than propagating to the caller.
                bRet = false;
            }
            return bRet;
        }
        #endregion
    }
}
