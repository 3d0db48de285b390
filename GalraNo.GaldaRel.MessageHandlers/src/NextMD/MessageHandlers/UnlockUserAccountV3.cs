/*
 * Unlocks every portal access of a person carried in a server-side message. The processing hook
 * first revokes grants tied to the person in the header's practice and saves them; personLocked
 * keeps grants to or from a locked party. It then unlocks each web account linked to the person
 * and clears the lock on a matching patient record. A failure while loading or saving grants skips
 * every later step, whereas a failure in the patient step is only logged. SendNotification opens
 * its own connection and emails the person's first address.
 */
using System;


using GalraNo.Core.Logging;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Guardian;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD;

namespace GalraNo.NextMD.MessageHandlers
{
    [MessageProcessorClassCategory(MessageProcessorProductCategory.ePTAccess)]
    
    [MessageProcessorClassAttribute("ULCKACCT3", "A008110D-5C45-4753-A286-0C88DAD7526A", "Unlocks Account", "UNLOCKS A PATIENT OUT OF THE PATIENT PORTAL", true, false, MessagePriority.NORMAL)]
    public sealed class UnLockUserAccountV3 : MessageProcessorBase<NGWebPerson>
    {
        
        public UnLockUserAccountV3(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Lock User Account")
        {
        }

        /// <summary>
        /// Returns true as soon as any grant loaded for this person in the practice has Locked
        /// status, and false for an empty list; callers revoke only on false.
        /// </summary>
        private bool personLocked (ClientDatabaseConnection cdb, string personId, string practiceId)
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
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool retVal = true;

            try
            {

                // update all pseudo grants - including the back end grants
                {         
                    // Uses the header's practice GUID directly, with no fallback to a patient
                    // practice, and the person's Id in both id positions.
                    NGWebGrantsCollection list = new NGWebGrantsCollection(cdb, m_GalraNoObject.Id, m_GalraNoObject.Id, MessageHeader.NXPracticeGUID, true);
                    // Each grant takes the first case it matches. Patient-type grants and
                    // self-grants are revoked outright. Grants on this person held by someone else
                    // are revoked unless that grantee is locked. Grants this person holds on
                    // another entity are revoked unless that entity is locked. All other grants
                    // stay unchanged.
                    foreach (NGWebGrant grant in list)
                    {
                        // Under the new security system, auto-granted relationships are no longer tied to a 
                        // patient-practice object. 
                        if ((grant.EntityType == NGWebGrant.EntityTypeEnum.Patient)
                                    || ((0 == String.Compare(grant.EntityID.Replace("-", ""), m_GalraNoObject.Id.Replace("-", ""), StringComparison.CurrentCultureIgnoreCase)) && (0 == String.Compare(grant.PersonID.Replace("-", ""), m_GalraNoObject.Id.Replace("-", ""), StringComparison.CurrentCultureIgnoreCase))))
                        {
                            //revoked
                            grant.Status = NGWebGrant.StatusType.Revoked;
                        } 
                        else if (0 == String.Compare(grant.EntityID.Replace("-", ""), m_GalraNoObject.Id.Replace("-", ""), StringComparison.CurrentCultureIgnoreCase))
                        {
                            // Hyphens are stripped and case is ignored before comparing, so
                            // "AB-12" equals "ab12"; a grantee with a Locked grant keeps access to
                            // this person.
                            if (!personLocked(cdb, grant.PersonID, MessageHeader.NXPracticeGUID))
                                grant.Status = NGWebGrant.StatusType.Revoked;
                        } 
                        else if ((0 == String.Compare(grant.PersonID.Replace("-", ""), m_GalraNoObject.Id.Replace("-", ""), StringComparison.CurrentCultureIgnoreCase))
                            && (!personLocked(cdb, grant.EntityID, MessageHeader.NXPracticeGUID)))
                        {
                            // The person is the grantee here, and the other entity has no Locked
                            // grant, so the grant is revoked.
                            grant.Status = NGWebGrant.StatusType.Revoked;
                        }
                    }

                    // Saved once after the loop; an exception before this point leaves every grant
                    // unchanged and skips the account and patient steps.
                    list.Save(cdb, m_ServiceUserAccount);
                }

                // unlock all accounts
                {
                    // Every account linked to the person is unlocked, not only the first one.
                    NGWebAccountCollection accounts = new NGWebAccountCollection(cdb,m_GalraNoObject);
                    foreach (NGWebAccount account in accounts)
                    {
                        account.UnlockAccount(cdb);
                    }

                    // Beta logic to handle Patient's Record
                    {
                        try
                        {
                            // Looks up a patient record by the person's Id; when none is found,
                            // nothing changes and retVal stays true.
                            NextMDPatientCollection Records = new NextMDPatientCollection(cdb, m_GalraNoObject.Id);
                            if (Records.Count > 0)
                            {
                                NextMDPatient patient = Records[0];
                                Logger.Trace(Configuration.LogTargetName, "Unlocking Patient Account for Beta: " + patient.UserName);
                                // Unlock the User account
                                patient.AccountLocked = false;
                                patient.SetAccountLockStatus(cdb, false);
                                retVal = true;
                            }
                        }
                        catch (Exception ex)
                        {
                            // Patient-step failures are logged but neither rethrown nor reflected
                            // in retVal, so the account unlocks above still count as success.
                            HandleException(ex, "ServerMessageSpecificProcessing");
                        }
                    }

                }
            }
            catch (Exception ex)
            {
                // Reached from failures in the grant or account steps; the method then returns
                // false.
                HandleException(ex, "ServerMessageSpecificProcessing");
                retVal = false;
            }

            return retVal;
        }

        public override void SendNotification()
        {
            try
            {
                // A fresh connection for the notification, disposed when the block ends.
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(Configuration.DSNEntry, Configuration.DSNEntry.IsPortalServerDB, Configuration.LogTargetName))
                {
                    Logger.Trace(Configuration.LogTargetName, "Sending  Email Notification to : " + m_GalraNoObject.Id);

                    // load the current practice for the patientRecord
                    NextMDPracticesCollection practices = new NextMDPracticesCollection(cdb, MessageHeader.NXPracticeGUID);
                    // A placeholder practice keeps practices[0] readable when the header's
                    // practice is not found.
                    if (practices.Count == 0)
                    {
                        practices.Add(new NextMDPractice());
                    }

                    NGWebPersonCollection persons = new NGWebPersonCollection(cdb, m_GalraNoObject.Id, true);
                    // The email goes only to the first address of a person found by this Id; with
                    // no person or no address, nothing is sent.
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
                // Notification failures are passed to HandleException and not rethrown.
                HandleException(ex, "ServerMessageSpecificProcessing");
            }
        }
    }
}
