/*
 * Sends one SMTP message per call, and fills message templates by literal key replacement.
 */
using System;
using System.Collections.Generic;
using System.Net.Mail;

namespace GalraNo.PatientPortal.Common
{
    public static class EmailUtility
    {
        /// <summary>
        /// This returns false instead of throwing for any failure, such as a null notification, an
        /// address that cannot be parsed, or an SMTP error, so the cause is lost.
        /// </summary>
        public static bool SendEmail(EmailNotification emailNotification)
        {
            try
            {
                MailMessage mailMessage = new MailMessage();

                //From addres value here.
                mailMessage.From = new MailAddress(emailNotification.SenderEmailAddress);
                //Email Subject here
                mailMessage.Subject = emailNotification.MailSubject;
                //Email body here..
                mailMessage.Body = emailNotification.MailContent;

                // Only the host is supplied here, so the port and other client settings come from
                // the SmtpClient defaults or configuration.
                System.Net.Mail.SmtpClient smtpClient = new System.Net.Mail.SmtpClient(emailNotification.Host);

                mailMessage.IsBodyHtml = emailNotification.IsHtmlFormat;

                //Email address to sent to
                mailMessage.To.Add(emailNotification.ReceiverEmailAddress);

                //sending mail
                smtpClient.Send(mailMessage);

            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public static string ReplaceKeyWithValue(string messageContent, Dictionary<string, string> keyValueCollection)
        {
            foreach (KeyValuePair<string, string> kvp in keyValueCollection)
            {
                // Keys are replaced in dictionary order, and each step works on the previous
                // output. Matching is ordinal and case-sensitive; for example, {"{Name}": "Ann"}
                // turns "Hi {Name}" into "Hi Ann". An empty key throws ArgumentException.
                messageContent = messageContent.Replace(kvp.Key, kvp.Value);
            }

            return messageContent;
        }

    }
}
