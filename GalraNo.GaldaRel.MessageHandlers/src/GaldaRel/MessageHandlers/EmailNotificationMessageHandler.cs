/*
 * Sends email notifications queued as EmailNotification records, a type that serves as both
 * contract and data layer. Only the server hook is overridden. It traces the header and the record
 * when trace logging is on, and logs an error and sends nothing for a null record. Otherwise it
 * sends one email per comma-separated address, using the record's subject and body. Any exception
 * goes to HandleException.
 */
using System;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core.Logging;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Sends message notifications via email
    /// </summary>
    [MessageProcessorClass("NOTFN_MSG", "A008110D-5C45-4753-A286-0C88DAD7526A",
                           "Email Notification", "Handles the email notificatiion messages", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.CORE)]
    public class EmailNotificationMessageHandler : QueuedMessageProcessorBase<EmailNotification, EmailNotification>
    {
        #region ctor

        /// <summary>
        /// ctor
        /// </summary>
        public EmailNotificationMessageHandler(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Email Notification")
        {
        }
        #endregion

        #region base overrides
        
        protected override void ServerMessageSpecificProcessing()
        {
            try
            {
                if (Logger.LevelSettings.LogTrace)
                {
                    Logger.Trace(Configuration.LogTargetName, MessageHeader.ToString());
                }
                if (m_ContractObject == null)
                {
                    Logger.Error(Configuration.LogTargetName, "Null email notification Information record");
                }
                else
                {
                    if (Logger.LevelSettings.LogTrace)
                    {
                        Logger.Trace(Configuration.LogTargetName, m_ContractObject.ToString());
                    }
                    // Split keeps spaces and empty entries. Two addresses joined by ", " leave the
                    // second with a leading space, and a trailing comma adds an empty entry that
                    // is still passed to SendEmailMessage. A null EmailAddress throws here and
                    // reaches the catch.
                    string[] tos = m_ContractObject.EmailAddress.Split(new char[] { ',' });
                    foreach (var sendEmail in tos)
                    {
                        SendEmailMessage(sendEmail, m_ContractObject.Subject, m_ContractObject.MessageBody, null, false, string.Empty, string.Empty);
                    }
                }
            }
            catch (Exception exc)
            {
                HandleException(exc, "Failed to Send Email Notification");
            }

         }

        #endregion
    }
}
