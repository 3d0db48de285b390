/*
 * Carries out a practice-initiated lockout of a portal person. The server step loads the grants
 * for the person's Id and the header's practice GUID, marks each one DENIED and saves them under
 * the service account. It then marks the first matching patient record as locked. The patient step
 * has its own try/catch, so a failure there is logged after the grant changes have already been
 * saved. SendNotification opens a separate connection and emails the first person found for the
 * Id, using the first practice for the header's GUID.
 */
using System;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Contracts;
using System.Security.Cryptography;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.MessageHandlers
{
    //LOCKACCT
    [MessageProcessorClassAttribute(
        Code = "LOCKACCT3"
        , Guid = "A008110D-5C45-4753-A286-0C88DAD7526A"
        , Description = "Lock Account"
        , DisplayInViewer = true
        , DisplayInInterface = false
        , MessagePriority = GalraNo.GaldaRel.Attributes.MessagePriority.Normal
        , Comment = "Practice Initiated lock out message"
        )]
    [MessageProcessorClassCategoryAttribute(ProductCategory = MessageProcessorProductCategory.PatientPortal)]
    public sealed class LockUserAccountV3 : MessageProcessorBase<NGWebPerson>
    {
        public LockUserAccountV3(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Lock User Account")
        {
        }

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool ret = true;

            try
            {
                // The person's own Id is given for both id arguments, together with the practice
                // GUID from the message header.
                NGWebGrantsCollection grants = new NGWebGrantsCollection(cdb, this.m_GalraNoObject.Id, this.m_GalraNoObject.Id, this.MessageHeader.NXPracticeGUID, true);

                // Revoke access
                foreach (NGWebGrant grant in grants)
                {
                    // Status changes stay in memory until Save below. An empty collection leaves
                    // nothing to change.
                    grant.Status = NGWebGrant.StatusType.DENIED;
                }
                // Saving before the patient lock means the denied grants are persisted even if the
                // lock step below throws.
                grants.Save(cdb, this.m_ServiceUserAccount);


                {   // Set the patient lock status for each practice the person is a patient of.
                    GaldaRelPatientCollection galdaRelPatients;
                    GaldaRelPatient aPatient;

                    try
                    {
                        // Patient records are looked up by the same person Id.
                        galdaRelPatients = new GaldaRelPatientCollection(cdb, this.m_GalraNoObject.Id);

                        // Only the first patient record is locked. When none is found, nothing is
                        // locked and no error is raised.
                        if (galdaRelPatients.Count > 0)
                        {
                            aPatient = galdaRelPatients[0];
                            Logger.Trace(this.Configuration.LogTargetName, "Beta 5.5: Locking Out Patient: " + aPatient.UserName);
                            // The in-memory flag is set and the lock status is also passed through
                            // cdb, so the object matches what is written.
                            aPatient.AccountLocked = true;
                            aPatient.SetAccountLockStatusPermanant(cdb, true);
                        }
                    }
                    catch (Exception e)
                    {
                        // Logging here keeps a patient-lock failure from reaching the outer catch,
                        // which then handles only errors from the grant step.
                        this.HandleException(e, "ServerMessageSpecificProcessing");
                        ret = false;
                    }
                }
            }
            catch (Exception e)
            {
                HandleException(e, "ServerMessageSpecificProcessing");
                ret = false;
            }

            ret = true;

            return ret;
        }


        public override void SendNotification()
        {
            try
            {
                // This override gets no connection, so it opens its own from configuration and
                // disposes it when done.
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(Configuration.DSNEntry, Configuration.DSNEntry.IsPortalServerDB, Configuration.LogTargetName))
                {
                    Logger.Trace(Configuration.LogTargetName, "Sending Lock out Email Notification to : " + this.m_GalraNoObject.Id);
                    GaldaRel.Practice.GaldaRelPracticesCollection practices = new GaldaRel.Practice.GaldaRelPracticesCollection(cdb, MessageHeader.NXPracticeGUID);
                    
                    // Hack to get it to work when testing.
                    if (practices.Count == 0)
                    {
                        practices.Add(new GalraNo.GaldaRel.Practice.GaldaRelPractice());
                    }
                    
                    // Get the person Object
                    GalraNo.GaldaRel.Guardian.NGWebPersonCollection persons = new GaldaRel.Guardian.NGWebPersonCollection(
                        cdb,
                        this.m_GalraNoObject.Id,
                        true);

                    // The email uses the first person's first email address, or null when there is
                    // none, along with the first practice's Id and data.
                    SendEmail(GaldaRelPracticeWebTextItems.ContentEmailPatientAccountLockedNotification
                        , practices[0].Id
                        , "GalraNo Patient Portal Account Locked Notification"
                        , persons[0]
                        , practices[0]
                        , persons[0].EmailAddresses.Count > 0 ? persons[0].EmailAddresses[0] : null);
                    
                }   // END: using...
                
            }
            catch (Exception e)
            {
                HandleException(e, "ServerMessageSpecificProcessing");
            }
        }
    }
}
