/*
 * Holds the settings for an auto-enrollment queue processor and runs its polling cycle. The config
 * reads stored key/value pairs through SetValue. Each key is taken as the custom procedure name,
 * as a base setting, or otherwise as one pipe-separated entry for a practice, kept as an
 * AutoEnrollConfig record. On each cycle the processor connects a message transport and loads the
 * practice list from the local database if none is held. It then walks the pending persons,
 * applying the matching practice's options, validating each one, checking the user name with the
 * server, and saving and exporting the enrollment. Persons that fail a check are saved with status
 * -1 and a message.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Transport;
using GalraNo.Core.ExceptionHandling;
using Microsoft.Win32;

namespace GalraNo.NextMD.Plugins 
{
    /// <summary>
    /// Config for the auto-enrollment processor. Practice entries arrive through SetValue or the
    /// PracticeConfiguration setter. This Save adds only the custom procedure name to what the base
    /// saves.
    /// </summary>
    [Serializable]
    [GlobalizedDescription("NextMDAutoEnrollment", typeof(NextMDAutoEnrollmentQueProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedName("NextMDAutoEnrollment", typeof(NextMDAutoEnrollmentQueProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedCategory("CategoryNextMD", typeof(NextMDAutoEnrollmentQueProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    public class NextMDAutoEnrollmentQueProcessorConfig : QueueProcessorConfigClient
    {
        /// <summary>
        /// Key under which the procedure name is stored. SetValue compares field names after
        /// trimming and upper-casing, and also accepts the key written without spaces.
        /// </summary>
        private const string CustProcedureName = "CUSTOM PROCEDURE NAME";
        private const string CustProcedureFlag = "CUSTOM PROCEDURE FLAG"; 
        
        private string m_CustomProcedureName = string.Empty;

        /// <summary>
        /// Null until the first practice entry is read or PracticeConfiguration is assigned. The
        /// getter reports that state as null, and the processor treats null as a cue to fetch from
        /// the database.
        /// </summary>
        private List<AutoEnrollConfig> m_PracticeRecords;

        public NextMDAutoEnrollmentQueProcessorConfig()
        {


        }

        public NextMDAutoEnrollmentQueProcessorConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, Properties.Resources.NextMDAutoEnrollment, instanceName)
        { 
        }

        /// <summary>
        /// Returns true when the field was taken as the procedure name, a base setting or a
        /// practice entry. Any field the base rejects is treated as a practice id whose value holds
        /// three flags, a question id and template ids joined by '|'. For example, key P1 with
        /// "y|N|Y|5|T" gives bulk enroll on, force change off, emails on, question 5 and templates
        /// "T". Fewer than five parts, or a non-numeric fourth part, throws. The exception is
        /// logged and printed, and the method returns false with no record added.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool blnReturn = false;
            try
            {
                switch (FldName.Trim().ToUpper())
                {
                    case CustProcedureName:
                    case "CUSTOMPROCEDURENAME":
                        this.m_CustomProcedureName = val;
                        blnReturn = true;
                        break;
                    default:
                        blnReturn = base.SetValue(FldName, val);
                        break;
                }

                // Records are appended, so reading the same practice key twice leaves two records,
                // and the processor uses the first one that matches.
                if (!blnReturn)
                {
                    var arr = val.Split('|');

                    var config = new AutoEnrollConfig
                                     {
                                         NxPracticeId = FldName
                                     };

                    // Only "Y", in either case, turns a flag on. An empty part or any other text
                    // turns it off.
                    if (!string.IsNullOrEmpty(arr[0]) && arr[0].ToUpper() == "Y")
                    {
                        config.EnableBulkEnroll = true;
                    }
                    else
                    {
                        config.EnableBulkEnroll = false;
                    }

                    if (!string.IsNullOrEmpty(arr[1]) && arr[1].ToUpper() == "Y")
                    {
                        config.ForceChangeCredentials = true;
                    }
                    else
                    {
                        config.ForceChangeCredentials = false;
                    }

                    if (!string.IsNullOrEmpty(arr[2]) && arr[2].ToUpper() == "Y")
                    {
                        config.SendEmailNotifications = true;
                    }
                    else
                    {
                        config.SendEmailNotifications = false;
                    }

                    config.SecurityQuestionId = Convert.ToInt32(arr[3]);
                    config.SelectedTemplateIds = arr[4];

                    if (this.m_PracticeRecords == null)
                    {
                        this.m_PracticeRecords = new List<AutoEnrollConfig>();
                    }

                    this.m_PracticeRecords.Add(config);

                    blnReturn = true;
                } 
            }
            catch(Exception e)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, base.LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(e));
            }

            return blnReturn;
        }

        protected override void SetDefaultValues()
        {
            base.SetDefaultValues();
            // An hourly interval with a polling period of 30 replaces the base defaults, which are
            // applied first.
            base.Interval = PollingInterval.Hourly;
            base.PollingPeriod = 30;
        }

        /// <summary>
        /// The getter builds a new array on each call, so adding or replacing items in it does not
        /// change the config. The setter copies the given items into a new list.
        /// </summary>
        public AutoEnrollConfig[] PracticeConfiguration
        {
            get
            {
                if (this.m_PracticeRecords != null)
                {
                    return this.m_PracticeRecords.ToArray();
                }

                return null;
            }

            set
            {
                this.m_PracticeRecords = new List<AutoEnrollConfig>(value);
            }
        }

        /// <summary>
        /// Saves the base settings, then the trimmed procedure name, inside a TransactionalBlock.
        /// The block is completed only if both saves succeeded and aborted otherwise. When the
        /// processor is enabled, the enrollment table is initialised afterwards whatever the save
        /// result, and cMessage is passed to the exception handler if anything throws.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            var blnReturn = true;
            var cMessage = string.Empty;

            try
            {
                blnReturn = base.Save(ref cdb);

                using (var tb = new TransactionalBlock(cdb))
                {
                    if (blnReturn)
                    {
                        blnReturn = SaveSetting(ref cdb, CustProcedureName, this.m_CustomProcedureName.Trim());
                    }

                    if (blnReturn)
                    {
                        tb.Complete();
                    }
                    else
                    {
                        tb.Abort();
                    }
                }

                if (this.Enabled)
                {
                    var setup = new NextMDPersonToAutoEnroll();
                    setup.InitializeTableInDB(cdb, ref cMessage);
                }
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, cMessage);
                // Errors are logged and Save reports failure.
                blnReturn = false;
            }
            return blnReturn;
        }

        /// <summary>
        /// The setter stores the trimmed value. An empty name makes the processor use the
        /// NextMDAutoEnrollment constructor without a procedure name.
        /// </summary>
        [System.ComponentModel.Category("Message Processing")]
        [System.ComponentModel.Browsable(true)]
        [System.ComponentModel.Description("Name of the custom procedure for fetching the enrollments (does not exist by default).")]
        public virtual string CustomProcedureName
        {
            get
            {
                return m_CustomProcedureName;
            }
            set
            {
                m_CustomProcedureName = value;
                m_CustomProcedureName = m_CustomProcedureName.Trim();
            }
        }
    }

    /// <summary>
    /// Processor named together with the config class above and ocxAutoEnrollmentSettings in its
    /// QueueProcessorConfigClass attribute. Its constructor builds a fresh config from the data
    /// source and instance name.
    /// </summary>
    [GlobalizedDescription("NextMDAutoEnrollment", typeof(NextMDAutoEnrollmentQueProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedName("NextMDAutoEnrollment", typeof (NextMDAutoEnrollmentQueProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedCategory("CategoryNextMD", typeof(NextMDAutoEnrollmentQueProcessorConfig), "GalraNo.NextMD.Properties.Resources")]
    [QueueProcessorConfigClass(typeof(NextMDAutoEnrollmentQueProcessorConfig), typeof(ocxAutoEnrollmentSettings))]
    public class NextMDAutoEnrollmentQueProcessor : QueueProcessorBase<NextMDAutoEnrollmentQueProcessorConfig>
    {
        public NextMDAutoEnrollmentQueProcessor(OdbcDataSource dsn, string instanceName) : base(dsn,new NextMDAutoEnrollmentQueProcessorConfig(dsn,instanceName), Properties.Resources.NextMDAutoEnrollment)
        { 
        }

        /// <summary>
        /// Runs one cycle and returns cMessageID, which is never assigned beyond empty. A failed
        /// connect, a practice fetch error or a failure to read the pending list goes to
        /// HandleException, and the finishing Timer event fires in every case. Errors for a single
        /// person are caught inside the loop, so the remaining persons still run.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            DateTime lPrevPollingTime = System.DateTime.Now;
            string cMessageID = string.Empty;
            NextMDExportMessageCollection lMessageCollection = null;
            IMessageTransport lMessageTransport = null;
            var blnUserExists = false;

            try
            {
                this.FireEvent("Beginning Auto Enrollement", enumQueueProcessorMessageType.Timer);
                lMessageCollection = new NextMDExportMessageCollection();

                // connect to the data repository
                lMessageTransport = TransportLayerFactory.Create
                (
                    Config,
                    string.Empty,
                    this.Config.ServerDBProfile,
                    this.LogTargetName
                );


                // A failed connect throws with the transport's last error, which ends the cycle
                // before any person is read.
                if (!lMessageTransport.Connect())
                {
                    throw new Exception("Failed to Connect to Server " + lMessageTransport.LastErrorMessage);
                }

                var practiceConfiguration = Config.PracticeConfiguration;

                using (var cdb = GetDBConnection())
                {
                    GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Before checking if practice configuration information exists");

                    // When no practice entries were read through SetValue, they are fetched by
                    // application and instance name and stored back on Config. Later cycles
                    // therefore reuse them instead of fetching again. If the fetch returns
                    // nothing, an empty array is stored and every person is then skipped for lack
                    // of a matching practice.
                    if (practiceConfiguration == null)
                    {
                        GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Practice configuration is null. Trying to get from local db");

                        var appName = Config.Name;
                        var instanceName = Config.InstanceName;

                        GalraNo.Core.Logging.Logger.Info(m_LogWriter, String.Format("App Name: {0}, Instance Name: {1}", appName, instanceName));

                        var practices = new List<AutoEnrollConfig>();
                        var fetcher = new PracticeBulkEnrollConfigData(Config, Config, Config);
                        var configs = new List<IAutoEnrollConfig>(fetcher.Fetch(appName, instanceName));


                        if (configs != null)
                        {
                            GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Practice configuration is queried from local db");
 
                            foreach (IAutoEnrollConfig contract in configs )
                            {
                                // Each fetched contract is cast to AutoEnrollConfig. An object of
                                // another IAutoEnrollConfig type would throw here and end the
                                // cycle through the outer catch.
                                var autoEnrollConfig = (AutoEnrollConfig)contract;
                                GalraNo.Core.Logging.Logger.Info(m_LogWriter, String.Format("Practice Id: {0}, Enable Bulk Enrollment: {1} ", autoEnrollConfig.NxPracticeId, autoEnrollConfig.EnableBulkEnroll.ToString()));
                                practices.Add(autoEnrollConfig);
                            }
                        }

                        practiceConfiguration = practices.ToArray();
                        Config.PracticeConfiguration = practiceConfiguration;

                        GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Practice configuration is queried from local db and completed");
                    }


                    NextMDPersonToAutoEnrollCollection personsToProcess;
                    try
                    {
                        // The pending list is read once per cycle. A failure is logged and
                        // rethrown, so the outer catch reports it and no person is processed.
                        personsToProcess = new NextMDPersonToAutoEnrollCollection(cdb);
                    }
                    catch (Exception listException)
                    {
                        GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Error getting pending auto enrollment list: " + listException.Message);
                        throw;
                    }

                    GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Number of pending auto enrollment records: " + personsToProcess.Count);

                    var customProcedureName = this.Config.CustomProcedureName.Trim();

                    // x counts only persons that reach the end of the loop body: those enrolled
                    // and those whose processing threw. A person skipped by continue leaves x
                    // unchanged, so the next person logs the same number and the final total
                    // excludes skipped persons.
                    var x = 1;

                    foreach (var person in personsToProcess)
                    {
                        GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Begin to process Patient # " + x);
                        GalraNo.Core.Logging.Logger.Info(m_LogWriter, String.Format("PersonId: {0} | NxPracticeId: {1} | Test Ind.: {2}:", person.PersonId, person.NxPracticeId, person.TestInd.ToString()));


                        // The limit applies only when MaxRecordsPerCycle is above 1, so 0 or 1
                        // means no limit. With a limit of 3, once three persons have been counted,
                        // the next one is logged as begun and then the loop stops.
                        if (Config.MaxRecordsPerCycle > 1 && x > Config.MaxRecordsPerCycle)
                        {
                            break;
                        }

                        try
                        {
                            AutoEnrollConfig configToUse = null;
                            // The first practice whose id matches the person's, ignoring case,
                            // supplies the options. A person with no match, or whose practice has
                            // bulk enrollment off, is skipped and no status is saved for it.
                            foreach (var conf in practiceConfiguration)
                            {
                                if (conf.NxPracticeId.ToUpper() == person.NxPracticeId.ToUpper())
                                {
                                    configToUse = conf;
                                    break;
                                }
                            }

                            if (configToUse == null || !configToUse.EnableBulkEnroll)
                            {
                                continue;
                            }


                            // An email override already set on the person is kept. Otherwise the
                            // practice's notification setting is used, so the override ends up on
                            // if either one is on.
                            if (!person.EmailOverride)
                            {
                                person.EmailOverride = configToUse.SendEmailNotifications;
                            }

                            person.TemplatesToExport = configToUse.SelectedTemplateIds;
                            person.SecurityQuestionId = configToUse.SecurityQuestionId;
                            person.ForceChangeLoginCredentials = configToUse.ForceChangeCredentials;

                            GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Name of the stored procedure " + customProcedureName);
                            try
                            {
                                GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Length of the sp name # " + customProcedureName.Length);
                            }
                            catch
                            {
                                
                            }

                            NextMDAutoEnrollment autoEnroller = null;

                            // An empty procedure name selects the two-argument constructor, and
                            // any other name is passed on. The enroller is built before
                            // validation, so its constructor runs even for persons who then fail
                            // validation.
                            if (string.IsNullOrEmpty(customProcedureName))
                            {
                                autoEnroller = new NextMDAutoEnrollment(cdb, person);
                            }
                            else
                            {
                                autoEnroller = new NextMDAutoEnrollment(cdb, person, customProcedureName);
                            }

                            var validationMessage = string.Empty;

                            // Validation runs after the practice's options are copied onto the
                            // person, so a practice question id of 0 fails here as a missing
                            // security question.
                            if (!ValidateData(person, out validationMessage))
                            {
                                person.Status = -1;
                                person.StatusMessage = validationMessage;
                                person.ProcessedTimestamp = System.DateTime.Now.ToUniversalTime();
                                person.Save(cdb, m_ServiceAccount);

                                continue;
                            }

                            // A person whose enroller found no patient, or whose patient has no
                            // email, is failed with status -1.
                            if (autoEnroller.Patient == null || string.IsNullOrEmpty(autoEnroller.Patient.Email))
                            {
                                person.Status = -1;
                                person.StatusMessage = "Missing email address";
                                person.ProcessedTimestamp = System.DateTime.Now.ToUniversalTime();
                                person.Save(cdb, m_ServiceAccount);

                                continue;
                            }


                            // The call returns true when the name can be used. False marks the
                            // person as failed because the name is taken.
                            blnUserExists = lMessageTransport.CheckUserNameAvailable(person.UserName, this.Config.ServerDBProfile);


                            // A transport error is reported and then cleared, so it does not trip
                            // this check for the next person. This person's status is not saved.
                            if (!string.IsNullOrEmpty(lMessageTransport.LastErrorMessage))
                            {
                                this.FireEvent("Transport Protocol Error : " + lMessageTransport.LastErrorMessage, enumQueueProcessorMessageType.Error);
                                lMessageTransport.LastErrorMessage = string.Empty;

                                continue;
                            }

                            if (!blnUserExists)
                            {
                                person.Status = -1;
                                person.StatusMessage = "User Name already taken";
                                person.ProcessedTimestamp = System.DateTime.Now.ToUniversalTime();
                                person.Save(cdb, m_ServiceAccount);

                                continue;
                            }


                            // Test persons stop after validation and the name check. They are
                            // marked complete without any enrollment record or export being
                            // created.
                            if (person.TestInd)
                            {
                                person.Status = (int)NextMDPersonToAutoEnroll.LoadStatus.Complete;
                                person.StatusMessage = "Successfully Completed User Name check and validation";
                                person.ProcessedTimestamp = System.DateTime.Now.ToUniversalTime();
                                person.Save(cdb, m_ServiceAccount);

                                continue;
                            }

                            // The enrollment record, its export messages and the person's
                            // BeginProcessing status are written in one TransactionalBlock.
                            // Complete is reached only when all three steps finish without
                            // throwing.
                            using (var tb = new TransactionalBlock(cdb))
                            {
                                autoEnroller.Save(cdb, base.m_ServiceAccount);

                                GalraNo.Core.Logging.Logger.Info(m_LogWriter, "created ngweb_enrollment record on the client side");

                                autoEnroller.Export(cdb, base.m_ServiceAccount);

                                GalraNo.Core.Logging.Logger.Info(m_LogWriter, "created export messages");

                                person.Status = (int)NextMDPersonToAutoEnroll.LoadStatus.BeginProcessing;
                                person.StatusMessage = "Processing record ...";
                                person.ProcessedTimestamp = System.DateTime.Now.ToUniversalTime();
                                person.Save(cdb, m_ServiceAccount);

                                tb.Complete();
                            }
                        }
                        catch (Exception ex)
                        {
                            // A per-person exception is logged and handled, and the loop goes on
                            // to the next person with this one counted in x.
                            GalraNo.Core.Logging.Logger.Error(m_LogWriter, "Auto Enrollment Error: " + ex.Message);
                            this.HandleException(ex, "Auto Enrollment Error:");
                        }

                        GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Finish processing Patient # " + x);
                        x ++;

                    }

                    GalraNo.Core.Logging.Logger.Info(m_LogWriter, "Total Patient Processed: " + (x-1));
                }

            }
            catch (Exception ex)
            {
                this.HandleException(ex, "HandleMessageProcessing");
            }
            finally
            {
                this.FireEvent("Finishing Bulk Enrollment", enumQueueProcessorMessageType.Timer);
            }
            return cMessageID;
        }

        /// <summary>
        /// Each rule overwrites sErrorMessage, so only the last failing rule's message is returned.
        /// A missing user name or password returns at once. The other length checks run even when a
        /// field was found missing, so a null answer throws NullReferenceException, which the caller logs per person.
        /// </summary>
        private bool ValidateData(NextMDPersonToAutoEnroll itemToValidate, out string sErrorMessage)
        {
            var sResult = true;
            sErrorMessage = string.Empty;
            
            // Returning here is needed because the length checks below read UserName and Password
            // directly.
            if (string.IsNullOrEmpty(itemToValidate.UserName) || string.IsNullOrEmpty(itemToValidate.Password))
            {
                sErrorMessage = "Missing user name or password";
                return false;
            }

            if (string.IsNullOrEmpty(itemToValidate.SecurityQuestionAnswer))
            {
                sErrorMessage = "Missing Security Answer";
                sResult = false;
            }

            if (string.IsNullOrEmpty(itemToValidate.ForgotPasswordQuestion) || string.IsNullOrEmpty(itemToValidate.ForgotPasswordAnswer))
            {
                sErrorMessage = "Missing forgot password question or forgot password answer";
                sResult = false;
            }

            if (itemToValidate.SecurityQuestionId == 0)
            {
                sErrorMessage = "Missing Security Question";
                sResult = false;
            }

            // Bounds are inclusive, 6 to 50 characters. The space check trims first, so only inner
            // spaces fail: " ab cdefg" fails, while " abcdefg" passes but its leading space counts
            // toward the length.
            if (itemToValidate.UserName.Length < 6 || itemToValidate.UserName.Length > 50)
            {
                sErrorMessage = "User name must between 6 and 50 characters";
                sResult = false;
            }
            else if (itemToValidate.UserName.Trim().Contains(" "))
            {
                sErrorMessage = "User name can not contain spaces.";
                sResult = false;
            }

            // The password must be 8 to 50 characters inclusive, have no inner spaces, and contain
            // at least one character that Char.IsDigit accepts, which includes digits of other
            // scripts.
            if (itemToValidate.Password.Length < 8 || itemToValidate.Password.Length > 50)
            {
                sErrorMessage = "Password must between 8 and 50 characters";
                sResult = false;
            }
            else if (itemToValidate.Password.Trim().Contains(" "))
            {
                sErrorMessage = "Password can not contain spaces.";
                sResult = false;
            }
            else
            {
                var containsDigit = false;
                foreach (char c in itemToValidate.Password)
                {
                    if (Char.IsDigit(c))
                    {
                        containsDigit = true;
                    }
                }

                if (!containsDigit)
                {
                    sErrorMessage = "Password must contain at least one number.";
                    sResult = false;
                }
            }

            // An answer of exactly 20 characters passes and one of 21 fails. As with the user
            // name, only inner spaces fail the space check.
            if (itemToValidate.SecurityQuestionAnswer.Length > 20)
            {
                sErrorMessage = "Security Answer must be less than 20 characters.";
                sResult = false;
            }
            else if (itemToValidate.SecurityQuestionAnswer.Trim().Contains(" "))
            {
                sErrorMessage = "Security Answer can not contain spaces.";
                sResult = false;
            }

            // The forgot-password answer follows the same rule: up to 20 characters and no inner
            // spaces. The forgot-password question gets only the presence check above.
            if (itemToValidate.ForgotPasswordAnswer.Length > 20)
            {
                sErrorMessage = "Forgot Password Answer must be less than 20 characters.";
                sResult = false;
            }
            else if (itemToValidate.ForgotPasswordAnswer.Trim().Contains(" "))
            {
                sErrorMessage = "Forgot Password Answer can not contain spaces.";
                sResult = false;
            }

            return sResult;
        }
    }

}
