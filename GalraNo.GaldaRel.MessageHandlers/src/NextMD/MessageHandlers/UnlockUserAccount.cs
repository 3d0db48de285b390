/*
 * Unlocks a patient portal account from a server-side message whose body is a serialized patient.
 * The server hook first deserializes the patient and clears the lock on its stored record. It then
 * unlocks the first linked web account when that table exists. Last, it revokes grants tied to the
 * patient in the message's practice, and personLocked decides whether a grant to or from another
 * person is kept. The web-account and grant steps each catch their own exceptions, so a failure in
 * one still lets the next run. SendNotification opens its own connection and emails the first
 * address of the person matching the message object's Id.
 */
using System;
using System.Linq;


using GalraNo.Core.Logging;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Guardian;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD;



namespace GalraNo.NextMD.MessageHandlers
{
    [MessageProcessorClassAttribute("ULOCK_ACCT", "A008110D-5C45-4753-A286-0C88DAD7526A", "Unlocks Patient Account", "UNLOCKS A PREVIOUSLY LOCKED PATIENT ACCOUNT", true, false, MessagePriority.NORMAL)]
    [MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.ePTAccess)]
    public sealed class UnLockUserAccount : MessageProcessorBase<NextMDPatient>
    {
        
        
        public UnLockUserAccount(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Unlock User Account")
        {
        }


        /// <summary>
        /// Reports success without doing any attachment work for this message.
        /// </summary>
        protected override bool ServerProcessFileAttachment()
        {
            return true;
        }
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool retVal = true;
            NextMDPatient patient = null;
            // Reset after each trace below, so every logged time covers only the step just
            // finished: first deserialization, then the database read, then the unlock.
            DateTime dtStart = DateTime.Now;

            try
            {
                try
                {
                    //DeSerialize the Patient Object
                    string xmlObject = MessageHeader.Message;
                    // The patient is read from the raw header XML, and its Id drives every later
                    // lookup; a deserialization failure jumps to the inner catch and skips all
                    // three unlock steps.
                    NextMDPatient tRecord = (NextMDPatient)SerializationUtility.FromXml(ref xmlObject, typeof(NextMDPatient));
                    Logger.Trace(Configuration.LogTargetName, string.Format("Restoring patient object from XML: {0}", (DateTime.Now - dtStart).ToString()));
                    dtStart = DateTime.Now;

                    // Get the patient object for the current record
                    NextMDPatientCollection Records = new NextMDPatientCollection(cdb, tRecord.Id);
                    // With no stored record the patient's own lock flag is left alone, but the
                    // web-account and grant steps still run using tRecord.Id.
                    if (Records.Count > 0)
                    {
                        patient = Records[0];
                        Logger.Trace(Configuration.LogTargetName, string.Format("Getting patient record from the database: {0}", (DateTime.Now - dtStart).ToString()));
                        dtStart = DateTime.Now;

                        Logger.Trace(Configuration.LogTargetName, "Unlocking Patient Account : " + patient.UserName);
                        // Unlock the User account
                        patient.AccountLocked = false;
                        // Sets the stored lock status to match the in-memory flag cleared just
                        // above.
                        patient.SetAccountLockStatus(cdb, false);
                        Logger.Trace(Configuration.LogTargetName, string.Format("Unocking patient account: {0}", (DateTime.Now - dtStart).ToString()));
                        dtStart = DateTime.Now;

                        retVal = true;
                    }
                    try
                    {
                        // unlock the account in ngWEB as well
                        if (cdb.DoesTableExist("ngweb_account"))
                        {
                            NGWebPersonCollection persons = new NGWebPersonCollection(cdb, tRecord.Id, false);
                            if (persons.Count > 0)
                            {
                                // Only the first person's first account is changed: IsLocked is
                                // cleared, LastLoginAttemptTimestamp is set to now, and Save
                                // writes both under the service account.
                                NGWebAccountCollection accounts = new NGWebAccountCollection(cdb, persons[0]);
                                if (accounts.Count > 0)
                                {
                                    accounts[0].IsLocked = false;
                                    accounts[0].LastLoginAttemptTimestamp = DateTime.Now;
                                    accounts[0].Save(cdb, m_ServiceUserAccount);
                                }
                            }
                        }
                    }
                    catch (Exception exNGW)
                    {
                        // Once this catch has run, the grant step below still executes.
                        retVal = false;
                        // we did however want to consume the exception and not bubble it up to the base message handler
                        HandleException(exNGW, "ServerMessageSpecificProcessing");
                    }
                    try
                    {
                        // The practice comes from the header first; if that is empty the patient's
                        // first practice link is used, and if both are empty the whole grant step
                        // is skipped.
                        string practiceId = MessageHeader.NXPracticeGUID;

                        // Auto grants are related to a patient; however, originates from a practice. get the practice. 
                        if (string.IsNullOrEmpty(practiceId))
                        {
                            if (tRecord.PatientPractices.Count > 0) practiceId = tRecord.PatientPractices[0].NxPracticeId;
                        }

                        if (!string.IsNullOrEmpty(practiceId))
                        {
                            // Loads the grants involving this patient in that practice, passing
                            // true as the last argument, whereas personLocked passes false.
                            NGWebGrantsCollection list = new NGWebGrantsCollection(cdb, tRecord.Id, tRecord.Id, practiceId, true);
                            // Each grant takes the first case it matches. Patient-type grants and
                            // self-grants (EntityID and PersonID both equal the patient Id) are
                            // revoked outright. Grants on the patient held by someone else are
                            // revoked only if that person has no Locked grant. Grants the patient
                            // holds on another entity are revoked only if that entity has no
                            // Locked grant. Any other grant is left unchanged.
                            foreach (NGWebGrant grant in list)
                            {
                                // Under the new security system, auto-granted relationships are no longer tied to a 
                                // patient-practice object. 
                                if ((grant.EntityType == NGWebGrant.EntityTypeEnum.Patient)
                                    || ((0 == String.Compare(grant.EntityID.Replace("-", ""), tRecord.Id.Replace("-", ""), StringComparison.CurrentCultureIgnoreCase)) && (0 == String.Compare(grant.PersonID.Replace("-", ""), tRecord.Id.Replace("-", ""), StringComparison.CurrentCultureIgnoreCase))))
                                {
                                    //revoked
                                    grant.Status = NGWebGrant.StatusType.Revoked;
                                }
                                else if (0 == String.Compare(grant.EntityID.Replace("-", ""), tRecord.Id.Replace("-", ""), StringComparison.CurrentCultureIgnoreCase))
                                {
                                    // Ids are compared with hyphens stripped and case ignored, so
                                    // "12-ab" matches "12AB"; a grantee who is locked keeps this
                                    // grant.
                                    if (!personLocked(cdb, grant.PersonID, MessageHeader.NXPracticeGUID))
                                        grant.Status = NGWebGrant.StatusType.Revoked;
                                }
                                else if ((0 == String.Compare(grant.PersonID.Replace("-", ""), tRecord.Id.Replace("-", ""), StringComparison.CurrentCultureIgnoreCase))
                                    && (!personLocked(cdb, grant.EntityID, MessageHeader.NXPracticeGUID)))
                                {
                                    // The patient is the grantee here, and the other entity is not
                                    // locked, so the grant is revoked.
                                    grant.Status = NGWebGrant.StatusType.Revoked;
                                }

                            }
                            // All status changes are written in one save after the loop, so an
                            // exception inside the loop leaves every grant in the list unsaved.
                            list.Save(cdb, m_ServiceUserAccount);
                        }
                    }
                    catch (Exception exr)
                    {
                        retVal = false;
                        // we did however want to consume the exception and not bubble it up to the base message handler
                        HandleException(exr, "ServerMessageSpecificProcessing");
                    }
                }
                catch (Exception ex)
                {
                    // Reached when deserialization, the patient load or its lock update throws;
                    // the web-account and grant steps are then not attempted.
                    HandleException(ex, "ServerMessageSpecificProcessing");
                    retVal = false;
                }
                retVal = true;
            }
            catch (Exception ex)
            {
                HandleException(ex, "ServerMessageSpecificProcessing");
                retVal = false;
            }

            return retVal;
        }

        /// <summary>
        /// Returns true as soon as any grant loaded for this person in the practice has Locked
        /// status; an empty list yields false, which lets the caller revoke.
        /// </summary>
        private bool personLocked(ClientDatabaseConnection cdb, string personId, string practiceId)
        {
            bool retValue = false;
            NGWebGrantsCollection list = new NGWebGrantsCollection(cdb, personId, personId, practiceId, false);
            foreach (NGWebGrant grant in list)
            {
                if (grant.Status == NGWebGrant.StatusType.Locked)
                {
                    retValue = true;
                    break;
                }
            }
            return retValue;
        }

        public override void SendNotification()
        {
            try
            {
                // Opens a separate connection from the configured DSN just for the notification
                // and disposes it when the block ends.
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(Configuration.DSNEntry, Configuration.DSNEntry.IsPortalServerDB, Configuration.LogTargetName))
                {
                    Logger.Trace(Configuration.LogTargetName, "Sending  Email Notification to : " + m_GalraNoObject.Id);

                    // load the current practice for the patientRecord
                    NextMDPracticesCollection practices = new NextMDPracticesCollection(cdb, MessageHeader.NXPracticeGUID);
                    // An empty placeholder practice keeps practices[0] readable, so the email can
                    // still be built when the header's practice is not found.
                    if (practices.Count == 0)
                    {
                        practices.Add(new NextMDPractice());
                    }

                    NGWebPersonCollection persons = new NGWebPersonCollection(cdb, m_GalraNoObject.Id, true);
                    // No email is sent unless a person with the message object's Id exists and has
                    // at least one address; only the first address receives it.
                    if ((persons.Count > 0) && (persons[0].Addresses.Count > 0))
                    {
                        // Send an email notification to the user email 
                        
                        SendEmail(
                            NextMDPracticeWebTextItems.AcctUnLockNotification,
                            practices[0].Id,
                            "Patient Portal Account Unlocked Notification",
                            persons[0],
                            persons[0].Addresses[0],
                            practices[0],
                            new ConfigurationOption("NextMD", "Server", "RootWebAddress", ((QueueProcessorConfigServer)this.Configuration).RootWebAddress));
                        
                    }
                }
            }
            catch (Exception ex)
            {
                // Any failure while building or sending the email goes to HandleException and is
                // not rethrown.
                HandleException(ex, "ServerMessageSpecificProcessing");
            }
        }
    }
}
