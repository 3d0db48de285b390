/*
 * Queue processor whose poll sends notification messages for unread communications, then reports
 * the outcome through FireEvent. HandleMessageProcessing opens one connection and passes it to
 * SendUnreadMessagesNotifications. That method marks each handled communication as notified inside
 * a transaction. SendAppointmentReminderNotifications looks up the practice, location, provider
 * and patient for each active appointment and hands them to SendEmail. SendEmail picks a template
 * for each recipient's email format and sends one rendered message per address. Failures are
 * logged per item so one bad record does not stop the rest. The poll returns an empty string
 * unless an exception escapes to the outer catch.
 */
using System;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;

using GalraNo.GaldaRel.Messages;

namespace GalraNo.GaldaRel.Plugins
{
    [GlobalizedName("NameGaldaRelReminderNotifications", typeof(GaldaRelServerReminderNotificationsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorMinDBVersion]
    [GlobalizedDescription("DescriptionMailExportQueue", typeof(GaldaRelServerReminderNotificationsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClass(typeof(GaldaRelServerReminderNotificationsConfig), QueueProcessorScope.Shared)]
    [LegacyGlobalizedName("LegacyNameGaldaRelReminderNotifications", typeof(GaldaRelServerReminderNotificationsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelServerReminderNotificationsConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelServerReminderNotifications : QueueProcessorBase<GaldaRelServerReminderNotificationsConfig>
    {
        public GaldaRelServerReminderNotifications(OdbcDataSource dsn, string instanceId)
            : base(dsn, new GaldaRelServerReminderNotificationsConfig(dsn, instanceId), Properties.Resources.NameGaldaRelReminderNotifications) { }

        /// <summary>
        /// The supplied config is used as-is rather than built from the data source.
        /// </summary>
        public GaldaRelServerReminderNotifications(OdbcDataSource dsn, GaldaRelServerReminderNotificationsConfig config, MessageHandlerDictionary handlers)
            : base(dsn, config, Properties.Resources.NameGaldaRelReminderNotifications) { }

        /// <summary>
        /// Returns an empty string on success. When an exception escapes the unread-message step,
        /// it returns the flattened exception text.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            string errorMessage = "";
            try
            {
                FireEvent("Beginning Patient Portal Reminder Notifications Poll : " + Name, enumQueueProcessorMessageType.End);

                using (ClientDatabaseConnection cdb = GetDBConnection())
                {
                    //Send messaging reminder notifications
                    SendUnreadMessagesNotifications(cdb);
                }

                //No Appointments in patient portal. No need for reminder notifications.

            }
            catch (Exception ex)
            {
                FireEvent("Error During Patient Portal Reminder Notifications Send Poll : " + Name, enumQueueProcessorMessageType.Error);
                errorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);
            }
            finally
            {
                FireEvent("Ending During Patient Portal Reminder Notifications Poll : " + Name, enumQueueProcessorMessageType.End);
            }

            return errorMessage;
        }

        /// <summary>
        /// The outer catch covers fetching the appointment collection. The inner catch isolates
        /// each appointment, so a lookup or email failure is logged and the loop continues.
        /// </summary>
        private void SendAppointmentReminderNotifications(ClientDatabaseConnection cdb)
        {
            try
            {
                // The cutoff is the last run time pushed forward by ReminderInterval days. With
                // the default of 3, that is three days after the previous run.
                EPMAppointmentCollection appts = new EPMAppointmentCollection(cdb, m_LastRunTime.AddDays(Config.ReminderInterval));
                foreach (EPMAppointment appt in appts)
                {
                    // ToUpper makes the comparison case-insensitive. Cancelled and kept
                    // appointments are skipped.
                    if (!(appt.Status.ToUpper() == "CANCELLED") && !(appt.Status.ToUpper() == "KEPT"))
                    {
                        try
                        {
                            // The sent flags are updated before any lookup or email. A failure
                            // later in this iteration still leaves the flags set.
                            appt.UpdateNotificationSentFlags(cdb);
                            FireEvent("Sending Appointment Reminder Notification : " + appt.Id, enumQueueProcessorMessageType.Progress);

                            // The practice, location and provider lookups must each return at
                            // least one row. An empty result throws, the inner catch logs it, and
                            // the next appointment is processed. Only the first row of each is
                            // used.
                            GaldaRelPracticesCollection scks = new GaldaRelPracticesCollection(cdb, appt.NXPracticeId);
                            if (scks.Count == 0)
                                throw (new Exception("Unable to find Patient Portal practice : " + appt.NXPracticeId));

                            GaldaRelLocationCollection calLocations = new GaldaRelLocationCollection(cdb, appt.NXLocationId);
                            if (calLocations.Count == 0)
                                throw (new Exception("Unable to find Patient Portal Location Information : " + appt.NXLocationId));

                            GaldaRelExtendedInfoProvidersBaseCollection eProvs = new GaldaRelExtendedInfoProvidersBaseCollection(cdb, scks, appt.ProviderId);
                            if (eProvs.Count == 0)
                                throw (new Exception("Unable to find Patient Portal Provider Information : " + appt.ProviderId));

                            // The format string has no placeholders. The practice name is simply
                            // appended to the fixed subject text.
                            string subjLine = String.Format("portal.example Appointment Reminder for " + scks[0].Name);

                            // The source of the patient record depends on whether this table
                            // exists. Without it, a patient record is used, and SendEmail sends to
                            // that record's single email as plain text. With it, a person record
                            // is used, and SendEmail loads that person's stored addresses and
                            // formats.
                            if (!cdb.DoesTableExist("NGWEB_ACCOUNT"))
                            {
                                GaldaRelPatientCollection patients = new GaldaRelPatientCollection(cdb, appt.NXPatientId);
                                if (patients.Count == 0)
                                    throw (new Exception("Unable to find Patient Portal patient : " + appt.NXPatientId));

                                SendEmail(cdb, GaldaRelPracticeWebTextItems.Appointment_Reminder, appt.NXPracticeId,
                                    subjLine, scks[0], calLocations[0], appt, patients[0], eProvs[0]);
                            }
                            else
                            {
                                NGWebPersonCollection patients = new NGWebPersonCollection(cdb, appt.NXPatientId, true);
                                if (patients.Count == 0)
                                    throw (new Exception("Unable to find Patient Portal patient : " + appt.NXPatientId));

                                SendEmail(cdb, GaldaRelPracticeWebTextItems.Appointment_Reminder, appt.NXPracticeId,
                                subjLine, scks[0], calLocations[0], appt, patients[0], eProvs[0]);
                            }
                        }
                        catch (Exception e)
                        {
                            FireEvent("Error Sending Appointment Reminder Notification : " + appt.Id, enumQueueProcessorMessageType.Error);
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(e, m_LogName);
                            continue;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }
        }

        private void SendUnreadMessagesNotifications(ClientDatabaseConnection cdb)
        {
            try
            {
                FireEvent("Sending Unread Communication Messages Notification ", enumQueueProcessorMessageType.Progress);
                // An empty collection only logs a progress event. Nothing else happens this poll.
                Communications.GaldaRelCommunicationsCollection coll = Communications.GaldaRelCommunicationsCollection.GetUnreadItemsForNotification(cdb);
                if (coll.Count == 0)
                {
                    FireEvent("No unread message notifications required at this time", enumQueueProcessorMessageType.Progress);
                }
                else
                {
                    foreach (Communications.GaldaRelCommunication msg in coll)
                    {
                        // Create a message to notify the recipient about an unread message
                        Communications.GaldaRelCommunication notificationMessage = msg.ComposeUnreadNotification();
                        FireEvent(String.Format("Sending unread message notification (message id: {0}, notification message id: {1} ", msg.Id, notificationMessage.Id),
                            enumQueueProcessorMessageType.Progress);
                        try
                        {
                            // The send and the UnreadNotificationSent flag save share one
                            // transaction. Complete is reached only if both succeed, and an
                            // exception skips it.
                            using (var trans = new TransactionalBlock(cdb))
                            {
                                notificationMessage.Send(cdb, m_ServiceAccount);
                                msg.UnreadNotificationSent = true;
                                msg.Save(cdb, m_ServiceAccount);
                                trans.Complete();
                            }
                        }
                        catch (Exception iex)
                        {
                            
                            // Failures are caught per message, so the loop continues with the next
                            // unread item.
                            FireEvent(String.Format("Error Sending Unread Message Notification : {0} {1}", msg.Id, iex.Message),
                            enumQueueProcessorMessageType.Error);
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(iex, m_LogName);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                FireEvent(String.Format("Error retrieving Unread Messages : {0}", ex.Message), enumQueueProcessorMessageType.Error);
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }

        }

        #region send email

        /// <summary>
        /// Returns false if anything throws, including a missing template row. The collection [0]
        /// lookups fail when no template exists. Returns true when no recipient was found and
        /// nothing was sent. An exception partway through the send loop stops the remaining
        /// recipients.
        /// </summary>
        public bool SendEmail(ClientDatabaseConnection DBConn, GaldaRelPracticeWebTextItems messageTemplate, string nxPracticeId, string subjectLine, params NGWebObject[] parms)
        {

            bool retVal = true;

            try
            {
                // One slot per email format, indexed by the format's integer value. Each template
                // is loaded once and shared by all addresses of that format.
                GaldaRelPracticeWebText[] templates = new GaldaRelPracticeWebText[3] { null, null, null };
                NGWebEmailAddressCollection contacts = null;

                foreach (NGWebObject parm in parms)
                {
                    if (parm is GaldaRel.Guardian.NGWebPerson)
                    {
                        // Each format's template id is messageTemplate plus the format value times
                        // 100. For example, format 1 uses the base template value plus 100.
                        contacts = new NGWebEmailAddressCollection(DBConn, parm as NGWebPerson, true);
                        foreach (NGWebEmailAddress contact in contacts)
                            if (templates[(int)contact.EmailFormat] == null)
                                templates[(int)contact.EmailFormat] = new GaldaRelPracticeWebTextCollection(DBConn, nxPracticeId, messageTemplate + ((int)(contact.EmailFormat)) * 100)[0];
                    }

                    // A patient record gets the base template in slot 0 and a single plain-text
                    // address taken from its Email. This replaces any contacts set by an earlier
                    // parameter, so the last matching parameter wins.
                    if (parm is GaldaRel.Practice.GaldaRelPatient)
                    {
                        templates[0] = new GaldaRelPracticeWebTextCollection(DBConn, nxPracticeId, messageTemplate)[0];
                        contacts = new NGWebEmailAddressCollection();
                        contacts.Add(new NGWebEmailAddress());
                        contacts[0].EmailFormat = NGWebEmailFormat.PlainText;
                        contacts[0].EmailAddress = (parm as GaldaRel.Practice.GaldaRelPatient).Email;

                    }
                }

                if (contacts != null)
                {
                    // Every recipient gets the template rendered with all parms. Any root web
                    // address placeholder is replaced from Config. Each send gets a fresh GUID as
                    // its identifier.
                    foreach (NGWebEmailAddress contact in contacts)
                        SendEmailMessage(contact.EmailAddress,
                                         subjectLine,
                                         templates[(int)contact.EmailFormat].RenderText(parms).Replace("<%root_web_address%>", Config.RootWebAddress),
                                         null,
                                         (contact.EmailFormat == NGWebEmailFormat.PlainText),
                                         Config.EmailServer,
                                         Config.SMTPFromEMAILAddress,
                                         Config.SMTPDebugCCEmail,
                                         Config.EmailArchiveDir,
                                         System.Guid.NewGuid().ToString());
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, Config.LogTargetName, "SendEmailMessage");
                retVal = false;
            }

            return retVal;
        }
        #endregion
    }
}
