using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using System;
using System.ComponentModel;
using System.Data.Common;

namespace GalraNo.NextMD.Plugins
{    
     /// <summary>
    /// Configuration for MiscHeartBeatProcessor
    /// </summary>
    [Serializable()]
    [QueueProcessorMinDBVersion]
    [GlobalizedName("NameHeartBeat", typeof(MiscHeartBeatProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedDescription("DescriptionHeartBeat", typeof(MiscHeartBeatProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedCategory("CategoryMisc", typeof(MiscHeartBeatProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    public class MiscHeartBeatProcessorConfig : QueueProcessorConfigClient
    {
        #region Codeword constants

        /// <summary>
        /// Setting names that hold the notification email variables
        /// </summary>
        private const string NotfnEmailAdd = "NOTIFICATION EMAIL ADDRESS";
        private const string FromEmailAdd = "FROM EMAIL ADDRESS";
        private const string SMTPServerAdd = "SMTP SERVER ADDRESS";
        private const string SMTPServerPort = "SMTP SERVER PORT";

        #endregion

        #region Variables
        /// <summary>
        /// Notification email address
        /// </summary>
        private string m_NotificationEmailAddress = string.Empty;

        /// <summary>
        /// Holds the Email From Address.
        /// </summary>
        private string m_FromEmailAddress = string.Empty;

        /// <summary>
        /// Holds the SMTP Server Address.
        /// </summary>
        private string m_SmtpServerAddress = string.Empty;

        /// <summary>
        /// Holds the SMTP Server Port.
        /// </summary>
        private string m_SmtpServerPort = string.Empty;
        #endregion

        #region constructors

        /// <summary>
        /// Required by serializer
        /// </summary>
        public MiscHeartBeatProcessorConfig()
        {
        }

        /// <summary>
        /// Create new instance in the database
        /// </summary>
        /// <param name="dsn">Client ODBC connection manager</param>
        public MiscHeartBeatProcessorConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, GalraNo.NextMD.Properties.Resources.NameHeartBeat, instanceName)
        {
            this.Enabled = true;
            this.Interval = PollingInterval.Minute;
            this.PollingPeriod = 20;//Default at 20 mins
        }

        /// <summary>
        /// Configure this instance with what is defined to be the default settings to have when 
        /// initially enabling this processor on its client client.  This method is invoked during
        /// registration and the expectation is this method will store any default settings, which
        /// are different from the base class, on this instance.
        /// Base method MUST be called from within
        /// </summary>
        protected override void SetDefaultValues()
        {
            //Set the base class defaults
            base.SetDefaultValues();

            //Override default properties
            this.Interval = PollingInterval.Minute;
            this.Enabled = true;
            this.PollingPeriod = 20;//Default at 20 mins
            //Configure custom settings with nothing, user must configure this processor
            this.NotificationEmailAddress = string.Empty;
            this.FromEmailAddress = string.Empty;
            this.SmtpServerAddress = string.Empty;
            this.SmtpServerPort = string.Empty;
        }
        #endregion

        #region properties

        [Category("Error Email Notification")]
        [Browsable(true)]
        [Description("Comma delimited email addresses to which failed message notification will be sent to.")]
        public virtual string NotificationEmailAddress
        {
            get { return this.m_NotificationEmailAddress; }
            set { this.m_NotificationEmailAddress = value;
            }
        }

        [Description("From email address to set error notification email address")]
        [Browsable(true)]
        [Category("Error Email Notification")]
        public virtual string FromEmailAddress
        {
            get { return this.m_FromEmailAddress; }
            set { this.m_FromEmailAddress = value; }
        }

        [Browsable(true)]
        [Description("SMTP Server Address")]
        [Category("Error Email Notification")]
        public virtual string SmtpServerAddress
        {
            get { return this.m_SmtpServerAddress; }
            set { this.m_SmtpServerAddress = value; }
        }

        [Browsable(true)]
        [Category("Error Email Notification")]
        [Description("SMTP Server Port")]
        public virtual string SmtpServerPort
        {
            get { return this.m_SmtpServerPort; }
            set { this.m_SmtpServerPort = value; }
        }
         #endregion

        #region overrides

        /// <summary>
        /// Set the value (overriden from the base class)
        /// </summary>
        /// <param name="FldName"></param>
        /// <param name="val"></param>
        /// <returns></returns>
        protected override bool SetValue(string FldName, string val)
        {
            bool Retval = true;
            try
            {
                switch (FldName.Trim().ToUpper())
                {
                    case NotfnEmailAdd:
                    case "NOTIFICATIONEMAILADDRESS":
                        this.m_NotificationEmailAddress = val.Trim();
                        break;
                    case FromEmailAdd:
                    case "FROMEMAILADDRESS":
                        this.m_FromEmailAddress = val.Trim();
                        break;
                    case SMTPServerAdd:
                    case "SMTPSERVERADDRESS":
                        this.m_SmtpServerAddress = val.Trim();
                        break;
                    case SMTPServerPort:
                    case "SMTPSERVERPORT":
                        this.m_SmtpServerPort = val.Trim();
                        break;
                    default:
                        Retval = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, this.LogTargetName);
                GalraNo.Core.Logging.Logger.Error(LogTargetName, UtilityFunctions.RecursiveExceptionMessage(ex));
            }

            return Retval;
        }

        /// <summary>
        /// Save to database
        /// </summary>
        /// <param name="cdb">open database connection</param>
        /// <returns>true if saved succesfully</returns>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool Retval = true;
            try
            {
                Retval = base.Save(ref cdb);

                using (TransactionalBlock trBlk = new TransactionalBlock(cdb))
                {
                    if (Retval)
                        Retval = this.SaveSetting(ref cdb, NotfnEmailAdd, this.m_NotificationEmailAddress.Trim());

                    if (Retval)
                        Retval = this.SaveSetting(ref cdb, FromEmailAdd, m_FromEmailAddress.Trim());

                    if (Retval)
                        Retval = this.SaveSetting(ref cdb, SMTPServerAdd, m_SmtpServerAddress.Trim());

                    if (Retval)
                        Retval = this.SaveSetting(ref cdb, SMTPServerPort, m_SmtpServerPort.Trim());


                    if (Retval)
                        trBlk.Complete();
                    else
                        trBlk.Abort();
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                Retval = false;
            }
            return Retval;
        }
        #endregion
    }
}
