/*
 * Deserializes the message text from XML into a GaldaRelPatient and sends the expiration template
 * to that patient with an empty practice id. Two nested try blocks separate the failures: an error
 * in the send is reported but the method still returns true, while an error in deserializing or in
 * the first trace returns false.
 */
using System;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;
using System.Diagnostics;
using GalraNo.GaldaRel.Contracts;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Handles EEXPIRED messages. The message body is a serialized GaldaRelPatient, and the patient
    /// gets an expiration email.
    /// </summary>
    [MessageProcessorClass("EEXPIRED",
        "A008110D-5C45-4753-A286-0C88DAD7526A",
        "Patient Enrollment Expiration",
        "Patient Enrollment Expiration Notification",
        true,
        false,
        MessagePriority.Low)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.General)]
    public sealed class EnrollmentTokenExpired : MessageProcessorBase<GaldaRelPatient>
    {
        public EnrollmentTokenExpired(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Enrollment Token Expiration")
        { }

        #region unused settings      

        /// <summary>
        /// Reports success without doing any attachment work.
        /// </summary>
        protected override bool ServerProcessFileAttachment() { return true; }

        #endregion

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool returnValue = true;
            GaldaRelPatient plist = null;
            try
            {
                string strpatient = MessageHeader.Message;                
                // The body string is passed by ref; a malformed body throws into the outer catch,
                // which makes the method return false.
                plist = (GaldaRelPatient)SerializationUtility.FromXml(ref strpatient , typeof(GaldaRelPatient));
                // UserName is read at once, so if FromXml yields null this line throws into the
                // outer catch.
                Logger.Trace(Configuration.LogTargetName, "Notifying Patient: " + plist.UserName);
                // PATIENT EMAIL ACCOUNTS
                try
                {
                    // Both m_GalraNoObject and the deserialized patient are handed to SendEmail.
                    Logger.Trace(Configuration.LogTargetName, "Sending Expiration Email Notification to : " + plist.Email);
                    // Send the email 
                    base.SendEmail(GaldaRelPracticeWebTextItems.Patient_Enrollment_Token_Expiration_Template, string.Empty,
                        "GalraNo Patient Portal Enrollment Token Expiration Notification", m_GalraNoObject, plist);
                }
                catch (Exception emex)
                {
                    // Send errors do not clear returnValue, so the message still counts as
                    // processed.
                    base.HandleException(emex, "ServerMessageSpecificProcessing");
                }                                         
            }
            catch (Exception ex)
            {
                base.HandleException(ex, "ServerMessageSpecificProcessing");
                returnValue = false;
            }
            return returnValue;
        }
    }
}
