/*
 * Builds and sends one plain email per call through System.Net.Mail, using addresses and server
 * settings stored on the instance by its properties. Each Send overload checks that the body is
 * not blank, builds a MailMessage, records the subject and body for ToString, picks a host and
 * sends. None of them rethrows a failure: the exception text goes into LastErrorMessage and the
 * exception goes to the shared ExceptionHandler with its GUI turned off. Callers should set the
 * properties first, then call Send and read LastErrorMessage afterwards.
 */
using System;
using System.Text;
using System.Net.Mail;

namespace GalraNo.Core.Network
{
    public class Email
    {
        private bool m_UseTLS;
        private string m_smtpServer = String.Empty;
        private string m_fromAddress = String.Empty;
        private string m_FromAddressDisplayName = String.Empty;
        private string m_toAddress = String.Empty;
        private string m_CCAddress = String.Empty;
        private string m_BCCAddress = String.Empty;
        private string m_LastErrorMessage = String.Empty;
        private string m_Subject = String.Empty;
        private string m_Body = String.Empty;
        private string m_TLSCertname = String.Empty;
        /// <summary>
        /// The port is kept as text and only parsed to a number inside the five-argument Send.
        /// </summary>
        private string m_smtpPort = String.Empty;
        private string m_smtpUserName = String.Empty;
        private string m_smtpPwd = String.Empty;

        public Email()
        {
            m_smtpServer = String.Empty;
            m_fromAddress = String.Empty;
            // The default sender display name is used by every overload unless it is replaced
            // through FromAddressDisplayName.
            m_FromAddressDisplayName = "NextMD Notifications";
            m_toAddress = String.Empty;
            m_CCAddress = String.Empty;
            m_BCCAddress = String.Empty;

            m_LastErrorMessage = String.Empty;
            m_Subject = String.Empty;
            m_Body = String.Empty;
            m_TLSCertname = String.Empty;
            m_UseTLS = false;

            m_smtpPort = String.Empty;
            m_smtpUserName = String.Empty;
            m_smtpPwd = String.Empty;
        }

        /// <summary>
        /// Copies every field, including the credentials and the last error, so the copy can send
        /// on its own. Strings are immutable, so sharing them between the two instances is
        /// harmless.
        /// </summary>
        public Email(Email src)
        {
            m_smtpServer = src.m_smtpServer;
            m_fromAddress = src.m_fromAddress;
            m_FromAddressDisplayName = src.m_FromAddressDisplayName;
            m_toAddress = src.m_toAddress;
            m_CCAddress = src.m_CCAddress;
            m_BCCAddress = src.m_BCCAddress;

            m_LastErrorMessage = src.m_LastErrorMessage;
            m_Subject = src.m_Subject;
            m_Body = src.m_Body;
            m_UseTLS = src.m_UseTLS;
            m_TLSCertname = src.m_TLSCertname;

            m_smtpPort = src.m_smtpPort;
            m_smtpUserName = src.m_smtpUserName;
            m_smtpPwd = src.m_smtpPwd;
        }

        public string SMTPServer
        {
            set { m_smtpServer = value; }
            get { return m_smtpServer; }
        }

        public string FromAddress
        {
            set { m_fromAddress = value; }
            get { return m_fromAddress; }
        }

        public string FromAddressDisplayName
        {
            set { m_FromAddressDisplayName = value; }
            get { return m_FromAddressDisplayName; }
        }

        public string ToAddress
        {
            set { m_toAddress = value; }
            get { return m_toAddress; }
        }

        public string ToCCAddress
        {
            set { m_CCAddress = value; }
            get { return m_CCAddress; }
        }

        public string ToBCCAddress
        {
            set { m_BCCAddress = value; }
            get { return m_BCCAddress; }
        }

        /// <summary>
        /// Read-only. It is overwritten only when a Send fails and is never cleared, so after a
        /// later successful send it still holds the older error.
        /// </summary>
        public string LastErrorMessage
        {
            get { return m_LastErrorMessage; }
        }

        /// <summary>
        /// Body and Subject are filled by Send just before the message goes out, so they keep their
        /// values even when the send then fails.
        /// </summary>
        public string Body
        {
            get { return m_Body; }
        }

        public string Subject
        {
            get { return m_Subject; }
        }

        public bool UseTLS
        {
            get { return m_UseTLS; }
            set { m_UseTLS = value; }
        }

        public string TLSCertificateName
        {
            get { return m_TLSCertname; }
            set { m_TLSCertname = value; }
        }

        public string SMTPPort
        {
            get { return m_smtpPort; }
            set { m_smtpPort = value; }
        }

        public string SMTPUserName
        {
            get { return m_smtpUserName; }
            set { m_smtpUserName = value; }
        }

        public string SMTPPwd
        {
            get { return m_smtpPwd; }
            set { m_smtpPwd = value; }
        }

        /// <summary>
        /// Sends with optional CC, BCC and TLS, plus a client certificate when one is named. Port
        /// and credentials are not applied here.
        /// </summary>
        [STAThread]
        public void Send(string psSubject, string psBody)
        {
            // Trim runs before the try block, so a null body throws to the caller instead of being
            // recorded. A body made only of whitespace, such as "  ", sends nothing and leaves
            // LastErrorMessage unchanged.
            if (String.IsNullOrEmpty(psBody.Trim()))
            {
                return;
            }

            MailMessage objM = new MailMessage();
            try
            {
                // MailAddress throws FormatException for an empty or malformed To address. The
                // catch block then records the error.
                objM.To.Add(new MailAddress(ToAddress));
                if (String.IsNullOrEmpty(FromAddress))
                {
                    // This overload writes the fallback sender into the FromAddress property, so
                    // it stays on the instance for later calls. The other overloads use the
                    // fallback only for the current message.
                    FromAddress = "noreply@mailer.example";
                }
                objM.From = new MailAddress(FromAddress, m_FromAddressDisplayName);
                objM.Subject = psSubject;
                objM.Body = psBody;

                if (!String.IsNullOrEmpty(ToCCAddress))
                {
                    objM.CC.Add(new MailAddress(ToCCAddress));
                }

                if (!String.IsNullOrEmpty(ToBCCAddress))
                {
                    objM.Bcc.Add(new MailAddress(ToBCCAddress));
                }

                this.m_Subject = psSubject;
                this.m_Body = psBody;

                // SMTPServer starts as an empty string, so this branch is skipped only when a
                // caller sets it to null. The throw below sends that case through the same catch
                // block as any other failure.
                if (SMTPServer != null)
                {
                    SmtpClient smtpClient = new SmtpClient();

                    // A new SmtpClient takes its host from the application's mailSettings
                    // configuration when one is present. SMTPServer is used only when that
                    // configured host is empty.
                    if (string.IsNullOrEmpty(smtpClient.Host))
                    {
                        smtpClient.Host = SMTPServer;
                    }


                    if (m_UseTLS)
                    {
                        smtpClient.EnableSsl = m_UseTLS;
                        if (!string.IsNullOrEmpty(m_TLSCertname))
                        {
                            // This X509Certificate constructor reads a certificate file, so
                            // TLSCertificateName is treated as a file path. A missing file throws
                            // and is recorded in the catch block.
                            System.Security.Cryptography.X509Certificates.X509Certificate cert = new System.Security.Cryptography.X509Certificates.X509Certificate(m_TLSCertname);
                            smtpClient.ClientCertificates.Add(cert);
                        }
                    }

                    smtpClient.Send(objM);
                }
                else
                {
                    throw new Exception("No SMTP Mail Server Specified!");
                }
            }
            catch (Exception ex)
            {
                // RecursiveExceptionMessage is given the whole exception, so any inner exceptions,
                // such as a socket error inside SmtpException, can be part of the stored text.
                this.m_LastErrorMessage = GalraNo.NextMD.UtilityFunctions.RecursiveExceptionMessage(ex);

                //Set ShowGUI to false for these Exceptions as no GUI will be available to show the message in
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                // The exception is handed over and not rethrown. Callers learn of a failure only
                // through LastErrorMessage. ShowGUI is a static setting, so setting it to false
                // affects later handling elsewhere as well.
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
            finally
            {
                objM = null;
            }
        }

        /// <summary>
        /// Adds file attachments and an HTML flag to the first overload's steps. UseTLS, the
        /// certificate, the port and the credentials are not applied. The message is disposed in
        /// finally, which also releases the attachment streams.
        /// </summary>
        [STAThread]
        public void Send(string psSubject, string psBody, string[] fileattachments, bool IsBodyHTML)
        {
            if (String.IsNullOrEmpty(psBody.Trim()))
            {
                return;
            }

            // Nothing assigns sSection, so the stored error text is just the exception message.
            string sSection = string.Empty;
            MailMessage objM = null;

            try
            {
                objM = new MailMessage();

                objM.To.Add(new MailAddress(ToAddress));
                objM.From = new MailAddress(string.IsNullOrEmpty(FromAddress) ? "noreply@mailer.example" : FromAddress, m_FromAddressDisplayName);
                objM.Subject = psSubject;
                objM.Body = psBody;

                if (!String.IsNullOrEmpty(ToCCAddress))
                {
                    objM.CC.Add(new MailAddress(ToCCAddress));
                }

                if (!String.IsNullOrEmpty(ToBCCAddress))
                {
                    objM.Bcc.Add(new MailAddress(ToBCCAddress));
                }

                objM.IsBodyHtml = IsBodyHTML;

                if (fileattachments != null)
                {
                    foreach (string file in fileattachments)
                    {
                        // Attachment opens the file right away, so a missing path throws before
                        // any network work. Any attachments added before it are released when objM
                        // is disposed.
                        objM.Attachments.Add(new Attachment(file));
                    }
                }

                this.m_Subject = psSubject;
                this.m_Body = psBody;

                if (SMTPServer != null)
                {
                    SmtpClient smtpClient = new SmtpClient();

                    // Same host choice as the first overload, in stages. A configured host of
                    // "smtp.internal" is kept, and a null or whitespace-only host is replaced by
                    // SMTPServer.
                    if (smtpClient.Host == null)
                    {
                        smtpClient.Host = SMTPServer;
                    }

                    if (smtpClient.Host.Trim() == "")
                    {
                        smtpClient.Host = SMTPServer;
                    }

                    if (smtpClient.Host.Trim() == "")
                    {
                        smtpClient.Host.Insert(0, SMTPServer);
                    }

                    smtpClient.Send(objM);
                }
                else
                {
                    throw new Exception("No SMTP Mail Server Specified!");
                }
            }
            catch (Exception ex)
            {
                this.m_LastErrorMessage = sSection;
                this.m_LastErrorMessage += GalraNo.NextMD.UtilityFunctions.RecursiveExceptionMessage(ex);

                //Set ShowGUI to false for these Exceptions as no GUI will be available to show the message in
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
            finally
            {
                if (objM != null)
                {
                    objM.Dispose();
                }
                objM = null;
            }
        }

        /// <summary>
        /// Extends the attachment overload with a port and optional credentials.
        /// </summary>
        [STAThread]
        public void Send(string psSubject, string psBody, string[] fileattachments, bool IsBodyHTML, bool useClientSMTP)
        {
            if (String.IsNullOrEmpty(psBody.Trim()))
            {
                return;
            }

            string sSection = string.Empty;
            MailMessage objM = null;

            try
            {
                objM = new MailMessage();

                objM.To.Add(new MailAddress(ToAddress));
                objM.From = new MailAddress(string.IsNullOrEmpty(FromAddress) ? "noreply@mailer.example" : FromAddress, m_FromAddressDisplayName);
                objM.Subject = psSubject;
                objM.Body = psBody;

                if (!String.IsNullOrEmpty(ToCCAddress))
                {
                    objM.CC.Add(new MailAddress(ToCCAddress));
                }

                if (!String.IsNullOrEmpty(ToBCCAddress))
                {
                    objM.Bcc.Add(new MailAddress(ToBCCAddress));
                }

                objM.IsBodyHtml = IsBodyHTML;

                if (fileattachments != null)
                {
                    foreach (string file in fileattachments)
                    {
                        objM.Attachments.Add(new Attachment(file));
                    }
                }

                this.m_Subject = psSubject;
                this.m_Body = psBody;

                if (SMTPServer != null)
                {
                    SmtpClient smtpClient = new SmtpClient();

                    if (smtpClient.Host == null)
                    {
                        smtpClient.Host = SMTPServer;
                    }

                    if (smtpClient.Host.Trim() == "")
                    {
                        smtpClient.Host = SMTPServer;
                    }

                    if (smtpClient.Host.Trim() == "")
                    {
                        smtpClient.Host.Insert(0, SMTPServer);
                    }

                    if (!string.IsNullOrEmpty(SMTPPort))
                    {
                        // Convert.ToInt32 turns "587" into 587. Non-numeric text such as "abc"
                        // throws FormatException, which ends up in LastErrorMessage. A value of
                        // zero or outside the valid port range is rejected by the Port setter.
                        smtpClient.Port = Convert.ToInt32(SMTPPort);
                    }

                    // Credentials, and SSL along with them, are set only when a user name is
                    // given. If SMTPUserName is empty, UseTLS has no effect here and the
                    // connection is made anonymously.
                    if (!string.IsNullOrEmpty(SMTPUserName))
                    {
                        if (m_UseTLS)
                        {
                            smtpClient.EnableSsl = true;
                        }
                        // A null SMTPPwd is passed straight to NetworkCredential.
                        smtpClient.Credentials = new System.Net.NetworkCredential(SMTPUserName, SMTPPwd);
                    }

                    smtpClient.Send(objM);
                }
                else
                {
                    throw new Exception("No SMTP Mail Server Specified!");
                }
            }
            catch (Exception ex)
            {
                this.m_LastErrorMessage = sSection;
                this.m_LastErrorMessage += GalraNo.NextMD.UtilityFunctions.RecursiveExceptionMessage(ex);

                //Set ShowGUI to false for these Exceptions as no GUI will be available to show the message in
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
            finally
            {
                if (objM != null)
                {
                    objM.Dispose();
                }
                objM = null;
            }
        }

        /// <summary>
        /// Formats the server, the addresses, and the subject and body from the last Send attempt.
        /// The port, user name and password are left out, so the text can be logged without them.
        /// </summary>
        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("SMTP Server : {0}\r\n", this.SMTPServer);
            sb.AppendFormat("To Email : {0}\r\n", this.ToAddress);
            sb.AppendFormat("To CC Email : {0}\r\n", this.ToCCAddress);
            sb.AppendFormat("To BCC Email : {0}\r\n", this.ToBCCAddress);
            sb.AppendFormat("From Email : {0}\r\n", this.FromAddress);
            sb.AppendFormat("\r\nSubject : {0}\r\n", this.Subject);
            sb.Append(this.Body);
            return sb.ToString();
        }
    }
}
