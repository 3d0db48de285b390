using System;

namespace GalraNo.NextMD.Messages
{
    /// <summary>
    /// A failure a queue processor reports by e-mail (QueueProcessorBase.SendEmailMessage): the message it
    /// concerns, the subject and the error text, and the day it happened.
    /// </summary>
    [Serializable]
    public class EmailNotification
    {
        public EmailNotification()
        {
            MessageID = Subject = ErrorMessage = MessageDate = string.Empty;
        }

        public string MessageID { get; set; }

        public string Subject { get; set; }

        public string ErrorMessage { get; set; }

        public string MessageDate { get; set; }

        /// <summary>The addresses to send to, comma separated.</summary>
        public string EmailAddress { get; set; }

        public string MessageBody { get; set; }

        /// <summary>As the data layer of its queued-message handler (nothing to keep).</summary>
        public EmailNotification(GalraNo.GaldaRel.Contracts.ISession session, GalraNo.GaldaRel.Contracts.IConfigurationProvider configProvider,
            GalraNo.GaldaRel.Contracts.ISessionProvider sessionState)
            : this()
        { }
    }
}
