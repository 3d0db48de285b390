/*
 * SMTP client interface with settable server, port, timeout, credentials, credential flag and
 * delivery method, plus Send for one MailMessage.
 */
using System;
using System.Net;
using System.Net.Mail;

namespace GalraNo.PatientPortal.Common
{
   public interface ISmtpClient
   {
      string Host
      {
         get;
         set;
      }
      int Port
      {
         get;
         set;
      }
      TimeSpan Timeout
      {
         get;
         set;
      }
      ICredentialsByHost Credentials
      {
         get;
         set;
      }
      bool UserDefaultCredentials
      {
         get;
         set;
      }
      SmtpDeliveryMethod DeliveryMethod
      {
         get;
         set;
      }
      void Send(MailMessage message);
   }
}
