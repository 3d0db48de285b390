/*
 * Locks a patient-portal account and then emails the patient a lockout notice. The server step
 * makes sure an NGWebAccount object is present, rebuilding it from the message XML if needed, and
 * tells it to lock itself on the caller's connection. SendNotification runs separately on its own
 * connection. It loads the practices for the header's practice GUID and the persons for the
 * account, then emails the first person using the first practice. Each override passes any
 * exception to HandleException, and only the server step turns a failure into a false result.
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
	    Code = "LOCKACCT2"
	    , Guid = "A008110D-5C45-4753-A286-0C88DAD7526A"
	    , Description = "Lock Account"
	    , DisplayInViewer = true
	    , DisplayInInterface = false
        , MessagePriority = GalraNo.GaldaRel.Attributes.MessagePriority.Normal
        , Comment = "LOCKS A PATIENT OUT OF THE PATIENT PORTAL"
    )]
    [MessageProcessorClassCategoryAttribute(ProductCategory = MessageProcessorProductCategory.PatientPortal)]
    public sealed class LockUserAccountV2 : MessageProcessorBase<NGWebAccount>
    {
        public LockUserAccountV2(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Lock User Account")
        {
        }

        /// <summary>
        /// Overrides the attachment stage so that it does no work and reports success.
        /// </summary>
        protected override bool ServerProcessFileAttachment()
        {
            return true;
        }

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool ret = true;

            try
            {
                // The lowercase Contains check is a case-insensitive test for serialized account
                // XML in the message body. The object is rebuilt from it only when it is not
                // already set.
                if (m_GalraNoObject == null && MessageHeader.Message.ToLower().Contains("ngwebaccount"))
                {
                    string strPostData = MessageHeader.Message;
                    // FromXml takes its string by ref, so the local copy is what gets passed, and
                    // a reassignment cannot reach MessageHeader.Message.
                    m_GalraNoObject = (NGWebAccount)SerializationUtility.FromXml(ref strPostData, typeof(NGWebAccount));
                }

                // The lock runs on the connection passed in by the caller rather than on a new
                // one.
                m_GalraNoObject.LockAccount(cdb, false);
            }
            catch (Exception e)
            {
                HandleException(e, "ServerMessageSpecificProcessing");
                // The exception is logged through HandleException and becomes a false result
                // instead of propagating.
                ret = false;
            }

            return ret;
        }


        public override void SendNotification()
        {
            try
            {
                // This override receives no connection, so it opens one from the configured DSN,
                // and the using block disposes it.
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(Configuration.DSNEntry, Configuration.DSNEntry.IsPortalServerDB, Configuration.LogTargetName))
                {
                    Logger.Trace(Configuration.LogTargetName, "Sending Lock out Email Notification to : " + this.m_GalraNoObject.PersonID);
                    // practices[0] below supplies both the practice id and the practice data for
                    // the email.
                    GaldaRel.Practice.GaldaRelPracticesCollection practices = new GaldaRel.Practice.GaldaRelPracticesCollection(cdb, MessageHeader.NXPracticeGUID);
                    
                    // Hack to get it to work when testing.
                    if (practices.Count == 0)
                    {
                        practices.Add(new GalraNo.GaldaRel.Practice.GaldaRelPractice());
                    }
                    
                    // Get the person Object
                    GalraNo.GaldaRel.Guardian.NGWebPersonCollection persons = new GaldaRel.Guardian.NGWebPersonCollection(
                        cdb,
                        m_GalraNoObject,
                        true);

                    // No email is sent when no person is linked to the account. Otherwise the
                    // first person's first address is passed, or null when that person has no
                    // addresses.
                    if (persons.Count > 0)
                    {
                        SendEmail(GaldaRelPracticeWebTextItems.ContentEmailPatientBetaLockoutNotification1c
                            , practices[0].Id
                            , "GalraNo Patient Portal Account Locked Notification"
                            , persons[0]
                            , practices[0]
                            , persons[0].Addresses.Count > 0 ? persons[0].Addresses[0] : null);
                    }

                }   // END: using...
                
            }
            catch (Exception e)
            {
                HandleException(e, "ServerMessageSpecificProcessing");
            }
        }
    }
}
