/*
 * Runs clinical-guideline statistics reporting on a schedule by handing configured limits and
 * email settings to a guideline statistics manager. The configuration class adds three stored
 * settings: report history length in days, maximum records per report and the recipient address.
 * They are read through SetValue and written through Save, and the defaults run the job once a
 * day. The processor builds its manager once in the constructor, and on each run it refreshes the
 * manager's SMTP server and calls GenerateCDSCStatisticsServer. The outcome is reported through an
 * empty or error return string and through fired events.
 */
using System;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Client.Plugins;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Properties;
using GalraNo.NextMD.Managers;
using System.ComponentModel;
using System.Security;

namespace GalraNo.NextMD.Plugins
{
    /// <summary>
    /// NextMD Statistics For Clinical Guidelines Configuration Class
    /// </summary>
    [Serializable]  
    [QueueProcessorMinDBVersion]
    [GlobalizedCategory("CategoryCSDC", typeof(NextMDStatisticsForClinicalGuidelinesConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedName("NameNextMDStatisticsForClinicalGuidelines", typeof(NextMDStatisticsForClinicalGuidelinesConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedDescription("NextMDStatisticsForClinicalGuidelines", typeof(NextMDStatisticsForClinicalGuidelinesConfig), "GalraNo.NextMD.Properties.Resources")]
    public class NextMDStatisticsForClinicalGuidelinesConfig : QueueProcessorConfigServer
    {        
        #region Constructors
        public NextMDStatisticsForClinicalGuidelinesConfig()
            : base()
        {
        }

        public NextMDStatisticsForClinicalGuidelinesConfig(OdbcDataSource dsn, string instanceId)
            : base(dsn, Resources.NameNextMDStatisticsForClinicalGuidelines, instanceId)
        {
        }
        
        #endregion
       

        /// Keys used to stored values of different configuration parameters
        private const string ReportHistoryLengthSettings = "RPT HISTORY LENGTH";
        /// <summary>
        /// All three keys are upper case because SetValue compares them with the trimmed,
        /// upper-cased field name.
        /// </summary>
        private const string MaxRecordsPerReportSettings = "MAX RECORDS PER REPORT";
        private const string ToEmailAddressSettings = "EMAIL ADDRESS FOR STATISTICS REPORT";        
                

        private int m_ReportHistoryLength;
        private long m_MaxRecordsPerReport;
        /// <summary>
        /// Initialized to empty so Trim in Save does not throw if nothing else assigns it.
        /// </summary>
        private string m_EmailAddressTo = string.Empty;        


        #region Property Accessors

        /// <summary>
        /// Assigns one stored setting; names are trimmed and upper-cased before matching, and
        /// unknown names go to the base. With no catch, an unparsable number throws to the caller,
        /// a null number becomes 0, and the record limit is parsed as an int, so a stored value
        /// beyond int range throws even though the field is long.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool returnval = true;
            // Call Set value of all the new configuration parameters added specific to NextMDStatisticsForClinicalGuidelines  module
            switch (FldName.Trim().ToUpper())
            {
                case ReportHistoryLengthSettings:
                    m_ReportHistoryLength = Convert.ToInt32(val);
                    break;
                case MaxRecordsPerReportSettings:
                    m_MaxRecordsPerReport = Convert.ToInt32(val);
                    break;                
                case ToEmailAddressSettings:
                    m_EmailAddressTo = val.Trim();
                    break;
                default:
                    returnval = base.SetValue(FldName, val);
                    break;
            }
            return returnval;
        }

        /// <summary>
        /// Base settings are saved before the transactional block, then the three report settings
        /// inside it, each only while the previous one succeeded; the block completes only when all
        /// succeeded. A null recipient address throws on Trim, and the catch turns that into false.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool rv = true;
            try
            {
                // Save all the new configuration parameters added specific to NextMDStatisticsForClinicalGuidelines  module
                rv = base.Save(ref cdb);                
                using (TransactionalBlock trans = new TransactionalBlock(cdb))
                {
                    if (rv) rv = SaveSetting(ref cdb, ReportHistoryLengthSettings, m_ReportHistoryLength.ToString());
                    if (rv) rv = SaveSetting(ref cdb, MaxRecordsPerReportSettings, MaxRecordsPerReport.ToString());
                    if (rv) rv = SaveSetting(ref cdb, ToEmailAddressSettings, ToEmailAddress.Trim());                        

                    if (rv)
                        trans.Complete();
                    else
                        trans.Abort();
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                rv = false;
            }
            return rv;
        }

        /// <summary>
        /// Defaults are one run per day, no debug CC address, a loopback SMTP server, placeholder
        /// sender and recipient addresses, one day of history and at most 2000 records per report.
        /// </summary>
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();            
            Interval = PollingInterval.PollingDays;                            
            PollingPeriod = 1;                        
            SMTPDebugCCEmail = string.Empty;
            SMTPFromEMAILAddress = "statistics-sender@mail.example";            
            EmailServer = "127.0.0.1";
            ToEmailAddress = "report-recipient@mail.example";                                                                     
            ReportHistoryLength = 1;
            MaxRecordsPerReport = 2000;                       
        }

        #endregion

        /// <summary>
        /// Property Accessor for Report History Length in days
        /// </summary>
        [Browsable(true)]
        [Description("Report History Length (days back)")]
        public virtual int ReportHistoryLength
        {
            get { return m_ReportHistoryLength; }
            set { m_ReportHistoryLength = value; }
        }

        /// <summary>
        /// Property Accessor for Maximum Records Per Report File Size 
        /// </summary>
        [Browsable(true)]
        [Description("Report History Size")]        
        public virtual long MaxRecordsPerReport
        {
            get { return m_MaxRecordsPerReport; }
            set { m_MaxRecordsPerReport = value; }
        }

        /// <summary>
        /// Property Accessor for To Email Address 
        /// </summary>
        [Browsable(true)]
        [Description("Email Address")]
        public virtual string ToEmailAddress
        {
            get { return m_EmailAddressTo ; }
            set { m_EmailAddressTo = value; }
        }       

    }

    /// <summary>
    /// NextMD Statistics For Clinical Guidelines
    /// </summary>
    [GlobalizedCategory("CategoryCSDC", typeof(NextMDStatisticsForClinicalGuidelinesConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedName("NameNextMDStatisticsForClinicalGuidelines", typeof(NextMDStatisticsForClinicalGuidelinesConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedDescription("DescriptionNextMDStatisticsForClinicalGuidelines", typeof(NextMDStatisticsForClinicalGuidelinesConfig), "GalraNo.NextMD.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [QueueProcessorConfigClass(typeof(NextMDStatisticsForClinicalGuidelinesConfig), QueueProcessorScope.Server)]
    public class NextMDStatisticsForClinicalGuidelines : QueueProcessorBase<NextMDStatisticsForClinicalGuidelinesConfig>
    {

        //  Server based
        public NextMDStatisticsForClinicalGuidelines(OdbcDataSource dsn, string instanceId)
            : base(dsn, new NextMDStatisticsForClinicalGuidelinesConfig(dsn, instanceId), Properties.Resources.NameNextMDStatisticsForClinicalGuidelines)
        {
            // The same config object is passed for all three constructor arguments, and the SMTP
            // server is taken from it here and again on every run.
            m_manager = new GuidelineAppointmentManager(Config,Config,Config);
            m_manager.SMTPServer = Config.EmailServer;
        }

        public NextMDStatisticsForClinicalGuidelines(OdbcDataSource dsn, NextMDStatisticsForClinicalGuidelinesConfig config, MessageHandlerDictionary handlers)
            : base(dsn, config, Properties.Resources.NameNextMDStatisticsForClinicalGuidelines)
        {
            m_manager = new GuidelineAppointmentManager(Config,Config,Config);
            m_manager.SMTPServer = Config.EmailServer;
        }

        /// <summary>
        /// Returns an empty string on success, or the full recursive exception message on failure
        /// after firing an error event; the closing debug event fires in both cases from the
        /// finally block.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            string strReturn = "";
            try
            {
                NextMDStatisticsForClinicalGuidelinesConfig config = Config;
                // Re-reading EmailServer each run makes the manager use the value current at run
                // time instead of the one seen in the constructor.
                m_manager.SMTPServer = config.EmailServer;
                // MaxRecordsPerReport is cast to int, so only values within int range pass through
                // unchanged; with the defaults this call gets 2000 records and 1 day of history.
                m_manager.GenerateCDSCStatisticsServer((int)config.MaxRecordsPerReport, config.ReportHistoryLength,
                                                 config.EmailServer, config.SMTPFromEMAILAddress, config.ToEmailAddress);
            }
            catch (Exception ex)
            {
                FireEvent("Error During CDSC Statistics generation : " + Name, enumQueueProcessorMessageType.Error);
                strReturn = UtilityFunctions.RecursiveExceptionMessage(ex);
            }
            finally
            {
                FireEvent("Ending CDSC Statistics generation  : " + Name, enumQueueProcessorMessageType.Debug);
            }
            return strReturn;
        }

        /// <summary>
        /// Typed as the interface; only the constructors assign it, and every run goes through it.
        /// </summary>
        private IGuidelineStatisticsForClinicalGuidelines m_manager;     
    }
}
