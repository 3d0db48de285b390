/*
 * Handles enrollment messages whose payload is an NGWebEnrollment, on both the server and client
 * side. On the server, PreProcessServerMessage sends the completion or un-enrollment emails.
 * ServerMessageSpecificProcessing then, for a deleted enrollment, removes the practice grant and
 * possibly the whole account, and always stamps a new token expiry and saves. On the client,
 * PreProcessClientMessage pushes the person's appointments and ClientMessageSpecificProcessing
 * records an audit entry after the base work. The pre-process methods fill m_GalraNoObject from
 * the message XML when it is still null; ServerMessageSpecificProcessing, SendNotification and the
 * audit step read it without that check.
 */
using System;
using System.Configuration;
using System.Linq;
using System.Web;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Appointments;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Auditing;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("NGENROLL", "A008110D-5C45-4753-A286-0C88DAD7526A", "Patient Enrollment", "Guardian Account Level Enrollements", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GalraNoWasBackboneProduct)]
    public sealed class NGWebEnrollmentHandler : MessageProcessorBase<NGWebEnrollment>
    {
        /// <summary>
        /// Forwards the queue configuration and message by reference to the base, with "Patient
        /// Enrollment" as this handler's description.
        /// </summary>
        public NGWebEnrollmentHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Patient Enrollment")
        {
        }

        /// <summary>
        /// Returns false if either the un-enrollment or the expiry save fails. The expiry save runs
        /// for every enrollment, deleted or not.
        /// </summary>
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool result = true;
            try
            {

                // A deleted enrollment means the person is leaving the practice identified by
                // NxPracticeID.
                if (m_GalraNoObject.IsDeleted)
                {
                    try
                    {

                        // Complete is reached only when every step inside succeeds; any exception
                        // leaves the block before it and is caught below.
                        using (var trans = new TransactionalBlock(cdb, Configuration.LogTargetName, false))
                        {
                            NGWebAccount account = null;
                            // Only the first matching person, and below only that person's first
                            // account, are used.
                            NGWebPersonCollection personCollection = new NGWebPersonCollection(cdb,
                                                                                    m_GalraNoObject.PersonID, true);

                            if (personCollection.Count > 0)
                            {
                                NGWebPerson person = personCollection[0];
                                var accounts = new NGWebAccountCollection(cdb, person);

                                if (accounts.Count > 0)
                                {
                                    account = accounts[0];
                                }
                            }

                            // The whole account is marked deleted only when it is linked to
                            // exactly one practice. For example, with practices A and B linked,
                            // un-enrolling from A gives a count of 2, so the account stays and
                            // only A's grant below is removed.
                            NGWebAccountPracticeCollection practices = new NGWebAccountPracticeCollection(cdb, account.Id);
                            if (practices.Count == 1)
                            {

                                account.IsDeleted = true;
                                account.Save(cdb, m_ServiceUserAccount);
                            }
                            NGWebGrantsCollection grants = new NGWebGrantsCollection(cdb, account.Id,
                                                                           true);
                            // The break means only the first grant for this practice is marked
                            // deleted, even if more match.
                            foreach (NGWebGrant grant in grants)
                            {
                                if (grant.NxPracticeID == m_GalraNoObject.NxPracticeID)
                                {
                                    grant.IsDeleted = true;
                                    grant.Save(cdb, m_ServiceUserAccount);
                                    break;
                                }
                            }
                            trans.Complete();
                        }
                    }
                    catch (Exception ex)
                    {
                        // A failed un-enrollment still lets the expiry save run below, but the
                        // failure is kept in result whatever that save returns.
                        result = false;
                        HandleException(ex, "ServerMessageSpecificProcessing - patient un-enrollment");
                    }
                }

                // A separate transaction, so rolling back the un-enrollment block does not stop
                // the expiry date from being saved.
                using (var trans = new TransactionalBlock(cdb, Configuration.LogTargetName, false))
                {
                    // Add date of expiration.  After 180 days the patient will need to be reenrolled.
                    this.m_GalraNoObject.EnrollmentTokenExpirationDate = DateTime.UtcNow.AddDays(180);
                    // Save is evaluated before the && so it runs even when result is already
                    // false. For example, a failed un-enrollment (false) plus a successful save
                    // (true) still gives false.
                    result = this.m_GalraNoObject.Save(cdb, this.m_ServiceUserAccount) && result;
                    trans.Complete();
                }
            }
            catch (Exception ex)
            {
                // Any exception from the expiry transaction makes the whole step report failure.
                result = false;
                HandleException(ex, "ServerMessageSpecificProcessing");
            }
            return result;
        }

        /// <summary>
        /// Opens its own connection from Configuration.DSNEntry, since no connection is passed in.
        /// It emails only when the person has at least one email address and the practice lookup
        /// returns a row, and then uses the first practice.
        /// </summary>
        public override void SendNotification()
        {

            using (var cdb = new ClientDatabaseConnection(Configuration.DSNEntry, Configuration.DSNEntry.IsPortalServerDB,
                                                                Configuration.LogTargetName))
            {
                if (m_GalraNoObject.Person.EmailAddresses.Count > 0)
                {
                    Logger.Trace(Configuration.LogTargetName, "Email Address Count : " + m_GalraNoObject.Person.EmailAddresses.Count);
                    Logger.Trace(Configuration.LogTargetName, "Sending Email Notification to : " + m_GalraNoObject.Person.EmailAddresses[0].EmailAddress);
                    var practices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NxPracticeID);

                    if (practices.Count > 0)
                    {
                        // A deleted enrollment gets the un-enrollment text item; any other
                        // enrollment gets the account-created welcome text.
                        if (m_GalraNoObject.IsDeleted)
                        {

                            // The address and email arguments fall back to null when the lists are
                            // empty; the email check is already known true here.
                            SendEmail(GaldaRelPracticeWebTextItems.UnknownPatientPinDownOption,
                                    m_GalraNoObject.NxPracticeID, "You have been un-enrolled from GalraNo Patient Portal.",
                                    m_GalraNoObject.Person, practices[0],
                                    m_GalraNoObject.Person.Addresses.Count > 0 ? m_GalraNoObject.Person.Addresses[0] : null,
                                    m_GalraNoObject.Person.EmailAddresses.Count > 0 ? m_GalraNoObject.Person.EmailAddresses[0] : null, m_GalraNoObject);
                        }
                        else
                        {
                            SendEmail(GaldaRelPracticeWebTextItems.PatientAccountCreatedSysGenEmailRemoved,
                                m_GalraNoObject.NxPracticeID, "Welcome to GalraNo Patient Portal!",
                                m_GalraNoObject.Person, practices[0],
                                m_GalraNoObject.Person.Addresses.Count > 0 ? m_GalraNoObject.Person.Addresses[0] : null,
                                m_GalraNoObject.Person.EmailAddresses.Count > 0 ? m_GalraNoObject.Person.EmailAddresses[0] : null, m_GalraNoObject);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Sends the enrollment emails before handing over to the base pre-processing. The base is
        /// skipped and false returned if anything throws.
        /// </summary>
        public override bool PreProcessServerMessage(ClientDatabaseConnection cdb)
        {
            bool res = true;
            try
            {

                // Deserializes the payload from the message XML only when no object has been set
                // yet.
                if (m_GalraNoObject == null)
                {
                    string param = MessageHeader.Message;
                    m_GalraNoObject = (NGWebEnrollment)SerializationUtility.FromXml(ref param, typeof(NGWebEnrollment));
                }

                // When DontSentEmailNotification is true, both completion emails are skipped, but
                // the un-enrollment email below is not gated by it.
                if (!m_GalraNoObject.DontSentEmailNotification)
                {
                    GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb,
                                                                                        m_GalraNoObject.NxPracticeID);

                    // SendPracticeAmendEmail picks the practice-side text item instead of the
                    // patient one; both use the same subject and arguments.
                    if (m_GalraNoObject.SendPracticeAmendEmail)
                    {
                        SendEmail(GaldaRelPracticeWebTextItems.AccountSysGenEmailRemovedPracticeEmail,
                            m_GalraNoObject.NxPracticeID, "GalraNo Patient Portal Enrollment Completed",
                            m_GalraNoObject.Account, m_GalraNoObject.Person, practices[0]);
                    }
                    else
                    {
                        SendEmail(GaldaRelPracticeWebTextItems.PatientEnrollmentCompleteSysGenEmailRemoved,
                            m_GalraNoObject.NxPracticeID, "GalraNo Patient Portal Enrollment Completed",
                            m_GalraNoObject.Account, m_GalraNoObject.Person, practices[0]);
                    }
                }

                // Deleted enrollments get the un-enrollment email here regardless of the
                // suppression flag, so a deleted, unsuppressed enrollment produces a completion
                // email and this one.
                if (m_GalraNoObject.IsDeleted)
                {
                    GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NxPracticeID);

                    SendEmail(GaldaRelPracticeWebTextItems.UnknownPatientPinDownOption,
                            m_GalraNoObject.NxPracticeID, "You have been un-enrolled from GalraNo Patient Portal.",
                            m_GalraNoObject.Person, practices[0],
                            m_GalraNoObject.Person.Addresses.Count > 0 ? m_GalraNoObject.Person.Addresses[0] : null,
                            m_GalraNoObject.Person.EmailAddresses.Count > 0 ? m_GalraNoObject.Person.EmailAddresses[0] : null, m_GalraNoObject);
                }


                // Reached only when every email step succeeded; its result becomes the method's
                // result.
                res = base.PreProcessServerMessage(cdb);
            }
            catch (Exception ex)
            {
                res = false;
                HandleException(ex, "PreProcessServerMessage");
            }
            return res;
        }

        /// <summary>
        /// Log the Enrollment complete
        /// </summary>
        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            // The base work runs first and its result is what the method returns. The audit below
            // cannot change it because its exceptions are swallowed.
            var res = base.ClientMessageSpecificProcessing(cdb);
            try
            {
                // The practice is looked up by the message header's NXPracticeGUID, not the
                // payload's NxPracticeID. The first row's enterprise and practice ids set the
                // audit context.
                var practices = new GaldaRelPracticesCollection(cdb, MessageHeader.NXPracticeGUID, false);
                Audit audit = Audit.GetInstance();
                audit.SetContext(practices[0].EnterpriseId, practices[0].PracticeId, cdb.DataSourceName,
                    cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");
                audit.EnrollmentCompleted(m_GalraNoObject.PersonID, m_GalraNoObject.Person.FullNameLastNameFirst);
            }
            catch
            {
            }

            return res;
        }

        /// <summary>
        /// Failures while sending appointments are logged and handled, but the base pre-processing
        /// still runs and its result is returned, so they do not block the message.
        /// </summary>
        public override bool PreProcessClientMessage(ClientDatabaseConnection cdb)
        {
            try
            {
                if (m_GalraNoObject == null)
                {
                    Logger.Trace(Configuration.LogTargetName, "GalraNo Object is null setting object from xml");
                    string param = MessageHeader.Message;
                    m_GalraNoObject = (NGWebEnrollment)SerializationUtility.FromXml(ref param, typeof(NGWebEnrollment));
                }
                Logger.Trace(Configuration.LogTargetName, "Before getting appointments to send to portal for person id: " + m_GalraNoObject.PersonID);
                // Sends the appointments for the enrollment's PersonID through the given
                // connection.
                var appointments = new GaldaRelAppointmentsCollection();
                appointments.SendAppointments(cdb, m_GalraNoObject.PersonID);
                Logger.Trace(Configuration.LogTargetName, "After sending appointments to send to portal for person id: " + m_GalraNoObject.PersonID);
            }
            catch (Exception ex)
            {
                // If deserialization failed, m_GalraNoObject is still null here, so the person id
                // is left out of the trace.
                Logger.Trace(Configuration.LogTargetName, "Error sending appointments to send to portal for person id: " + (m_GalraNoObject != null ? (object)m_GalraNoObject.PersonID : null) + " Error Message: " + UtilityFunctions.RecursiveExceptionMessage(ex));
                HandleException(ex, "PreProcessClientMessage");
            }

            // Called whether or not the try block succeeded.
            return base.PreProcessClientMessage(cdb);
        }
    }
}
