using System;
using System.Collections.Generic;
using GalraNo.Core.Network;

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>Sends a notice by e-mail (GalraNo.Core.Network.Email) to a list of addresses.</summary>
    public static class Notification
    {
        /// <summary>Sends the notice to each address; false where a send failed (its error is in the exception log).</summary>
        public static bool SendEmailNotification(List<string> to, string fromAddress, string subject, string body, string smtpServer, bool isHtml)
        {
            bool sent = true;
            foreach (string address in to)
            {
                if (string.IsNullOrEmpty(address))
                    continue;
                Email email = new Email();
                email.SMTPServer = smtpServer;
                email.FromAddress = fromAddress;
                email.ToAddress = address;
                email.Send(subject, body, null, isHtml);
                if (!string.IsNullOrEmpty(email.LastErrorMessage))
                    sent = false;
            }
            return sent;
        }
    }
}
