/*
 * Enrolls a batch of persons for single sign-on on each polling cycle, driven by three custom
 * settings. The config class reads the site ID list, the external-ID field name and the
 * person-list SQL through SetValue, and writes them back through Save under the same setting keys.
 * The processor checks those settings and loads the persons with the configured SQL. For each
 * person it resolves a section name from the site ID list, then saves and exports a silent
 * enrollment inside that person's own transactional block. A failure for one person is logged and
 * the loop moves on, while a missing setting ends the cycle before any person is read.
 */
using System;
using System.Linq;
using System.Data.Odbc;
using System.Collections;
using System.Collections.Generic;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using System.ComponentModel;
using GalraNo.GaldaRel.Contracts;
using GalraNo.Core.Logging;
using Properties = GalraNo.GaldaRel.Properties;

namespace GalraNo.GaldaRel.Plugins
{
    #region Configuration

    /// <summary>
    /// Queue Processor Configuration
    /// </summary>
    [GlobalizedName("NextMDSSOBulkEnrollment", typeof(GaldaRelBulkEnrollmentConfig), "GalraNo.GaldaRel.Properties.Resources"),
    GlobalizedCategory("Category", typeof(GaldaRelBulkEnrollmentConfig), "GalraNo.GaldaRel.Properties.Resources"), 
    GlobalizedDescription("NextMDSSOBulkEnrollment", typeof(GaldaRelBulkEnrollmentConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelBulkEnrollmentConfig : QueueProcessorConfigClient
    {
        #region Constants

        /// <summary>
        /// Setting keys that SetValue compares against the trimmed, upper-cased field name and that
        /// Save writes under, so each key must stay upper case to be matched.
        /// </summary>
        private const string SiteIDName = "EXTERNALID";
        private const string ExternalIDField = "EXTERNALIDFIELD";
        private const string PersonListToEnroll = "PERSONLISTTOENROLL";

        #endregion

        #region Fields

        /// <summary>
        /// Backing fields for the three custom properties. They stay null until set through a
        /// property or SetValue, and Save calls ToString on each of them.
        /// </summary>
        string m_SiteID;
        string m_ExternalIDField;
        string m_PersonListToEnrollSQL;

        #endregion

        #region Constructors

        /// <summary>
        /// Empty constructor required for XML Serialization
        /// </summary>
        public GaldaRelBulkEnrollmentConfig()
            : base()
        {
        }

        /// <summary>
        /// Constructor which initialize the base constructor
        /// </summary>
        /// <param name="dsn">Odbc Data Source</param>
        public GaldaRelBulkEnrollmentConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, Properties.Resources.NextMDSSOBulkEnrollment, instanceName)
        {

        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Site ID
        /// </summary>
        [Description("Single Signon Site ID assigned by GalraNo")
        ,Browsable(true)
        ,Category("Custom Properties")]
        public string SiteId
        {
            get { return m_SiteID; }
            set { m_SiteID = value; }
        }

        /// <summary>
        /// Field name of the person external Id
        /// </summary>
        [Description("This is the field name of person external Id")
        , Browsable(true)
        , Category("Custom Properties")]
        public string ExternalIdFieldName
        {
            get { return m_ExternalIDField; }
            set { m_ExternalIDField = value; }
        }

        /// <summary>
        /// The name of stored procedure for getting the person list to enroll.
        /// </summary>
        [Description("The stored procedure name to get the list of persons to be enrolled.")
        , Browsable(true)
        , Category("Custom Properties")
        ]
        public string PersonListSQL
        {
            get { return m_PersonListToEnrollSQL; }
            set { m_PersonListToEnrollSQL = value; }
        }
       #endregion

        #region Private Method

        /// <summary>
        /// The base defaults are applied first, so the minute interval and the period of 1 set here
        /// override whatever the base assigns to those two values.
        /// </summary>
        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            this.Interval = Contracts.PollingInterval.Minute;
            this.PollingPeriod = 1;
        }

        /// <summary>
        /// Routes one stored setting to its field. The name is trimmed and upper-cased before
        /// matching, so " externalid " sets SiteId and "ExternalIdField" sets ExternalIdFieldName,
        /// and the value is trimmed as well. Any other name is passed to the base class, and the
        /// base's result is returned.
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
                    case ExternalIDField:
                        m_ExternalIDField = val.Trim();
                        break;
                    case PersonListToEnroll:
                        m_PersonListToEnrollSQL = val.Trim();
                        break;
                    default:
                        success = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (Exception ex)
            {
                // An exception here, such as a null value reaching Trim, is logged with the GUI
                // prompt turned off and echoed to the console instead of being rethrown.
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
                // The base settings are saved first, outside the transactional block, and the
                // custom settings are attempted only if that save succeeds.
                success = base.Save(ref cdb);

                // The three custom settings share one transactional block. Each write runs only
                // while every earlier one succeeded, and the block is completed only when all
                // three did; otherwise it is aborted.
                using (TransactionalBlock tb = new TransactionalBlock(cdb))
                {
                    // ToString on a null field throws; the catch below then returns false.
                    if (success) success = SaveSetting(ref cdb, SiteIDName, m_SiteID.ToString());
                    if (success) success = SaveSetting(ref cdb, ExternalIDField, m_ExternalIDField.ToString());
                    if (success) success = SaveSetting(ref cdb, PersonListToEnroll, m_PersonListToEnrollSQL.ToString());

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
                // Save reports failure when an exception was logged.
                success = false;
            }

            return success;
        }

        #endregion
    }

    /// <summary>
    /// The Queue Processor for single sign-on bulk enrollment
    /// </summary>
    [GlobalizedCategory("Category", typeof(GaldaRelBulkEnrollmentConfig), "GalraNo.GaldaRel.Properties.Resources"),
    QueueProcessorConfigClass(typeof(Plugins.GaldaRelBulkEnrollmentConfig)),
    GlobalizedName("NextMDSSOBulkEnrollment", typeof(GaldaRelBulkEnrollmentConfig), "GalraNo.GaldaRel.Properties.Resources"), 
    GlobalizedDescription("NextMDSSOBulkEnrollment", typeof(GaldaRelBulkEnrollmentConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelBulkEnrollment : QueueProcessorBase<GaldaRelBulkEnrollmentConfig>
    {
        #region Constructors

        /// <summary>
        /// Builds its own config from the given data source and instance name, and passes it to the
        /// base together with the resource display name.
        /// </summary>
        public GaldaRelBulkEnrollment(OdbcDataSource dsn, String instanceName)
            : base(dsn, new Plugins.GaldaRelBulkEnrollmentConfig(dsn, instanceName), Properties.Resources.NextMDSSOBulkEnrollment)
        {

        }

        #endregion

        #region iQueueProcessor Members

        /// <summary>
        /// Runs one bulk enrollment cycle. The returned string is msg, which stays empty; failures
        /// are reported through HandleException and the log rather than through the return value.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            DateTime startTime = DateTime.Now;
            string msg = string.Empty;
            try
            {
                // Both the site ID list and the person-list SQL are required. Throwing here jumps
                // to the outer catch and the finally block, so no connection is opened and no
                // person is read.
                if (string.IsNullOrEmpty(Config.SiteId))
                {
                    Logger.Info(m_LogWriter, "There is no site Id");
                    throw new Exception("There is no site Id");
                }

                if (string.IsNullOrEmpty(Config.PersonListSQL))
                {
                    Logger.Info(m_LogWriter, "There is no stored procedure setup for retrieving the person to enroll.");
                    throw new Exception("There is no stored procedure setup for retrieving the person to enroll.");
                }
                Logger.Info(m_LogWriter, "Stored Proc: "+Config.PersonListSQL);

                string SiteID = Config.SiteId;
                Logger.Info(m_LogWriter, "Site Id: " + SiteID);

                GaldaRelExportMessageCollection messageColl = new GaldaRelExportMessageCollection();
                // An unset external-ID field name is passed to the person collection as an empty
                // string, not as null.
                string externalIdFieldName = string.Empty;
                if (!string.IsNullOrEmpty(Config.ExternalIdFieldName))
                {
                    externalIdFieldName = Config.ExternalIdFieldName;
                }
                Logger.Info(m_LogWriter, "ExternalIdFieldName: " + externalIdFieldName);
                FireEvent("Beginning Bulk Enrollement");
                GaldaRelPersonToEnrollCollection personColl;
                using (var cdb = GetDBConnection())
                {                    
                    try
                    {
                        // The person list is read with the configured SQL. A failure is logged
                        // here and rethrown, which ends the whole cycle through the outer catch.
                        personColl = new GaldaRelPersonToEnrollCollection(cdb, Config.PersonListSQL,externalIdFieldName);
                    }
                    catch (Exception ex)
                    {
                        Logger.Info(m_LogWriter, "Error getting patient list: " + ex.Message);
                        throw ex;
                    }
                    Logger.Info(m_LogWriter, "Patient returned: " + personColl.Count);
                    // recordsProcessed is 1-based and counts the persons started, which is why the
                    // total logged after the loop subtracts one.
                    int recordsProcessed = 1;
                    foreach (var person in personColl)
                    {
                        Logger.Info(m_LogWriter, "Begin to process Patient # " + recordsProcessed);
                        Logger.Info(m_LogWriter, string.Format("PersonId: {0} | NxPracticeId: {1} | BadgeId: {2}:",
                            person.PersonId,
                            person.NxPracticeId,
                            person.ExternalId));
                        // The cycle limit is checked after the begin line is logged. With
                        // MaxRecordsPerCycle at 5, persons 1 to 5 are processed and the loop stops
                        // when the count reaches 6. A limit of 0 or 1 fails the first test, so
                        // every person is processed.
                        if (Config.MaxRecordsPerCycle > 1 && recordsProcessed > Config.MaxRecordsPerCycle)
                            break;
                        try
                        {
                            // SiteId is a comma-separated list of entries of the form
                            // practice~section. The first entry whose trimmed text starts with the
                            // person's practice ID, ignoring case, supplies the text after its
                            // first "~". For example, "0001~A, 0002~B" with practice 0002 gives
                            // section "B". Because this is a prefix test, an earlier entry
                            // "00021~C" would also match practice 0002. An entry with no "~"
                            // yields itself whole, since IndexOf returns -1, and no match leaves
                            // the section empty.
                            var sites = SiteID.Split(',');
                            string sectionName = string.Empty;
                            foreach (var site in sites)
                            {
                                if (site.Trim().StartsWith(person.NxPracticeId, StringComparison.CurrentCultureIgnoreCase))
                                {
                                    sectionName = site.Substring(site.IndexOf("~")+1);
                                    break;
                                }
                            }
                            // The enrollment is built from the person's ID, the practice ID, the
                            // resolved section name and the external ID.
                            GaldaRelSilentEnrollment silentEnrollment = new GaldaRelSilentEnrollment(cdb,
                                person.PersonId,
                                person.NxPracticeId,
                                sectionName, person.ExternalId);
                            // Save and Export share one transactional block per person, and
                            // Complete is reached only when both return without throwing.
                            using (TransactionalBlock tb = new TransactionalBlock(cdb))
                            {
                                silentEnrollment.Save(cdb, m_ServiceAccount);
                                Logger.Info(m_LogWriter, "created ngweb_enrollment record on the client side");
                                silentEnrollment.Export(cdb, m_ServiceAccount);
                                Logger.Info(m_LogWriter, "created export messages");

                                tb.Complete();
                            }
                        }
                        catch (Exception ex)
                        {
                            // Errors for one person are logged and handled here, so the loop
                            // continues with the next person.
                            Logger.Error(m_LogWriter, "Silent Enrollment Error: " + ex.Message);
                            HandleException(ex, "Silent Enrollment Error:");
                        }

                        Logger.Info(m_LogWriter, "Finish processing Patient # " + recordsProcessed);
                        recordsProcessed++;
                    }
                    Logger.Info(m_LogWriter, "Total Patient Processed: " + (recordsProcessed - 1));
                }               

            }
            catch (Exception ex)
            {
                // This catch is reached for missing settings, a failed person-list read or a
                // connection error, and the finally block still fires the finishing event.
                HandleException(ex, "HandleMessageProcessing");
            }
            finally
            {
                FireEvent("Finishing Bulk Enrollment");
            }
            return msg;
        }

        #endregion
    }
    #endregion
}
