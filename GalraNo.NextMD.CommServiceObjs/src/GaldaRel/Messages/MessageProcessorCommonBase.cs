using System;
using System.Collections.Generic;
using System.Collections;
using System.Diagnostics;
using System.Text;

using GalraNo.Core.Data;
using GalraNo.Core.Network;
using GalraNo.Core.CoreRE3;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Versioning;
using GalraNo.GaldaRel.Transport;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Clinic;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.RoutingEngine;
using GalraNo.GaldaRel.Core.Guardian;
using GalraNo.GaldaRel.Guardian;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Communication;

namespace GalraNo.GaldaRel.Messages
{
    public delegate void PublishStatusMessage(MessageProcessorStatusMsg message);

    /// <summary>
    /// This is a common base class for processing messages and acts as a template 
    /// [Template Method Pattern] for derived message handler classes
    /// </summary>
    public abstract class MessageProcessorCommonBase<tMessageHeader> : iMessageProcessor, iQueuedMessageProcessor, IDisposable
    {
        public event PublishStatusMessage    OnStatusMessage;

        protected   tMessageHeader          MessageHeader;                                              // concreate object of message box
        protected   iQueueProcessorConfig   Configuration;                                              // current configuration structure
        protected   string                  m_LastErrorMessage      = string.Empty;                     // last exception message
        protected   string                  m_InformationMessage    = string.Empty;                     // any Information message
        protected   string                  m_MessageTypeName       = "Unknown Message" ;               // Name of message Handler - for printing debug info only
        private     bool                    m_IsPartOfBulkMessage   = false;                            // is part of a bulk message (default message handler to false - set in constuctor)
        private     bool                    m_YieldProcessorToNextMessage = false;                      // should unfinished processing continue with next available message
        protected   bool                    m_UpdateProcessAttemptCount = true;                        // should be update message process attempt count field
        protected   int                     m_StartTime;                                                // start msg processing time
        protected   iQueueProcessor         m_ParentProcessor;
        protected   MessageHandlerDictionary _ParentHandlerList;

        public MessageProcessorCommonBase()
        {
            //
            // common inilization settings
            // derived classes always call this base constructor
            //
            Configuration = null;

            //
            // inilize variables
            //
            m_LastErrorMessage = string.Empty;
            m_InformationMessage = string.Empty;
            m_MessageTypeName = "Unknown Message";
            m_IsPartOfBulkMessage = false;
            m_YieldProcessorToNextMessage = false;
            m_UpdateProcessAttemptCount = true;
            m_StartTime = Environment.TickCount;
        }

        /// <summary>
        /// Both the configuration and the header are stored as references; later changes to the
        /// caller's variables are not seen, but changes to the objects themselves are.
        /// </summary>
        public MessageProcessorCommonBase(ref iQueueProcessorConfig cfg, ref tMessageHeader msg, bool isPartOfBulkMessage)
            : this() // call default constructure above
        {
            //
            // Instantiate the message of type [tMessageHeader]
            // Copy the configuration data to local struct [m_Configuration]
            //
            this.Configuration = cfg;
            this.MessageHeader = msg;
            this.m_MessageTypeName = "Default Message Handler";
            this.m_IsPartOfBulkMessage = isPartOfBulkMessage;
            this.m_YieldProcessorToNextMessage = false;
            this.m_UpdateProcessAttemptCount = true;
            this.m_StartTime = Environment.TickCount;
            m_LastErrorMessage = string.Empty;
            m_InformationMessage = string.Empty;
        }


        public MessageProcessorCommonBase(ref iQueueProcessorConfig cfg, ref tMessageHeader msg, bool isPartOfBulkMessage, string MessageTypeName)
            : this() // call default constructure above
        {
            //
            // Instantiate the message of type [tMessageHeader]
            // Copy the configuration data to local struct [m_Configuration]
            //
            this.Configuration = cfg;
            this.MessageHeader = msg;
            this.m_MessageTypeName = MessageTypeName;
            this.m_IsPartOfBulkMessage = isPartOfBulkMessage;
            this.m_YieldProcessorToNextMessage = false;
            this.m_UpdateProcessAttemptCount = true;
            this.m_LastErrorMessage = string.Empty;
            this.m_InformationMessage = string.Empty;
            this.m_StartTime = Environment.TickCount;
        }

        /// <summary>
        /// The finalizer calls Dispose(true) as the public Dispose does; Dispose only sets the
        /// flag, so repeated calls have no effect.
        /// </summary>
        ~MessageProcessorCommonBase()
        {
            Dispose(true);
        }

        #region IDisposable Members

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion

        bool disposed = false;
        protected void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
            }

            disposed = true;
        }

        #region IMessageProcessor Members

        /// <summary>
        /// exception message to be returned to log.
        /// </summary>
        public string LastErrorMsg
        {
            get
            {
                return m_LastErrorMessage;
            }
        }

        /// <summary>
        /// information message that can be returned to log.
        /// </summary>
        public string InformationMessage
        {
            get
            {
                return m_InformationMessage;
            }
        }

        /// <summary>
        /// if true the our message is broken up into *many* messages for contigious processing
        /// ie. 1 msg to be processed as many msgs separately
        /// inorder to improve latency and througput
        /// </summary>
        public bool YieldToNextMessage
        {
            get
            {
                return this.m_YieldProcessorToNextMessage;
            }
            set
            {
                this.m_YieldProcessorToNextMessage = value;
            }
        }

        /// <summary>
        /// Total ticks processing thie message
        /// </summary>
        public int TotalProcessingTime
        {
            get
            {
                // TickCount wraps about every 24.9 days, but int subtraction still gives the right
                // elapsed time for spans under that length.
                return Environment.TickCount - m_StartTime;
            }
        }

        public bool IsPartOfBulkMessage
        {
            get
            {
                return m_IsPartOfBulkMessage;
            }
        }

        public MessageHandlerDictionary ParentHandlerList
        {
            get
            {
                return this._ParentHandlerList;
            }
            set
            {
                this._ParentHandlerList = value;
            }
        }

        public iQueueProcessor ParentProcessor
        {
            get
            {
                return this.m_ParentProcessor;
            }
            set
            {
                this.m_ParentProcessor = value;
            }
        }

        /// <summary>
        /// Client Side Msg processing
        /// Base class stub for client side message processing of messages.  This method is called abstractly by a Messaging Queue Proceesor 
        /// when a message is picked off a message queue.  The Message Queue processor will attempt to process this message several 
        /// times (based on processor settings) if this method should return false.  Once processing has completed successfully the message queue processor will 
        /// call the ProcessMsg() method again until this method should return false.  At any time an Error Message can be sent to the GUI by setting the m_LastErrorMessage string
        /// </summary>
        /// <returns>True is successful, False if should message retry processes later.</returns>
        public virtual bool ProcessMessageClient()
        {
            return ProcessMessageClient(true);
        }

        /// <summary>
        /// This calls the same path as ProcessMessageClient, so no separate transaction handling
        /// happens here.
        /// </summary>
        public virtual bool ProcessMessageClientNoTransaction()
        {
            return ProcessMessageClient(true);
        }

        /// <summary>
        /// Clinet Side Msg processing
        /// Set and Manages default message message handling procedures
        /// hanlde common operations for message teardown (dropping db tables, reading atachments, logging, etc)
        /// and calls a virtual function for message type specific handlering
        /// </summary>
        /// <param name="deleteMessageAfterProcessing">should the message be deleted from the queue after processing</param>
        /// <returns></returns>
        protected virtual bool ProcessMessageClient(bool deleteMessageAfterProcessing)
        {
            bool l_ReturnValue = true;

            try
            {
                //
                // First process the message attached file if any exsist
                //
                l_ReturnValue = ClientProcessFileAttachment();
                // Message-specific work runs only when the attachment step succeeded; its own
                // result is not checked, so only an exception can fail it.
                if (l_ReturnValue)
                {
                    //
                    // Second process this message
                    //
                    ClientMessageSpecificProcessing();
                }
            }
            catch (Exception ex)
            {
                this.HandleException(ex, "ProcessMessageClient");
                l_ReturnValue = false;
            }
            finally
            {
                // The outcome is recorded even when processing throws, using a fresh connection;
                // if this constructor or the post-processing throws, the exception leaves the
                // method because this finally has no catch of its own.
                using (ClientDatabaseConnection l_CD = new ClientDatabaseConnection(this.Configuration.DSNEntry, ((OdbcDataSourceEntry)this.Configuration.DSNEntry).IsPortalServerDB , this.Configuration.LogTargetName))
                {
                    if (l_ReturnValue)
                        PostProcessClientMessage(l_CD, true, string.Format("Sucessfully Processed {0}  ", m_MessageTypeName), deleteMessageAfterProcessing);
                    else
                        PostProcessClientMessage(l_CD, false, m_LastErrorMessage + "\n" + this.LastErrorMsg, deleteMessageAfterProcessing); 
                }
            }
            return l_ReturnValue;
        }

        /// <summary>
        /// Server Side Msg processing
        /// Base class stub for client side message processing of messages.  This method is called abstractly by a Messaging Queue Proceesor 
        /// when a message is picked off a message queue.  The Message Queue processor will attempt to process this message several 
        /// times (based on processor settings) if this method should return false.  Once processing has completed successfully the message queue processor will 
        /// call the ProcessMsg() method again until this method should return false.  At any time an Error Message can be sent to the GUI by setting the m_LastErrorMessage string
        /// </summary>
        /// <returns>True is successful, False if should message retry processes later.</returns>
        public virtual bool ProcessMessageServer()
        {
            return ProcessMessageServer(true, true);
        }

        /// <summary>
        /// Server Side Msg processing
        /// Set and Manages common message tear down and error handling procedures for message types
        /// </summary>
        /// <param name="deleteMessageAfterProcessing">should the message be deleted from the queue after processing</param>
        /// <param name="useWrapperTrans">should the message be wrapped within a transaction</param>
        /// <returns></returns>
        protected virtual bool ProcessMessageServer(bool deleteMessageAfterProcessing, bool useWrapperTrans)
        {
            bool l_ReturnValue = true;

            // The outer catch covers failures while recording the outcome, so this method returns
            // false instead of throwing.
            try
            {
                try
                {
                    // Unlike the client path, message-specific work runs even when the attachment
                    // step returns false, and the final result still follows the attachment
                    // result.
                    l_ReturnValue = ServerProcessFileAttachment();
                    ServerMessageSpecificProcessing();
                }
                catch (Exception ex)
                {
                    this.HandleException(ex, "ProcessMessageServer");
                    l_ReturnValue = false;
                }
                finally
                {
                    //
                    // Now mark message as success or faliure
                    //
                    using (ClientDatabaseConnection l_CD = new ClientDatabaseConnection(this.Configuration.DSNEntry, ((OdbcDataSourceEntry)this.Configuration.DSNEntry).IsPortalServerDB, this.Configuration.LogTargetName))
                    {
                        if (l_ReturnValue)
                            PostProcessServerMessage(l_CD, true, string.Format("Sucessfully Processed {0}  ", m_MessageTypeName), deleteMessageAfterProcessing);
                        else
                            PostProcessServerMessage(l_CD, false, m_LastErrorMessage + "\n" + this.LastErrorMsg, deleteMessageAfterProcessing); 
                    }
                }
            }
            //
            // Log any failure in marking message as successful or not
            //
            catch (Exception ex)
            {
                this.HandleException(ex, "ProcessMessageServer");
                l_ReturnValue = false;
            }
            return l_ReturnValue;
        }

        /// <summary>
        /// Base class stub for client side message specific processing.
        /// Clients should override this function if to implement any messages specific processing
        /// Called by the MessageProcessorCommonBase<tMessageHeader> ProcessMsgClient method
        /// </summary>
        /// <returns>false if processing should fail</returns>
        protected virtual void ClientMessageSpecificProcessing()
        {
            throw new System.NotImplementedException("Abstract Base class method 'ClientMessageSpecificProcessing' not implemented ");
        }

        /// <summary>
        /// Base class stub for client side message specific processing.
        /// Clients should override this function if to implement any messages specific processing
        /// Called by the MessageProcessorCommonBase<tMessageHeader> ProcessMsgClient method
        /// </summary>
        /// <returns>false if processing should fail</returns>
        protected virtual bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            throw new System.NotImplementedException("Abstract Base class method 'ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)' not implemented ");
        }

        /// <summary>
        /// Base class stub for server side message specific processing.
        /// Clients should override this function if to implement any messages specific processing
        /// Called by the MessageProcessorCommonBase<tMessageHeader> ProcessMsgClient method
        /// </summary>
        /// <returns>false if processing should fail</returns>
        protected virtual void ServerMessageSpecificProcessing()
        {
            throw new System.NotImplementedException("Abstract Base class method 'ServerMessageSpecificProcessing' not implemented ");
        }

        /// <summary>
        /// Base class stub for server side message specific processing.
        /// Clients should override this function if to implement any messages specific processing
        /// Called by the MessageProcessorCommonBase<tMessageHeader> ProcessMsgClient method
        /// </summary>
        /// <returns>false if processing should fail</returns>
        protected virtual bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            throw new System.NotImplementedException("Abstract Base class method 'ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)' not implemented ");
        }

        /// <summary>
        /// Base class stub for server side message attachment file processing.
        /// Clients that use file attachments of this Message type should override this function
        /// Called by the MessageProcessorCommonBase<tMessageHeader> ProcessMsgClient method
        /// </summary>
        /// <returns>false if processing should fail, true if no file attachment or sucessful attachment processing</returns>
        protected virtual bool ServerProcessFileAttachment()
        {
            throw new System.NotImplementedException("Abstract Base class method 'ServerProcessFileAttachment' not implemented ");
        }

        /// <summary>
        /// Base class stub for client side message attachment file processing.
        /// Clients that use file attachments of this Message type should override this function
        /// Called by the MessageProcessorCommonBase<tMessageHeader> ProcessMsgClient method
        /// </summary>
        /// <returns>false if processing should fail, true if no file attachment or sucessful attachment processing</returns>
        protected virtual bool ClientProcessFileAttachment()
        {
            throw new System.NotImplementedException("Abstract Base class method 'ServerProcessFileAttachment' not implemented ");
        }

        protected bool SendEmailMessage(string email, string subject, string body)
        {
            return SendEmailMessage(email, subject, body, null, false);
        }


        /// <summary>
        /// Sends one e-mail using the configured SMTP server and sender, with the debug address as
        /// BCC. Returns true when e-mail is disabled or the send succeeds.
        /// </summary>
        protected bool SendEmailMessage(string email, string subject, string body, string[] fileattachments, bool IsHtmlMessage)
        {
            bool l_ReturnValue = true;

            string prevErrMsg;
            try
            {
                // The configuration is cast to the server config type, so this method only works
                // with a server configuration; a client config throws here and the call returns
                // false.
                if (((QueueProcessorConfigServer)this.Configuration).DisableEmail)
                    return l_ReturnValue;

                Email l_Email = new Email();

                l_Email.SMTPServer = ((QueueProcessorConfigServer)this.Configuration).EmailServer;
                l_Email.FromAddress = ((QueueProcessorConfigServer)this.Configuration).SMTPFromEMAILAddress;
                l_Email.ToAddress = email;
                l_Email.ToBCCAddress = ((QueueProcessorConfigServer)this.Configuration).SMTPDebugCCEmail;

                //
                // Send Email
                //
                Logger.Trace(this.Configuration.LogTargetName, "-----------------------------------------------------------------");
                Logger.Trace(this.Configuration.LogTargetName, "Sending Email Notification to : " + email);
                Logger.Trace(this.Configuration.LogTargetName, "SMTP Server : " + l_Email.SMTPServer);
                Logger.Trace(this.Configuration.LogTargetName, subject);
                Logger.Trace(this.Configuration.LogTargetName, body);
                Logger.Trace(this.Configuration.LogTargetName, "-----------------------------------------------------------------");

                l_Email.Send(subject, body, fileattachments, IsHtmlMessage);
                
                // Email.Send reports failure through LastErrorMessage instead of throwing, so a
                // non-empty message is turned into an exception to share the catch path.
                if (l_Email.LastErrorMessage != "")
                    throw new Exception(l_Email.LastErrorMessage);

                Logger.Info(this.Configuration.LogTargetName, "Send Email Error Message : " + l_Email.LastErrorMessage);
            }
            catch (Exception ex)
            {
                // The previous error text is put back after logging, so a failed e-mail never
                // replaces the error that describes the message's own processing.
                prevErrMsg = m_LastErrorMessage;
                this.HandleException(ex, "SendEmailMessage");
                this.m_LastErrorMessage = prevErrMsg;
                l_ReturnValue = false;
            }
            return l_ReturnValue;
        }

        protected bool SendEmailMessage(string email, string subject, string body, string[] fileattachments, bool IsHtmlMessage, string fromEmail, string fromEmailAlias)
        {
            bool l_ReturnValue = true;

            string prevErrMsg;
            try
            {
                if (((QueueProcessorConfigServer)this.Configuration).DisableEmail)
                    return l_ReturnValue;

                Email l_Email = new Email();

                // Sender resolution order: the caller's address, then the configured SMTP sender,
                // then a fixed no-reply address.
                if (String.IsNullOrEmpty(fromEmail))
                {
                    fromEmail = ((QueueProcessorConfigServer)this.Configuration).SMTPFromEMAILAddress;
                }
                if (String.IsNullOrEmpty(fromEmail))
                {
                    fromEmail = "noreply@portal.example";
                }

                l_Email.SMTPServer = ((QueueProcessorConfigServer)this.Configuration).EmailServer;
                l_Email.FromAddress = fromEmail;
                // An empty alias falls back to the fixed portal display name.
                if (!String.IsNullOrEmpty(fromEmailAlias))
                {
                    l_Email.FromAddressDisplayName = fromEmailAlias;
                }
                else
                {
                    l_Email.FromAddressDisplayName = "GalraNo Patient Portal Notifications";
                }
                l_Email.ToAddress = email;
                l_Email.ToBCCAddress = ((QueueProcessorConfigServer)this.Configuration).SMTPDebugCCEmail;

                //
                // Send Email
                //
                Logger.Trace(this.Configuration.LogTargetName, "-----------------------------------------------------------------");
                Logger.Trace(this.Configuration.LogTargetName, "Sending Email Notification to : " + email);
                Logger.Trace(this.Configuration.LogTargetName, "SMTP Server : " + l_Email.SMTPServer);
                Logger.Trace(this.Configuration.LogTargetName, subject);
                Logger.Trace(this.Configuration.LogTargetName, body);
                Logger.Trace(this.Configuration.LogTargetName, "-----------------------------------------------------------------");

                l_Email.Send(subject, body, fileattachments, IsHtmlMessage);

                if (l_Email.LastErrorMessage != "")
                    throw new Exception(l_Email.LastErrorMessage);
            }
            catch (Exception ex)
            {
                prevErrMsg = m_LastErrorMessage;
                this.HandleException(ex, "SendEmailMessage");
                this.m_LastErrorMessage = prevErrMsg;
                l_ReturnValue = false;
            }
            return l_ReturnValue;
        }

        /// <summary>
        /// Sends a templated notification to every contactable address found in parms: people are
        /// expanded into their stored addresses, while bare addresses and legacy patients are sent
        /// as plain text. Returns true when e-mail is disabled, and false if any render or lookup
        /// failed; failures from individual sends are not reflected in the result.
        /// </summary>
        protected bool SendEmail(GaldaRelPracticeWebTextItems messageTemplate, string nxPracticeId, string subjectLine, params NGWebObject[] parms)
        {
            bool l_ReturnValue = true;
            string practiceFromEmail = String.Empty;
            string practiceEmailAlias = String.Empty;
            try
            {
                try
                {
                    if (((QueueProcessorConfigServer)this.Configuration).DisableEmail)
                        return l_ReturnValue;

                    Logger.Trace(this.Configuration.LogTargetName, "Initializing customized mail settings");
                    Logger.Trace(this.Configuration.LogTargetName, "Email Template Name : " + messageTemplate.ToString());
                    Logger.Trace(this.Configuration.LogTargetName, "Practice Id : " + nxPracticeId);
                    Logger.Trace(this.Configuration.LogTargetName, "Subject Line : " + subjectLine);
                    Logger.Trace(this.Configuration.LogTargetName, "Custom Parameters Count : " + parms.Length.ToString());

                    // One slot per e-mail format, indexed by the numeric format value; a slot
                    // stays null until a template for that format is found.
                    GaldaRelPracticeWebText[] l_Templates = new GaldaRelPracticeWebText[3];
                    l_Templates[0] = null;
                    l_Templates[1] = null;
                    l_Templates[2] = null;
                    NGWebEmailAddressCollection l_EmailList = null;

                    ConfigurationOption l_WebAddress = new ConfigurationOption(String.Empty, String.Empty, "<%root_web_address%>", ((QueueProcessorConfigServer)this.Configuration).RootWebAddress);
                    List<NGWebObject> l_CustomParameters = new List<NGWebObject>(parms);

                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(this.Configuration.DSNEntry, ((OdbcDataSourceEntry)this.Configuration.DSNEntry).IsPortalServerDB, this.Configuration.LogTargetName))
                    {
                        //-------// Retrieving Overrided From Email Address (from Practice Setup page)
                        Logger.Trace(this.Configuration.LogTargetName, "Retrieving Practice Settings, NX Practice ID : " + nxPracticeId);
                        // With no practice id the sender address and alias stay empty, and the
                        // sending overload falls back to the configured defaults.
                        if (!string.IsNullOrEmpty(nxPracticeId))
                        {
                            GaldaRelPracticesCollection practicesCollections = new GaldaRelPracticesCollection(cdb, nxPracticeId);
                            // Only the first practice row is used when more than one matches.
                            if (practicesCollections.Count > 0)
                            {
                                practiceFromEmail = practicesCollections[0].FromEmail;
                                practiceEmailAlias = practicesCollections[0].EmailAlias;
                            }
                        }
                        Logger.Trace(this.Configuration.LogTargetName, "Practice From Email : " + practiceFromEmail + ", Email Alias: " + practiceEmailAlias);

                        //-----// Retrieving Email Address from the parameter passed in
                        foreach (NGWebObject webObj in parms)
                        {
                            if (webObj is NGWebPerson)
                            {
                                bool useAccountEmail = true;

                                // We need to make sure that the standard messages don't send to the primary contact and secondary contact
                                // 6200(paystub/account opening email) and 7400(breakglass email) are the only standard messages that answers the requirement.
                                if ((messageTemplate == GaldaRelPracticeWebTextItems.OnlineBillingBreakGlassAccountOpenedEMail)
                                    || (messageTemplate == GaldaRelPracticeWebTextItems.OnlineBillingBreakGlassNotificationEMail))
                                {
                                    useAccountEmail = false;
                                }

                                Logger.Trace(this.Configuration.LogTargetName, "Found Person Object : " + ((NGWebPerson)webObj).FullName);
                                if (l_EmailList == null)
                                    l_EmailList = new NGWebEmailAddressCollection();

                                //-------// Retrieving all email addresses for the person
                                NGWebEmailAddressCollection emailAddrCollection = new NGWebEmailAddressCollection(cdb, (NGWebPerson)webObj, useAccountEmail);
                                Logger.Trace(this.Configuration.LogTargetName, "Retrieving Email List, count : " + l_EmailList.Count);
                                foreach (NGWebEmailAddress emailAddr in emailAddrCollection)
                                {
                                    //-------// Ignores adding duplicated email addresses
                                    if (!l_EmailList.ContainsEmail(emailAddr.EmailAddress, emailAddr.EmailFormat))
                                    {
                                        Logger.Trace(this.Configuration.LogTargetName, "Contact Email, count : " + emailAddr.EmailAddress + ", Use When Contacting : " + emailAddr.UseWhenContacting.ToString());
                                        // Addresses not marked for contacting are neither added
                                        // nor used to load a template.
                                        if (emailAddr.UseWhenContacting)
                                        {
                                            l_EmailList.Add(emailAddr);

                                            // Each format's template is loaded at most once per
                                            // call; later recipients with the same format reuse
                                            // the cached entry, and a format with no stored text
                                            // stays null so those recipients are skipped when
                                            // sending.
                                            if (l_Templates[(int)emailAddr.EmailFormat] == null)
                                            {
                                                Logger.Trace(this.Configuration.LogTargetName, "Loading Email Format : " + emailAddr.EmailFormat.ToString());
                                                // The template id is the base template plus 100 per
                                                // format step, so format 0 uses the base id itself
                                                // and format 1 uses base + 100; the format value
                                                // must stay below 3 because it also indexes
                                                // l_Templates.
                                                GaldaRelPracticeWebTextCollection l_Texts = new GaldaRelPracticeWebTextCollection(cdb, nxPracticeId, (GaldaRelPracticeWebTextItems)((int)messageTemplate + ((int)emailAddr.EmailFormat * 100)));
                                                Logger.Trace(this.Configuration.LogTargetName, "Texts Count : " + l_Texts.Count.ToString());
                                                GaldaRelPracticeWebTextItems TemplateName = (GaldaRelPracticeWebTextItems)((int)messageTemplate + ((int)emailAddr.EmailFormat * 100));
                                                Logger.Trace(this.Configuration.LogTargetName, "Found Template Name : " + TemplateName.ToString());
                                                if (l_Texts.Count > 0)
                                                {
                                                    Logger.Trace(this.Configuration.LogTargetName, "Found Template Format");
                                                    l_Templates[(int)emailAddr.EmailFormat] = new GaldaRelPracticeWebText(l_Texts[0]);
                                                    Logger.Trace(this.Configuration.LogTargetName, "After Found Template Format");
                                                }
                                                else
                                                    Logger.Trace(this.Configuration.LogTargetName, "After Found Template Format");
                                            }
                                        }
                                    }
                                }
                            }
                            if (webObj is NGWebEmailAddress)
                            {
                                //-----// If parameter passed in is a type of Email Address
                                if (l_EmailList == null)
                                    l_EmailList = new NGWebEmailAddressCollection();

                                // Any bare e-mail address parameter forces the plain-text template
                                // to be reloaded; indexing [0] throws when the practice has no
                                // such template, and the outer catch then fails the whole call.
                                l_Templates[(int)NGWebEmailFormat.PlainText] = (new GaldaRelPracticeWebTextCollection(cdb, nxPracticeId, messageTemplate))[0];

                                if (!l_EmailList.ContainsEmail(((NGWebEmailAddress)webObj).EmailAddress, NGWebEmailFormat.PlainText))
                                {
                                    l_EmailList.Add(((NGWebEmailAddress)webObj));
                                    // The format and address are set on the last item in the list
                                    // only after it has been added; the same item is then
                                    // referenced from the list.
                                    l_EmailList[l_EmailList.Count - 1].EmailFormat = NGWebEmailFormat.PlainText; // must be set AFTER adding
                                    l_EmailList[l_EmailList.Count - 1].EmailAddress = ((NGWebEmailAddress)webObj).EmailAddress; // must be set AFTER adding
                                }
                            }
                            if (webObj is iLegacyGaldaRelPatient)
                            {
                                Logger.Trace(this.Configuration.LogTargetName, "Found Legacy Patient Object : " + ((iLegacyGaldaRelPatient)webObj).LastName);
                                // Legacy patients always get the plain-text template, with the
                                // same [0] indexing rule as bare addresses.
                                l_Templates[(int)NGWebEmailFormat.PlainText] = (new GaldaRelPracticeWebTextCollection(cdb, nxPracticeId, messageTemplate))[0];

                                if (l_EmailList == null)
                                    l_EmailList = new NGWebEmailAddressCollection();

                                if (!l_EmailList.ContainsEmail(((iLegacyGaldaRelPatient)webObj).Email, NGWebEmailFormat.PlainText))
                                {
                                    // A new address object is built for a legacy patient, since
                                    // the patient object only supplies an e-mail string.
                                    l_EmailList.Add(new NGWebEmailAddress());
                                    l_EmailList[l_EmailList.Count - 1].EmailFormat = NGWebEmailFormat.PlainText; // must be set AFTER adding
                                    l_EmailList[l_EmailList.Count - 1].EmailAddress = ((iLegacyGaldaRelPatient)webObj).Email; // must be set AFTER adding
                                }
                            }

                        }
                    }

                    // The root web address token is appended after all recipient objects, so every
                    // template render sees the caller's parameters first and this token last.
                    l_CustomParameters.Add(l_WebAddress);

                    if (l_EmailList != null)
                    {
                        Logger.Trace(this.Configuration.LogTargetName, "Retrieving Email List, count : " + l_EmailList.Count);
                        foreach (NGWebEmailAddress emailAddr in l_EmailList)
                        {
                            if (emailAddr.UseWhenContacting)
                            {
                                Logger.Trace(this.Configuration.LogTargetName, "Contact Email, count : " + emailAddr.EmailAddress + ", Use When Contacting : " + emailAddr.UseWhenContacting.ToString());
                                Logger.Trace(this.Configuration.LogTargetName, "Before Send");
                                // This render is only traced; a failure here marks the whole call
                                // as failed but does not stop the loop, so other recipients are
                                // still attempted.
                                try
                                {
                                    Logger.Trace(this.Configuration.LogTargetName, "Test Render");
                                    Logger.Trace(this.Configuration.LogTargetName, l_Templates[(int)emailAddr.EmailFormat].RenderText(l_CustomParameters.ToArray()));
                                }
                                catch (Exception renderTextException)
                                {
                                    Logger.Error(renderTextException.Message);
                                    // ShowGUI is switched off around the error log so a render
                                    // failure in a queue worker cannot raise a dialog, then
                                    // restored to its previous value.
                                    bool l_showGUI = GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;
                                    GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                                    Logger.Error(this.Configuration.LogTargetName, renderTextException.Message);
                                    GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = l_showGUI;
                                    l_ReturnValue = false;
                                }
                                finally
                                {
                                    Logger.Trace(this.Configuration.LogTargetName, "After Test Render");
                                }


                                // Recipients whose format has no template, or whose template text
                                // is empty, are silently skipped; the test render above may
                                // already have logged an error and set the return value to false
                                // for them.
                                if (l_Templates[(int)emailAddr.EmailFormat] != null && !string.IsNullOrEmpty(l_Templates[(int)emailAddr.EmailFormat].Value))
                                {
                                    // The plain-text flag is passed as the IsHtmlMessage argument,
                                    // so it is true only for the PlainText format; the practice's
                                    // own sender address and alias are passed on, and the overload
                                    // falls back from them to configuration and then to fixed
                                    // defaults.
                                    SendEmailMessage(emailAddr.EmailAddress, subjectLine, l_Templates[(int)emailAddr.EmailFormat].RenderText(l_CustomParameters.ToArray()), null, (emailAddr.EmailFormat == NGWebEmailFormat.PlainText), practiceFromEmail, practiceEmailAlias);
                                    Logger.Trace(this.Configuration.LogTargetName, "After Send");
                                }
                            }
                        }
                        Logger.Trace(this.Configuration.LogTargetName, "After Email List count : " + l_EmailList.Count);
                    }
                    else
                        Logger.Trace(this.Configuration.LogTargetName, "Null Email List!");

                }
                catch (Exception ex)
                {
                    this.HandleException(ex, "SendEmail");
                    l_ReturnValue = false;
                }
            }
            finally
            {
                Logger.Trace(this.Configuration.LogTargetName, "After Send Function");
            }
            return l_ReturnValue;
        }

        /// <summary>
        /// Same recipient gathering as SendEmail, but the caller supplies one template per format
        /// in emailFormats, indexed by the numeric format value; a missing or short array makes the
        /// render throw, which is logged and turns the result false.
        /// </summary>
        protected bool SendEmail2(GaldaRelPracticeWebText[] emailFormats, string nxPracticeId, string subjectLine, params NGWebObject[] parms)
        {
            Logger.Trace(this.Configuration.LogTargetName, "Inside SendEmail2");
            bool l_ReturnValue = true;
            string practiceFromEmail = String.Empty;
            string practiceEmailAlias = String.Empty;
            try
            {
                try
                {
                    if (((QueueProcessorConfigServer)this.Configuration).DisableEmail)
                        return l_ReturnValue;

                    Logger.Trace(this.Configuration.LogTargetName, "Initializing customized mail settings");
                    Logger.Trace(this.Configuration.LogTargetName, "Practice Id : " + nxPracticeId);
                    Logger.Trace(this.Configuration.LogTargetName, "Subject Line : " + subjectLine);
                    Logger.Trace(this.Configuration.LogTargetName, "Custom Parameters Count : " + parms.Length.ToString());

                    NGWebEmailAddressCollection l_EmailList = null;

                    ConfigurationOption l_WebAddress = new ConfigurationOption(String.Empty, String.Empty, "<%root_web_address%>", ((QueueProcessorConfigServer)this.Configuration).RootWebAddress);
                    List<NGWebObject> l_CustomParameters = new List<NGWebObject>(parms);

                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(this.Configuration.DSNEntry, ((OdbcDataSourceEntry)this.Configuration.DSNEntry).IsPortalServerDB, this.Configuration.LogTargetName))
                    {
                        //-------// Retrieving Overrided From Email Address (from Practice Setup page)
                        Logger.Trace(this.Configuration.LogTargetName, "Retrieving Practice Settings, NX Practice ID : " + nxPracticeId);
                        if (!string.IsNullOrEmpty(nxPracticeId))
                        {
                            GaldaRelPracticesCollection practicesCollections = new GaldaRelPracticesCollection(cdb, nxPracticeId);
                            if (practicesCollections.Count > 0)
                            {
                                practiceFromEmail = practicesCollections[0].FromEmail;
                                practiceEmailAlias = practicesCollections[0].EmailAlias;
                            }
                        }
                        Logger.Trace(this.Configuration.LogTargetName, "Practice From Email : " + practiceFromEmail + ", Email Alias: " + practiceEmailAlias);
                        //-----// Retrieving Email Address from the parameter passed in
                        foreach (NGWebObject webObj in parms)
                        {
                            if (webObj is NGWebPerson)
                            {
                                Logger.Trace(this.Configuration.LogTargetName, "Found Person Object : " + ((NGWebPerson)webObj).FullName);
                                if (l_EmailList == null)
                                    l_EmailList = new NGWebEmailAddressCollection();

                                //-------// Retrieving all email addresses for the person
                                NGWebEmailAddressCollection emailAddrCollection = new NGWebEmailAddressCollection(cdb, (NGWebPerson)webObj, true);
                                Logger.Trace(this.Configuration.LogTargetName, "Retrieving Email List, count : " + l_EmailList.Count);
                                foreach (NGWebEmailAddress emailAddr in emailAddrCollection)
                                {
                                    //-------// Ignores adding duplicated email addresses
                                    if (!l_EmailList.ContainsEmail(emailAddr.EmailAddress, emailAddr.EmailFormat))
                                    {
                                        Logger.Trace(this.Configuration.LogTargetName, "Contact Email, count : " + emailAddr.EmailAddress + ", Use When Contacting : " + emailAddr.UseWhenContacting.ToString());
                                        if (emailAddr.UseWhenContacting)
                                        {
                                            l_EmailList.Add(emailAddr);
                                        }
                                    }
                                }
                            }
                            if (webObj is NGWebEmailAddress)
                            {
                                //-----// If parameter passed in is a type of Email Address
                                if (l_EmailList == null)
                                    l_EmailList = new NGWebEmailAddressCollection();

                                if (!l_EmailList.ContainsEmail(((NGWebEmailAddress)webObj).EmailAddress, NGWebEmailFormat.PlainText))
                                {
                                    l_EmailList.Add(((NGWebEmailAddress)webObj));
                                    l_EmailList[l_EmailList.Count - 1].EmailFormat = NGWebEmailFormat.PlainText; // must be set AFTER adding
                                    l_EmailList[l_EmailList.Count - 1].EmailAddress = ((NGWebEmailAddress)webObj).EmailAddress; // must be set AFTER adding
                                }
                            }
                            if (webObj is iLegacyGaldaRelPatient)
                            {
                                Logger.Trace(this.Configuration.LogTargetName, "Found Legacy Patient Object : " + ((iLegacyGaldaRelPatient)webObj).LastName);

                                if (l_EmailList == null)
                                    l_EmailList = new NGWebEmailAddressCollection();

                                if (!l_EmailList.ContainsEmail(((iLegacyGaldaRelPatient)webObj).Email, NGWebEmailFormat.PlainText))
                                {
                                    l_EmailList.Add(new NGWebEmailAddress());
                                    l_EmailList[l_EmailList.Count - 1].EmailFormat = NGWebEmailFormat.PlainText; // must be set AFTER adding
                                    l_EmailList[l_EmailList.Count - 1].EmailAddress = ((iLegacyGaldaRelPatient)webObj).Email; // must be set AFTER adding
                                }
                            }
                        }
                    }

                    l_CustomParameters.Add(l_WebAddress);

                    if (l_EmailList != null)
                    {
                        Logger.Trace(this.Configuration.LogTargetName, "Retrieving Email List, count : " + l_EmailList.Count);
                        foreach (NGWebEmailAddress emailAddr in l_EmailList)
                        {
                            if (emailAddr.UseWhenContacting)
                            {
                                Logger.Trace(this.Configuration.LogTargetName, "Contact Email, count : " + emailAddr.EmailAddress + ", Use When Contacting : " + emailAddr.UseWhenContacting.ToString());
                                Logger.Trace(this.Configuration.LogTargetName, "Before Send");
                                try
                                {
                                    Logger.Trace(this.Configuration.LogTargetName, "Test Render");
                                    // An index past the end of emailFormats or a null entry throws
                                    // here; the error is logged and the loop continues on to the
                                    // null check below.
                                    Logger.Trace(this.Configuration.LogTargetName, emailFormats[(int)emailAddr.EmailFormat].RenderText(l_CustomParameters.ToArray()));
                                }
                                catch (Exception renderTextException)
                                {
                                    Logger.Error(renderTextException.Message);
                                    bool l_showGUI = GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;
                                    GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                                    Logger.Error(this.Configuration.LogTargetName, renderTextException.Message);
                                    GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = l_showGUI;
                                    l_ReturnValue = false;
                                }
                                finally
                                {
                                    Logger.Trace(this.Configuration.LogTargetName, "After Test Render");
                                }

                                // A null or empty template for a format skips that recipient
                                // without sending.
                                if (emailFormats[(int)emailAddr.EmailFormat] != null && !string.IsNullOrEmpty(emailFormats[(int)emailAddr.EmailFormat].Value))
                                {
                                    SendEmailMessage(emailAddr.EmailAddress, subjectLine, emailFormats[(int)emailAddr.EmailFormat].RenderText(l_CustomParameters.ToArray()), null, (emailAddr.EmailFormat == NGWebEmailFormat.PlainText), practiceFromEmail, practiceEmailAlias);
                                    Logger.Trace(this.Configuration.LogTargetName, "After Send");
                                }
                            }
                        }
                        Logger.Trace(this.Configuration.LogTargetName, "After Email List count : " + l_EmailList.Count);
                    }
                    else
                        Logger.Trace(this.Configuration.LogTargetName, "Null Email List!");

                }
                catch (Exception ex)
                {
                    this.HandleException(ex, "SendEmail2");
                    l_ReturnValue = false;
                }
            }
            finally
            {
                Logger.Trace(this.Configuration.LogTargetName, "After SendEmail2 Function");
            }
            return l_ReturnValue;
        }

        /// <summary>
        /// Server Specific Method
        /// Base class stub for sending a server side message notification.
        /// Clients should override this function if to implement any messages to send after processing completed
        /// </summary>
        public virtual void SendNotification()
        {
            return;
        }

        /// <summary>
        /// Base class stub for server side message post processing.  Handles logging of error if message was not processed sucessfully,
        /// cleans up any message attachment files, drops dictionary tables, and deletes the message as well.
        /// </summary>
        /// <param name="cdb">database connection instance</param>
        /// <param name=" WasTransSuccessful">current client message processor was successful</param>
        /// <param name="success_msg">success message to be logged</param>
        /// <returns></returns>
        public virtual bool PostProcessServerMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg)
        {
            return PostProcessServerMessage(cdb, WasTransSuccessful, success_msg, true);
        }

        /// <summary>
        /// Base class stub for server side message post processing.  Handles logging of error if message was not processed sucessfully,
        /// cleans up any message attachment files, drops dictionary tables, and deletes the message as well.
        /// </summary>
        /// <param name="cdb">database connection instance</param>
        /// <param name=" WasTransSuccessful">current client message processor was successful</param>
        /// <param name="success_msg">success message to be logged</param>
        /// <param name="deleteMessage">should the message be deleted from the queue after processing</param>
        /// <returns></returns>
        public virtual bool PostProcessServerMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg, bool deleteMessage)
        {
            throw new System.NotImplementedException("Abstract Base class method 'PostProcessServerMessage' not implemented ");
        }


        /// <summary>
        /// Base class stub for client side message post processing.  Handles logging of error if message was not processed sucessfully,
        /// cleans up any message attachment files, drops dictionary tables, and deletes the message as well.
        /// </summary>
        /// <param name="cdb">database connection instance</param>
        /// <param name=" WasTransSuccessful">current client message processor was successful</param>
        /// <param name="success_msg">success message to be logged</param>
        /// <returns></returns>
        public virtual bool PostProcessClientMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg)
        {
            return PostProcessClientMessage(cdb, WasTransSuccessful, success_msg, true);
        }

        /// <summary>
        /// Base class stub for client side message post processing.  Handles logging of error if message was not processed sucessfully,
        /// cleans up any message attachment files, drops dictionary tables, and deletes the message as well.
        /// </summary>
        /// <param name="cdb">database connection instance</param>
        /// <param name=" WasTransSuccessful">current client message processor was successful</param>
        /// <param name="success_msg">success message to be logged</param>
        /// <param name="deleteMessage">should this message be delted from the queue</param>
        /// <returns></returns>
        public virtual bool PostProcessClientMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg, bool deleteMessage)
        {
            throw new System.NotImplementedException("Abstract Base class method 'PostProcessClientMessage' not implemented ");
        }


        /// <summary>
        /// Base class stub for server side message preprocessing.  if method returns false, messagehandler will remove this message
        /// from consideration and will be processed in a futrue cycle.  use this to implement message futuring
        /// </summary>
        /// <param name="cdb">database connection instance</param>
        /// <returns>true to be processed, false to skip</returns>
        public virtual bool PreProcessServerMessage(ClientDatabaseConnection cdb)
        {
            return true;
        }

        /// <summary>
        /// Base class stub for client side message preprocessing.  if method returns false, messagehandler will remove this message
        /// from consideration and will be processed in a futrue cycle.  use this to implement message futuring
        /// </summary>
        /// <param name="cdb">database connection instance</param>
        /// <returns>true to be processed, false to skip</returns>
        public virtual bool PreProcessClientMessage(ClientDatabaseConnection cdb)
        {
            return true;
        }

        public virtual bool ChainedMessageCallback(ClientDatabaseConnection cdb, GaldaRelTransportLayer transport)
        {
            return true;
        }

        protected virtual void SendStatusMessage(string msg)
        {
            try
            {
                // The handler is optional; the status text is traced either way.
                if (OnStatusMessage != null)
                    OnStatusMessage(new MessageProcessorStatusMsg(msg));

                // Any failure while reporting status is swallowed so a broken listener cannot fail
                // message processing.
                Logger.Trace(msg, Configuration.LogTargetName);
            }
            catch
            {   /* no one watching this log window most probably, remove garbage */    }
        }
        #endregion


        public override string ToString()
        {
            string l_ReturnValue = "";

            try
            {
                StringBuilder stbd = new StringBuilder();

                // A missing configuration or header is turned into an exception so it is logged,
                // and an empty string is returned.
                if (this.Configuration == null)
                    throw new Exception("NULL Configuration Object");

                stbd.AppendFormat("Configuration Object :\r\n{0}\r\n", this.Configuration.ToString());

                if (this.MessageHeader == null)
                    throw new Exception("NULL Message Object");

                stbd.AppendFormat("Message Object : \r\n{0}\r\n", this.MessageHeader.ToString());

                l_ReturnValue = stbd.ToString();
            }
            catch (Exception ex)
            {
                this.HandleException(ex, "ToString()");
            }
            return l_ReturnValue;
        }

        /// <summary>
        /// Logs the message and stack trace with dialogs turned off, then stores the full chain of
        /// exception messages as the last error. Configuration must not be null here, or this
        /// method throws.
        /// </summary>
        protected void HandleException(Exception ex, string message)
        {
            bool showGUIValue = ExceptionHandler.ShowGUI;
            // ShowGUI is a shared setting, so it is restored to its previous value rather than set
            // to true.
            ExceptionHandler.ShowGUI = false;
            Logger.Error(this.Configuration.LogTargetName, ex.Message);           
            Logger.Error(this.Configuration.LogTargetName, ex.StackTrace);
            ExceptionHandler.HandleException(ex, this.Configuration.LogTargetName, message);
            this.m_LastErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);
            ExceptionHandler.ShowGUI = showGUIValue;
        }
    }
}
