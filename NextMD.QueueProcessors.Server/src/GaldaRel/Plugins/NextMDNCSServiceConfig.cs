/*
 * Server-side settings for a listening service: the address it listens on plus two certificate
 * authority endpoints, layered on the base polling settings. Stored values come back through
 * SetValue, which routes the three known field names to private fields and passes every other name
 * to the base class. Save writes the base settings first, then writes the three addresses inside
 * one transactional block. That block completes only when all three writes succeed. The defaults
 * poll every minute and listen on localhost.
 */
using System;
using System.ComponentModel;

using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Properties;
using GalraNo.GaldaRel.Attributes;

namespace GalraNo.GaldaRel.Plugins
{
    [Serializable]
    [GlobalizedName("NameNextMDNCSService", typeof(NextMDNCSServiceConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionNextMDNCSService", typeof(NextMDNCSServiceConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategory("CategoryGaldaRel", typeof(NextMDNCSServiceConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [LegacyGlobalizedName("LegacyNameNextMDNCSService", typeof(NextMDNCSServiceConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class NextMDNCSServiceConfig : QueueProcessorConfigServer
    {

        /// <summary>
        /// These keys serve both as the names stored by Save and as the match targets for the
        /// trimmed, upper-cased field name in SetValue. They must therefore stay upper case, or a
        /// stored value would never match.
        /// </summary>
        private const string ConfigListeningAddress = "LISTENING ADDRESS";
        private const string CAServerLocation = "CA SERVER";
        private const string CAServiceLocation = "CA SERVICE";

        private string m_ListeningAddress;
        private string m_CAServerAddress;
        private string m_CAServiceAddress;
           

        #region Contructors

        public NextMDNCSServiceConfig() 
        {
        }

        public NextMDNCSServiceConfig(OdbcDataSource dsn, string instanceId)
            : base(dsn, Resources.NameNextMDNCSService, instanceId)
        {
        }


        #endregion

        #region Abstract & Inherited Member Implementation
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();

            this.Interval = PollingInterval.Minutes;
            this.PollingPeriod = 1;
            ListeningAddress = "http://localhost";
        }

        /// <summary>
        /// Returns true for the three handled keys and otherwise the base result. If anything
        /// throws, the exception is logged and written to the console, and ret keeps whatever value
        /// it held, which is true unless the base call already returned.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool ret = true;
            try
            {
                // Trimming and upper-casing make the match ignore case and surrounding spaces, so
                // " listening address " selects the listening-address case.
                switch (FldName.Trim().ToUpper())
                {
                    case ConfigListeningAddress:
                        // The stored value is trimmed as well; a null val throws here and ends up
                        // in the catch below.
                        m_ListeningAddress = val.Trim();
                        break;
                    case CAServerLocation:
                        m_CAServerAddress = val.Trim();
                        break;
                    case CAServiceLocation:
                        m_CAServiceAddress = val.Trim();
                        break;
                    default:
                        ret = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x, LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(x));
            }
            return ret;
        }

        /// <summary>
        /// Returns false if the base save fails, if any of the three setting writes fails, or if an
        /// exception is thrown along the way.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool ret = true;
            try
            {
                // The base save runs before the transactional block opens, so it is not inside
                // that block.
                ret = base.Save(ref cdb);
                using (TransactionalBlock tb = new TransactionalBlock(cdb))
                {
                    // A null address is saved as an empty string. Each write runs only while all
                    // earlier ones succeeded, so the first false result skips the rest.
                    if (ret) ret = SaveSetting(ref cdb, ConfigListeningAddress, m_ListeningAddress ?? string.Empty);
                    if (ret) ret = SaveSetting(ref cdb, CAServerLocation, m_CAServerAddress ?? string.Empty);
                    if (ret) ret = SaveSetting(ref cdb, CAServiceLocation, m_CAServiceAddress ?? string.Empty);
                    // The block completes only when all three writes returned true; otherwise it
                    // aborts.
                    if (ret) tb.Complete(); else tb.Abort();
                }
            }
            catch (Exception x)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(x);
                ret = false;
            }
            return ret;
        }
        #endregion

        /// <summary>
        /// These browsable properties show the addresses under Message Processing and read and
        /// write the same fields that SetValue fills and Save stores.
        /// </summary>
        [Category("Message Processing")]
        [Browsable(true)]
        [Description("Address to listen on for ZENDAVO Service requests")]
        public string ListeningAddress
        {
            get { return m_ListeningAddress; }
            set { m_ListeningAddress = value; }
        }

        [Category("Message Processing")]
        [Browsable(true)]
        [Description("CA Server address to request for certificates")]
        public string CAServerAddress
        {
            get { return m_CAServerAddress; }
            set { m_CAServerAddress = value; }
        }

        [Category("Message Processing")]
        [Browsable(true)]
        [Description("CA Service address to request for certificates")]
        public string CAServiceAddress
        {
            get { return m_CAServiceAddress; }
            set { m_CAServiceAddress = value; }
        }
        
    }
}
