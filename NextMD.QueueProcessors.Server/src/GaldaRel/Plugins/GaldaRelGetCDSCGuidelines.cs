/*
 * Defines a server queue processor that, on each polling run, fetches guideline requests in the
 * PendingCDSC status and hands each one to a guideline manager, along with the configuration class
 * that stores its per-run record limit. The config is built first and passed to the processor's
 * base class. The manager is then built from that same Config object. Each run reads
 * MaxRecordsPerRun from the config at the start of the run, so the limit in effect when a run
 * begins is the one used.
 */
using System;
using System.ComponentModel;

using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;

namespace GalraNo.GaldaRel.Plugins
{
    [
    Serializable(),
    QueueProcessorMinDBVersionAttribute,
    GlobalizedNameAttribute("NameGaldaRelGetCDSCGuidelines", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources"),
    GlobalizedDescriptionAttribute("GaldaRelNameGaldaRelGetCDSCGuidelines", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources"),
    GlobalizedCategoryAttribute("CategoryCSDC", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources"),
    ]
    public class GaldaRelGetCDSCGuidelinesConfig : QueueProcessorConfigServer
    {
        /// <summary>
        /// Setting key used both by SetValue, which matches it against the trimmed, upper-cased
        /// field name, and by Save, which stores the value under it, so it must stay upper case to
        /// match.
        /// </summary>
        private const string MaxRecordsPerRunSettings = "MAX RECORDS PER RUN";

        private long m_MaxRecordsPerRun;

        #region Constructors
        public GaldaRelGetCDSCGuidelinesConfig()
        {
        }
        public GaldaRelGetCDSCGuidelinesConfig(OdbcDataSource dsn, string instanceId)
            : base(dsn, Properties.Resources.NameGaldaRelGetCDSCGuidelines, instanceId)
        {
        }
        #endregion

        #region Overridden Methods
        protected override bool SetValue(string FldName, string val)
        {
            bool result = true;

            // Field names are compared without regard to case or surrounding spaces, so " max
            // records per run " matches the constant.
            switch (FldName.Trim().ToUpper())
            {
                case MaxRecordsPerRunSettings:
                    // Convert.ToInt32 turns a null string into 0 and throws on non-numeric text,
                    // and nothing here catches that exception. Values outside int range cannot be
                    // loaded even though the field is a long.
                    m_MaxRecordsPerRun = Convert.ToInt32(val);
                    break;

                default:
                    // Any other key goes to the base class so the common server settings still
                    // load.
                    result = base.SetValue(FldName, val);
                    break;
            }
            return result;
        }

        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool result = true;
            try
            {
                // Base settings are written before the TransactionalBlock is created; if they
                // fail, the record limit is not written and the block is aborted.
                result = base.Save(ref cdb);

                using (TransactionalBlock tb = new TransactionalBlock(cdb))
                {
                    if (result)
                    {
                        result = this.SaveSetting(ref cdb, MaxRecordsPerRunSettings, this.MaxRecordsPerRun.ToString());
                    }

                    if (result)
                    {
                        // The block is committed only when both the base save and the limit write
                        // succeeded.
                        tb.Complete();
                    }
                    else
                    {
                        tb.Abort();
                    }
                }
            }
            catch (Exception ex)
            {
                // Errors are logged without a dialog and reported through a false return instead
                // of being rethrown.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                result = false;
            }
            return result;
        }

        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            this.Interval = PollingInterval.Minutes;
            this.PollingPeriod = 30;
            // Defaults: poll every 30 minutes and take up to 20 requests per run.
            this.MaxRecordsPerRun = 20;
        }
        #endregion

        #region Public Properties
        [
        Browsable(true),
        Description("Maximal number of processed records")
        ]
        public virtual long MaxRecordsPerRun
        {
            get { return m_MaxRecordsPerRun; }
            set { m_MaxRecordsPerRun = value; }
        }
        #endregion
    }

    [
    QueueProcessorMinDBVersionAttribute,
    QueueProcessorConfigClassAttribute(typeof(GaldaRelGetCDSCGuidelinesConfig), GalraNo.GaldaRel.Attributes.QueueProcessorScope.Server),
    GlobalizedNameAttribute("NameGaldaRelGetCDSCGuidelines", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources"),
    GlobalizedDescriptionAttribute("DescriptionGaldaRelGetCDSCGuidelines", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources"),
    GlobalizedCategoryAttribute("CategoryCSDC", typeof(Properties.Resources), "GalraNo.GaldaRel.Properties.Resources")
    ]
    public class GaldaRelGetCDSCGuidelines : QueueProcessorBase<GaldaRelGetCDSCGuidelinesConfig>
    {
        private ICDSCGuidelineManager m_manager;

        #region Constructor
        public GaldaRelGetCDSCGuidelines(Data.OdbcDataSource dsn, string instanceId)
            : base(dsn, new GaldaRelGetCDSCGuidelinesConfig(dsn, instanceId), Properties.Resources.NameGaldaRelGetCDSCGuidelines)
        {
            // The same Config instance fills all three manager parameters.
            m_manager = new GuidelineManager(base.Config, base.Config, base.Config);
        }

        public GaldaRelGetCDSCGuidelines(Data.OdbcDataSource dsn
            , GaldaRelGetCDSCGuidelinesConfig config
            , MessageHandlerDictionary handlers)
            : base(dsn, config, Properties.Resources.NameGaldaRelGetCDSCGuidelines)
        {
            m_manager = new GuidelineManager(base.Config, base.Config, base.Config);
        }
        #endregion Constructor

        #region Protected Methods
        #region Overridden methods
        protected override string HandleMessageProcessing()
        {
            string exceptionMessage = "";
            try
            {
                GaldaRelGetCDSCGuidelinesConfig cfg = this.Config;
                // The long limit is cast to int here, so it must stay within int range to reach
                // the manager unchanged.
                GuidelineRequest[] guidelineRequests = this.m_manager.GetGuidelineRequests((int)cfg.MaxRecordsPerRun, GuidelineRequestStatus.PendingCDSC);

                // An exception from any request leaves the loop, so requests after it are not
                // processed in this run.
                foreach (GuidelineRequest guidelineRequest in guidelineRequests)
                {
                    this.m_manager.ProcessPendingCDSCRequest(guidelineRequest);
                }
            }
            catch (Exception ex)
            {
                this.FireEvent("Error occured during generating CDSC guidelines: " + this.Name, enumQueueProcessorMessageType.Information);
                // The message built from the exception becomes the return value; an empty string
                // means the run ended without an exception.
                exceptionMessage = UtilityFunctions.RecursiveExceptionMessage(ex);
            }
            finally
            {
                // This runs on both success and failure, so a status-change event follows every
                // run.
                this.FireEvent("Generating CDSC Guidelines : " + this.Name, enumQueueProcessorMessageType.StatusChange);
            }

            return exceptionMessage;
        }
        #endregion Overridden methods
        #endregion Protected Methods
    }
}
