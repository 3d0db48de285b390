/*
 * Sends the enrollment-token expiration email for an NGWebEnrollment, using its practice id, its
 * person and that person's first address. The enrollment is the base class's m_GalraNoObject, or
 * is deserialized from the message text when that field is still null. Logging the recipient's
 * address has its own try, so a missing person or address only writes an error log. Errors from
 * the send itself go to HandleException, and the method returns true whether or not the send
 * succeeded.
 */
using System;
using System.Linq;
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
    [MessageProcessorClass("EEXPIRED2",
        "A008110D-5C45-4753-A286-0C88DAD7526A",
        "Patient Enrollment Expiration",
        "Patient Enrollment Expiration Notification",
        true,
        false,
        MessagePriority.Low)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.General)]
    public sealed class EnrollmentTokenExpiredV2 : MessageProcessorBase<NGWebEnrollment>
    {
        public EnrollmentTokenExpiredV2(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Enrollment Token Expiration")
        { }

        #region unused settings      

        protected override bool ServerProcessFileAttachment() { return true; }

        #endregion

        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {           
            bool returnValue = true;
            try
            {
                try
                {
                    // Deserializes only when nothing is loaded yet and the lower-cased body
                    // contains "ngwebenrollment"; a body without that text leaves the field null,
                    // so the send below throws into the outer catch.
                    if (m_GalraNoObject == null && MessageHeader.Message.ToLower().Contains("ngwebenrollment"))
                    {
                        string strenrollment = MessageHeader.Message;
                        m_GalraNoObject = (NGWebEnrollment)SerializationUtility.FromXml(ref strenrollment, typeof(NGWebEnrollment));
                    }
                    // Reads the first email address; a null enrollment, null person or empty
                    // address list throws here and is only logged.
                    Logger.Trace(Configuration.LogTargetName, "Sending Expiration Email Notification to : " + m_GalraNoObject.Person.EmailAddresses[0].EmailFormat);
                }
                catch (Exception tex)
                {
                    // The full chain of exception messages is logged, and execution continues to
                    // the send.
                    Logger.Error(Configuration.LogTargetName, "Error logging person's email address for expired enrollment notification: " 
                        + UtilityFunctions.RecursiveExceptionMessage(tex));
                }
                // Send the email 
                base.SendEmail(GaldaRelPracticeWebTextItems.Patient_Enrollment_Token_Expiration_Template, m_GalraNoObject.NxPracticeID,
                    "GalraNo Patient Portal Enrollment Token Expiration Notification", m_GalraNoObject.Person,
                    m_GalraNoObject.Person.Addresses.Count > 0 ? m_GalraNoObject.Person.Addresses[0] : null);                                        
            }
            catch (Exception ex)
            {
                // Send errors are reported here, and the reset below keeps them from turning into
                // a false return.
                base.HandleException(ex, "ServerMessageSpecificProcessing");
            }
            returnValue = true;
            return returnValue;
        }
    }
}
