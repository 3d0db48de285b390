using System;
using System.Data.Odbc;
using System.Net;
using System.Reflection;


using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Core.Common;
using GalraNo.GaldaRel.Data.NextMDDBConversion;
using GalraNo.GaldaRel.Core.Definitions;
using GalraNo.GaldaRel.Core.Security;
using GalraNo.GaldaRel.Core.Transactions;
using GalraNo.GaldaRel.Core.Session;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Data.CommInterface;
using GalraNo.GaldaRel.Data.Common;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Data.PersistInterface;
using GalraNo.GaldaRel.Interfaces.ConversionEngine;
using GalraNo.GaldaRel.Interfaces.ConversionEngine.Patients;
using GalraNo.GaldaRel.HealthCo.DemographicsLib;
using GalraNo.Core.Logging;

using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Contracts.Serialization;
using GalraNo.GaldaRel.Messages.Data;
using GalraNo.GaldaRel.Engines;

namespace GalraNo.GaldaRel.Messages
{
    /// <summary>
    /// The Queued Message Processor Takes Care of all the Plumbing code around
    /// managing the QueuedMessages table in the database, meaning that Derived Classes
    /// do not need to worry about reporting that a Message has been sucessfully processed.
    /// </summary>
    /// <typeparam name="typeContract">The associated Contract Object</typeparam>
    /// <typeparam name="typeData">The Data Layer Object</typeparam>
    public class QueuedMessageProcessorBase<typeContract, typeData> : MessageProcessorCommonBase<QueuedMessage>, iMessageProcessor, iQueuedMessageProcessor, IDisposable
    {
        /// <summary>
        /// Created in InitialitzeDataLayer from the configuration's queue type and attempt limit;
        /// every post-processing call removes or fails entries through it.
        /// </summary>
        protected IMessageQueueEngine m_MessageQueue;
        /// <summary>
        /// Stays at its default until a ProcessFileAttachment method rebuilds it; both
        /// SpecificProcessing methods throw while it is null.
        /// </summary>
        protected typeContract m_ContractObject = default(typeContract);
        protected typeData m_DataLayerobject = default(typeData);
        /// <summary>
        /// Construcutor for Abstract Message Processor
        /// </summary>

        public QueuedMessageProcessorBase()
        {
            // Replaced at once by InitialitzeDataLayer, which throws if typeData lacks the
            // required constructor.
            m_DataLayerobject = default(typeData);
            InitialitzeDataLayer();
        }
        /// <summary>
        /// Construcor for Abstract Message Processor
        /// </summary>
        /// <param name="cfg"></param>
        /// <param name="msg"></param>
        /// <param name="isPartOfBulkMessage"></param>
        public QueuedMessageProcessorBase(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage)
        {
            InitialitzeDataLayer();
        }
        /// <summary>
        /// Construcor for Abstract Message Processor
        /// </summary>
        /// <param name="cfg"></param>
        /// <param name="msg"></param>
        /// <param name="isPartOfBulkMessage"></param>
        /// <param name="MessageTypeName">Message Type name used for summarie reporting </param>
        public QueuedMessageProcessorBase(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage, string MessageTypeName)
            : base(ref cfg, ref msg, isPartOfBulkMessage, MessageTypeName)
        {
            InitialitzeDataLayer();
        }

        /// <summary>
        /// Builds the data layer by reflection, so typeData must have a public constructor taking
        /// ISession, IConfigurationProvider and ISessionProvider in that order.
        /// </summary>
        private void InitialitzeDataLayer()
        {
            // Data Objects Implement ISession Interface and Configuration Provider and Session Provider Interfaces
            Type dataObjType = typeof(typeData);
            ConstructorInfo ci = dataObjType.GetConstructor(new Type[] { typeof(ISession), typeof(IConfigurationProvider), typeof(ISessionProvider) });

            if (ci == null)
                throw new Exception("The data layer object " + typeof(typeData).Name + ", must implement the (ISession, ISessionProvider, ISessionProvider) constructor");

            // Set the Date Layer Object
            this.m_DataLayerobject = (typeData)ci.Invoke(new object[] { this.Configuration as ISession, this.Configuration as IConfigurationProvider, this.Configuration as ISessionProvider });

            // Set the Message Queue Object
            m_MessageQueue = new MessageQueueEngine(this.Configuration as ISession, this.Configuration as IConfigurationProvider, 
                this.Configuration as ISessionProvider, Configuration.QueueType, Configuration.MaxProcessingAttempts);
        }

        #region IDisposable Support
        /// <summary>
        /// Destructor for Abstract Message Processor
        /// </summary>
        ~QueuedMessageProcessorBase()
        {
            // Also runs from the finalizer, so the disposing path must not rely on other managed
            // objects still being usable.
            Dispose(true);
        }
        #endregion

        /// <summary>
        /// The Default method for saving your Parsed Client Message. Provided as a helper method
        /// you do not have to use it, instead you may supply your own implementation.
        /// Calls out to your Data Layers Save All method.
        /// </summary>
        /// <exception cref="System.Exception">Thrown if no method is found on the Data Layer Object</exception>
        protected override void ClientMessageSpecificProcessing()
        {
            if (Logger.LevelSettings.LogTrace)
                Logger.Trace(Configuration.LogTargetName, MessageHeader.ToString());

            // A null contract here usually means the attachment handling failed or found no
            // content, not that serialization itself was attempted now.
            if (m_ContractObject == null)
                throw new Exception(String.Format("Unable to Serialize {0} Object", typeof(typeContract).ToString()));

            if (Logger.LevelSettings.LogTrace)
                Logger.Trace(Configuration.LogTargetName, m_ContractObject.ToString());
            
            Type dataObjType = typeof(typeData);
            // Looks for a public Save taking exactly typeContract; a Save taking a base type or
            // interface is not matched and this throws.
            MethodInfo mi = dataObjType.GetMethod("Save", new Type[] { typeof(typeContract) });
            if (mi == null)
                throw new Exception("Data Layer Default Save Method not defined, you must override the appropriate Process message method");

            // Exceptions from Save arrive wrapped in TargetInvocationException by reflection.
            mi.Invoke(m_DataLayerobject, new object[] { m_ContractObject });
        }

        protected override void ServerMessageSpecificProcessing()
        {
            if (Logger.LevelSettings.LogTrace)
                Logger.Trace(Configuration.LogTargetName, MessageHeader.ToString());

            if (m_ContractObject == null)
                throw new Exception(String.Format("Unable to Serialize {0} Object", typeof(typeContract).ToString()));

            if (Logger.LevelSettings.LogTrace)
                Logger.Trace(Configuration.LogTargetName, m_ContractObject.ToString());

            Type dataObjType = typeof(typeData);
            MethodInfo mi = dataObjType.GetMethod("Save", new Type[] { typeof(typeContract) });
            if (mi == null)
                throw new Exception("Data Layer Default Save Method not defined, you must override the appropriate Process message method");

            mi.Invoke(m_DataLayerobject, new object[] { m_ContractObject });
        }

        /// <summary>
        /// Rebuilds the contract from one attachment, or from the message body when there is no
        /// attachment or an empty attachment array.
        /// </summary>
        protected override bool ServerProcessFileAttachment()
        {
            bool wasSuccess = true;
            try
            {
                if (Logger.LevelSettings.LogTrace)
                    Logger.Trace(Configuration.LogTargetName, String.Format("Processing File Attachement, Message ID : {0}, Practice {1}, Type {2}, IPAddress {3}, Server Name {4}, DBVersion {5}", MessageHeader.Id, MessageHeader.NxPracticeId, MessageHeader.Type, MessageHeader.Site.InternalIPAddress, MessageHeader.Site.Environment, MessageHeader.Site.DBVersion));

                // Attempt to Rebuild the Contract Object from the Attachment in the Queued Message 
                // Default is that we expect only a single attachment
                string ms_Content = string.Empty;
                // Convert the Buffer to a String
                if (MessageHeader.Attachments != null)
                {
                    // At this in time only supports a single attachment
                    if (MessageHeader.Attachments.Length > 1)
                        throw new Exception("Default Attachment handler can not handle more than one attachment, you must override this method ");

                    if (MessageHeader.Attachments.Length == 1)
                    {
                        // Compressed buffers are decompressed to text before deserializing;
                        // otherwise the raw bytes are converted to a string.
                        if (MessageHeader.Attachments[0].IsCompressed == true)
                            ms_Content = UtilityFunctions.DecompressToString(MessageHeader.Attachments[0].FileBuffer);
                        else
                            ms_Content = UtilityFunctions.ConvertByteArrayToString(MessageHeader.Attachments[0].FileBuffer);

                        // Make the Contract Object from the Xml String
                        m_ContractObject = (typeContract)SerializationUtility.FromXml(ref ms_Content, typeof(typeContract));
                    }

                    else
                    {
                        ms_Content = MessageHeader.Message;
                        // An empty or null body leaves the contract at default, so the
                        // SpecificProcessing step that follows throws.
                        if (!String.IsNullOrEmpty(ms_Content))
                            m_ContractObject = (typeContract)SerializationUtility.FromXml(ref ms_Content, typeof(typeContract));
                        else
                            m_ContractObject = default(typeContract);
                    }
                }
                else
                {
                    ms_Content = MessageHeader.Message;
                    if (!String.IsNullOrEmpty(ms_Content))
                        m_ContractObject = (typeContract)SerializationUtility.FromXml(ref ms_Content, typeof(typeContract));
                    else
                        m_ContractObject = default(typeContract);
                }

            }
            catch (Exception e)
            {
                // Any failure, including deserialization or a bad cast, returns false and clears
                // the contract, so a partly built object is never saved.
                wasSuccess = false;
                HandleException(e, "ServerProcessFileAttachment");
                m_ContractObject = default(typeContract);
            }

            return wasSuccess;
        }

        /// <summary>
        /// Same rules as the server version; the handler name passed on failure differs only so the
        /// error names the client path.
        /// </summary>
        protected override bool ClientProcessFileAttachment()
        {
            bool wasSuccess = true;
            try
            {
                if (Logger.LevelSettings.LogTrace)
                    Logger.Trace(Configuration.LogTargetName, String.Format("Processing File Attachement, Message ID : {0}, Practice {1}, Type {2}, IPAddress {3}, Server Name {4}, DBVersion {5}", MessageHeader.Id, MessageHeader.NxPracticeId, MessageHeader.Type, MessageHeader.Site.InternalIPAddress, MessageHeader.Site.Environment, MessageHeader.Site.DBVersion));

                // Attempt to Rebuild the Contract Object from the Attachment in the Queued Message 
                // Default is that we expect only a single attachment
                string ms_Content = string.Empty;
                // Convert the Buffer to a String
                if (MessageHeader.Attachments != null)
                {
                    // At this in time only supports a single attachment
                    if (MessageHeader.Attachments.Length > 1)
                        throw new Exception("Default Attachment handler can not handle more than one attachment, you must override this method ");

                    if (MessageHeader.Attachments.Length == 1)
                    {
                        if (MessageHeader.Attachments[0].IsCompressed == true)
                            ms_Content = UtilityFunctions.DecompressToString(MessageHeader.Attachments[0].FileBuffer);
                        else
                            ms_Content = UtilityFunctions.ConvertByteArrayToString(MessageHeader.Attachments[0].FileBuffer);

                        // Make the Contract Object from the Xml String
                        m_ContractObject = (typeContract)SerializationUtility.FromXml(ref ms_Content, typeof(typeContract));
                    }

                    else
                    {
                        ms_Content = MessageHeader.Message;
                        if (!String.IsNullOrEmpty(ms_Content))
                            m_ContractObject = (typeContract)SerializationUtility.FromXml(ref ms_Content, typeof(typeContract));
                        else
                            m_ContractObject = default(typeContract);
                    }
                }
                else
                {
                    ms_Content = MessageHeader.Message;
                    if (!String.IsNullOrEmpty(ms_Content))
                        m_ContractObject = (typeContract)SerializationUtility.FromXml(ref ms_Content, typeof(typeContract));
                    else
                        m_ContractObject = default(typeContract);
                }

            }
            catch (Exception e)
            {
                wasSuccess = false;
                HandleException(e, "ClientProcessFileAttachment");
                m_ContractObject = default(typeContract);
            }

            return wasSuccess;
        }
        /// <summary>
        /// Performs Default Post Processing for ALL Server Messages
        /// Deletes the Message from the Message Queue on successful processing
        /// Updates the Message Queue Table ProcessingAttempts element for failures
        /// </summary>
        /// <param name="cdb">The Connection to the Client DB</param>
        /// <param name="WasTransSuccessful">Was the transaction Successful</param>
        /// <returns>Was the Post Processing successful</returns>
        public override bool PostProcessServerMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg)
        {
            // Defaults to removing the entry from the queue on success.
            return PostProcessServerMessage(cdb, WasTransSuccessful, success_msg, true);
        }

        public override bool PostProcessServerMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg, bool deleteMessage)
        {
            bool wasSuccess = true;
            try
            {
                if (Logger.LevelSettings.LogTrace)
                    Logger.Trace(Configuration.LogTargetName, String.Format("Post Process Client Message, Message ID : {0}, Practice {1}, Type {2}, IPAddress {3}, Server Name {4}, DBVersion {5}", MessageHeader.Id, MessageHeader.NxPracticeId, MessageHeader.Type, MessageHeader.Site.InternalIPAddress, MessageHeader.Site.Environment, MessageHeader.Site.DBVersion));

                // A failed transaction only records the failure on the queue entry; the entry
                // stays for another attempt up to the configured maximum.
                if (WasTransSuccessful == false)
                    m_MessageQueue.Fail(MessageHeader.Id); // Do not remove item from the Queue if the transactions are unsuccessful

                if (WasTransSuccessful == true)
                {
                    // With deleteMessage false a successful message stays queued untouched, so the
                    // caller must remove it or it may be processed again.
                    if (deleteMessage == true)
                        m_MessageQueue.Remove(MessageHeader);
                }

            }
            catch (Exception e)
            {
                wasSuccess = false;
                // Errors from the queue are logged and reported as a false return, never rethrown;
                // the label names the client path even here.
                HandleException(e, "PostProcessClientMessage");
            }

            return wasSuccess;
        }

        /// <summary>
        /// Performs Default Post Processing for ALL Client Messages
        /// Deletes the Message from the Message Queue on successful processing
        /// Updates the Message Queue Table ProcessingAttempts element for failures
        /// </summary>
        /// <param name="cdb">The Connection to the Client DB</param>
        /// <param name="WasTransSuccessful">Was the transaction Successful</param>
        /// <returns>Was the Post Processing successful</returns>
        public override bool PostProcessClientMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg)
        {
            // Defaults to removing the entry from the queue on success.
            return PostProcessClientMessage(cdb, WasTransSuccessful, success_msg, true);
        }

        public override bool PostProcessClientMessage(ClientDatabaseConnection cdb, bool WasTransSuccessful, string success_msg, bool deleteMessage)
        {
            bool wasSuccess = true;
            try
            {
                if (Logger.LevelSettings.LogTrace)
                    Logger.Trace(Configuration.LogTargetName, String.Format("Post Process Client Message, Message ID : {0}, Practice {1}, Type {2}, IPAddress {3}, Server Name {4}, DBVersion {5}", MessageHeader.Id, MessageHeader.NxPracticeId, MessageHeader.Type, MessageHeader.Site.InternalIPAddress, MessageHeader.Site.Environment, MessageHeader.Site.DBVersion));

                // Failure keeps the entry queued with its failure recorded, same as the server
                // path.
                if (WasTransSuccessful == false)
                    m_MessageQueue.Fail(MessageHeader.Id); // Do not remove item from the Queue if the transactions are unsuccessful

                if (WasTransSuccessful == true)
                {
                    if (deleteMessage == true)
                        m_MessageQueue.Remove(MessageHeader);
                }

            }
            catch (Exception e)
            {
                wasSuccess = false;
                HandleException(e, "PostProcessClientMessage");
            }

            return wasSuccess;
        }
    }
}
