/*
 * Serves as the server end of a message exchange: clients post messages in, fetch outbound
 * messages waiting for them, and acknowledge the outcome of messages they received. Each message
 * call takes ConfigurationProfile as its configuration. It then finds a MessageHandler in
 * MessageHandlers by a key made of a type GUID passed through ReplaceGuidChars plus the message
 * type, and lets the processor that handler creates do the work in PreProcessServerMessage,
 * ProcessMessageServer or PostProcessServerMessage. Handlers flagged UseNTierModel work on
 * QueuedMessage objects from a MessageQueueEngine; the others work on GaldaRelExportMessage
 * records read through a new database connection per use. The public operations catch their own
 * failures, log them through HandleException, and report them as false, an "ERROR:" reply string
 * or a FAILED result. A failed post leaves its raw text in a reject file, which the next
 * successful post of the same message deletes.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.PHR;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.Transport
{
    /// <summary>
    /// This Class is the Main Transport Service Class
    /// </summary>
    public class MessagingService
    {
        // Stuff:
        private iQueueProcessorConfig m_ConfigurationProfile = null;

        // Properties:
        private string m_ImportRejectFolder = null;
        /// <summary>
        /// Log target for the acknowledge, post, enrollment and document paths; the constructor
        /// gives it a default, and the LogImportTransactions property can replace it.
        /// </summary>
        private string m_LogImportTransactions = null;
        /// <summary>
        /// Log target for the fetch paths and the user name check; it is set the same way as the
        /// import target.
        /// </summary>
        private string m_LogExportTransactions = null;
        private string m_LogSystem = null;
        /// <summary>
        /// Handler registry keyed by ReplaceGuidChars(type GUID) followed by the type name. It must
        /// be assigned before any message call, because every lookup indexes it directly. Post and
        /// PostNTier also hand it to each processor as ParentHandlerList.
        /// </summary>
        private MessageHandlerDictionary m_MessageHandlers = null;

        /// <summary>
        /// Threshold used by IsOlderClientVersion. An enterprise whose recorded client version
        /// falls below it gets the fetch query or queue peek with its older-client flag set to
        /// true.
        /// </summary>
        private string MIN_CLIENT_VERSION_STRING = "5.8.1.49"; // not support dupe system ids in queue, ACK version

        /// <summary>
        /// Default Constructor
        /// </summary>
        public MessagingService()
        {
            // Default log target names, in effect until a caller replaces them through the
            // properties.
            m_LogImportTransactions = "CaduceusImport";
            m_LogExportTransactions = "CaduceusExport";
            m_LogSystem = "CaduceusSystem";
        }

        /// <summary>
        /// Property Getter Setters
        /// </summary>
        public iQueueProcessorConfig ConfigurationProfile
        {
            // Must be set before use. Every public message operation copies it into a local cfg
            // and fails with "Invalid configuration profile" while it is null. The queue paths
            // also cast it to ISession, IConfigurationProvider and ISessionProvider, so an object
            // lacking any of these fails there with InvalidCastException.
            get { return m_ConfigurationProfile; }
            set { m_ConfigurationProfile = value; }
        }

        public string ImportRejectFolder
        {
            // Folder that Post and PostNTier write reject files into. GetRejectFilePath treats an
            // empty value as the current directory. A null value makes Path.Combine throw, and the
            // posting code's empty catch blocks swallow that.
            get { return m_ImportRejectFolder; }
            set { m_ImportRejectFolder = value; }
        }

        public string LogExportTransactions
        {
            get { return m_LogExportTransactions; }
            set { m_LogExportTransactions = value; }
        }

        public string LogImportTransactions
        {
            get { return m_LogImportTransactions; }
            set { m_LogImportTransactions = value; }
        }

        public string LogSystem
        {
            get { return m_LogSystem; }
            set { m_LogSystem = value; }
        }

        public MessageHandlerDictionary MessageHandlers
        {
            get { return m_MessageHandlers; }
            set { m_MessageHandlers = value; }
        }

        /// <summary>
        /// Reports a client's outcome for one exported message. It loads the export record by
        /// msgid, builds that record's processor, and calls PostProcessServerMessage with the
        /// client's success flag and text. It returns false if validation, handler lookup or the
        /// processor fails. When no record matches msgid, nothing is acknowledged and true is
        /// returned.
        /// </summary>
        public bool Acknowledge(string msgid, string dbprofile, bool wasSuccess, string message)
        {
            ClientDatabaseConnection cdb = null;
            bool bRet = true;

            try
            {
                // Validate the Passed in message:
                if (msgid.Trim() == "" || msgid.Trim().Length > 36)
                {
                    // msgid must be 1 to 36 characters after trimming, which is the length of a
                    // hyphenated GUID. A null msgid throws NullReferenceException on Trim, and the
                    // outer catch turns that into false as well.
                    throw new Exception("Invalid message guid : " + msgid);
                }

                // dbprofile follows the same 1 to 36 character rule, but the connection itself is
                // built from ConfigurationProfile, not from this name.
                if (dbprofile.Trim() == "" || dbprofile.Trim().Length > 36)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                // Copied to a local so that CreateObject's ref parameter can only replace the
                // local, never the field shared by other calls.
                iQueueProcessorConfig cfg = m_ConfigurationProfile;
                if (cfg == null)
                {
                    throw new Exception("Invalid configuration profile");
                }

                GaldaRelExportMessageCollection msgs = null;
                iGaldaRelMessage msg = null;
                // Find the Message Type:
                cdb = CreateDBConnection();
                // Looks the message up by id in the export message table. The connection stays
                // open for the processor call and is disposed in the outer finally.
                msgs = new GaldaRelExportMessageCollection(cdb, msgid);

                // With zero matches the method skips this block and returns true without
                // acknowledging anything.
                if (msgs.Count >= 1)		// Should only be 1
                {
                    // Get the Message Type:
                    msg = msgs[0] as iGaldaRelMessage;

                    // Get a new instance of this message class:
                    MessageHandler mh = m_MessageHandlers[UtilityFunctions.ReplaceGuidChars(msg.MessageTypeGUID).ToUpper() + msg.Type];
                    // The key is the record's type GUID passed through ReplaceGuidChars and
                    // upper-cased, followed by its Type exactly as stored. A missing handler ends
                    // the call with false.
                    if (mh == null)
                        throw new Exception("No registered message processor for type : " + msg.Type);

                    // Created an instance of this type:
                    // IQueueProcessorConfig, hInstance, false
                    iMessageProcessor mp = mh.CreateObject(ref cfg, ref msg, false);
                    if (mp == null)
                        throw new Exception("Can not create message processing object for type : " + msg.Type);

                    // Processor failures are caught here so they are logged under "Acknowledge"
                    // and make the result false, while the connection is still released by the
                    // outer finally.
                    try
                    {
                        mp.PostProcessServerMessage(cdb, wasSuccess, message);
                        // Processors report errors through LastErrorMsg rather than by throwing. A
                        // non-empty value is therefore rethrown as an exception so that it reaches
                        // the catch.
                        if (mp.LastErrorMsg != "")
                            throw new Exception(mp.LastErrorMsg);
                    }
                    catch (Exception ex)
                    {
                        HandleException(ex, m_LogImportTransactions, "Acknowledge");
                        bRet = false;
                    }
                    finally
                    {
                        mp = null;
                    }
                }
            }
            catch (Exception ex)
            {
                bRet = false;
                HandleException(ex, m_LogImportTransactions, "Acknowledge");
            }
            finally
            {
                // Runs on every path, including validation failures, where cdb is still null.
                if (cdb != null)
                    cdb.Dispose();
            }

            return bRet;
        }

        /// <summary>
        /// Acknowledges one message whose type the caller supplies; the handler key is a fixed type
        /// GUID plus messageType. An n-tier handler works on the QueuedMessage taken from the
        /// server queue by id, and any other handler works on the export record loaded from the
        /// database, as in Acknowledge. The method returns false on any failure. If the queue or
        /// table holds no such message, nothing is done and true is returned.
        /// </summary>
        public bool AcknowledgeNTier(string msgid, string dbprofile, string messageType, bool wasSuccess, string message)
        {
            ClientDatabaseConnection cdb = null;
            bool bRet = true;

            try
            {
                // Validate the Passed in message:
                if (msgid.Trim() == "" || msgid.Trim().Length > 36)
                {
                    throw new Exception("Invalid message guid : " + msgid);
                }

                if (dbprofile.Trim() == "" || dbprofile.Trim().Length > 36)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                iQueueProcessorConfig cfg = m_ConfigurationProfile;
                if (cfg == null)
                {
                    throw new Exception("Invalid configuration profile");
                }

                // Get a new instance of this message class:
                MessageHandler mh = m_MessageHandlers[UtilityFunctions.ReplaceGuidChars("A008110D-5C45-4753-A286-0C88DAD7526A") + messageType];
                // Unlike Acknowledge, the GUID part of the key is a fixed value rather than one
                // read from the message, and messageType is used exactly as passed, with no
                // trimming or case change.
                if (mh == null)
                    throw new Exception("No registered message processor for type : " + messageType);

                iMessageProcessor messageProcessor = null;

                // UseNTierModel decides where the message is looked up: in the server message
                // queue, or in the export message table.
                if (mh.UseNTierModel)
                {
                    // The engine is built on the server message queue, with the profile cast to
                    // the three session and configuration interfaces and MaxProcessingAttempts
                    // passed as the retry limit.
                    MessageQueueEngine queue = new MessageQueueEngine((ISession)m_ConfigurationProfile, (IConfigurationProvider)m_ConfigurationProfile, (ISessionProvider)m_ConfigurationProfile, MessagesQueues.ServerMessageQueue, m_ConfigurationProfile.MaxProcessingAttempts);
                    // new Guid throws FormatException when msgid is not in a GUID format, and the
                    // outer catch turns that into false.
                    QueuedMessage message1 = (QueuedMessage)queue.DeQueue(new Guid(msgid));

                    // A null result means the queue returned nothing for that id, and the method
                    // returns true.
                    if (message1 != null)
                    {
                        try
                        {
                            messageProcessor = mh.CreateObject(ref cfg, ref message1, false);
                            if (messageProcessor == null)
                                throw new Exception("Can not create message processing object for type : " + messageType);

                            messageProcessor.PostProcessServerMessage(cdb, wasSuccess, message);
                            if (messageProcessor.LastErrorMsg != "")
                                throw new Exception(messageProcessor.LastErrorMsg);
                        }
                        catch (Exception ex)
                        {
                            HandleException(ex, m_LogImportTransactions, "Acknowledge");
                            bRet = false;
                        }
                        finally
                        {
                            messageProcessor = null;
                        }
                    }
                }
                else
                {
                    GaldaRelExportMessageCollection msgs = null;
                    iGaldaRelMessage msg = null;
                    // Find the Message Type:
                    cdb = CreateDBConnection();
                    // This branch opens the connection, and the outer finally disposes it.
                    msgs = new GaldaRelExportMessageCollection(cdb, msgid);

                    // As in Acknowledge, an empty lookup leaves the result true.
                    if (msgs.Count >= 1)		// Should only be 1
                    {
                        // Get the Message Type:
                        msg = msgs[0] as iGaldaRelMessage;

                        try
                        {

                            // Created an instance of this type:
                            // IQueueProcessorConfig, hInstance, false
                            messageProcessor = mh.CreateObject(ref cfg, ref msg, false);
                            if (messageProcessor == null)
                                throw new Exception("Can not create message processing object for type : " + msg.Type);

                            messageProcessor.PostProcessServerMessage(cdb, wasSuccess, message);
                            // The same LastErrorMsg rule applies: a processor that reports an
                            // error without throwing still makes the result false.
                            if (messageProcessor.LastErrorMsg != "")
                                throw new Exception(messageProcessor.LastErrorMsg);
                        }
                        catch (Exception ex)
                        {
                            HandleException(ex, m_LogImportTransactions, "Acknowledge");
                            bRet = false;
                        }
                        finally
                        {
                            messageProcessor = null;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                bRet = false;
                HandleException(ex, m_LogImportTransactions, "Acknowledge");
            }
            finally
            {
                if (cdb != null)
                    cdb.Dispose();
            }

            return bRet;
        }

        /// <summary>
        /// Acknowledges a batch. msg is an XML array of QueuedMessage, and each element is
        /// acknowledged as successful with its own ErrorMessage passed as the text. Each element's
        /// handler is found from the fixed type GUID plus its Type. Its data is then taken from the
        /// server queue or the export table, as in AcknowledgeNTier. A processor failure marks the
        /// result false and moves on to the next element. A missing handler or malformed XML ends
        /// the whole batch in the outer catch.
        /// </summary>
        public bool AcknowledgeV3(string msg, string dbprofile)
        {
            ClientDatabaseConnection cdb = null;
            bool bRet = true;

            try
            {
                // Validate the Passed in message:
                if (string.IsNullOrEmpty(msg))
                {
                    throw new Exception("Invalid message");
                }

                // The same 1 to 36 character rule for dbprofile as in the other acknowledge
                // methods.
                if (dbprofile.Trim() == "" || dbprofile.Trim().Length > 36)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                iQueueProcessorConfig cfg = m_ConfigurationProfile;
                if (cfg == null)
                {
                    throw new Exception("Invalid configuration profile");
                }

                // translate response message to QueuedMessage[]

                XmlSerializer serializer = new XmlSerializer(typeof(QueuedMessage[]));
                // The string is encoded to UTF-8 bytes so that XmlSerializer can read it from a
                // stream. Text that is not a serialized QueuedMessage array throws
                // InvalidOperationException, and the method returns false.
                MemoryStream memStream = new MemoryStream(UtilityFunctions.StringToUTF8ByteArray(msg));
                QueuedMessage[] returnMsgs = (QueuedMessage[])serializer.Deserialize(memStream);

                // Elements are handled in document order, each with its own handler lookup and
                // processor instance.
                foreach (QueuedMessage message in returnMsgs)
                {

                    // Get a new instance of this message class:
                    MessageHandler mh = m_MessageHandlers[UtilityFunctions.ReplaceGuidChars("A008110D-5C45-4753-A286-0C88DAD7526A") + message.Type];
                    // This throw leaves the loop, so later elements in the batch are not
                    // acknowledged.
                    if (mh == null)
                        throw new Exception("No registered message processor for type : " + message.Type);

                    iMessageProcessor messageProcessor = null;

                    if (mh.UseNTierModel)
                    {
                        MessageQueueEngine queue = new MessageQueueEngine((ISession)m_ConfigurationProfile, (IConfigurationProvider)m_ConfigurationProfile, (ISessionProvider)m_ConfigurationProfile, MessagesQueues.ServerMessageQueue, m_ConfigurationProfile.MaxProcessingAttempts);
                        // The element's Id must parse as a GUID. The queued copy, not the element
                        // from the XML, is what the processor receives.
                        QueuedMessage message1 = (QueuedMessage)queue.DeQueue(new Guid(message.Id));

                        if (message1 != null)
                        {
                            try
                            {
                                messageProcessor = mh.CreateObject(ref cfg, ref message1, false);
                                if (messageProcessor == null)
                                    throw new Exception("Can not create message processing object for type : " + message.Type);

                                // wasSuccess is always true in this method; the element's
                                // ErrorMessage is forwarded as the text.
                                messageProcessor.PostProcessServerMessage(cdb, true, message.ErrorMessage);
                                if (messageProcessor.LastErrorMsg != "")
                                    throw new Exception(messageProcessor.LastErrorMsg);
                            }
                            catch (Exception ex)
                            {
                                HandleException(ex, m_LogImportTransactions, "Acknowledge V3");
                                bRet = false;
                            }
                            finally
                            {
                                messageProcessor = null;
                            }
                        }
                    }
                    else
                    {
                        GaldaRelExportMessageCollection msgs = null;
                        iGaldaRelMessage exportMsg = null;
                        // Find the Message Type:
                        using (cdb = CreateDBConnection())
                        {
                            // Each non-n-tier element gets its own connection, opened and disposed
                            // by the using block, so this method needs no finally for cdb.
                            msgs = new GaldaRelExportMessageCollection(cdb, message.Id);

                            // An element with no matching export record is skipped without
                            // changing the result.
                            if (msgs.Count >= 1)		// Should only be 1
                            {
                                // Get the Message Type:
                                exportMsg = msgs[0] as iGaldaRelMessage;

                                try
                                {

                                    // Created an instance of this type:
                                    // IQueueProcessorConfig, hInstance, false
                                    messageProcessor = mh.CreateObject(ref cfg, ref exportMsg, false);
                                    if (messageProcessor == null)
                                        throw new Exception("Can not create message processing object for type : " + exportMsg.Type);

                                    messageProcessor.PostProcessServerMessage(cdb, true, message.ErrorMessage);
                                    if (messageProcessor.LastErrorMsg != "")
                                        throw new Exception(messageProcessor.LastErrorMsg);
                                }
                                catch (Exception ex)
                                {
                                    HandleException(ex, m_LogImportTransactions, "Acknowledge V3");
                                    bRet = false;
                                }
                                finally
                                {
                                    messageProcessor = null;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                bRet = false;
                HandleException(ex, m_LogImportTransactions, "Acknowledge V3");
            }

            return bRet;
        }

        /// <summary>
        /// Fetch the oldest unprocessed message from the message exchange queue
        /// for this enterprise. Returns "NONE" if there are no messages
        /// to process.
        /// </summary>
        /// <param name="enterprise_guid">Unique database id of a client database</param>
        /// <returns>string, either "NONE" if no messages or xml string of the Message</returns>
        public string Fetch(string enterprise_guid, string dbprofile)
        {
            // The connection opened below is used for the duplicate check, the connection stats,
            // the version lookup and the processor's preparation. It is disposed in the inner
            // finally after the reply has been built.
            ClientDatabaseConnection cdb = null;
            string messageString = "";

            try
            {
                string[] logMessage = { "FetchGaldaRelMessage -- Enterpise Guid : ", enterprise_guid, ", '", dbprofile, "'" };
                Logger.Trace(string.Concat(logMessage));

                // Validate the Passed in message:
                if (enterprise_guid.Trim() == "" || enterprise_guid.Trim().Length > 32)
                {
                    // enterprise_guid and dbprofile must each be 1 to 32 characters after
                    // trimming, which is stricter than the 36 allowed for ids in the acknowledge
                    // methods.
                    throw new Exception("Invalid enteprise guid : " + enterprise_guid);
                }

                if (dbprofile.Trim() == "" || dbprofile.Trim().Length > 32)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                iQueueProcessorConfig cfg = m_ConfigurationProfile;
                if (cfg == null)
                {
                    throw new Exception("Invalid configuration profile");
                }

                // Ask persist manager for a New Message (pick the oldest unprocessed):
                cdb = CreateDBConnection();

                try
                {
                    // The duplicate check runs only when the EnableSysDupeCheck app setting
                    // converts to true. More than one client activity row for this enterprise id
                    // sends a notification and throws. That exception is logged by the catch that
                    // follows this block.
                    bool bEnableDupeCheck = UtilityFunctions.ConvertToBool(ConfigurationManager.AppSettings["EnableSysDupeCheck"]);
                    if (bEnableDupeCheck)
                    {
                        ClientActivityCollection activities = new ClientActivityCollection(cdb, enterprise_guid);
                        if (activities.Count > 1)
                        {
                            SendEmailNotification(cdb, activities[0]);
                            throw new Exception("duplicate system/enterprise id found. Please contact GalraNo support");
                        }
                    }

                    // Records this connection for the enterprise. A problem reported through
                    // LastErrorMessage is only logged and does not stop the fetch.
                    GaldaRelEnterprise enterprise = new GaldaRelEnterprise();
                    enterprise.Id = enterprise_guid;
                    enterprise.UpdateConnectionStats(cdb);
                    if (enterprise.LastErrorMessage != "")
                    {
                        Logger.Error(m_LogExportTransactions, "Active Agent Error : " + enterprise.LastErrorMessage);
                    }
                }
                catch (Exception exx)
                {
                    HandleException(exx, m_LogExportTransactions, "Active Agent Error");
                }

                try
                {
                    string enterprise_version = string.Empty;

                    // The enterprise's ClientServiceVersion decides which query runs. With no
                    // enterprise row the version stays empty, and IsOlderClientVersion counts an
                    // empty version as older.
                    GaldaRelEnterpriseCollection enterprises = new GaldaRelEnterpriseCollection(cdb, enterprise_guid);
                    if (enterprises.Count > 0)
                    {
                        enterprise_version = enterprises[0].ClientServiceVersion.Trim();
                    }

                    GaldaRelExportMessageCollection messages = null;
                    // Both queries ask for one record for this enterprise; only the last argument
                    // differs, and it is true for older clients.
                    if (IsOlderClientVersion(enterprise_version))
                    {
                        messages = new GaldaRelExportMessageCollection(cdb, enterprise_guid, 1, true);
                    }
                    else
                    {
                        messages = new GaldaRelExportMessageCollection(cdb, enterprise_guid, 1, false);
                    }


                    // The collection reports query errors through LastErrorMessage, which is
                    // turned into an exception and so into an ERROR reply.
                    if (messages.LastErrorMessage != "")
                    {
                        throw new Exception(messages.LastErrorMessage);
                    }

                    if (messages.Count >= 1)
                    {
                        // The record's own LastErrorMessage is only logged; it does not stop the
                        // record from being returned.
                        if (!string.IsNullOrEmpty(messages[0].LastErrorMessage))
                        {
                            Logger.Error(m_LogExportTransactions, "Last Error Message : " + messages[0].LastErrorMessage);
                        }

                        // Make sure the Handler exists for this Message:
                        iGaldaRelMessage msg = messages[0] as iGaldaRelMessage;
                        Logger.Info(m_LogExportTransactions, string.Format("Returning Message {0}, Type {1}", msg.Id, msg.Type));

                        // The key is built the same way as in Acknowledge: the record's type GUID
                        // through ReplaceGuidChars, upper-cased, followed by its Type.
                        MessageHandler mh = m_MessageHandlers[UtilityFunctions.ReplaceGuidChars(msg.MessageTypeGUID).ToUpper() + msg.Type];
                        if (mh == null)
                            throw new Exception("No registered message processor for type : " + msg.Type);

                        // Created an instance of this type:
                        // IQueueProcessorConfig, hInstance, false
                        iMessageProcessor mp = mh.CreateObject(ref cfg, ref msg, false);
                        if (mp == null)
                            throw new Exception("Can not create message processing object for type : " + msg.Type);

                        // The processor prepares the message before it is handed out. If
                        // preparation reports an error, the message is acknowledged as failed
                        // straight away and the reply becomes ERROR instead of the message XML.
                        mp.PreProcessServerMessage(cdb);

                        if (mp.LastErrorMsg != "")
                        {
                            mp.PostProcessServerMessage(cdb, false, mp.LastErrorMsg);
                            throw new Exception(mp.LastErrorMsg);
                        }

                        // Convert to XML string:
                        MemoryStream strm = new MemoryStream();
                        // The message is serialized as GaldaRelExportMessage into a UTF-8 memory
                        // stream and decoded back to a string for the reply.
                        XmlSerializer serializer = new XmlSerializer(typeof(GaldaRelExportMessage));
                        XmlTextWriter xtw = new XmlTextWriter(strm, System.Text.Encoding.UTF8);
                        serializer.Serialize(xtw, msg);

                        // BaseStream is the same MemoryStream created above, so its whole buffer
                        // becomes the reply text.
                        strm = (MemoryStream)xtw.BaseStream;
                        messageString = UtilityFunctions.UTF8ByteArrayToString(strm.ToArray());
                    }
                    else
                    {
                        // "NONE" is the reply the caller receives when nothing is waiting for this
                        // enterprise.
                        messageString = "NONE";
                        Logger.Trace(m_LogExportTransactions, "No items for this practice : " + enterprise_guid);
                    }
                }
                catch (Exception e)
                {
                    // Errors become a reply made of "ERROR:" followed by RecursiveExceptionMessage
                    // of the exception, so the caller receives a string in every case.
                    messageString = "ERROR:" + UtilityFunctions.RecursiveExceptionMessage(e);
                    HandleException(e, m_LogExportTransactions, "Active Agent Error");
                }
                finally
                {
                    // Disposed here, so the outer catch only sees failures from validation,
                    // configuration and opening the connection.
                    if (cdb != null)
                        cdb.Dispose();
                }
            }
            catch (Exception ex)
            {
                messageString = "ERROR:" + UtilityFunctions.RecursiveExceptionMessage(ex);
                HandleException(ex, m_LogExportTransactions, "Active Agent Error");
            }

            // Every path of this method reaches this trace, including ERROR and NONE replies.
            Logger.Trace(m_LogExportTransactions, " Returning Message : " + messageString);

            return messageString;
        }

        /// <summary>
        ///  Dequeue messages
        /// </summary>
        /// <param name="enterprise_guid"></param>
        /// <param name="dbprofile"></param>
        /// <returns></returns>
        public string FetchQueuedMessage(string enterprise_guid, string dbprofile)
        {
            // In this overload the first connection is used only for the duplicate check, the
            // connection stats and the client version, and is disposed before the queue is used.
            // The later steps open a fresh connection for each use.
            ClientDatabaseConnection cdb = null;
            string messageString = "";

            try
            {
                string[] logMessage = { "FetchGaldaRelMessage -- Enterpise Guid : ", enterprise_guid, ", '", dbprofile, "'" };
                Logger.Trace(string.Concat(logMessage));

                // Validate the Passed in message:
                if (enterprise_guid.Trim() == "" || enterprise_guid.Trim().Length > 32)
                {
                    throw new Exception("Invalid enteprise guid : " + enterprise_guid);
                }

                if (dbprofile.Trim() == "" || dbprofile.Trim().Length > 32)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                iQueueProcessorConfig cfg = m_ConfigurationProfile;
                if (cfg == null)
                {
                    throw new Exception("Invalid configuration profile");
                }

                // Declared outside the try so that a failed lookup leaves it empty, which
                // IsOlderClientVersion treats as an older client.
                string enterprise_version = string.Empty;

                // Ask persist manager for a New Message (pick the oldest unprocessed):
                cdb = CreateDBConnection();

                try
                {
                    // Same duplicate check as in Fetch; its exception is logged by the catch below
                    // and the fetch goes on.
                    bool bEnableDupeCheck = UtilityFunctions.ConvertToBool(ConfigurationManager.AppSettings["EnableSysDupeCheck"]);
                    if (bEnableDupeCheck)
                    {
                        ClientActivityCollection activities = new ClientActivityCollection(cdb, enterprise_guid);
                        if (activities.Count > 1)
                        {
                            SendEmailNotification(cdb, activities[0]);
                            throw new Exception("duplicate system/enterprise id found. Please contact GalraNo support");
                        }
                    }

                    GaldaRelEnterprise enterprise = new GaldaRelEnterprise();
                    enterprise.Id = enterprise_guid;
                    enterprise.UpdateConnectionStats(cdb);
                    if (enterprise.LastErrorMessage != "")
                    {
                        Logger.Error(m_LogExportTransactions, "Active Agent Error : " + enterprise.LastErrorMessage);
                    }

                    // Unlike in Fetch, a failure reading the version is caught in the same block
                    // as the duplicate check and the stats update.
                    GaldaRelEnterpriseCollection enterprises = new GaldaRelEnterpriseCollection(cdb, enterprise_guid);
                    if (enterprises.Count > 0)
                    {
                        enterprise_version = enterprises[0].ClientServiceVersion.Trim();
                    }
                }
                catch (Exception exx)
                {
                    HandleException(exx, m_LogExportTransactions, "Active Agent Error");
                }
                finally
                {
                    if (cdb != null)
                        cdb.Dispose();
                }

                try
                {
                    // Built on the server message queue with the profile cast to the three
                    // interfaces, as in the acknowledge methods.
                    MessageQueueEngine queue = new MessageQueueEngine((ISession)m_ConfigurationProfile, (IConfigurationProvider)m_ConfigurationProfile, (ISessionProvider)m_ConfigurationProfile, MessagesQueues.ServerMessageQueue, m_ConfigurationProfile.MaxProcessingAttempts);
                    QueueMessageCount type = null;
                    // PeekNextType returns the Id and Name of the next entry for this enterprise,
                    // or null when there is none. The older-client flag is chosen from the
                    // version, as in Fetch.
                    if (IsOlderClientVersion(enterprise_version))
                    {
                        type = queue.PeekNextType(enterprise_guid, true);
                    }
                    else
                    {
                        type = queue.PeekNextType(enterprise_guid, false);
                    }
                    // This early return also skips the final "Returning Message" trace.
                    if (type == null)
                    {
                        messageString = "NONE";
                        Logger.Trace(m_LogExportTransactions, "No items for this practice : " + enterprise_guid);
                        return messageString;
                    }

                    // type.Name is the type part of the handler key, placed after the fixed type
                    // GUID.
                    MessageHandler mh = m_MessageHandlers[UtilityFunctions.ReplaceGuidChars("A008110D-5C45-4753-A286-0C88DAD7526A") + type.Name];
                    if (mh == null)
                        throw new Exception("No registered message processor for type : " + type.Name);

                    if (mh.UseNTierModel)
                    {
                        // Only n-tier messages are taken from the queue here, by the Id returned
                        // from the peek.
                        QueuedMessage message = (QueuedMessage)queue.DeQueue(new Guid(type.Id));
                        // Created an instance of this type:
                        iMessageProcessor mp = mh.CreateObject(ref cfg, ref message, false);
                        if (mp == null)
                            throw new Exception("Can not create message processing object for type : " + message.Type);
                        // A fresh connection is opened only for preparation and is closed before
                        // the message is serialized.
                        using (cdb = CreateDBConnection())
                        {
                            mp.PreProcessServerMessage(cdb);
                            if (mp.LastErrorMsg != "")
                            {
                                mp.PostProcessServerMessage(cdb, false, mp.LastErrorMsg);
                                throw new Exception(mp.LastErrorMsg);
                            }
                        }

                        // Convert to XML string:
                        MemoryStream strm = new MemoryStream();
                        // For n-tier handlers the reply is the QueuedMessage itself, serialized to
                        // UTF-8 XML.
                        XmlSerializer serializer = new XmlSerializer(typeof(QueuedMessage));
                        XmlTextWriter xtw = new XmlTextWriter(strm, System.Text.Encoding.UTF8);
                        serializer.Serialize(xtw, message);

                        strm = (MemoryStream)xtw.BaseStream;
                        messageString = UtilityFunctions.UTF8ByteArrayToString(strm.ToArray());
                    }
                    else
                    {
                        iGaldaRelMessage msg = null;
                        using (cdb = CreateDBConnection())
                        {
                            // Non-n-tier messages are loaded from the export table by the peeked
                            // Id, on their own short-lived connection.
                            GaldaRelExportMessageCollection msgs = new GaldaRelExportMessageCollection(cdb, type.Id);
                            msg = msgs[0] as iGaldaRelMessage;
                        }

                        // Created an instance of this type:
                        iMessageProcessor mp = mh.CreateObject(ref cfg, ref msg, false);
                        if (mp == null)
                            throw new Exception("Can not create message processing object for type : " + msg.Type);
                        using (cdb = CreateDBConnection())
                        {
                            mp.PreProcessServerMessage(cdb);

                            if (mp.LastErrorMsg != "")
                            {
                                mp.PostProcessServerMessage(cdb, false, mp.LastErrorMsg);
                                throw new Exception(mp.LastErrorMsg);
                            }
                        }

                        // Convert to XML string:
                        MemoryStream strm = new MemoryStream();
                        // Serialized as GaldaRelExportMessage, the same shape that Fetch returns.
                        XmlSerializer serializer = new XmlSerializer(typeof(GaldaRelExportMessage));
                        XmlTextWriter xtw = new XmlTextWriter(strm, System.Text.Encoding.UTF8);
                        serializer.Serialize(xtw, msg);

                        strm = (MemoryStream)xtw.BaseStream;
                        messageString = UtilityFunctions.UTF8ByteArrayToString(strm.ToArray());
                    }
                }
                catch (Exception e)
                {
                    messageString = "ERROR:" + UtilityFunctions.RecursiveExceptionMessage(e);
                    HandleException(e, m_LogExportTransactions, "Active Agent Error");
                }
            }
            catch (Exception ex)
            {
                messageString = "ERROR:" + UtilityFunctions.RecursiveExceptionMessage(ex);
                HandleException(ex, m_LogExportTransactions, "Active Agent Error");
            }

            Logger.Trace(m_LogExportTransactions, " Returning Message : " + messageString);

            return messageString;
        }

        /// <summary>
        /// Batch form. It dequeues messages for the enterprise with maxRecords as the limit, runs
        /// each through its processor's PreProcessServerMessage, and returns the whole array as
        /// XML, "NONE" or an "ERROR:" string. A message whose handler or processor cannot be found,
        /// or whose preparation fails, is logged and skipped, but it stays in the returned array.
        /// Log calls are guarded by Logger.LevelSettings, so message strings are only built when
        /// that level is on.
        /// </summary>
        public string FetchQueuedMessage(string enterprise_guid, string dbprofile, int maxRecords)
        {
            ClientDatabaseConnection cdb = null;
            string messageString = "";

            try
            {
                if (Logger.LevelSettings.LogTrace)
                {
                    Logger.Trace(m_LogExportTransactions, "FetchGaldaRelMessage -- Enterpise Guid : " + enterprise_guid + ", '" + dbprofile + "'");
                }

                // Validate the Passed in message:
                if (enterprise_guid.Trim() == "" || enterprise_guid.Trim().Length > 32)
                {
                    throw new Exception("Invalid enteprise guid : " + enterprise_guid);
                }

                if (dbprofile.Trim() == "" || dbprofile.Trim().Length > 32)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                iQueueProcessorConfig cfg = m_ConfigurationProfile;
                if (cfg == null)
                {
                    throw new Exception("Invalid configuration profile");
                }

                // Ask persist manager for a New Message (pick the oldest unprocessed):
                cdb = CreateDBConnection();

                try
                {
                    // Here the duplicate check sits in a try that has only a finally. Its
                    // exception therefore reaches the outer catch and the reply is ERROR. The
                    // stats update has its own catch and never stops the fetch.
                    bool bEnableDupeCheck = UtilityFunctions.ConvertToBool(ConfigurationManager.AppSettings["EnableSysDupeCheck"]);
                    if (bEnableDupeCheck)
                    {
                        ClientActivityCollection activities = new ClientActivityCollection(cdb, enterprise_guid);
                        if (activities.Count > 1)
                        {
                            SendEmailNotification(cdb, activities[0]);
                            throw new Exception("duplicate system/enterprise id found. Please contact GalraNo support");
                        }
                    }

                    try
                    {
                        GaldaRelEnterprise enterprise = new GaldaRelEnterprise();
                        enterprise.Id = enterprise_guid;
                        enterprise.UpdateConnectionStats(cdb);
                        if (enterprise.LastErrorMessage != "" && Logger.LevelSettings.LogError)
                            Logger.Error(m_LogExportTransactions, "Active Agent Error : " + enterprise.LastErrorMessage);
                    }
                    catch (Exception exx)
                    {
                        HandleException(exx, m_LogExportTransactions, "Active Agent Error");
                    }
                }
                finally
                {
                    // The connection is closed before any queue work, and this overload reads no
                    // client version.
                    if (cdb != null)
                        cdb.Dispose();
                }

                try
                {
                    MessageQueueEngine queue = new MessageQueueEngine((ISession)m_ConfigurationProfile, (IConfigurationProvider)m_ConfigurationProfile, (ISessionProvider)m_ConfigurationProfile, MessagesQueues.ServerMessageQueue, m_ConfigurationProfile.MaxProcessingAttempts);
                    // get messages
                    QueuedMessage[] messagesArray = (QueuedMessage[])queue.DeQueue(maxRecords, enterprise_guid);

                    // An empty batch gives "NONE"; the early return skips the final trace.
                    if (messagesArray.Length > 0)
                    {
                        foreach (QueuedMessage queuedMessage in messagesArray)
                        {
                            // queuedMessage.Name supplies the type part of the key. A missing
                            // handler is logged and the loop moves on to the next message.
                            MessageHandler mh = m_MessageHandlers[UtilityFunctions.ReplaceGuidChars("A008110D-5C45-4753-A286-0C88DAD7526A") + queuedMessage.Name];
                            if (mh == null)
                            {
                                messageString = "ERROR: No registered message processor for type : " + queuedMessage.Name;
                                if (Logger.LevelSettings.LogError)
                                    Logger.Error(m_LogExportTransactions, messageString);
                                continue;
                            }

                            if (mh.UseNTierModel)
                            {
                                // Copied to a local because CreateObject takes the message by ref,
                                // and a foreach variable cannot be passed that way.
                                QueuedMessage message = queuedMessage;
                                // Created an instance of this type:

                                iMessageProcessor mp = mh.CreateObject(ref cfg, ref message, false);
                                if (mp == null)
                                {
                                    messageString = "ERROR: Can not create message processing object for type : " + queuedMessage.Type;
                                    if (Logger.LevelSettings.LogError)
                                        Logger.Error(m_LogExportTransactions, messageString);
                                    continue;
                                }
                                // Each message gets its own connection for preparation. A reported
                                // error is acknowledged as failed and logged, and the loop
                                // continues.
                                using (cdb = CreateDBConnection())
                                {
                                    mp.PreProcessServerMessage(cdb);
                                    if (mp.LastErrorMsg != "")
                                    {
                                        mp.PostProcessServerMessage(cdb, false, mp.LastErrorMsg);
                                        messageString = "ERROR: " + mp.LastErrorMsg;
                                        if (Logger.LevelSettings.LogError)
                                            Logger.Error(m_LogExportTransactions, messageString);
                                    }
                                }
                            }
                            else
                            {
                                // Messages that do not use the n-tier model are wrapped in a
                                // GaldaRelExportMessage so their processor gets the
                                // iGaldaRelMessage form it expects.
                                iGaldaRelMessage msg = new GaldaRelExportMessage(queuedMessage);
                                // Created an instance of this type:
                                iMessageProcessor mp = mh.CreateObject(ref cfg, ref msg, false);
                                if (mp == null)
                                {
                                    messageString = "ERROR: Can not create message processing object for type : " + queuedMessage.Type;
                                    if (Logger.LevelSettings.LogError)
                                        Logger.Error(m_LogExportTransactions, messageString);
                                    continue;
                                }
                                // Same per-message preparation and failure handling as in the
                                // n-tier branch above.
                                using (cdb = CreateDBConnection())
                                {
                                    mp.PreProcessServerMessage(cdb);
                                    if (mp.LastErrorMsg != "")
                                    {
                                        mp.PostProcessServerMessage(cdb, false, mp.LastErrorMsg);
                                        messageString = "ERROR: " + mp.LastErrorMsg;
                                        if (Logger.LevelSettings.LogError)
                                            Logger.Error(m_LogExportTransactions, messageString);
                                    }
                                }
                            }
                        }

                        // Convert to XML string:
                        MemoryStream strm = new MemoryStream();
                        // Whatever ERROR text the loop left in messageString is replaced here by
                        // the serialized array, so per-message errors show only in the log.
                        XmlSerializer serializer = new XmlSerializer(typeof(QueuedMessage[]));
                        XmlTextWriter xtw = new XmlTextWriter(strm, System.Text.Encoding.UTF8);
                        serializer.Serialize(xtw, messagesArray);

                        strm = (MemoryStream)xtw.BaseStream;
                        messageString = UtilityFunctions.UTF8ByteArrayToString(strm.ToArray());
                    }
                    else
                    {
                        messageString = "NONE";
                        if (Logger.LevelSettings.LogTrace)
                            Logger.Trace(m_LogExportTransactions, "No items for this practice : " + enterprise_guid);
                        return messageString;
                    }
                }
                catch (Exception e)
                {
                    messageString = "ERROR:" + UtilityFunctions.RecursiveExceptionMessage(e);
                    HandleException(e, m_LogExportTransactions, "Active Agent Error");
                }
            }
            catch (Exception ex)
            {
                messageString = "ERROR:" + UtilityFunctions.RecursiveExceptionMessage(ex);
                HandleException(ex, m_LogExportTransactions, "Active Agent Error");
            }
            if (Logger.LevelSettings.LogTrace)
                Logger.Trace(m_LogExportTransactions, " Returning Message : " + messageString);

            return messageString;
        }

        /// <summary>
        /// Sends the duplicate-id warning to the activity's primary notification address. It sends
        /// when no notification has been marked sent, or when the last one is 24 or more hours old.
        /// It then marks the activity as notified and saves the new UTC time. For example, a stamp
        /// 30 hours old triggers a resend, while a stamp 5 hours old with NotificationSent true
        /// does not.
        /// </summary>
        private void SendEmailNotification(ClientDatabaseConnection cdb, ClientActivity activity)
        {
            // Both settings are read from the app config and passed to
            // Notification.SendEmailNotification as they are.
            string smtpAddress = ConfigurationManager.AppSettings["SMTPAddress"];
            string emailFromAddress = ConfigurationManager.AppSettings["EmailFromAddress"];


            TimeSpan notificationTimeSpan;

            // With no stored timestamp the span is zero, so only NotificationSent being false can
            // trigger a send.
            if (activity.NotificationTimestamp != null && activity.NotificationTimestamp != null)
            {

                // The stored time is subtracted from UtcNow and is written from UtcNow below, so
                // both sides of the comparison are UTC.
                DateTime utcTime = System.DateTime.UtcNow;
                DateTime notificationTime = (DateTime)activity.NotificationTimestamp;
                notificationTimeSpan = utcTime - notificationTime;

            }
            else
            {
                notificationTimeSpan = new TimeSpan(0);
            }

            if (!activity.NotificationSent || notificationTimeSpan.TotalHours >= 24)
            {
                List<string> to = new List<string>();
                to.Add(activity.PrimaryNotificationEmail);
                // The message body is the activity's ToString text.
                Notification.SendEmailNotification(to, emailFromAddress, "Invalid System ID/Enterprise ID", activity.ToString(), smtpAddress, false);
                activity.NotificationSent = true;
                activity.NotificationTimestamp = System.DateTime.UtcNow;
                // Saves the new stamp by the activity's Id, so the next duplicate fetch measures
                // its 24 hours from this send.
                activity.UpdateNotificationTimestamp(cdb, activity.Id);
            }
        }

        /// <summary>
        /// Imports a posted message on the server
        /// </summary>
        /// <param name="msg">The Message to import</param>
        /// <returns>The result of importing the message</returns>
        public GaldaRelMessageResult Post(string msg, string profile)
        {
            // The result starts at the success values, and the catch overwrites them. msgType and
            // MsgId start empty so that a reject file can still be named when parsing fails.
            bool bRet = true;
            string infoMessage = "";
            string postResult = "OK";
            string msgType = string.Empty;
            string MsgId = string.Empty;

            try
            {
                // An empty or whitespace message fails here. A null one throws on Trim and ends in
                // the same catch.
                if (msg.Trim().Length == 0)
                {
                    throw new Exception("Null Message!");
                }

                // The raw text is written to the protocol log before parsing, so malformed input
                // is still recorded.
                Logger.Protocol(m_LogImportTransactions, msg);

                XmlSerializer serializer = new XmlSerializer(typeof(GaldaRelExportMessage));
                MemoryStream memStream = new MemoryStream(UtilityFunctions.StringToUTF8ByteArray(msg));
                // The body must be a serialized GaldaRelExportMessage; anything else throws and
                // the post is rejected.
                iGaldaRelMessage message = (GaldaRelExportMessage)serializer.Deserialize(memStream);
                Logger.Trace(m_LogImportTransactions, message.ToString());

                iQueueProcessorConfig cfg = m_ConfigurationProfile;
                if (cfg == null)
                {
                    throw new Exception("Invalid configuration profile");
                }

                // Replace this with the Dictionary to figure out the Actual Handler:
                string msgKey = message.MessageTypeGUID.Trim().ToUpper();
                // The key is the trimmed, upper-cased type GUID passed through ReplaceGuidChars,
                // followed by the trimmed, upper-cased Type. For example, a Type of " abc "
                // contributes "ABC".
                msgKey = UtilityFunctions.ReplaceGuidChars(msgKey);
                // msgType is kept upper-cased because it also names the reject file.
                msgType = message.Type.Trim().ToUpper();
                MsgId = message.Id;
                msgKey += msgType;
                Logger.Trace(m_LogImportTransactions, "Message Key : " + msgKey);

                // find the right message processor:
                MessageHandler mh = m_MessageHandlers[msgKey];
                if (mh == null)
                    throw new Exception("No registered message processor for type : " + message.Type);

                // Created an instance of this type:
                // IQueueProcessorConfig, hInstance, false
                iMessageProcessor mp = mh.CreateObject(ref cfg, ref message, false);
                if (mp == null)
                    throw new Exception("Can not create message processing object for type : " + message.Type);

                mp.ParentHandlerList = m_MessageHandlers;
                bRet = mp.ProcessMessageServer();
                // A non-empty LastErrorMsg fails the post even when ProcessMessageServer returned
                // true, and a false return fails it even when no message was set.
                if (mp.LastErrorMsg != "")
                    throw new Exception("ProcessMessageServer Error Exception, Error Result : " + mp.LastErrorMsg);
                if (bRet == false)
                    throw new Exception("ProcessMessageServer Error Exception, false result : " + mp.LastErrorMsg);

                // Any information text from the processor is returned to the caller in the result.
                if (mp.InformationMessage != "")
                    infoMessage = mp.InformationMessage;

                Logger.Info(m_LogImportTransactions, string.Format("Received Message : {0}, Practice {1}, Type {2}, Success {3}, Result {4}", message.Id, message.NXPracticeGUID, message.Type, bRet.ToString(), mp.LastErrorMsg));

                // Cleaning up the reject file is best effort. Any error, including a path outside
                // the reject folder, is ignored, so cleanup cannot turn a successful post into a
                // failure.
                try
                {
                    // finally remove any previous failures
                    string sErrorPath = GetRejectFilePath(profile, msgType, MsgId);
                    if (System.IO.File.Exists(sErrorPath))
                    {
                        string path = GetRejectFilePath(profile, msgType, MsgId);
                        System.IO.File.Delete(path);
                    }
                }
                catch
                {
                }
            }
            catch (Exception ex)
            {
                // The caller sees the exception message as the information text, with result
                // "FAILED" and false.
                infoMessage = ex.Message;
                HandleException(ex, m_LogImportTransactions, "Main PostGaldaRelMessage Message Hander");
                postResult = "FAILED";
                bRet = false;
                try
                {
                    // The raw text is saved as profile.TYPE.id.txt in the reject folder. If
                    // parsing failed before the type and id were read, those parts are built from
                    // empty strings. Write errors are ignored.
                    string path = GetRejectFilePath(profile, msgType, MsgId);
                    System.IO.File.WriteAllText(path, msg);
                }
                catch (Exception)
                {
                }
            }

            return new GaldaRelMessageResult(postResult, infoMessage, bRet);
        }


        /// <summary>
        /// Imports a posted message of the given type on the server
        /// </summary>
        /// <param name="msg">The Message to import</param>
        /// <returns></returns>
        public GaldaRelMessageResult PostNTier(string msg, string msgType, string profile)
        {
            // Follows the same result rules as Post, but the type comes from msgType and the key
            // uses the fixed type GUID. UseNTierModel on the handler then decides whether the body
            // is read as a QueuedMessage or as a GaldaRelExportMessage.
            bool bRet = true;
            string infoMessage = "";
            string postResult = "OK";
            string msgTypeString = string.Empty;
            string MsgId = string.Empty;

            try
            {
                if (msg.Trim().Length == 0)
                {
                    throw new Exception("Null Message!");
                }

                Logger.Protocol(m_LogImportTransactions, msg);

                // msgType is required here because, unlike in Post, the key is built before the
                // body is parsed.
                if (msgType.Trim().Length == 0)
                {
                    throw new Exception("Null Message type!");
                }

                Logger.Protocol(m_LogImportTransactions, msg);

                iQueueProcessorConfig cfg = m_ConfigurationProfile;
                if (cfg == null)
                {
                    throw new Exception("Invalid configuration profile");
                }

                // Replace this with the Dictionary to figure out the Actual Handler:
                string msgKey = "A008110D-5C45-4753-A286-0C88DAD7526A";
                // The key is the fixed type GUID through ReplaceGuidChars, followed by the
                // trimmed, upper-cased msgType.
                msgKey = UtilityFunctions.ReplaceGuidChars(msgKey);
                msgTypeString = msgType.Trim().ToUpper();
                msgKey += msgTypeString;
                Logger.Trace(m_LogImportTransactions, "Message Key : " + msgKey);

                // find the right message processor:
                MessageHandler mh = m_MessageHandlers[msgKey];
                if (mh == null)
                    throw new Exception("No registered message processor for type : " + msgType);

                iMessageProcessor mp = null;
                // The handler chooses how the body is read: as a QueuedMessage for the n-tier
                // model, otherwise as a GaldaRelExportMessage.
                if (mh.UseNTierModel)
                {
                    // Desrialize Message and check for success
                    XmlSerializer serializer = new XmlSerializer(typeof(QueuedMessage));
                    MemoryStream memStream = new MemoryStream(UtilityFunctions.StringToUTF8ByteArray(msg));
                    // A body that does not match the serializer's type throws. The post is then
                    // rejected, and its raw text goes to a reject file whose id part is still
                    // empty.
                    QueuedMessage message = (QueuedMessage)serializer.Deserialize(memStream);
                    Logger.Trace(m_LogImportTransactions, message.ToString());
                    // MsgId is set as soon as the body parses, so the reject file name includes it
                    // if processing fails later.
                    MsgId = message.Id;

                    mp = mh.CreateObject(ref cfg, ref message, false);
                    if (mp == null)
                        throw new Exception("Can not create message processing object for type : " + message.Type);

                    mp.ParentHandlerList = m_MessageHandlers;
                    // The same LastErrorMsg and false-return rules as in Post decide success.
                    bRet = mp.ProcessMessageServer();
                    if (mp.LastErrorMsg != "")
                        throw new Exception("ProcessMessageServer Error Exception, Error Result : " + mp.LastErrorMsg);
                    if (bRet == false)
                        throw new Exception("ProcessMessageServer Error Exception, false result : " + mp.LastErrorMsg);

                    if (mp.InformationMessage != "")
                        infoMessage = mp.InformationMessage;

                    // Queued messages expose the practice as NxPracticeId, while export messages
                    // use NXPracticeGUID.
                    Logger.Info(m_LogImportTransactions, string.Format("Received Message : {0}, Practice {1}, Type {2}, Success {3}, Result {4}", message.Id, message.NxPracticeId, message.Type, bRet.ToString(), mp.LastErrorMsg));
                }
                else
                {
                    // Desrialize Message and check for success
                    XmlSerializer serializer = new XmlSerializer(typeof(GaldaRelExportMessage));
                    MemoryStream memStream = new MemoryStream(UtilityFunctions.StringToUTF8ByteArray(msg));
                    iGaldaRelMessage message = (GaldaRelExportMessage)serializer.Deserialize(memStream);
                    Logger.Trace(m_LogImportTransactions, message.ToString());
                    MsgId = message.Id;

                    mp = mh.CreateObject(ref cfg, ref message, false);
                    if (mp == null)
                        throw new Exception("Can not create message processing object for type : " + message.Type);

                    mp.ParentHandlerList = m_MessageHandlers;
                    bRet = mp.ProcessMessageServer();
                    if (mp.LastErrorMsg != "")
                        throw new Exception("ProcessMessageServer Error Exception, Error Result : " + mp.LastErrorMsg);
                    if (bRet == false)
                        throw new Exception("ProcessMessageServer Error Exception, false result : " + mp.LastErrorMsg);

                    if (mp.InformationMessage != "")
                        infoMessage = mp.InformationMessage;

                    Logger.Info(m_LogImportTransactions, string.Format("Received Message : {0}, Practice {1}, Type {2}, Success {3}, Result {4}", message.Id, message.NXPracticeGUID, message.Type, bRet.ToString(), mp.LastErrorMsg));
                }

                // The same best-effort reject file cleanup as in Post, named with the upper-cased
                // type.
                try
                {
                    // finally remove any previous failures
                    string sErrorPath = GetRejectFilePath(profile, msgTypeString, MsgId);
                    if (System.IO.File.Exists(sErrorPath))
                    {
                        string path = GetRejectFilePath(profile, msgTypeString, MsgId);
                        System.IO.File.Delete(path);
                    }
                }
                catch
                {
                }
            }
            catch (Exception ex)
            {
                infoMessage = ex.Message;
                HandleException(ex, m_LogImportTransactions, "Main PostGaldaRelMessage Message Hander");
                postResult = "FAILED";
                bRet = false;
                try
                {
                    // Written under the same name that a later successful post of this message
                    // will delete.
                    string path = GetRejectFilePath(profile, msgTypeString, MsgId);
                    System.IO.File.WriteAllText(path, msg);
                }
                catch (Exception)
                {
                }
            }

            return new GaldaRelMessageResult(postResult, infoMessage, bRet);
        }

        /// <summary>
        /// Check availability of a user name
        /// </summary>
        /// <param name="userName"></param>
        /// <param name="dbprofile"></param>
        /// <returns></returns>
        public bool CheckUserNameAvailable(string userName, string dbprofile)
        {
            // bRet starts false, so any validation or lookup failure answers "not available", the
            // same answer as for a taken name.
            ClientDatabaseConnection cdb = null;
            bool bRet = false;

            try
            {
                Logger.Trace("CheckUserName -- User Name : " + userName + ", '" + dbprofile + "'");

                // Validate the Passed in message:
                if (string.IsNullOrEmpty(userName.Trim()))
                {
                    // Whitespace-only names are rejected. A null name throws on Trim and also ends
                    // as false.
                    throw new Exception("Invalid user name : " + userName);
                }

                if (dbprofile.Trim() == "" || dbprofile.Trim().Length > 32)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                iQueueProcessorConfig cfg = m_ConfigurationProfile;
                if (cfg == null)
                {
                    throw new Exception("Invalid configuration profile");
                }

                cdb = CreateDBConnection();

                try
                {
                    // The name is available only when no web account row matches it; one or more
                    // matches means it is taken.
                    NGWebAccountCollection accounts = new NGWebAccountCollection(cdb, userName);
                    if (accounts.Count >= 1)
                    {
                        bRet = false;
                        Logger.Trace(m_LogExportTransactions, "This user name already taken : " + userName);
                    }
                    else
                    {
                        bRet = true;
                        Logger.Trace(m_LogExportTransactions, "This user name not taken : " + userName);
                    }
                }
                catch (Exception e)
                {
                    HandleException(e, m_LogExportTransactions, "Active Agent Error");
                }
                finally
                {
                    // Disposed before the outer catch, so the outer catch only sees validation and
                    // configuration failures.
                    if (cdb != null)
                        cdb.Dispose();
                }
            }
            catch (Exception ex)
            {
                HandleException(ex, m_LogExportTransactions, "Active Agent Error");
            }

            Logger.Trace(m_LogExportTransactions, " Returning result : " + bRet.ToString());

            return bRet;
        }

        /// <summary>
        /// Returns true when at least one web person row matches the trimmed personId; any
        /// validation or lookup failure returns false.
        /// </summary>
        public bool IsEnrolled(string personId, string dbprofile)
        {
            ClientDatabaseConnection cdb = null;
            bool bRet = false;

            try
            {
                Logger.Trace(m_LogImportTransactions, "IsEnrolled -- PersonId: " + personId + ", '" + dbprofile + "'");

                // Validate the Passed in message:
                if (string.IsNullOrEmpty(personId.Trim()))
                {
                    throw new Exception("Invalid personId : " + personId);
                }

                if (dbprofile.Trim() == "" || dbprofile.Trim().Length > 32)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                iQueueProcessorConfig cfg = m_ConfigurationProfile;
                if (cfg == null)
                {
                    throw new Exception("Invalid configuration profile");
                }

                cdb = CreateDBConnection();

                try
                {
                    NGWebPersonCollection nxWebPersonCollection = new NGWebPersonCollection(cdb, personId.Trim(), false);
                    bRet = nxWebPersonCollection.Count > 0;
                }
                catch (Exception e)
                {
                    // Lookup errors are logged to the export target, while the rest of this method
                    // logs to the import target.
                    HandleException(e, m_LogExportTransactions, "IsEnrolled Error");
                }
                finally
                {
                    if (cdb != null)
                        cdb.Dispose();
                }
            }
            catch (Exception ex)
            {
                HandleException(ex, m_LogImportTransactions, "IsEnrolled Error");
            }

            Logger.Trace(m_LogImportTransactions, " IsEnrolled Returning result : " + bRet.ToString());

            return bRet;
        }

        /// <summary>
        /// Posting document to server
        /// </summary>
        /// <param name="docName"></param>
        /// <param name="docType"></param>
        /// <param name="fileData"></param>
        /// <param name="dbprofile"></param>
        public void PostDocument(string nxPracticeid, string personId, string docName, string docType, byte[] fileData, string dbprofile)
        {
            // Turns an uploaded file into an import message for the client. It builds a document
            // transaction whose file record and patient document share one new GUID, serializes
            // the transaction as the message body, attaches the bytes and saves the message.
            // Nothing is returned, so callers cannot see failures, which are only logged.
            try
            {
                Logger.Trace(m_LogImportTransactions, "PostDocument -- docName: " + personId + ", '" + docName + "'");

                // Validate the Passed in message:
                if (string.IsNullOrEmpty(personId.Trim()))
                {
                    throw new Exception("Invalid personId : " + personId);
                }

                // dbprofile is only validated here; the connection comes from
                // ConfigurationProfile.
                if (dbprofile.Trim() == "" || dbprofile.Trim().Length > 32)
                {
                    throw new Exception("Invalid database profile name : " + dbprofile);
                }

                iQueueProcessorConfig cfg = m_ConfigurationProfile;
                if (cfg == null)
                {
                    throw new Exception("Invalid configuration profile");
                }

                try
                {
                    // One new GUID identifies the file record, the patient document and the
                    // transaction, which ties the three together.
                    string docGuid = Guid.NewGuid().ToString();
                    // All timestamps on both records use this single UTC instant.
                    DateTime dt = DateTime.UtcNow;

                    GaldaRelPatientDocumentTransaction docTransaction = new GaldaRelPatientDocumentTransaction();
                    GaldaRelDocumentFile document = new GaldaRelDocumentFile();
                    document.IsDirty = true;
                    document.DateUploaded = dt;
                    document.DocGuid = docGuid;
                    document.Id = docGuid;
                    // The file name joins docName and docType with a dot; for example, "scan" and
                    // "pdf" give "scan.pdf". docType is not trimmed here.
                    document.Name = docName + "." + docType;
                    document.FileType = GaldaRelPatientDocument.ResolveFileType(docType);
                    // Chained assignment: the file record's Id is set again, and the transaction's
                    // Id gets the same GUID.
                    docTransaction.Id = document.Id = docGuid;
                    docTransaction.Document = document;

                    GaldaRelPatientDocument pd = new GaldaRelPatientDocument();
                    pd.CreateTimeStamp = dt;
                    pd.DateUploaded = dt;
                    pd.DocGuid = docGuid;
                    // The patient document name is docName without the extension.
                    pd.Name = docName;
                    pd.NXPatientID = personId;
                    pd.NXPracticeId = nxPracticeid;
                    pd.ModifyTimeStamp = dt;
                    pd.Id = docGuid;
                    docTransaction.PatientDocument = pd;


                    // persist docTransaction to a new message and place into outbound queue for processing by client
                    using (ClientDatabaseConnection cdb = CreateDBConnection(cfg))
                    {
                        GaldaRelImportMessage nmsg = new GaldaRelImportMessage();

                        // The whole transaction is serialized to XML and carried as the message
                        // body.
                        nmsg.Message = SerializationUtility.ToXml(docTransaction);

                        // For example, " HTML " lowers and trims to "html" and gives PATDOCNC,
                        // while "pdf" or any other value gives PATDOCV2.
                        switch (docType.ToLower().Trim())
                        {
                            case "htm":
                            case "html":
                                nmsg.Type = "PATDOCNC";
                                break;
                            default:
                                nmsg.Type = "PATDOCV2";
                                break;
                        }

                        nmsg.IsDirty = true;
                        nmsg.NXPracticeGUID = nxPracticeid;
                        // The bytes travel as an attachment under the incoming downloader virtual
                        // directory, and both the attachment Id and the XML file name take the
                        // message's own Id.
                        nmsg.FileAttachment = new GaldaRelFileAttachment(nmsg, VirtualDirectories.IncomingDownloader, fileData);
                        nmsg.FileAttachment.Id = nmsg.Id;
                        nmsg.FileName = nmsg.Id + ".xml";
                        // Save receives both the message and the transaction. It runs inside the
                        // using block, so the connection is disposed even when Save throws.
                        nmsg.Save(cdb, docTransaction);
                    }
                }
                catch (Exception e)
                {
                    HandleException(e, m_LogImportTransactions, "PostDocument Error");
                }
            }
            catch (Exception ex)
            {
                HandleException(ex, m_LogImportTransactions, "PostDocument Error");
            }
        }

        /// <summary>
        /// Parses PHR XML document string and saves PHR document to the database
        /// </summary>
        /// <param name="personID"></param>
        /// <param name="practiceID"></param>
        /// <param name="phrXMLString"></param>
        /// <param name="dbprofile"></param>
        public void PostPHRDocument(string personID, string practiceID, string phrXMLString, string dbprofile)
        {
            // Saves a PHR document and, only when the save reports success, sends the "PHR
            // requested" email for that practice and person. All four mail settings must be
            // present before any database work; a missing one is logged as an error and nothing is
            // saved. dbprofile is not checked.
            try
            {
                bool PHRSaved = false;

                iQueueProcessorConfig cfg = m_ConfigurationProfile;
                if (cfg == null)
                {
                    throw new Exception("Invalid configuration profile");
                }

                // Check that the email configuration is valid
                if (string.IsNullOrEmpty(ConfigurationManager.AppSettings["SMTPAddress"]) ||
                    string.IsNullOrEmpty(ConfigurationManager.AppSettings["EmailFromAddress"]) ||
                    string.IsNullOrEmpty(ConfigurationManager.AppSettings["RootWebAddress"]) ||
                    string.IsNullOrEmpty(ConfigurationManager.AppSettings["NextMDSMTPMailQueue"]))
                {
                    throw new Exception("PostPHRDocument - Invalid email configuration");
                }

                // Get email settings from the application configuration
                string smtpAddress = ConfigurationManager.AppSettings["SMTPAddress"];
                string emailFromAddress = ConfigurationManager.AppSettings["EmailFromAddress"];
                string rootWebAddress = ConfigurationManager.AppSettings["RootWebAddress"];
                string mailQueue = ConfigurationManager.AppSettings["NextMDSMTPMailQueue"];


                // Save PHR doc string
                using (ClientDatabaseConnection cdb = CreateDBConnection(cfg))
                {
                    // ParseAndSavePHRDocument returns whether the document was saved. A false
                    // result skips the email, and nothing is logged here for it.
                    PHRSaved = PHRDocument.ParseAndSavePHRDocument(cdb, practiceID, phrXMLString, personID);

                    if (PHRSaved)
                    {
                        // The email runs on the same connection, before the using block disposes
                        // it.
                        PHRDocument.SendEmailPHRRequested(cdb, practiceID, personID, true, smtpAddress, emailFromAddress, mailQueue, rootWebAddress);
                    }
                }

            }
            catch (Exception ex)
            {
                HandleException(ex, m_LogImportTransactions, "PostPHRDocument Error");
            }
        }

        private bool IsOlderClientVersion(string version)
        {
            Version parsed;
            if (!Version.TryParse(version, out parsed))
                return string.Compare(version, MIN_CLIENT_VERSION_STRING) < 0;
            return parsed < new Version(MIN_CLIENT_VERSION_STRING);
        }

        private ClientDatabaseConnection CreateDBConnection()
        {
            // Callers check cfg for null before calling, since a null profile would throw when its
            // DSNEntry is read.
            return CreateDBConnection(m_ConfigurationProfile);
        }

        private ClientDatabaseConnection CreateDBConnection(iQueueProcessorConfig cfg)
        {
            // Each call returns a new connection, which the caller must dispose. The DSN entry
            // supplies the connection data and the portal server flag, and LogTargetName is passed
            // through.
            return new ClientDatabaseConnection(cfg.DSNEntry, cfg.DSNEntry.IsPortalServerDB, cfg.LogTargetName);
        }

        private string GetRejectFilePath(string profile, string msgType, string msgId)
        {
            // Builds profile.msgType.id.txt inside the reject folder, with the id passed through
            // ReplaceGuidChars. For example, folder "rejects", profile "p", type "ABC" and an id
            // give a file directly in rejects, which is accepted. A profile containing ".." and a
            // separator resolves to another directory and is refused below.
            string path = Path.Combine(m_ImportRejectFolder, profile + "." + msgType + "." + UtilityFunctions.ReplaceGuidChars(msgId) + ".txt");
            char[] separators = { Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar };
            // An empty folder setting means the current directory: Path.Combine then returns the
            // bare file name, and both sides resolve against the working directory. Trailing
            // separators are trimmed, so a folder given with or without one compares equal.
            string baseFolder = Path.GetFullPath(m_ImportRejectFolder.Length == 0 ? "." : m_ImportRejectFolder).TrimEnd(separators);
            string fileFolder = (Path.GetDirectoryName(Path.GetFullPath(path)) ?? string.Empty).TrimEnd(separators);
            // The file's directory must be exactly the reject folder, compared without regard to
            // case; anything else throws IOException, which both posting paths swallow.
            if (!string.Equals(baseFolder, fileFolder, StringComparison.OrdinalIgnoreCase))
                throw new IOException("Reject file path is outside the reject folder : " + path);
            return path;
        }

        #region HandleException Function
        /// <summary>
        /// A Helper Class to Handle Formatting Exceptions
        /// </summary>
        /// <param name="ex"></param>
        /// <param name="logName"></param>
        /// <param name="message"></param>
        protected void HandleException(Exception ex, string logName, string message)
        {
            // The handler's GUI display is switched off before the exception is passed on. The
            // message and the stack trace are then written to the given log target, and finally
            // ExceptionHandler.HandleException receives the exception with the caller's context
            // text.
            bool bHandlerVisible = ExceptionHandler.ShowGUI;
            ExceptionHandler.ShowGUI = false;

            Logger.Error(logName, ex.Message);
            Logger.Error(logName, ex.StackTrace);

            ExceptionHandler.HandleException(ex, logName, message);
        }
        #endregion
    }
}
