/*
 * Unlocks a portal web account carried in a server-side message, then emails the account's person.
 * The processing hook uses the account object already set, or deserializes one from the header XML
 * when none is set, and calls UnlockAccount on it. Unlike the patient-based handler, it touches no
 * patient record and no grants. SendNotification opens a fresh connection, resolves the practice
 * and person, and sends the unlock email to the first address.
 */
using System;
using System.Linq;


using GalraNo.Core.Logging;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Guardian;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD;

namespace GalraNo.NextMD.MessageHandlers
{
    /// <summary>
    /// New message processor for unlocking a user's account. The NGWebAccount is passed to unlock the account.
    /// </summary>
    ///
    [MessageProcessorClassCategory(MessageProcessorProductCategory.ePTAccess)]
    [MessageProcessorClassAttribute(
                            "ULCKACCT2",
                            "A008110D-5C45-4753-A286-0C88DAD7526A",
                            "Unlocks Patient Account",
                            "UNLOCKS A PREVIOUSLY LOCKED PATIENT ACCOUNT",
                            true,
                            false,
                            MessagePriority.NORMAL
                            )]
    public sealed class UnLockUserAccountV2 : MessageProcessorBase<NGWebAccount>
        
    {
        /// <summary>
        /// Ctor, does nothing except what is done in the base class.
        /// </summary>
        /// <param name="cfg"></param>
        /// <param name="msg"></param>
        /// <param name="isPartOfBulkMessage"></param>
        /// 
        public UnLockUserAccountV2(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Unlock User Account")
        {
        }

        /// <summary>
        /// Reports success without doing any attachment work.
        /// </summary>
        protected override bool ServerProcessFileAttachment()
        {
            return true;
        }
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool retVal = true;

            try
            {
                try
                {

                    // Deserializes only when no object is set and the header text contains
                    // "ngwebaccount" in any case; otherwise the existing object is used, and a
                    // null one makes the unlock below throw into the catch.
                    if ((null == m_GalraNoObject) && (MessageHeader.Message.ToLower().Contains("ngwebaccount")))
                    {
                        //DeSerialize the ngWebAccount Object
                        string xmlObject = MessageHeader.Message;
                        // The cast assumes the XML describes an NGWebAccount; because the result
                        // is stored in m_GalraNoObject, SendNotification later reads this same
                        // object's Id.
                        m_GalraNoObject = (NGWebAccount)SerializationUtility.FromXml(ref xmlObject, typeof(NGWebAccount));
                    }

                    // unlock the account
                    m_GalraNoObject.UnlockAccount(cdb, false);
                    NGWebPersonCollection person = new NGWebPersonCollection(cdb, m_GalraNoObject, true);
                }
                catch (Exception ex)
                {
                    // Any failure in deserializing or unlocking is passed to HandleException here,
                    // not rethrown.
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

        public override void SendNotification()
        {
            try
            {
                // A separate connection is opened from the configured DSN for the notification and
                // disposed when the block ends.
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(Configuration.DSNEntry, Configuration.DSNEntry.IsPortalServerDB, Configuration.LogTargetName))
                {
                    // m_GalraNoObject here is the account, so this Id is the account's Id, and
                    // the person lookup below is keyed by that same value.
                    Logger.Trace(Configuration.LogTargetName, "Sending  Email Notification to : " + m_GalraNoObject.Id);

                    // load the current practice for the patientRecord
                    NextMDPracticesCollection practices = new NextMDPracticesCollection(cdb, MessageHeader.NXPracticeGUID);
                    // A blank practice is added when the header's practice is not found, so
                    // practices[0] can still be read below.
                    if (practices.Count == 0)
                    {
                        practices.Add(new NextMDPractice());
                    }

                    NGWebPersonCollection persons = new NGWebPersonCollection(cdb, m_GalraNoObject.Id, true);
                    // No email is sent unless a person record is found with at least one address;
                    // only the first address receives it.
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
                // Exceptions from the lookup or the send are handled here and not rethrown.
                HandleException(ex, "ServerMessageSpecificProcessing");
            }
        }


    }
}
