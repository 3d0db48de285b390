/*
 * Reads S/MIME-wrapped attachments from an Exchange inbox and hands their payloads to the PHR
 * document store. GaldaRelServerSMTPScannerConfig holds the mailbox address, user name and
 * password, loading each by name through SetValue and writing them back inside one transaction in
 * Save. Each HandleMessageProcessing run builds an ExchangeService, picks default or explicit
 * credentials, finds the mailbox endpoint through Autodiscover on the configured address, and then
 * calls SaveMailAttachments. That method walks up to ten inbox items, unwraps the pkcs7 file
 * attachments of unread messages, and marks a message read only when none of its XML payloads
 * failed to save.
 */
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Xml;
using System.Xml.Serialization;
using Microsoft.Exchange.WebServices.Autodiscover;
using Microsoft.Exchange.WebServices.Data;
using GalraNo;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.CommServiceObjs.Utility;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.PHR;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Properties;

namespace GalraNo.GaldaRel.Plugins
{
	/// <summary>
	/// Settings for the mail scanner. The three mail properties appear in the property grid under
	/// the SMTP Server Scan category; the remaining settings come from QueueProcessorConfigServer.
	/// </summary>
	[Serializable]
	[QueueProcessorMinDBVersionAttribute]
    [GlobalizedDescriptionAttribute("DescriptionGaldaRelServerSMTPScanner", typeof(GaldaRelServerSMTPScannerConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(GaldaRelServerSMTPScannerConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("NameGaldaRelServerSMTPScanner", typeof(GaldaRelServerSMTPScannerConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelServerSMTPScannerConfig : QueueProcessorConfigServer
    {
        /// <summary>
        /// These fields start null after the parameterless constructor. Save calls Trim on each
        /// one, so a null field throws there, and the catch turns that into a false return.
        /// </summary>
        private string m_ScanEmailAccount;
        private string m_ScanEmailUsername;
        private string m_ScanEmailPassword;

        public GaldaRelServerSMTPScannerConfig()
        {
        }

        public GaldaRelServerSMTPScannerConfig(OdbcDataSource dsn, string instanceId)
            : base(dsn, Resources.NameGaldaRelServerSMTPScanner, instanceId)
        {
        }

        [System.ComponentModel.Category( "SMTP Server Scan" )]
        [System.ComponentModel.Description( "Email Account" )]
        public string ScanEmailAccount
        {
            get { return m_ScanEmailAccount; }
            set { m_ScanEmailAccount = value; }
        }

        [System.ComponentModel.Category( "SMTP Server Scan" )]
        [System.ComponentModel.Description( "Email Username" )]
        public string ScanEmailUsername
        {
            get { return m_ScanEmailUsername; }
            set { m_ScanEmailUsername = value; }
        }

        [System.ComponentModel.Category( "SMTP Server Scan" )]
        [System.ComponentModel.Description( "Email Password" )]
        public string ScanEmailPassword
        {
            get { return m_ScanEmailPassword; }
            set { m_ScanEmailPassword = value; }
        }

        /// <summary>
        /// Matches the setting name after trimming and upper-casing, so " scanEmailUsername" fills
        /// m_ScanEmailUsername, and the value is trimmed before it is stored. Names it does not
        /// know go to the base, whose answer becomes the return value. If anything throws, for
        /// example Trim on a null val, the exception is logged and printed, but the method still
        /// returns true.
        /// </summary>
        protected override bool SetValue(string FldName, string val)
        {
            bool rv = true;
            try
            {
                switch (FldName.Trim().ToUpper())                  
                {
                    case "SCANEMAILACCOUNT":
                        m_ScanEmailAccount = val.Trim();
                        break;

                    case "SCANEMAILUSERNAME":
                        m_ScanEmailUsername = val.Trim();
                        break;

                    case "SCANEMAILPASSWORD":
                        m_ScanEmailPassword = val.Trim();
                        break;
                    default:
                        rv = base.SetValue(FldName, val);
                        break;
                }
            }
            catch (System.Exception ex)
            {  
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, this.LogTargetName);
                Console.WriteLine(UtilityFunctions.RecursiveExceptionMessage(ex));
            }
            return rv;
        }

        /// <summary>
        /// Saves the base settings first, then writes the three mail settings inside a transaction.
        /// Each SaveSetting runs only if everything before it succeeded, so the first failure skips
        /// the rest. The block is completed only when all three were written; otherwise it is
        /// aborted. Any exception makes the method return false.
        /// </summary>
        public override bool Save(ref ClientDatabaseConnection cdb)
        {
            bool rv = true;
            
            try
            {
                rv = base.Save(ref cdb);

                using (TransactionalBlock transBlock = new TransactionalBlock(cdb))
                {
                    if (rv)
                        rv = SaveSetting(ref cdb, "ScanEmailAccount", m_ScanEmailAccount.Trim());

                    if (rv)
                        rv = SaveSetting(ref cdb, "ScanEmailUsername", m_ScanEmailUsername.Trim());

                    if (rv)
                        rv = SaveSetting(ref cdb, "ScanEmailPassword", m_ScanEmailPassword.Trim());

                    if (rv)
                        transBlock.Complete();
                    else
                        transBlock.Abort();
                }
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ShowGUI = false;

                ExceptionHandler.HandleException(ex);
                rv = false;
            }

            return rv;
        }
    }

	[GlobalizedNameAttribute("NameGaldaRelServerSMTPScanner", typeof(GaldaRelServerSMTPScannerConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescriptionAttribute("DescriptionGaldaRelServerSMTPScanner", typeof(GaldaRelServerSMTPScannerConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClassAttribute(typeof(GaldaRelServerSMTPScannerConfig), QueueProcessorScope.ServerProcessor)]
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(GaldaRelServerSMTPScannerConfig), "GalraNo.GaldaRel.Properties.Resources")]
	[QueueProcessorMinDBVersionAttribute]
    public class GaldaRelServerSMTPScanner : QueueProcessorBase<GaldaRelServerSMTPScannerConfig>
    {
        #region Constructor

        /// <summary>
        /// Kept so that SaveMailAttachments can open a separate ClientDatabaseConnection for each
        /// unwrapped attachment.
        /// </summary>
        private OdbcDataSource dSource;

        public GaldaRelServerSMTPScanner(OdbcDataSource dsn, string instanceId)
            : base(dsn, new GaldaRelServerSMTPScannerConfig(dsn, instanceId), Properties.Resources.NameGaldaRelServerSMTPScanner)
        {
            this.dSource = dsn;
        }

        public GaldaRelServerSMTPScanner(OdbcDataSource dsn, GaldaRelServerSMTPScannerConfig config)
            : base(dsn, config, Properties.Resources.NameGaldaRelServerSMTPScanner)
        {
            this.dSource = dsn;
        }
        #endregion Constructor

        #region QueueProcessorBase Overrides

        /// <summary>
        /// Returns an empty string when the run finishes and the exception message when setup
        /// fails, for example when Autodiscover cannot find the mailbox. Errors raised while
        /// reading messages are caught inside SaveMailAttachments and never reach this catch, so
        /// they still yield an empty string.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            string rv = string.Empty;

            try
            {
                ServicePointManager.ServerCertificateValidationCallback = new RemoteCertificateValidationCallback(CertificateValidationCallBack);
                

                ExchangeService service = new ExchangeService(ExchangeVersion.Exchange2007_SP1);
              
                // A null or empty user name makes the service authenticate as the process's
                // current Windows identity. Otherwise the configured user name and password are
                // sent as web credentials.
                service.UseDefaultCredentials = string.IsNullOrEmpty(Config.ScanEmailUsername);
                if (!service.UseDefaultCredentials)
                    service.Credentials = new WebCredentials(Config.ScanEmailUsername, Config.ScanEmailPassword);

                service.TraceEnabled = true;
                service.TraceFlags = TraceFlags.All;

				// Autodiscover sets the service URL from the mailbox address and follows a
				// redirect only if RedirectionUrlValidationCallback approves it. This call must
				// come before SaveMailAttachments, whose calls need that URL.
				service.AutodiscoverUrl(Config.ScanEmailAccount, RedirectionUrlValidationCallback);


                SaveMailAttachments(service);
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                rv = ex.Message;
            }

            return rv;

        }

        private bool RedirectionUrlValidationCallback(string redirectionUrl)
        {
            // The default for the validation callback is to reject the URL.
            bool result = false;

            Uri redirectionUri = new Uri(redirectionUrl);

            // Validate the contents of the redirection URL. In this simple validation
            // callback, the redirection URL is considered valid if it is using HTTPS
            // to encrypt the authentication credentials. 
            if (redirectionUri.Scheme == "https")
            {
                result = true;
            }
            return result;
        }

        /// <summary>
        /// Registered in HandleMessageProcessing as the process-wide ServicePointManager check. Its
        /// return value therefore decides whether any TLS connection the process opens may proceed,
        /// not only the Exchange one.
        /// </summary>
        bool CertificateValidationCallBack(
    object sender,
    System.Security.Cryptography.X509Certificates.X509Certificate certificate,
    System.Security.Cryptography.X509Certificates.X509Chain chain,
    System.Net.Security.SslPolicyErrors sslPolicyErrors)
        {
            
                          
            // If the certificate is a valid, signed certificate, return true.
            if (sslPolicyErrors == System.Net.Security.SslPolicyErrors.None)
            {
                return true;
            }

            // If there are errors in the certificate chain, look at each error to determine the cause.
            if ((sslPolicyErrors & System.Net.Security.SslPolicyErrors.RemoteCertificateChainErrors) != 0)
            {
                if (chain != null && chain.ChainStatus != null)
                {
                    foreach (System.Security.Cryptography.X509Certificates.X509ChainStatus status in chain.ChainStatus)
                    {
                        if ((certificate.Subject == certificate.Issuer) &&
                           (status.Status == System.Security.Cryptography.X509Certificates.X509ChainStatusFlags.UntrustedRoot))
                        {
                            // Self-signed certificates with an untrusted root are valid. 
                            continue;
                        }
                        else
                        {
                            if (status.Status != System.Security.Cryptography.X509Certificates.X509ChainStatusFlags.NoError)
                            {
                                // If there are any other errors in the certificate chain, the certificate is invalid,
                                // so the method returns false.
                                return false;
                            }
                        }
                    }
                }

                // When processing reaches this line, the only errors in the certificate chain are 
                // untrusted root errors for self-signed certificates. These certificates are valid
                // for default Exchange server installations, so return true.
                return true;
            }
            else
            {
                // In all other cases, return false.
                return false;
            }
        }

        /// <summary>
        /// Returns the result of the last ParseAndSavePHRDocument call, so it is false when no XML
        /// payload was handled or an exception was caught. The per-message saved flag, not this
        /// value, decides which messages are marked read.
        /// </summary>
        private bool SaveMailAttachments(ExchangeService service)
        {
            bool rv = false;

            try
            {
                // Only one page of ten items is requested, so a run sees at most ten inbox items.
                // Read messages among them still take up places in that page.
                ItemView view = new ItemView(10);
                SmimeMessage smime;
                FindItemsResults<Item> results = service.FindItems(WellKnownFolderName.Inbox, view);

                if (results != null && results.Items != null && results.Items.Count > 0)
                {

                    foreach (Item item in results.Items)
                    {
                        // Binding with only the id, attachment list, HasAttachments and IsRead is
                        // enough to skip read messages. Unread messages are loaded in full below.
                        EmailMessage message = EmailMessage.Bind(service, item.Id,
                            new PropertySet(BasePropertySet.IdOnly, ItemSchema.Attachments, ItemSchema.HasAttachments, EmailMessageSchema.IsRead));

                        if (!message.IsRead)
                        {
                            // Load brings in the default properties, including Sender, whose
                            // address is used later to build the practice.
                            message.Load();
                            // Stays true unless ParseAndSavePHRDocument returns false for an XML
                            // payload. Skipped attachments and other payloads leave it untouched.
                            bool saved = true;
                            foreach (Attachment attachment in message.Attachments)
                            {
                                // This is a case-sensitive substring test, so
                                // application/pkcs7-mime passes but a type written as PKCS7 does
                                // not. Attachments without a content type are skipped.
                                if (attachment.ContentType != null && attachment.ContentType.ToString().Contains("pkcs7"))
                                {

                                    // Item attachments fail this test and are skipped, since only
                                    // a FileAttachment exposes raw bytes to unwrap.
                                    if (attachment is FileAttachment)
                                    {
                                        FileAttachment fileAttachment = attachment as FileAttachment;
                                        fileAttachment.Load();
                                        smime = new SmimeMessage(fileAttachment.Content);
                                        if (fileAttachment.Content != null)
                                        {
                                            // Each payload opens its own connection, and the
                                            // finally disposes it even when parsing or saving
                                            // throws.
                                            ClientDatabaseConnection cdb = new ClientDatabaseConnection(dSource, true);
                                            try
                                            {
                                                // Lowercasing makes the test case-insensitive, so
                                                // Summary.XML qualifies. Any other name opens and
                                                // disposes a connection without saving anything.
                                                if (smime.AttachmentName.ToLower().Contains("xml"))
                                                {
                                                    // Deserializing to XmlDocument requires well-formed
                                                    // XML. A parse error escapes to the outer catch and
                                                    // ends the whole scan, leaving this message and the
                                                    // remaining items unprocessed.
                                                    XmlSerializer serializer = new XmlSerializer(typeof(System.Xml.XmlDocument));

                                                    MemoryStream memStream = new MemoryStream(smime.Attachment);
                                                    System.Xml.XmlDocument sendDoc = (XmlDocument)serializer.Deserialize(memStream);

                                                    // The practice is built from the sender's email
                                                    // address and an empty string, and its PracticeId is
                                                    // what the document is saved against.
                                                    GaldaRelPractice practice = new GaldaRelPractice(cdb, message.Sender.Address, "");

                                                    // The document is passed on as an InnerXml string,
                                                    // together with the practice id and a fixed
                                                    // identifier. A false result keeps this message
                                                    // unread for the next run.
                                                    rv = PHRDocument.ParseAndSavePHRDocument(cdb, practice.PracticeId, sendDoc.InnerXml, "86394DC1-1E40-4505-9683-DE0F4658004C");
                                                    if (!rv)
                                                        saved = false;
                                                }
                                            }
                                            finally
                                            {
                                                if (cdb != null)
                                                    cdb.Dispose();
                                            }
                                        }
                                        else
                                        {
                                            ClientDatabaseConnection cdb = new ClientDatabaseConnection(dSource, true);
                                            try
                                            {
                                                PHRDocument.SavePHRPDFDocument(smime.Attachment, cdb, message.Sender.Address, "");
                                            }
                                            finally
                                            {
                                                if (cdb != null)
                                                    cdb.Dispose();
                                            }
                                        }
                                    }
                                }
                            }

                            // A message whose XML saves all succeeded, or that had no matching
                            // attachment at all, is marked read and will not be scanned again.
                            // Otherwise it stays unread and is retried on the next run.
                            if (saved)
                            {
                                message.IsRead = true;
                                // AutoResolve lets the server settle a conflicting change instead
                                // of failing the update of the read flag.
                                message.Update(ConflictResolutionMode.AutoResolve);
                            }
                            Console.WriteLine(item.Subject);
                        }

                    }
                }
                else
                {
                    Console.WriteLine("no items");
                }
            }
            catch (System.Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }
            Console.ReadLine();
            return rv;

        #endregion QueueProcessorBase Overrides
        }
    }
}
