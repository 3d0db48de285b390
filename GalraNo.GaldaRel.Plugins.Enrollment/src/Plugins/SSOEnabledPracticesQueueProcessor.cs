/*
 * Queues single sign-on enabled practices and creates enrollment records for their patients on
 * each polling cycle. The config class holds one custom setting, the site ID, which it reads
 * through SetValue and writes back through Save. The processor checks that setting and fetches
 * practices twice, passing the last run time each time. It enqueues the enabled set through the
 * message queue engine, then runs two patient passes, each on its own connection. In both passes,
 * each patient with a practice ID gets a one-practice list, a client enrollment record and an
 * export. Any exception ends the cycle, and its text becomes the returned message.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Practice;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.Plugins
{
    #region Configuration

    /// <summary>
    /// Queue Processor Configuration
    /// </summary>
    [Serializable(),
    GlobalizedDescription("SSOEnabledPractices", typeof(SSOEnabledPracticesQueueProcessorConfig), "GalraNo.GaldaRel.Properties.Resources"),
    GlobalizedName("SSOEnabledPractices", typeof(SSOEnabledPracticesQueueProcessorConfig), "GalraNo.GaldaRel.Properties.Resources"),
    GlobalizedCategory("Category", typeof(SSOEnabledPracticesQueueProcessorConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class SSOEnabledPracticesQueueProcessorConfig : QueueProcessorConfigClient
    {
        #region Constants

        /// <summary>
        /// This setting key is matched against the trimmed, upper-cased field name in SetValue and
        /// is also the key Save writes under, so it must stay upper case.
        /// </summary>
        private const string SiteIDName = "EXTERNALSITEID";

        #endregion

        #region Fields

        /// <summary>
        /// Backing field for the site ID. It stays null until set, and Save calls ToString on it.
        /// </summary>
        string m_SiteID;

        #endregion

        #region Constructors

        /// <summary>
        /// Empty constructor required for XML Serialization
        /// </summary>
        public SSOEnabledPracticesQueueProcessorConfig()
            : base()
        {
        }

        /// <summary>
        /// Constructor which initialize the base constructor
        /// </summary>
        /// <param name="dsn">Odbc Data Source</param>
        public SSOEnabledPracticesQueueProcessorConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, Properties.Resources.SSOEnabledPractices, instanceName)
        { 

        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Site ID
        /// </summary>
        [System.ComponentModel.Category("Custom Properties")
        , System.ComponentModel.Description("Single Signon Site ID assigned by GalraNo")
        , System.ComponentModel.Browsable(true)]
        public string SiteId
        {
            get { return m_SiteID; }
            set { m_SiteID = value; }
        }

        #endregion

        #region Private Method

        /// <summary>
        /// The base defaults are applied first, then the interval unit is set to minutes with a
        /// period of 1.
        /// </summary>
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            this.Interval = Contracts.PollingInterval.Minute;
            this.PollingPeriod = 1;
        }

        /// <summary>
        /// The name is trimmed and upper-cased, so " externalsiteid " sets SiteId, and its value is
        /// trimmed too. Any other name is delegated to the base class, and the base's result is
        /// returned.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool success = true;

            try
            {
                switch (FldName.Trim().ToUpper())
                {
                    case SiteIDName:
                        m_SiteID = val.Trim();
                        break;
                    default:
                        success = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception ex)
            {
                // Exceptions, such as a null value reaching Trim, are logged with the GUI prompt
                // off and echoed to the console rather than rethrown.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, this.LogTargetName);

                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
            }
            return success;
        }

        #endregion

        #region iQueueProcessorConfig Members

        /// <summary>
        /// Save the data
        /// </summary>
        /// <param name="cdb">The connection to the Service layer</param>
        /// <returns>True/False</returns>
        /// <remarks>Optional use of Extended Properties Page required by PluginManager</remarks>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool success = true;

            try
            {
                // The base settings are saved first, outside the transactional block. The site ID
                // is written only if that save succeeded, and the block completes only when the
                // write succeeds; otherwise it is aborted.
                success = base.Save(ref cdb);

                using (TransactionalBlock tb = new TransactionalBlock(cdb))
                {
                    if (success) success = SaveSetting(ref cdb, SiteIDName, m_SiteID.ToString());

                    if (success)
                        tb.Complete();
                    else
                        tb.Abort();
                }
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                // Reports failure when an exception was logged.
                success = false;
            }

            return success;
        }

        #endregion
    }

    /// <summary>
    /// The Queue Processor that queues single sign-on enabled practices and creates patient enrollment records
    /// </summary>
    [GlobalizedCategory("Category", typeof(SSOEnabledPracticesQueueProcessorConfig), "GalraNo.GaldaRel.Properties.Resources")
    , GlobalizedName("SSOEnabledPractices", typeof(SSOEnabledPracticesQueueProcessorConfig), "GalraNo.GaldaRel.Properties.Resources"),
      GlobalizedDescription("SSOEnabledPractices", typeof(SSOEnabledPracticesQueueProcessorConfig), "GalraNo.GaldaRel.Properties.Resources")
    , QueueProcessorConfigClass(typeof(Plugins.SSOEnabledPracticesQueueProcessorConfig))]
    public class SSOEnabledPracticesQueueProcessor : QueueProcessorBase<SSOEnabledPracticesQueueProcessorConfig>
    {
        #region Constants

        private const string BRILELIX_EXPORT_MESSAGE_TYPE = "SSO_PRACT";

        #endregion

        #region Constructors

        /// <summary>
        /// Builds its own config from the data source and instance name, and passes it to the base
        /// with the resource display name.
        /// </summary>
        public SSOEnabledPracticesQueueProcessor(OdbcDataSource dsn, String instanceName)
            : base(dsn, new Plugins.SSOEnabledPracticesQueueProcessorConfig(dsn, instanceName), Properties.Resources.SSOEnabledPractices)
        {

        }

        #endregion

        #region iQueueProcessor Members

        /// <summary>
        /// Returns an empty string when the cycle finishes, or the full recursive exception message
        /// when any step throws.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            string msg = string.Empty;

            try
            {
                FireEvent("Beginning Sync Practice Settings Export");
                Logger.Trace(m_LogWriter, "Beginning Sync SSO Practices Export");
                //SSO SITE ID f1: This is special parameter for SSO users only
                if (string.IsNullOrEmpty(Config.SiteId))
                {
                    // A missing site ID throws before any fetch, so nothing is queued and this
                    // error's text is returned.
                    Logger.Info(m_LogWriter, "There is no site Id");
                    throw new Exception("There is no site Id");
                }
                string SiteID = Config.SiteId;
                Logger.Info(m_LogWriter, "Site Id: " + SiteID);
                SSOEnabledPracticesData ssoPracticeDa = new SSOEnabledPracticesData(Config, Config, Config);
                MessageQueueEngine sendMsg = new MessageQueueEngine(Config, Config, Config);
                // Both fetches use the same m_LastRunTime and differ only in the boolean flag. The
                // newly assigned array feeds both patient passes below, while the enabled array
                // decides whether the first pass runs.
                SSOEnabledPracticesEntity[] ssoNewlyAssignedPractices = ssoPracticeDa.FetchSSOPractices(m_LastRunTime, true);
                SSOEnabledPracticesEntity[] ssoEnabledPractices = ssoPracticeDa.FetchSSOPractices(m_LastRunTime, false);

                // A null or empty enabled set skips both the enqueue and the first patient pass,
                // but the second pass below still runs.
                if (ssoEnabledPractices != null && ssoEnabledPractices.Length > 0)
                {
                    sendMsg.EnQueue(ssoEnabledPractices);
                    using (var cdb = GetDBConnection())
                    {
                        // First pass: patients are loaded from both practice arrays on a
                        // connection that is disposed at the end of this block.
                        GaldaRelPatientCollection patients = new GaldaRelPatientCollection(cdb, ssoNewlyAssignedPractices, ssoEnabledPractices);
                        foreach (GaldaRelPatient patient in patients)
                        {
                            // Patients without a practice ID are skipped. For each remaining
                            // patient, PatientPractices is replaced by a one-entry collection
                            // built from the patient's own practice ID and name.
                            if (!string.IsNullOrEmpty(patient.PracticeId))
                            {
                                SSOEnabledPracticesEntity practice = new SSOEnabledPracticesEntity();
                                practice.NxPracticeId = patient.PracticeId;
                                practice.PracticeName = patient.PracticeName;
                                Logger.Info(m_LogWriter, string.Format("1 Patient: {0} belongs to practice id: {1} and practice name: {2}",
                                    patient.PersonId,
                                    patient.PracticeId,
                                    patient.PracticeName));
                                patient.PatientPractices = new GaldaRelPatientPracticeCollection();
                                patient.PatientPractices.Add(new GaldaRelPatientPractice(practice));
                                // The site ID is passed unchanged together with the person number,
                                // and the client record is created before the export on the same
                                // connection. There is no catch per patient, so one patient's
                                // exception stops this pass and the second pass.
                                PatientPortalAPIEnrollment enrl = new PatientPortalAPIEnrollment(patient, SiteID, patient.PersonNumber);
                                enrl.CreateClientEnrollmentRecord(cdb);
                                enrl.Export(cdb, m_ServiceAccount);
                            }
                        }
                    }

                }
                // The second pass runs on a fresh connection whether or not the first pass ran. It
                // loads patients from the newly assigned practices and the last run time, then
                // handles each one as in the first pass.
                using (var cdb = GetDBConnection())
                {
                    GaldaRelPatientCollection patientColl = new GaldaRelPatientCollection(cdb, ssoNewlyAssignedPractices, m_LastRunTime);
                    foreach (GaldaRelPatient patient in patientColl)
                    {
                        Logger.Info(m_LogWriter, "2 Creating enrollment record for patient: " + patient.PersonId);
                        if (!string.IsNullOrEmpty(patient.PracticeId))
                        {
                            SSOEnabledPracticesEntity practice = new SSOEnabledPracticesEntity();
                            practice.NxPracticeId = patient.PracticeId;
                            practice.PracticeName = patient.PracticeName;
                            Logger.Info(m_LogWriter, string.Format("2 Patient: {0} belongs to practice id: {1} and practice name: {2}",
                                patient.PersonId,
                                patient.PracticeId,
                                patient.PracticeName));
                            patient.PatientPractices = new GaldaRelPatientPracticeCollection();
                            patient.PatientPractices.Add(new GaldaRelPatientPractice(practice));
                            PatientPortalAPIEnrollment enrl = new PatientPortalAPIEnrollment(patient, SiteID, patient.PersonNumber);
                            enrl.CreateClientEnrollmentRecord(cdb);
                            enrl.Export(cdb, m_ServiceAccount);
                        }
                    }
                }
     
            }
            catch (Exception ex)
            {
                // msg takes the full recursive message so the caller sees the failure, and the
                // exception is also logged under m_LogName with the GUI prompt off.
                msg = UtilityFunctions.RecursiveExceptionMessage(ex);
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, m_LogName);
            }
            finally
            {
                // This event fires on every exit, whether the cycle succeeded or failed.
                FireEvent("Finishing Bulk State Export");
            }
            return msg;
        }

        #endregion
    }

    #endregion
}
