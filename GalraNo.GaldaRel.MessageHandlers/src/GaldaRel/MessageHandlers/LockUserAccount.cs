/*
 * Locks a patient out of the portal in three independent steps, then emails a lock notice. The
 * message text is deserialized into a GaldaRelPatient whose Id drives every lookup: the patient
 * record's lock flag, the ngweb_account row when that table exists, and the OAuth grants for the
 * patient and practice, which are blacklisted. Each step has its own try, so a failure sets the
 * result to false while later steps still run. An empty SiteInfo.DBVersion selects an ordinary
 * lock and a non-empty one a permanent lock, and SendNotification picks its template with the same
 * test.
 */
using System;
using System.Linq;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Data;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Guardian;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Registered at high priority, unlike the low-priority expiration handlers.
    /// </summary>
    [MessageProcessorClass("LOCK_ACCT",
         "A008110D-5C45-4753-A286-0C88DAD7526A",
         "Lock Account",
         "LOCKS A PATIENT OUT OF THE PATIENT PORTAL",
         true,
         false,
         MessagePriority.High)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.General)]
    public sealed class LockUserAccount : MessageProcessorBase<GaldaRelPatient>
    {
        public LockUserAccount(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Lock User Account")
        { }

        #region unused settings      
        /// <summary>
        /// Reports success without doing any attachment work.
        /// </summary>
        protected override bool ServerProcessFileAttachment() { return true;}
        #endregion

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool returnValue = true;
            GaldaRelPatient pat = null;
            string logTargetServer = Configuration.LogTargetName;

            try
            {
                string strpatient = MessageHeader.Message;
                // Deserialized outside the inner tries, so a bad body goes straight to the outer
                // catch and none of the three lock steps runs.
                GaldaRelPatient plist = (GaldaRelPatient)SerializationUtility.FromXml(ref strpatient, typeof(GaldaRelPatient));
                try
                {
                GaldaRelPatientCollection patients = new GaldaRelPatientCollection(cdb, plist.Id);

                // Only the first matching patient record is locked; when none matches, this only
                // logs at Info and returnValue stays true.
                if (patients.Count > 0)
                {
                    pat = patients[0];
                    Logger.Trace(Configuration.LogTargetName, "Locking Out Patient: " + pat.UserName);
                    // The flag is set in memory first and then persisted: an empty DBVersion calls
                    // SetAccountLockStatus, a non-empty one SetAccountLockStatusPermanant.
                    pat.AccountLocked = true;
                    // Is the version of the site blank because a regular lock occured
                    // otherwise we are locking it
                    if (string.IsNullOrEmpty(MessageHeader.SiteInfo.DBVersion))
                        pat.SetAccountLockStatus(cdb, true);
                    else 
                        pat.SetAccountLockStatusPermanant(cdb, true);
                }
                else
                    Logger.Info(logTargetServer, string.Format("Locking patiemt account, unable to resolve patient id: {0}", plist.Id));
                }
                catch (Exception pex)
                {
                    // Marks the failure but lets processing continue to the ngweb_account step.
                    returnValue = false;
                    base.HandleException(pex, "ServerMessageSpecificProcessing");
                }
   
                //Attempt to lock account using ngweb_person account, v2.1 security model
                try
                {
                    // This step is skipped on databases that have no ngweb_account table.
                    if (cdb.DoesTableExist("ngweb_account"))
                    {
                        // The person is looked up by the patient id, with false as the third
                        // argument where the account-settings handler passes true.
                        NGWebPersonCollection persons = new NGWebPersonCollection(cdb, plist.Id, false);

                        if (persons.Count > 0)
                        {
                            NGWebAccountCollection webAccounts = new NGWebAccountCollection(cdb, persons[0].Id);

                            if (webAccounts.Count > 0)
                            {
                                // Only the first account of the first person is changed, and it is
                                // saved together with the far-future timestamp through
                                // m_ServiceUserAccount.
                                webAccounts[0].IsLocked = true;
                                //indicates that it is a permanent lockout (not releasable by management)
                                webAccounts[0].LastLoginAttemptTimestamp = DateTime.UtcNow.AddYears(100);
                                webAccounts[0].Save(cdb, m_ServiceUserAccount);
                            }
                        }
                    }
                }
                catch (Exception ex)
                {
                    returnValue = false;
                    base.HandleException(ex, "ServerMessageSpecificProcessing");
                }

                //Oauth Implementation - Find GUIDs related to patient and lock account out
                try
                {
                    Logger.Info(logTargetServer, string.Format("Locking Grant patient id: {0},  nx Practice Id {1}", plist.Id, MessageHeader.NXPracticeGUID));

                    //fix missing nx practice id if needed
                    string nxPracticeID = MessageHeader.NXPracticeGUID;
                    // The header's practice GUID wins, and the patient's first practice fills in
                    // only when the header has none. With neither, the grant step is skipped
                    // without error.
                    if (string.IsNullOrEmpty(nxPracticeID) && plist.PatientPractices.Count > 0)
                    {
                        nxPracticeID = plist.PatientPractices[0].NxPracticeId;
                    }

                    //lock account if we have an id
                    if (!string.IsNullOrEmpty(nxPracticeID))
                    {
                        NGWebGrantsCollection grants = new NGWebGrantsCollection(cdb, plist.Id, plist.Id, nxPracticeID, true);
                        //Oauth grant array that needs to be soft locked
                        Logger.Info(logTargetServer, string.Format("Grants Found  {0}", grants.Count));

                        //soft lock the oAuth session
                        foreach (NGWebGrant grant in grants)
                        {
                            // Every loaded grant is blacklisted regardless of its current status;
                            // an empty collection leaves nothing to change.
                            grant.Status = NGWebGrant.StatusType.Blacklisted;
                        }

                        // A single Save covers the whole collection once all statuses are set.
                        grants.Save(cdb, m_ServiceUserAccount);
                    }
                }
                catch (Exception uex)
                {
                    returnValue = false;
                    base.HandleException(uex, "ServerMessageSpecificProcessing");
                }

            }
            catch (Exception ex)
            {
                // Reached mainly when deserialization fails, since each of the three steps catches
                // its own errors.
                base.HandleException(ex, "ServerMessageSpecificProcessing");
                returnValue = false;
            }
            // True unless the deserialization or one of the steps threw.
            return returnValue;
        }

        /// <summary>
        /// Reuses nothing from ServerMessageSpecificProcessing: it deserializes the body again and
        /// opens its own connection, which the using block disposes.
        /// </summary>
        public override void SendNotification()
        {
            try
            {
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(Configuration.DSNEntry, Configuration.DSNEntry.IsPortalServerDB, Configuration.LogTargetName))
                {                    
                    string strpatient = MessageHeader.Message;
                    GaldaRelPatient plist = (GaldaRelPatient)SerializationUtility.FromXml(ref strpatient, typeof(GaldaRelPatient));
                    // With no matching patient record the method returns without sending.
                    GaldaRelPatientCollection practientCol = new GaldaRelPatientCollection(cdb, plist.Id);
                    // Did the function find a patient practices
                    if (practientCol.Count == 0)
                        return;

                    if (practientCol[0] != null)
                    {
                        Logger.Trace(Configuration.LogTargetName, "Sending Lock out Email Notification to : " + practientCol[0].Email);
                        // Send the email 
                        string prac_guid = string.Empty;
                        GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection();
                        // The practice is chosen in this order: the header GUID, then the
                        // patient's first practice, then an empty GaldaRelPractice so that
                        // practices[0] always exists.
                        if (!string.IsNullOrEmpty(MessageHeader.NXPracticeGUID))
                        {
                            practices = new GaldaRelPracticesCollection(cdb, MessageHeader.NXPracticeGUID);
                           prac_guid = MessageHeader.NXPracticeGUID;
                        }
                        // The patient's first practice is used only when the header gave no GUID
                        // or its lookup found nothing, and prac_guid then takes that practice's
                        // NxPracticeId.
                        if (practientCol[0].PatientPractices.Count > 0 && practices.Count == 0)
                        {
                            practices = new GaldaRelPracticesCollection(cdb, practientCol[0].PatientPractices[0]);
                            prac_guid = practientCol[0].PatientPractices[0].NxPracticeId;
                        }
                        // The blank practice keeps the SendEmail calls working, while prac_guid
                        // stays empty.
                        if (practices.Count == 0)
                            practices.Add(new GaldaRelPractice());

                        // Uses the same DBVersion test as the lock step: a non-empty value picks
                        // the permanent lock template, an empty one the ordinary template.
                        if (!string.IsNullOrEmpty(MessageHeader.SiteInfo.DBVersion))
                            base.SendEmail(GaldaRelPracticeWebTextItems.Permanent_Lock_out_Template, prac_guid, "GalraNo Patient Portal Account Locked Notification", m_GalraNoObject, practices[0], practientCol[0]);
                        else
                            base.SendEmail(GaldaRelPracticeWebTextItems.Account_Locked_out_Template, prac_guid, "GalraNo Patient Portal Account Locked Notification", m_GalraNoObject, practices[0], practientCol[0]);
                    }
                }
            }
            catch (Exception ex)
            {
                // Notification errors are reported under the ServerMessageSpecificProcessing label
                // and are not rethrown from here.
                base.HandleException(ex, "ServerMessageSpecificProcessing");
            }
        }
    }
}
