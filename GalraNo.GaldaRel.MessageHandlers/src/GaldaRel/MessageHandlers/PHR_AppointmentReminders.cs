/*
 * Handles appointment reminder messages through two handlers built on
 * MessageProcessorBase<EPMAppointment>. On the client side, both run the base processing and then
 * write a best-effort audit entry that names the patient. They return the base result whatever the
 * audit does. AppointmentRemindersPracticeSent also does server-side work. It skips cancelled,
 * kept or already-sent appointments and saves the appointment. For future appointments it then
 * resolves the practice, location, provider and recipient and sends the reminder through SendEmail
 * or SendEmail2. After a send, or when the recipient is not enrolled, it updates the
 * notification-sent flags; lookup or send failures go to HandleException and fail the message.
 */
using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.CoreObjs;
using GalraNo.GaldaRel.ComInterop;
using GalraNo.GaldaRel.Contracts;
using System.Web;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// APT_REMIND registers this handler. AppointmentRemindersPracticeSent below has the same
    /// second argument and display strings, and its only difference in the attribute is the code
    /// APTREMIND2.
    /// </summary>
    [MessageProcessorClassAttribute("APT_REMIND", "A008110D-5C45-4753-A286-0C88DAD7526A", "Appointment Reminder Message", 
        "Sending a patient appointment reminder message", true )]
    [MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.GaldaRelPlus)]
    public sealed class AppointmentReminders : MessageProcessorBase<EPMAppointment>
    {
        /// <summary>
        /// Only passes the handler name to the base. Both reminder classes pass the same name,
        /// "Appointment Reminders".
        /// </summary>
        public AppointmentReminders(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
             : base(ref cfg, ref msg, isPartOfBulkMessage, "Appointment Reminders")
        {
        }


        //after successfully processing the appointment add the audit trail
        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            // Base processing runs first, and its result is what the method returns. The audit
            // block below can only add an entry; it never turns success into failure.
            bool bRetValue = base.ClientMessageSpecificProcessing(cdb);

            // Everything in this try is best effort. The empty catch swallows any failure,
            // including an empty practice collection at colPractices[0] or an audit call that
            // throws, so audit problems never fail the message.
            try
            {
                //get the name of the patient
                GaldaRelPatient n = new GaldaRelPatient(cdb, m_GalraNoObject.NXPatientId);
                // Stays empty unless the patient object supplies names, in which case the audit
                // records an empty name. Example: LastName "A" and FirstName "B" give "A, B".
                string strPatient = string.Empty;
                
                if (n != null)
                    strPatient = n.LastName + ", " + n.FirstName;

                //now add the audit trail entry for successfully posting an appointment as an alert
                //auditing update...
                var colPractices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeId, false);
                // SetContext is called before the entry is written. This gives the entry the first
                // practice's enterprise and practice ids and this connection's data source, user
                // and connection string.
                var audit = GalraNo.GaldaRel.Auditing.Audit.GetInstance();
                audit.SetContext(colPractices[0].EnterpriseId, 
                                 colPractices[0].PracticeId,
                                 cdb.DataSourceName,
                                 cdb.NGUserName,
                                 cdb.NGPassword,
                                 cdb.ConnectionString,
                                 true,
                                 "BRILELIX",
                                 "-50",
                                "ZENDAVO",
                                "ZENDAVO"
                                );
                // AppointmentDate is turned into text with its default ToString, so the recorded
                // date text follows the current culture's format.
                audit.AppointmentReminderSent(m_GalraNoObject.AppointmentId, m_GalraNoObject.NXPatientId, strPatient, m_GalraNoObject.AppointmentDate.ToString());                
            }
            catch { }

            return bRetValue;
        }
    }

    /// <summary>
    /// Registers APTREMIND2. Unlike AppointmentReminders, this handler also overrides server-side
    /// processing to send the reminder notification.
    /// </summary>
    [MessageProcessorClassAttribute("APTREMIND2", "A008110D-5C45-4753-A286-0C88DAD7526A", "Appointment Reminder Message",
                                    "Sending a patient appointment reminder message", true)]
    [MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.GaldaRelPlus)]
    public sealed class AppointmentRemindersPracticeSent: MessageProcessorBase<EPMAppointment>
    {
        /// <summary>
        /// Same base arguments and handler name as AppointmentReminders.
        /// </summary>
        public AppointmentRemindersPracticeSent(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Appointment Reminders")
        {
        }

        //after successfully processing the appointment add the audit trail
        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            // The client-side step matches AppointmentReminders: it returns the base result, and
            // the audit entry below is best effort with errors swallowed.
            bool bRetValue = base.ClientMessageSpecificProcessing(cdb);

            try
            {
                //get the name of the patient
                GaldaRelPatient n = new GaldaRelPatient(cdb, m_GalraNoObject.NXPatientId);
                string strPatient = string.Empty;

                if (n != null)
                    strPatient = n.LastName + ", " + n.FirstName;

                //now add the audit trail entry for successfully posting an appointment as an alert
                //auditing update...
                var colPractices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeId, false);
                var audit = GalraNo.GaldaRel.Auditing.Audit.GetInstance();
                audit.SetContext(colPractices[0].EnterpriseId,
                                 colPractices[0].PracticeId,
                                 cdb.DataSourceName,
                                 cdb.NGUserName,
                                 cdb.NGPassword,
                                 cdb.ConnectionString,
                                 true,
                                 "BRILELIX",
                                 "-50",
                                "ZENDAVO",
                                "ZENDAVO"
                                );
                audit.AppointmentReminderSent(m_GalraNoObject.AppointmentId, m_GalraNoObject.NXPatientId, strPatient, m_GalraNoObject.AppointmentDate.ToString());
            }
            catch { }

            return bRetValue;
        }

        //server processing to notify via email only
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            // Starts true, so early exits for skipped appointments count as success. Only the
            // catch below sets it to false.
            bool bRetValue = true;

            // Cancelled and kept appointments end here as successful, without being saved or
            // flagged. ToUpper makes the test case-insensitive, so "Kept" and "kept" both match.
            // This test sits outside the try, so an exception here is not routed to
            // HandleException.
            if (m_GalraNoObject.Status.ToUpper() == "CANCELLED" || m_GalraNoObject.Status.ToUpper() == "KEPT")
            {// do not send notification if discanded.
                return true;
            }
            
            try
            {

                // An appointment already reported as sent ends here before Save. A repeated
                // message therefore neither rewrites the record nor sends a second reminder.
                if (EPMAppointment.HasAppointmentBeenSent(cdb, m_GalraNoObject))
                {//avoid to send another. the notification has been sent by other py.
                    return true;
                } 


                // Save runs before the date check, so appointments in the past are still stored
                // even though no reminder goes out for them.
                m_GalraNoObject.Save(cdb, m_ServiceUserAccount);

                //allow to send the alert only if the schedule date is in the future.
                if (m_GalraNoObject.AppointmentDate < DateTime.Now)
                {
                    // A past appointment returns true here, which also skips
                    // UpdateNotificationSentFlags at the end of the try.
                    return bRetValue;
                }
                // The practice, location and provider lookups must each return at least one row.
                // An empty result throws, and the catch reports it through HandleException and
                // fails the message. Only the first item of each collection is used afterwards.
                var practicesCollection = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeId);
                if (practicesCollection.Count == 0)
                {//This may be an invalid practice id
                    throw new Exception("Unable to find Patient Portal practice : " + m_GalraNoObject.NXPracticeId);
                }
                var locationsCollection = new GaldaRelLocationCollection(cdb, m_GalraNoObject.NXLocationId);
                if (locationsCollection.Count == 0)
                {//This may be an invalid location id
                    throw new Exception("Unable to find Patient Portal Location Information : " + m_GalraNoObject.NXLocationId);
                }

                // The provider lookup is scoped to the practices found above and to the single
                // ProviderId taken from the appointment.
                var colNxProviders = new GaldaRelExtendedInfoProvidersBaseCollection(cdb, practicesCollection, new string[] { m_GalraNoObject.ProviderId });
                if (colNxProviders.Count == 0)
                {//This may be an invalid provider id
                    throw new Exception("Unable to find Patient Portal Provider Information : " + m_GalraNoObject.ProviderId);
                }

                // The subject names the first practice found.
                string strEmailSubject = string.Format("Patient Portal Appointment Reminder for " + practicesCollection[0].Name);
                // The sending path depends on whether the NGWEB_ACCOUNT table exists in this
                // database. Without it, the patient record is the recipient and the MessageRemind
                // text item is the template.
                if (cdb.DoesTableExist("NGWEB_ACCOUNT") == false)
                {//this was the old way of doing things...
                    var patientsCollection = new GaldaRelPatientCollection(cdb, m_GalraNoObject.NXPatientId);
                    if (patientsCollection.Count == 0)
                    {//This may be an invalid patient id
                        throw new Exception("Unable to find Patient Portal patient : " + m_GalraNoObject.NXPatientId);
                    }
                    //This is for backward compatiability
                    SendEmail(GaldaRelPracticeWebTextItems.MessageRemind, m_GalraNoObject.NXPracticeId,
                        strEmailSubject,
                        practicesCollection[0], locationsCollection[0], m_GalraNoObject, patientsCollection[0], colNxProviders[0]);
                        
                        

                }
                else
                {//fix the templates using text items...
                   
                    // With the table present, the patient id is first looked up as a web person.
                    // When none is found, the code falls back to the same patient-record email as
                    // the older path.
                    var personCollection = new NGWebPersonCollection(cdb, m_GalraNoObject.NXPatientId, true);

                    if (personCollection.Count == 0)
                    {

                        var patientsCollection = new GaldaRelPatientCollection(cdb, m_GalraNoObject.NXPatientId);
                        if (patientsCollection.Count == 0)
                        {//This may be an invalid patient id
                            throw new Exception("Unable to find Patient Portal patient : " + m_GalraNoObject.NXPatientId);
                        }
                        //This is for backward compatiability
                        SendEmail(GaldaRelPracticeWebTextItems.MessageRemind, m_GalraNoObject.NXPracticeId,
                            strEmailSubject,
                            practicesCollection[0], locationsCollection[0], m_GalraNoObject, patientsCollection[0], colNxProviders[0]);
       
                    }
                    else
                    {//get guardian as context.
                        // Looks up grants for this person at the first practice under a fixed
                        // grant id. The reminder goes out only when at least one grant row comes
                        // back.
                        var grantCollection = new NGWebGrantsCollection(cdb, personCollection[0], practicesCollection[0].Id, "7968FC2B-8F08-4F4F-812F-3F2FAFCA9A72");

                        if (grantCollection.Count > 0)
                        {//this guardian has permissions to setup appointments.
                            // A non-empty SmsTextId selects SendEmail2 with three practice texts;
                            // otherwise the single MessageRemind template goes through SendEmail.
                            // HtmlTextId and PlainTextId are not tested, so either lookup may find
                            // nothing.
                            if (!String.IsNullOrEmpty(m_GalraNoObject.SmsTextId))
                            {
                                GalraNo.Core.Logging.Logger.Info("epm appointment HtmlTextId:"+m_GalraNoObject.AppointmentId+" " + m_GalraNoObject.HtmlTextId);
                                GalraNo.Core.Logging.Logger.Info("epm appointment PlainTextId:"+m_GalraNoObject.AppointmentId+" " + m_GalraNoObject.PlainTextId);
                                GalraNo.Core.Logging.Logger.Info("epm appointment SmsTextId:"+m_GalraNoObject.AppointmentId+" " + m_GalraNoObject.SmsTextId);
                                // The slots are fixed: index 0 holds the HTML text, 1 the plain
                                // text and 2 the SMS text. A text whose id finds no row stays null
                                // in its slot.
                                GaldaRelPracticeWebText[] webTextArray = new GaldaRelPracticeWebText[3];
                                GaldaRelPracticeWebTextCollection webTextArray2 = new GaldaRelPracticeWebTextCollection(cdb,m_GalraNoObject.NXPracticeId,new string[]{m_GalraNoObject.HtmlTextId});
                                if(webTextArray2.Count > 0){
                                    webTextArray[0] = webTextArray2[0];
                                    if(!String.IsNullOrEmpty(webTextArray2[0].Value)){
                                        // The stored value is HTML-decoded in place on the fetched
                                        // object, so "&lt;b&gt;" becomes "<b>". An empty value is
                                        // left as it is.
                                        webTextArray[0].Value = HttpUtility.HtmlDecode(webTextArray2[0].Value);
                                        GalraNo.Core.Logging.Logger.Info("HtmlText: "+webTextArray[0].Value);
                                    }
                                }else {
                                    GalraNo.Core.Logging.Logger.Info(m_GalraNoObject.AppointmentId +" No HtmlTextId ");
                                    webTextArray[0] = null;
                                }
                                // The collection variable is reused for each lookup. The array
                                // slot already holds the earlier item, so reassigning the variable
                                // does not change it.
                                webTextArray2 = new GaldaRelPracticeWebTextCollection(cdb,m_GalraNoObject.NXPracticeId,new string[]{m_GalraNoObject.PlainTextId});
                                if(webTextArray2.Count > 0){
                                    webTextArray[1] = webTextArray2[0];
                                    if(!String.IsNullOrEmpty(webTextArray2[0].Value)){
                                        webTextArray[1].Value = HttpUtility.HtmlDecode(webTextArray2[0].Value);
                                        GalraNo.Core.Logging.Logger.Info("PlainText: "+webTextArray[1].Value);
                                    }
                                }else {
                                    GalraNo.Core.Logging.Logger.Info(m_GalraNoObject.AppointmentId +" No PlainTextId ");
                                    webTextArray[1] = null;
                                }
                                webTextArray2 = new GaldaRelPracticeWebTextCollection(cdb,m_GalraNoObject.NXPracticeId,new string[]{m_GalraNoObject.SmsTextId});
                                if(webTextArray2.Count > 0){
                                    webTextArray[2] = webTextArray2[0];
                                    if(!String.IsNullOrEmpty(webTextArray2[0].Value)){
                                        webTextArray[2].Value = HttpUtility.HtmlDecode(webTextArray2[0].Value);
                                        GalraNo.Core.Logging.Logger.Info("smsText: "+webTextArray[2].Value);
                                    }
                                }else {
                                    GalraNo.Core.Logging.Logger.Info(m_GalraNoObject.AppointmentId +" No SmsTextId ");
                                    webTextArray[2] = null;
                                }
                                GalraNo.Core.Logging.Logger.Info("use SendEmail2");
                                // Here the recipient is the web person rather than a patient
                                // record, sent together with the first practice, location and
                                // provider.
                                SendEmail2(webTextArray, m_GalraNoObject.NXPracticeId, strEmailSubject,practicesCollection[0], 
                                    locationsCollection[0], m_GalraNoObject, personCollection[0], colNxProviders[0]);
                            }else {
                                GalraNo.Core.Logging.Logger.Info("Appointment Reminder email notification sent to patient ID: " + m_GalraNoObject.NXPatientId);
                                SendEmail(GaldaRelPracticeWebTextItems.MessageRemind, m_GalraNoObject.NXPracticeId,
                                    strEmailSubject,
                                    practicesCollection[0], locationsCollection[0], m_GalraNoObject, personCollection[0], colNxProviders[0]);
                            }
                        }
                        else
                        {
                            // No reminder is sent, but execution continues, so the
                            // notification-sent flags are still updated after this branch.
                            GalraNo.Core.Logging.Logger.Info("Appointment Reminder email notification not sent, patient not enrolled, patient ID: " + m_GalraNoObject.NXPatientId);
                        }
                    }
                }


                //after successfully processing this file... send out the email...
                //notification, we will update the notification sent flags 
                //  please call this for each record and not place it outside of the loop
                m_GalraNoObject.UpdateNotificationSentFlags(cdb);
            }
            catch (Exception ex)
            {
                // Any thrown lookup or send error ends here. The flag update is skipped, because
                // it sits inside the try after the sending code.
                bRetValue = false;
                HandleException(ex, "Error -- PreProcessClientMessage -- Expanding List");
            }

            return bRetValue;
        }
    }
}
