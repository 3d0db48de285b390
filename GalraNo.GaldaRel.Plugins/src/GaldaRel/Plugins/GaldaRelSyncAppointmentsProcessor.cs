/*
 * Builds appointment export and reminder messages from the appointment data and saves them in bulk
 * on each processing pass. HandleMessageProcessing drives the pass. It can run a custom
 * stored-procedure sync first, then works through each configured practice, exporting changed
 * appointments once enough hours have passed and sending reminders for selected practices.
 * Incremental export depends on a per-practice modify-time watermark kept in configuration
 * options. The poll time and the watermark are held in instance fields shared between calls. Each
 * method opens its own database connection and saves queued messages every 31 messages, with a
 * final save for the rest.
 */
using System;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using System.Collections.Generic;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Patient;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Attributes;
using System.Linq;

namespace GalraNo.GaldaRel.Plugins
{
    /// <summary>
    /// A queue processor whose work happens in HandleMessageProcessing. Settings such as the custom
    /// procedure name, the minimum sync interval, the reminder period and the email switch come
    /// from the GaldaRelSyncAppointmentsConfig held in Config.
    /// </summary>
    [QueueProcessorMinDBVersionAttribute]
    [GlobalizedName("NameSyncAppointments", typeof(GaldaRelSyncAppointmentsConfig))]
    [LegacyGlobalizedName("LegacyNameSyncAppointments", typeof(GaldaRelSyncAppointmentsConfig))]
    [GlobalizedDescription("NameSyncAppointments", typeof(GaldaRelSyncAppointmentsConfig))]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelSyncAppointmentsConfig))]
    [QueueProcessorConfigClass(typeof(GaldaRelSyncAppointmentsConfig))]
    public class GaldaRelSyncAppointmentsProcessor : GalraNo.GaldaRel.Messages.QueueProcessorBase<GaldaRelSyncAppointmentsConfig>
    {
        /// <summary>
        /// Suffix of the per-practice option key. The practice id is put in front of it, so each
        /// practice gets its own watermark entry under this processor's name and instance.
        /// </summary>
        private const string ConfigLastProcessedApptModifyTime = "Last Processed Appointment Modify Time";
        /// <summary>
        /// Message type for appointment export messages, and the type reported with every
        /// transaction event.
        /// </summary>
        protected const string BRILELIX_TYPE_ID = "APT_REMIND";
        /// <summary>
        /// Message type for appointment reminder messages, set by CreateExportMessage2.
        /// </summary>
        protected const string BRILELIX_TYPE_ID2 = "APTREMIND2";

        /// <summary>
        /// Stays null until the first HandleMessageProcessing call seeds it from the inherited last
        /// run time. It is used to decide whether enough hours have passed to export appointments.
        /// </summary>
        private DateTime? m_LastPollTime = null;

        /// <summary>
        /// Written by GetLastProcessedAptModifyTime and read right after by
        /// UpdateEPMAppointments(cfg). It works as an out value passed through the instance, so it
        /// holds only the most recently loaded practice's watermark.
        /// </summary>
        private DateTime m_LastAptProcessedModifyTime;

        public GaldaRelSyncAppointmentsProcessor(OdbcDataSource dsn, string instanceName)
            : base(dsn, new GaldaRelSyncAppointmentsConfig(dsn, instanceName))
        {
            // Prepares the export audit storage when the processor is built. Any exception is
            // logged rather than rethrown, so a failure here does not stop construction.
            try
            {
                GalraNo.GaldaRel.Data.ExportAuditData editData = new GalraNo.GaldaRel.Data.ExportAuditData();
                string temp =string.Empty;
                // The call reports problems through the ref string instead of throwing. A
                // non-empty result is raised as a warning event, and processing goes on.
                editData.InitializeApptExportInDB(ref temp);
                if (!string.IsNullOrEmpty(temp))
                    this.FireEvent("Errors occured while initializing Export Audit functionality " + temp, enumQueueProcessorMessageType.WARN);

            }
            catch (Exception ex) 
            {
                Logger.Error(m_LogWriter, GalraNo.GaldaRel.UtilityFunctions.RecursiveExceptionMessage(ex));
            }
        }

        /// <summary>
        /// Runs one pass and returns an empty string on every path. The custom sync runs first and
        /// does not depend on having any practices. If no practices come back, the method returns
        /// before any export or reminder work.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            // On the first pass the poll time equals the last run time. The interval then depends
            // only on how long ago that run was.
            if (m_LastPollTime == null)
            {
                 m_LastPollTime = m_LastRunTime;
            }
            FireEvent(string.Format("m_LastPollTime {0}, m_LastRunTime {1}", m_LastPollTime, m_LastRunTime), enumQueueProcessorMessageType.Verbose);
            GaldaRelSyncAppointmentsConfig config = this.Config;

            //for custom appointment updates
            var customSyncMode = !string.IsNullOrEmpty(config.CustomProcedureName.Trim());
            FireEvent(string.Format("customSyncMode {0}", customSyncMode), enumQueueProcessorMessageType.Verbose);
            // Custom sync mode is on whenever the trimmed procedure name is non-empty. It does two
            // things: it runs the procedure-based export here, and later it turns off the standard
            // reminders for every practice.
            if (customSyncMode)
            {
                UpdateEPMAppointments(config.CustomProcedureName);
            }

            //for reminder appointment
            AppointmentReminderConfiguration[] assocs = this.GetPracticeList();
            // This length check happens after the custom sync has already run. An empty practice
            // list skips only the per-practice export and reminder work.
            if (assocs.Length == 0)
            {
                this.FireEvent("No practices configured for appointment reminders", enumQueueProcessorMessageType.Verbose);
                return string.Empty;
            }
            // Computed once before the loop, so every practice in this pass is compared against
            // the same interval, even though the finally block resets the poll time after the
            // first practice.
            var interval = DateTime.Now - m_LastPollTime.Value;
            FireEvent(string.Format("interval {0} hours", interval.TotalHours), enumQueueProcessorMessageType.Verbose);
            this.FireEvent("Beginning Appointment Reminder", enumQueueProcessorMessageType.Verbose);


            foreach (AppointmentReminderConfiguration cfg in assocs)
            {
                this.FireEvent("Sending Appointments for practice" + cfg.Id, enumQueueProcessorMessageType.Verbose);
                try
                {
                    FireEvent(string.Format("interval {0} hours, config.MinApptSyncHrsInterval {1}", interval.TotalHours, config.MinApptSyncHrsInterval), enumQueueProcessorMessageType.Verbose);
                    // Example: with MinApptSyncHrsInterval set to 4 and the last poll 5 hours ago,
                    // 5 >= 4 and the export runs. At 3 hours the practice is skipped, but
                    // reminders below can still run.
                    if (interval.TotalHours >= config.MinApptSyncHrsInterval)
                    {
                        UpdateEPMAppointments(cfg);
                    }
                    else
                    {
                        this.FireEvent("Skipping appointments export for practice" + cfg.Id, enumQueueProcessorMessageType.Verbose);
                    }

                    FireEvent(string.Format("cfg.IsSelected {0},  customSyncMode {1}", cfg.IsSelected, customSyncMode), enumQueueProcessorMessageType.Verbose);
                    // Reminders go out only for selected practices, and never while a custom
                    // procedure is configured.
                    if (cfg.IsSelected && !customSyncMode){
                        SendAppointmentReminder(cfg);
                    }
                }
                catch (Exception e)
                {
                    // Failures are caught per practice, so one practice's error does not stop the
                    // loop. The error is emailed if enabled, raised as an event, and handed to the
                    // shared exception handler with its static ShowGUI flag turned off.
                    this.SendErrorNotification(GalraNo.GaldaRel.UtilityFunctions.RecursiveExceptionMessage(e));
                    this.FireEvent(e.Message, enumQueueProcessorMessageType.Error);
                    GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                    GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e, this.m_LogName);
                }
                finally
                {
                    // Runs whether or not the practice succeeded. The new poll time is the
                    // inherited last run time, not DateTime.Now.
                    m_LastPollTime = m_LastRunTime;
                    this.FireEvent("Finishing Appointment Reminder", enumQueueProcessorMessageType.Verbose);
                }
            }
            return String.Empty;
        }

        #region private members
        /// <summary>
        /// Incrementally exports one practice's appointments. It loads the stored watermark,
        /// queries records modified since then, and queues one export message per record, with an
        /// audit entry each. It saves the messages in batches and stores the last record's
        /// timestamp as the new watermark.
        /// </summary>
        private void UpdateEPMAppointments(AppointmentReminderConfiguration cfg)
        {
            GaldaRelExportMessageCollection msgcoll = new GaldaRelExportMessageCollection();

            using (ClientDatabaseConnection con = this.GetDBConnection())
            {
                // Must run before the collection is built, because it sets the field passed into
                // the query on the next line instead of returning a value.
                GetLastProcessedAptModifyTime(cfg.Id);
                EPMAppointmentCollection recs = new EPMAppointmentCollection(con, m_LastAptProcessedModifyTime, true, new string[] { cfg.Id });
                foreach (AppointmentInformation.EPMAppointment rec in recs)
                {
                    try
                    {
                        // Fills in a missing provider from the first appointment member that has a
                        // non-empty PhysicianId. If no member has one, ProviderId is set to the
                        // fixed GUID string below.
                        if (string.IsNullOrEmpty(rec.ProviderId))
                        {
                            EPMAppointmentMembersCollection appMember = new EPMAppointmentMembersCollection(con, rec.AppointmentId);
                            string providerId = string.Empty;
                            if (null != appMember)
                            {
                                if (appMember.Count > 0)
                                {
                                    foreach (AppointmentInformation.EPMAppointmentMembers member in appMember)
                                    {
                                        if (!string.IsNullOrEmpty(member.PhysicianId))
                                        {
                                            providerId = member.PhysicianId;
                                            break;
                                        }
                                    }
                                }
                            }
                            if (!string.IsNullOrEmpty(providerId))
                            {
                                rec.ProviderId = providerId;
                            }
                            else
                            {
                                rec.ProviderId = "00000000-0000-0000-0000-000000000000";
                            }
                        }
                        this.FireTransCompleteEvent("Exporting Appointment Information : " + rec.Id, enumQueueProcessorMessageType.Trans, 0, true, BRILELIX_TYPE_ID);
                        // Stamps both audit ids with the service account id before serialization,
                        // so the exported XML carries them.
                        rec.CreatedBy = GalraNo.GaldaRel.UtilityFunctions.ReplaceGuidChars(ServiceAccount.Id);
                        rec.ModifiedBy = GalraNo.GaldaRel.UtilityFunctions.ReplaceGuidChars(ServiceAccount.Id);
                        msgcoll.Add(this.CreateExportMessage(rec));
                        this.FireEvent("Adding/updating new appointment to audit table", enumQueueProcessorMessageType.Verbose);
                        // The audit entry is written right after the message is queued, but before
                        // the batch is saved. The false flag sets this export path apart from the
                        // reminder and custom paths, which pass true.
                        EPMAppointment.AuditAppointmentExport(con, rec, false);
                        //save after 30 messages, because it is causing some issues with oversized datasets
                        //reprocessing could occur if the process aborts, so take precautions
                        if (msgcoll.Count > 30)
                        {
                            // The check fires once the collection reaches 31 messages. With one
                            // message per record, that happens after the 31st record. The
                            // collection is then cleared so the next batch starts empty.
                            GaldaRelBulkExportMessage bulkMessage = new GaldaRelBulkExportMessage(msgcoll);
                            bulkMessage.Save(con, m_ServiceAccount);
                            bulkMessage = null;
                            msgcoll.Clear();
                        }
                    }
                    catch (Exception e)
                    {
                        this.SendErrorNotification(GalraNo.GaldaRel.UtilityFunctions.RecursiveExceptionMessage(e));
                        this.FireEvent(e.Message, enumQueueProcessorMessageType.Error);
                        GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                        GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e, this.m_LogName);
                    }
                }
                // Saves whatever remains below the batch threshold. For example, 40 records give
                // one save of 31 messages here in the loop and a final save of 9.
                if (msgcoll.Count > 0)
                {
                    GaldaRelBulkExportMessage bulkMessage = new GaldaRelBulkExportMessage(msgcoll);
                    bulkMessage.Save(con, m_ServiceAccount);
                    bulkMessage = null;
                }
                //since we are moving past the recs thats got a larger modify date set it with
                //the last record in the collection, so in the next run only the ones with larger modify time will be picked up
                if (recs.Count > 0)
                {
                    // The watermark moves forward even when some records failed, because errors
                    // are caught per record inside the loop. SaveLastProcessedAptModifyTime opens
                    // its own connection.
                    SaveLastProcessedAptModifyTime(cfg.Id, recs[recs.Count - 1].ModifyTimeStamp);
                }
            }
        }

        /// <summary>
        /// Custom-procedure sync. Records come from the named procedure and the config flag, not
        /// from a watermark, and each record queues two messages. The first is an export message
        /// stamped with the system account id. The second is a reminder message stamped with the
        /// service account id and carrying any notification template ids.
        /// </summary>
        private void UpdateEPMAppointments(string customProcName)
        {
            GaldaRelExportMessageCollection msgcoll = new GaldaRelExportMessageCollection();

            using (ClientDatabaseConnection con = this.GetDBConnection())
            {
                ApptNotificationConfigData notificationSelector = new ApptNotificationConfigData();
                // The watermark is not used here. The query uses the current time, and no
                // watermark is saved afterward.
                EPMAppointmentCollection recs = new EPMAppointmentCollection(con, DateTime.Now, customProcName, this.Config.CustomProcedureFlag);
                ExportAuditData EditData = new ExportAuditData();

                foreach (AppointmentInformation.EPMAppointment rec in recs)
                {
                    try
                    {
                        if (string.IsNullOrEmpty(rec.ProviderId))
                        {
                            EPMAppointmentMembersCollection appMember = new EPMAppointmentMembersCollection(con, rec.AppointmentId);
                            string providerId = string.Empty;
                            if (null != appMember)
                            {
                                if (appMember.Count > 0)
                                {
                                    foreach (AppointmentInformation.EPMAppointmentMembers member in appMember)
                                    {
                                        if (!string.IsNullOrEmpty(member.PhysicianId))
                                        {
                                            providerId = member.PhysicianId;
                                            break;
                                        }
                                    }
                                }
                            }
                            if (!string.IsNullOrEmpty(providerId))
                            {
                                rec.ProviderId = providerId;
                            }
                            else
                            {
                                rec.ProviderId = "00000000-0000-0000-0000-000000000000";
                            }
                        }
                        this.FireTransCompleteEvent("Exporting Appointment Information : " + rec.Id, enumQueueProcessorMessageType.Trans, 0, true, BRILELIX_TYPE_ID);
                        // Serialization happens inside CreateExportMessage, so the export message
                        // carries the system account ids. The service account ids set further down
                        // reach only the reminder message.
                        rec.CreatedBy = GalraNo.GaldaRel.UtilityFunctions.ReplaceGuidChars(GalraNo.GaldaRel.UtilityFunctions.SystemAccountGuid);
                        rec.ModifiedBy = GalraNo.GaldaRel.UtilityFunctions.ReplaceGuidChars(GalraNo.GaldaRel.UtilityFunctions.SystemAccountGuid);
                        // Each record adds two messages, one of type BRILELIX_TYPE_ID and one of
                        // BRILELIX_TYPE_ID2. The 31-message threshold is therefore reached after 16
                        // records: 16 × 2 = 32.
                        msgcoll.Add(this.CreateExportMessage(rec));

                        this.FireTransCompleteEvent("Sending Custom Appointment Notification : " + rec.Id, enumQueueProcessorMessageType.Trans, 0, true, BRILELIX_TYPE_ID);
                        this.FireEvent("apptId:" + rec.AppointmentId, enumQueueProcessorMessageType.Verbose);
                        // Template ids are looked up per appointment within the record's practice.
                        // Only the first match is used, and they are set after the export message
                        // was built, so only the reminder message carries them.
                        var aptResXref = new ApptNotificationXrefCollection(con, rec.NXPracticeId, rec.AppointmentId);
                        if (aptResXref.Count > 0)
                        {
                            ApptNotificationXref tempXref = aptResXref[0];

                            rec.HtmlTextId = tempXref.HtmlTemplateId;
                            rec.PlainTextId = tempXref.PlainTextTemplateId;
                            rec.SmsTextId = tempXref.SmsTemplateId;

                            this.FireEvent("Found match", enumQueueProcessorMessageType.Verbose);
                            this.FireEvent(string.Format("aptId: {0} htmlTempateId: {1} plainTemplateId: {2} smsTempalteId: {3}", rec.AppointmentId,
                              rec.HtmlTextId, rec.PlainTextId, rec.SmsTextId), enumQueueProcessorMessageType.Verbose);
                        }

                        if (string.IsNullOrEmpty(rec.ProviderId))
                        {
                            EPMAppointmentMembersCollection appMember = new EPMAppointmentMembersCollection(con, rec.AppointmentId);
                            string providerId = string.Empty;
                            if (null != appMember)
                            {
                                if (appMember.Count > 0)
                                {
                                    foreach (AppointmentInformation.EPMAppointmentMembers member in appMember)
                                    {
                                        if (!string.IsNullOrEmpty(member.PhysicianId))
                                        {
                                            providerId = member.PhysicianId;
                                            break;
                                        }
                                    }
                                }
                            }
                            if (!string.IsNullOrEmpty(providerId))
                            {
                                rec.ProviderId = providerId;
                            }
                            else
                            {
                                rec.ProviderId = "00000000-0000-0000-0000-000000000000";
                            }
                        }

                        this.FireTransCompleteEvent("Sending Appointment Reminder : " + rec.Id, enumQueueProcessorMessageType.Trans, 0, true, BRILELIX_TYPE_ID);
                        rec.CreatedBy = GalraNo.GaldaRel.UtilityFunctions.ReplaceGuidChars(ServiceAccount.Id);
                        rec.ModifiedBy = GalraNo.GaldaRel.UtilityFunctions.ReplaceGuidChars(ServiceAccount.Id);
                        msgcoll.Add(this.CreateExportMessage2(rec));

                        this.FireEvent("Adding/updating new appointment to audit table", enumQueueProcessorMessageType.Verbose);
                        // Written after both messages are queued. An exception in either message
                        // step skips this audit for that record.
                        EPMAppointment.AuditAppointmentExport(con, rec, true);
                        
                        //save after 30 messages, because it is causing some issues with oversized datasets
                        //reprocessing could occur if the process aborts, so take precautions
                        if (msgcoll.Count > 30)
                        {
                            GaldaRelBulkExportMessage bulkMessage = new GaldaRelBulkExportMessage(msgcoll);
                            bulkMessage.Save(con, m_ServiceAccount);
                            bulkMessage = null;
                            msgcoll.Clear();
                        }
                    }
                    catch (Exception e)
                    {
                        this.SendErrorNotification(GalraNo.GaldaRel.UtilityFunctions.RecursiveExceptionMessage(e));
                        this.FireEvent(e.Message, enumQueueProcessorMessageType.Error);
                        GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                        GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e, this.m_LogName);
                    }
                }
                if (msgcoll.Count > 0)
                {
                    GaldaRelBulkExportMessage bulkMessage = new GaldaRelBulkExportMessage(msgcoll);
                    bulkMessage.Save(con, m_ServiceAccount);
                    bulkMessage = null;
                }
            }
        }

        /// <summary>
        /// Reads the practice's stored watermark into m_LastAptProcessedModifyTime. If no option
        /// exists, or reading or parsing fails, it falls back to one day before the inherited last
        /// run time.
        /// </summary>
        private void GetLastProcessedAptModifyTime(string practiceId)
        {
            try
            {
                using (ClientDatabaseConnection con = this.GetDBConnection())
                {
                    // The option is looked up by processor name, config instance name, and the
                    // practice-prefixed key.
                    ConfigurationOptionCollection coll = new ConfigurationOptionCollection(con, this.Name, ((QueueProcessorConfigBase)Config).InstanceName, practiceId + ConfigLastProcessedApptModifyTime);

                    if (coll.Count == 0)
                    {
                        // Example: with a last run time of 10:00, records modified since 10:00 the
                        // previous day are picked up on the first export for a practice.
                        this.m_LastAptProcessedModifyTime = m_LastRunTime.AddDays(-1);
                    }
                    else
                    {
                        // The stored text is parsed with DateTime.Parse under the current culture.
                        // This matches SaveLastProcessedAptModifyTime, which writes it with
                        // DateTime.ToString().
                        this.m_LastAptProcessedModifyTime = DateTime.Parse(coll[0].Value.ToString());
                    }
                }
            }
            catch (Exception e)
            {
                this.HandleException(e, "FetchLastProcessedAptModifyTime()");
                this.m_LastAptProcessedModifyTime = m_LastRunTime.AddDays(-1);
            }
            FireEvent(string.Format("Finished getting m_LastAptProcessedModifyTime {0} for practice {1} ",
               m_LastAptProcessedModifyTime, practiceId), enumQueueProcessorMessageType.Verbose);
        }

        /// <summary>
        /// Stores the watermark under the same name, instance and practice-prefixed key that
        /// GetLastProcessedAptModifyTime reads. Errors are handled and logged, not rethrown.
        /// </summary>
        private void SaveLastProcessedAptModifyTime(string practiceId, DateTime datetime)
        {
            try
            {
                using (ClientDatabaseConnection con = this.GetDBConnection())
                {
                    ConfigurationOption option = new ConfigurationOption(this.Name, ((QueueProcessorConfigBase)Config).InstanceName, practiceId + ConfigLastProcessedApptModifyTime, datetime.ToString());
                    option.Save(con, m_ServiceAccount);
                }
            }
            catch (Exception e)
            {
                this.HandleException(e, "SaveLastProcessedAptModifyTime()");
            }
            FireEvent(string.Format("Finished saving m_LastAptProcessedModifyTime {0} for practice {1} ",
               datetime.ToString(), practiceId), enumQueueProcessorMessageType.Verbose);

        }

        /// <summary>
        /// Queues reminder messages for one practice's upcoming appointments that have not been
        /// sent yet. It attaches notification template ids when the practice has active custom
        /// notification settings, writes an audit entry per appointment, and saves messages in
        /// batches.
        /// </summary>
        private void SendAppointmentReminder(AppointmentReminderConfiguration cfg)
        {
            FireEvent("Beginning of SendAppointmentReminder", enumQueueProcessorMessageType.Verbose);
            GaldaRelExportMessageCollection msgcoll = new GaldaRelExportMessageCollection();
            ExportAuditData EditData = new ExportAuditData();
            using (ClientDatabaseConnection con = this.GetDBConnection())
            {
                GaldaRelSyncAppointmentsConfig config = this.Config;
                FireEvent(string.Format("reminderPeroid: {0} PracticeId {1}", config.ReminderTimePeriod.ToString(), cfg.Id), enumQueueProcessorMessageType.Verbose);
                // Appointments are selected from now over the configured reminder period, cast to
                // int, for this single practice.
                EPMAppointmentCollection appts = new EPMAppointmentCollection(con, DateTime.Now, (int)config.ReminderTimePeriod, new string[] { cfg.Id });
                FireEvent(string.Format("# of apppointment for reminding: {0}", appts.Count), enumQueueProcessorMessageType.Verbose);

                ApptNotificationXrefCollection aptResXref = new ApptNotificationXrefCollection();

                ApptNotificationConfigData notificationSelector = new ApptNotificationConfigData();

                bool customEvent = false;

                try
                {
                    // Errors in loading the notification settings are reported but leave
                    // customEvent false, so reminders still go out without template ids.
                    notificationSelector = new ApptNotificationConfigData(this.Config, this.Config, this.Config);

                    ApptNotificationConfigItem[] temp = notificationSelector.FetchbyPracticeID(cfg.Id);
                    var tempresult = from a in temp
                                     where a.delete_ind == "N"
                                     select a;
                    // Custom templates are used if at least one setting for the practice has
                    // delete_ind "N".
                    var result = tempresult.FirstOrDefault();

                    if (result != null)
                    {
                        customEvent = true;
                    }

                    // This count covers all returned settings, including deleted ones, so it can
                    // be non-zero while customEvent is false.
                    this.FireEvent(string.Format("# of customEvents: {0}", temp.Length), enumQueueProcessorMessageType.Verbose);
                }
                catch (Exception e)
                {
                    this.SendErrorNotification(GalraNo.GaldaRel.UtilityFunctions.RecursiveExceptionMessage(e));
                    this.FireEvent(e.Message, enumQueueProcessorMessageType.Error);
                    GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                    GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e, this.m_LogName);
                }
                // The template cross-reference is loaded once for the whole practice and reminder
                // window, and matched to each appointment in the loop below. If loading fails, the
                // collection stays empty and no templates are applied.
                if (customEvent)
                {
                    try
                    {
                        aptResXref = new ApptNotificationXrefCollection(con, DateTime.Now, (int)config.ReminderTimePeriod, cfg.Id);
                        this.FireEvent(string.Format("# of aptResXref: {0}", aptResXref.Count), enumQueueProcessorMessageType.Verbose);
                    }
                    catch (Exception e)
                    {
                        this.SendErrorNotification(GalraNo.GaldaRel.UtilityFunctions.RecursiveExceptionMessage(e));
                        this.FireEvent(e.Message, enumQueueProcessorMessageType.Error);
                        GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                        GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e, this.m_LogName);
                    }
                }

                foreach (AppointmentInformation.EPMAppointment rec in appts)
                {
                    this.FireEvent("apptId:" + rec.AppointmentId, enumQueueProcessorMessageType.Verbose);

                    var hasSent = false;
                    // Appointments the audit data marks as already sent are skipped completely.
                    // That includes the audit write, so resends do not happen across runs.
                    EPMAppointment.HasAppointmentBeenSent(con, rec, out hasSent);

                    if (!hasSent)
                    {
                        this.FireEvent(string.Format("using custom event? {0}", customEvent.ToString()), enumQueueProcessorMessageType.Verbose);
                        if (customEvent)
                        {
                            this.FireEvent("checking aptResXref", enumQueueProcessorMessageType.Verbose);
                            // First cross-reference whose AppointmentId matches the record. If
                            // none matches, the template ids on the record stay as loaded.
                            ApptNotificationXref temp = (from qq in aptResXref where qq.AppointmentId == rec.AppointmentId select qq).FirstOrDefault();

                            if (temp != null)
                            {
                                rec.HtmlTextId = temp.HtmlTemplateId;
                                rec.PlainTextId = temp.PlainTextTemplateId;
                                rec.SmsTextId = temp.SmsTemplateId;


                                this.FireEvent("Found match", enumQueueProcessorMessageType.Verbose);
                                this.FireEvent(string.Format("aptId: {0} htmlTempateId: {1} plainTemplateId: {2} smsTempalteId: {3}", rec.AppointmentId,
                                  rec.HtmlTextId, rec.PlainTextId, rec.SmsTextId), enumQueueProcessorMessageType.Verbose);
                            }
                        }

                        try
                        {
                            if (string.IsNullOrEmpty(rec.ProviderId))
                            {
                                EPMAppointmentMembersCollection appMember = new EPMAppointmentMembersCollection(con, rec.AppointmentId);
                                string providerId = string.Empty;
                                if (null != appMember)
                                {
                                    if (appMember.Count > 0)
                                    {
                                        foreach (AppointmentInformation.EPMAppointmentMembers member in appMember)
                                        {
                                            if (!string.IsNullOrEmpty(member.PhysicianId))
                                            {
                                                providerId = member.PhysicianId;
                                                break;
                                            }
                                        }
                                    }
                                }
                                if (!string.IsNullOrEmpty(providerId))
                                {
                                    rec.ProviderId = providerId;
                                }
                                else
                                {
                                    rec.ProviderId = "00000000-0000-0000-0000-000000000000";
                                }

                            }
                            this.FireTransCompleteEvent("Sending Appointment Reminder : " + rec.Id, enumQueueProcessorMessageType.Trans, 0, true, BRILELIX_TYPE_ID);
                            rec.CreatedBy = GalraNo.GaldaRel.UtilityFunctions.ReplaceGuidChars(ServiceAccount.Id);
                            rec.ModifiedBy = GalraNo.GaldaRel.UtilityFunctions.ReplaceGuidChars(ServiceAccount.Id);

                            // Only a reminder message (BRILELIX_TYPE_ID2) is queued here, with no
                            // export message.
                            msgcoll.Add(this.CreateExportMessage2(rec));

                            // One reminder message per appointment, so a batch of 31 is saved
                            // after 31 unsent appointments.
                            if (msgcoll.Count > 30)
                            {
                                GaldaRelBulkExportMessage bulkMessage = new GaldaRelBulkExportMessage(msgcoll);
                                bulkMessage.Save(con, m_ServiceAccount);
                                bulkMessage = null;
                                msgcoll.Clear();
                            }
                        }
                        catch (Exception e)
                        {
                            this.SendErrorNotification(GalraNo.GaldaRel.UtilityFunctions.RecursiveExceptionMessage(e));
                            this.FireEvent(e.Message, enumQueueProcessorMessageType.Error);
                            GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                            GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e, this.m_LogName);
                        }

                        this.FireEvent("Adding/updating new appointment to audit table", enumQueueProcessorMessageType.Verbose);
                        // Placed outside the try block. It runs even when building the message
                        // failed, and an exception here is not caught in this method, so it ends
                        // the loop and goes to the per-practice handler in
                        // HandleMessageProcessing.
                        EPMAppointment.AuditAppointmentExport(con, rec, true);
                    }




                }
                // Saves the remaining reminders on the same connection used for the query.
                if (msgcoll.Count > 0)
                {
                    GaldaRelBulkExportMessage bulkMessage = new GaldaRelBulkExportMessage(msgcoll);
                    bulkMessage.Save(con, m_ServiceAccount);
                    bulkMessage = null;
                }
            }

        }

        /// <summary>
        /// Gets the practices configured for appointment reminders, falling back to the
        /// practices listed in the processor's configuration options.
        /// </summary>
        /// <returns>Array of appointment reminder configurations, one per practice.</returns>
        private AppointmentReminderConfiguration[] GetPracticeList()
        {
            List<AppointmentReminderConfiguration> cfgs = new List<AppointmentReminderConfiguration>();

            // The same Config object is passed for all three constructor parameters.
            EPMAppointmentData data = new EPMAppointmentData(this.Config, this.Config, this.Config);
            cfgs.AddRange(data.GetAppointmentReminderPractices());
            List<AppointmentReminderConfiguration> activePractices = new List<AppointmentReminderConfiguration>();

            // Keeps only entries that are selected and not deleted. If any remain, they are
            // returned and the fallback below is skipped.
            Predicate<AppointmentReminderConfiguration> selectedFilter = delegate(AppointmentReminderConfiguration cmpData)
            {
                return cmpData.IsSelected == true && cmpData.IsDeleted == false;
            };
            activePractices = cfgs.FindAll(selectedFilter);
            this.FireEvent(string.Format("Finished checking practice_as table, {0} practices returned", activePractices.Count), enumQueueProcessorMessageType.Verbose);
            if (activePractices.Count > 0)
                return activePractices.ToArray();

            GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection();
            using (ClientDatabaseConnection con = this.GetDBConnection())
            {
                // Practice entries are stored as options named after the config name with "LST"
                // added, under this instance.
                ConfigurationOptionCollection configArray = new ConfigurationOptionCollection(con, this.Config.Name + "LST", this.Config.InstanceName);
                if (configArray.Count > 0)
                {

                    GaldaRelPracticesCollection parsedPractices = new GaldaRelPracticesCollection(con);
                    // A single option with the value "ALL" loads every practice. Otherwise, only
                    // option values that match a known practice id are added, each taking the
                    // first practice FindById returns.
                    if (configArray.Count == 1 && configArray[0].Value == "ALL")
                    {
                        practices = new  GaldaRelPracticesCollection(con);
                    }

                    parsedPractices = new GaldaRelPracticesCollection(con);
                    if (null == practices)
                    {
                        practices = new GaldaRelPracticesCollection();
                    }

                    foreach (ConfigurationOption cfg in configArray)
                    {
                        if (parsedPractices.ContainsId(cfg.Value))
                        {
                            practices.Add(parsedPractices.FindById(cfg.Value)[0]);
                        }
                    }
                }
                else
                {
                    practices = new GaldaRelPracticesCollection(con);
                }
            }
            // Fallback entries get only a practice id and the configured reminder period.
            // IsSelected is left at its default, which affects whether HandleMessageProcessing
            // sends reminders for them.
            foreach (GaldaRelPractice p in practices)
            {
                AppointmentReminderConfiguration cfg = new AppointmentReminderConfiguration();
                cfg.Id = p.PracticeId;
                cfg.ReminderInterval = (int)this.Config.ReminderTimePeriod;
                cfgs.Add(cfg);
            }

            return cfgs.ToArray();
        }

        /// <summary>
        /// Builds an export message of type BRILELIX_TYPE_ID carrying the record serialized as XML.
        /// Returns null when building fails, after logging the error.
        /// </summary>
        private GaldaRelExportMessage CreateExportMessage(AppointmentInformation.EPMAppointment rec)
        {
            try
            {
                GaldaRelExportMessage msg = new GaldaRelExportMessage();
                msg.Id = Guid.NewGuid().ToString();
                msg.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A";
                msg.Type = BRILELIX_TYPE_ID;
                msg.NXPracticeGUID = rec.NXPracticeId;
                // The record is turned into an XML string at this point, so property changes made
                // to rec later do not reach this message.
                msg.Message = SerializationUtility.ToXml(rec);

                return msg;
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, this.m_LogName);
                return null;
            }
        }
        /// <summary>
        /// Same as CreateExportMessage, except the message type is BRILELIX_TYPE_ID2.
        /// </summary>
        private GaldaRelExportMessage CreateExportMessage2(AppointmentInformation.EPMAppointment rec)
        {
            try
            {
                GaldaRelExportMessage msg = new GaldaRelExportMessage();
                msg.Id = Guid.NewGuid().ToString();
                msg.MessageTypeGUID = "A008110D-5C45-4753-A286-0C88DAD7526A";
                msg.Type = BRILELIX_TYPE_ID2;
                msg.NXPracticeGUID = rec.NXPracticeId;
                msg.Message = SerializationUtility.ToXml(rec);

                return msg;
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, this.m_LogName);
                return null;
            }
        }

        /// <summary>
        /// Sends an email notification with the given error message in the body.
        /// </summary>
        /// <param name="errMsg"></param>
        private void SendErrorNotification(string errMsg)
        {
            try
            {
                // Nothing is sent unless email notification is enabled in the config.
                if (this.Config.EnableEmailNotification)
                {
                    List<EmailNotification> notifications = new List<EmailNotification>();
                    // A single notification is built, with a date from the current UTC date in
                    // short date format and the machine name in the subject.
                    notifications.Add(new EmailNotification()
                    {
                        MessageID = Guid.Empty.ToString(),
                        Subject = "Error processing Recalls on server: " + System.Environment.MachineName,
                        ErrorMessage = "Error processing Recalls: " + errMsg,
                        MessageDate = DateTime.UtcNow.ToShortDateString()
                    });
                    using (ClientDatabaseConnection con = this.GetDBConnection())
                    {
                        this.SendEmailMessage(con, notifications);
                    }
                }
            }
            catch (Exception ex)
            {
                // A failure to send is only logged, so error reporting never throws back into the
                // processing loops that call it.
                Logger.Error(m_LogWriter, "Error Sending notification email from recall letter processor: " + GalraNo.GaldaRel.UtilityFunctions.RecursiveExceptionMessage(ex));
            }
        }
        #endregion
    }
}
