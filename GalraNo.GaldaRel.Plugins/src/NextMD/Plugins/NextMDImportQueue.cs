/*
 * Pulls queued inbound messages for each configured enterprise from a remote server through a
 * message transport and stores the fetched records in the local Import queue. Each message then
 * goes to a handler found by a key built from a type GUID and the type name.
 * HandleMessageProcessing drives one cycle: it connects the transport, walks the cached enterprise
 * list, runs the database import list and the dequeued n-tier list through the two ProcessMessage
 * overloads, posts the outcomes back, optionally emails failures, and then imports XML files
 * waiting in a folder. Failed messages are written as XML into a rejected-messages folder by
 * MoveToFailedFolder. The constructor prepares the archive and external-ID tables and the Rosetta
 * proxy before any cycle runs.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Threading;
using System.Xml;
using System.Xml.Serialization;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Core.Net.BITS;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Expert;
using GalraNo.NextMD.Interfaces;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.OutBoundService.OBPHR.ProcessPortalData;
using GalraNo.NextMD.OutBoundService.OBPHR.ProcessResponseData;
using GalraNo.Data;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.SingleSignOn;
using GalraNo.NextMD.Transport;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Core;
using GalraNo.NextMD;

namespace GalraNo.NextMD.Plugins
{
    /// <summary>
    /// Queue processor plugin whose settings type is NextMDImportConfig; the attributes tie its
    /// localized name, description and category to that type's resource file.
    /// </summary>
    [LegacyGlobalizedNameAttribute("LegacyNameNextMDImport", typeof(NextMDImportConfig), @"GalraNo.NextMD.Properties.Resources")]
    [GlobalizedDescriptionAttribute("DescriptionNextMDImport", typeof(NextMDImportConfig), @"GalraNo.NextMD.Properties.Resources")]
    [QueueProcessorConfigClass(typeof(NextMDImportConfig))]
    [QueueProcessorMinDBVersion]
    [GlobalizedNameAttribute("NameNextMDImport", typeof(NextMDImportConfig), @"GalraNo.NextMD.Properties.Resources")]
    [GlobalizedCategoryAttribute("CategoryNextMD", typeof(NextMDImportConfig), @"GalraNo.NextMD.Properties.Resources")]
    public class NextMDImportQueue : QueueProcessorWithMessageHandlersBase<NextMDImportConfig>
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn">Database cconnection string</param>
        /// <param name="instanceName">Service instance name</param>
        public NextMDImportQueue(OdbcDataSource dsn, string instanceName)
            : base(dsn, new NextMDImportConfig(dsn, instanceName), new string[] { "EMRDataUploadTransTypes.xml", "NextMDTransactionTypes.xml" })
        {
            // A null list makes the first HandleMessageProcessing call load the enterprises, and
            // the counter drives the periodic reload there.
            m_Enterprises = null;
            m_RefreshCount = 0;

            // Any exception while preparing the import archive table is discarded, so construction
            // still goes on to the external-ID and Rosetta steps.
            try
            {
                // A blank message instance is created only for its InitializeTableInDB call, which
                // hands back problems through the errMsg reference parameter.
                NextMDImportMessage msg = new NextMDImportMessage();
                string errMsg = string.Empty;

                using (ClientDatabaseConnection conn = GetDBConnection())
                {
                    //Check and create Import Archive table.
                    msg.InitializeTableInDB(conn, ref errMsg);
                }
                // A non-empty errMsg is raised as an Error event but does not stop construction.
                if (!string.IsNullOrEmpty(errMsg))
                    FireEvent("Errors occured while creating import archive tables " + errMsg, enumQueueProcessorMessageType.Error);
            }
            catch { }

            #region "Check/Create PHR Related Table"
            // The same Config object is passed for all three parameters; this setting object
            // performs the external-ID table checks and the script run below.
            PHRDatabaseSetting settingForPTEncyrptionKey = new PHRDatabaseSetting(this.Config, this.Config, this.Config);

            if (Logger.LevelSettings.LogTrace)
                Logger.Trace(m_LogWriter, "Initializing Rosetta Proxy");

            //Initialize Rosetta Proxy
            string previewAppUri = string.Empty;
            string patientWebUri = string.Empty;
            string dbName = string.Empty;

            // This connection supplies the database name that the Rosetta proxy receives after
            // construction of the tables.
            using (ClientDatabaseConnection conn = GetDBConnection()) 
            {
                string vendorMessage = conn.Version.ToString();
                dbName = conn.DBConnection.Database;

                // Failures in the checks below, including the missing-table exception, are only
                // logged at error level, so the constructor still builds the Rosetta proxy.
                try
                {
                    if (Logger.LevelSettings.LogTrace)
                        Logger.Trace(m_LogWriter, "Checking if PHR related tables exists");

                    //Check if ExternalID table exists.
                    if (!settingForPTEncyrptionKey.DoesExternalIDTableExist())
                    {
                        // Thrown so that the catch logs it and the script step is skipped when the
                        // ExternalID table is absent.
                        throw new Exception("This version of the database doesn't have tables requred for PHR generation.");
                    }

                    if (Logger.LevelSettings.LogTrace)
                        Logger.Trace(m_LogWriter, "Checking if NextMd external ID exists int he DB");

                    //Check if NextMD ExternalID exists, if not run script.
                    if (!settingForPTEncyrptionKey.ExternalIDExists())
                        settingForPTEncyrptionKey.RunDBScript();
                }
                catch (Exception ex)
                {
                    if (Logger.LevelSettings.LogError)
                        Logger.Error("Error occured while running SQL script for PHR tables:\r\n" + ex.Message);
                }
            }

            #endregion

            // The directory comes from RosettaDirectoryLocation, so a non-empty RosettaLocations
            // setting overrides the base location for this proxy.
            m_RosettaAgents = new NGRosettaProxy(Config, this, RosettaDirectoryLocation(), null);
            // DBName is taken from the connection opened above.
            m_RosettaAgents.DBName = dbName;
            
            if (Logger.LevelSettings.LogTrace)
                Logger.Trace(m_LogWriter, "After Rosetta Proxy");

        }

        /// <summary>
        /// Gets the directory for Rosetta agent
        /// </summary>
        /// <returns>Path to Rosetta folder</returns>
        protected override string RosettaDirectoryLocation()
        {
            // RosettaLocations wins when it has text; null or empty falls back to the base class
            // location.
            if (!string.IsNullOrEmpty(Config.RosettaLocations))
                return Config.RosettaLocations;

            return base.RosettaDirectoryLocation();
        }


        /// <summary>
        /// Runs one import cycle and returns the last status text assigned: a per-file import
        /// result, an enterprise fetch error, or the text of an exception thrown outside the
        /// per-enterprise catch. The string stays empty when none of these are set, for example
        /// when no files wait for import and nothing fails. The transport is disconnected in the
        /// finally block on every path where it was created.
        /// </summary>
        protected override string HandleMessageProcessing()
        {

            bool processSuccess = true;
            string result = string.Empty;
            // Outcome list reused across enterprises; it is cleared before each fetch and sent to
            // PostProcessMessageV3 once both lists are processed.
            List<QueuedMessage> msgProcessingStatus = new List<QueuedMessage>();
            List<EmailNotification> failedMessages;
            IMessageTransport trans = null;

            try
            {
                // Counts calls so the cached list is rebuilt once the count passes 100: call 1
                // loads it because it is null, calls 2 to 100 reuse it, and call 101 (count 101 >
                // 100) rebuilds it.
                m_RefreshCount++;

                if (m_Enterprises == null || m_RefreshCount > 100)
                {
                    using (ClientDatabaseConnection conn = GetDBConnection())
                    {
                        m_Enterprises = new NextMDEnterpriseCollection(conn);
                        // An empty enterprise table aborts the whole cycle through the outer catch
                        // before any transport is created.
                        if(m_Enterprises.Count == 0)
                        {
                            throw new System.Exception("No Patient Portal Enterprise Records Defined!");
                        }
                    }
                }
                
                string enterpriseGuid = String.Empty;
                // One transport instance serves every enterprise in this cycle.
                trans = TransportLayerFactory.Create(Config, String.Empty, Config.ServerDBProfile, LogTargetName);

                // A failed connect fires an Error event and then throws, so the outer catch
                // records LastErrorMessage as the result and finally disconnects.
                if (!trans.Connect())
                {
                    FireEvent(String.Concat("Unable to Connect to Remote Server : ", trans.LastErrorMessage),
                              enumQueueProcessorMessageType.Error);
                    throw new System.Exception(trans.LastErrorMessage);
                }

                // For All Enterprises
                int iThisEnterpriseCount = 1;
                // Each enterprise has its own try block, so an error for one enterprise is logged
                // and the loop continues with the next.
                foreach (NextMDEnterprise ent in m_Enterprises)
                {

                    if (Logger.LevelSettings.LogTrace)
                        Logger.Trace(m_LogWriter, "Checking Enterprise : " + ent.Id);

                    // For All Queued Messages
                    enterpriseGuid = UtilityFunctions.ReplaceGuidChars(ent.Id);
                    // Enterprises whose ID is empty after ReplaceGuidChars are skipped entirely,
                    // and iThisEnterpriseCount is not advanced for them.
                    if (!String.IsNullOrEmpty(enterpriseGuid))
                    {
                        // These locals belong to one enterprise and are cleared in the finally
                        // below; msg is filled by the file import branches and read by their
                        // catch.
                        object[] messageArray = null;
                        iNextMDMessage msg = null;
                        QueuedMessage queuedMsg = null;
                        try
                        {
                            // Cleared so that a later LastErrorMessage reflects only this
                            // enterprise's work.
                            trans.LastErrorMessage = String.Empty;
                            msgProcessingStatus.Clear();

                            // Fetch The Messages From the Server
                            try
                            {
                                // Asks for up to MaxRecordsPerCycle messages; if that call throws,
                                // one retry asks for a single message, and a second failure falls
                                // to the enterprise catch.
                                messageArray = trans.FetchMessageNTier(enterpriseGuid, Convert.ToInt32(Config.MaxRecordsPerCycle));
                            }
                            catch
                            {

                                messageArray = trans.FetchMessageNTier(enterpriseGuid, 1);
                            }


                            // Fetched records are saved one by one through MessageQueueData into
                            // the Import queue; a null array means nothing is saved.
                            if (messageArray != null)
                            {
                                MessageQueueData dataHandler = new MessageQueueData(Config, Config, Config, MessagesQueues.Import);
                                foreach (QueuedMessage m in messageArray)
                                {
                                    dataHandler.Save(m);
                                }
                            }

                            // Process ImportList
                            NextMDImportMessageCollection importList = null;
                            // A new failure list is built for each enterprise and nulled in the
                            // finally.
                            failedMessages = new List<EmailNotification>();

                            using (ClientDatabaseConnection conn = GetDBConnection())
                            {
                                // Reads up to MaxRecordsPerCycle import records of the configured
                                // MessageTypes through a short-lived connection.
                                importList = new NextMDImportMessageCollection(conn, (int)Config.MaxRecordsPerCycle, MessageTypes, true, "");
                                if (importList == null) throw new System.Exception("Can not create import list!");
                            }

                            // Ask Message for messages to Process
                            iQueuedMessage[] nTierImportList = Queue.DeQueue((int)Config.MaxRecordsPerCycle, MessageTypesNTier);



                            // For each database import record a QueuedMessage status entry is
                            // added, and a failure also adds an email notification entry.
                            foreach (NextMDImportMessage m in importList)
                            {
                                QueuedMessage mP = new QueuedMessage();



                                //Processing PHR request locally as processing requires XmlDocument which is
                                //not possible to send via BITS

                                if (m.Type == "PHR_REQ")
                                {
                                    // PHR_REQ records bypass handler lookup; they are saved with
                                    // the service account and counted as successful.
                                    using (ClientDatabaseConnection conn = GetDBConnection())
                                    {
                                        m.Save(conn, m_ServiceAccount);
                                    }
                                    
                                    processSuccess = true;
                                }
                                else
                                {
                                    // The cast to iNextMDMessage selects the first ProcessMessage
                                    // overload, which builds the handler key from the record's
                                    // MessageTypeGUID.
                                    processSuccess = ProcessMessage((iNextMDMessage)m, trans);
                                }



                                mP.Id = m.Id;
                                mP.Type = m.Type;
                                // IsDeleted carries processSuccess, so the status posted by
                                // PostProcessMessageV3 is true for handled messages and false for
                                // failed ones.
                                mP.IsDeleted = processSuccess;

                                EmailNotification emailNotification;

                                if (!processSuccess)
                                {
                                    // The body lists type, ID, practice GUID, machine name, site
                                    // details and the message's error text on separate lines,
                                    // while the shorter Subject repeats only type, ID and machine
                                    // name.
                                    StringBuilder emailSubject = new StringBuilder();
                                    emailSubject.AppendFormat("Failed to process message type: {0} ", m.Type);
                                    emailSubject.AppendLine("");
                                    emailSubject.AppendFormat("Message Id: {0} ", m.Id);
                                    emailSubject.AppendLine("");
                                    emailSubject.AppendFormat("Practice ID: {0}", m.NXPracticeGUID);
                                    emailSubject.AppendLine("");
                                    emailSubject.AppendFormat("Server: {0}", Environment.MachineName);
                                    emailSubject.AppendLine("");
                                    emailSubject.AppendFormat("ZENDAVO Details: {0}", m.SiteInfo.ToString());
                                    emailSubject.AppendLine("");
                                    emailSubject.AppendFormat("Error Message: {0}", m.ErrorMessage);

                                    emailNotification = new EmailNotification();
                                    emailNotification.MessageID = m.Id;
                                    emailNotification.Subject = "Failed to process message type: " + m.Type + " with message Id: " + m.Id + " on server: " + Environment.MachineName;
                                    emailNotification.ErrorMessage = emailSubject.ToString();
                                    // The date is local time in the current culture's short date
                                    // format.
                                    emailNotification.MessageDate = DateTime.Now.ToShortDateString();

                                    failedMessages.Add(emailNotification);
                                }

                                msgProcessingStatus.Add(mP);
                            }

                            // Dequeued n-tier messages follow the same status and email steps,
                            // reading practice and site from NxPracticeId and Site.
                            foreach (iQueuedMessage m in nTierImportList)
                            {

                                QueuedMessage mP = new QueuedMessage();

                                
                                // handle the msg here.
                                if (m.Type == "PHR_REQ")
                                {
                                    // In this list a PHR_REQ message is only marked successful;
                                    // nothing is saved for it.
                                    processSuccess = true;
                                }
                                else
                                {
                                    // The iQueuedMessage argument selects the second overload,
                                    // whose handler key uses a fixed GUID prefix.
                                    processSuccess = ProcessMessage(m, trans);
                                }

                                mP.Id = m.Id;
                                mP.Type = m.Type;
                                mP.IsDeleted = processSuccess;


                                EmailNotification emailNotification;

                                if (!processSuccess)
                                {
                                    StringBuilder emailSubject = new StringBuilder();
                                    emailSubject.AppendFormat("Failed to process message type: {0} ", m.Type);
                                    emailSubject.AppendLine("");
                                    emailSubject.AppendFormat("Message Id: {0} ", m.Id);
                                    emailSubject.AppendLine("");
                                    emailSubject.AppendFormat("Practice ID: {0}", m.NxPracticeId);
                                    emailSubject.AppendLine("");
                                    emailSubject.AppendFormat("Server: {0}", Environment.MachineName);
                                    emailSubject.AppendLine("");
                                    emailSubject.AppendFormat("ZENDAVO Details: {0}", m.Site.ToString());
                                    emailSubject.AppendLine("");
                                    emailSubject.AppendFormat("Error Message: {0}", m.ErrorMessage);

                                    emailNotification = new EmailNotification();
                                    emailNotification.MessageID = m.Id;
                                    emailNotification.Subject = "Failed to process message type: " + m.Type + " with message Id: " + m.Id + " on server: " + Environment.MachineName;
                                    emailNotification.ErrorMessage = emailSubject.ToString();
                                    // This list stamps the notification date from UTC.
                                    emailNotification.MessageDate = DateTime.UtcNow.ToShortDateString();


                                    failedMessages.Add(emailNotification);
                                }

                                msgProcessingStatus.Add(mP);
                            }

                            // Outcomes from both lists go back in one call; its return value
                            // replaces processSuccess, which the file import below overwrites
                            // again.
                            processSuccess = trans.PostProcessMessageV3(msgProcessingStatus.ToArray(), Config.ServerDBProfile);


                            // Notifications are collected for every failure but sent only when
                            // EnableEmailNotification is on, even if the list is empty.
                            if (Config.EnableEmailNotification)
                            {
                                using (ClientDatabaseConnection conn = GetDBConnection())
                                {
                                    SendEmailMessage(conn, failedMessages);
                                }
                            }

                            Logger.Trace(m_LogWriter, "Start of NextMDExportMessage file import processing.");
                            
                            // Files waiting in the AwaitingProcessing folder are imported after
                            // the queue work; because this sits inside the enterprise loop, the
                            // folder is scanned once per enterprise.
                            string awaitingProcessingLocation = UtilityFunctions.NormalizePath(Config.AwaitingProcessing);

                            DirectoryInfo awaitingProcessingDir = new DirectoryInfo(awaitingProcessingLocation);

                            Logger.Trace(m_LogWriter, "Fetching all NextMDExportMessage import files from: " + awaitingProcessingDir.FullName + ".");
                            // GetFiles lists only the top level of the folder, and a missing
                            // folder makes it throw into the enterprise catch.
                            foreach (FileInfo file in awaitingProcessingDir.GetFiles())
                            {
                                
                                // The extension test uses exact string equality, so only files
                                // ending in lower-case .txt or .xml are read.
                                if (file.Extension == ".txt" || file.Extension == ".xml")
                                {
                                    Logger.Trace(m_LogWriter, "Starting Import Process.");
                                    Logger.Trace(m_LogWriter, "------------------------------------------------------------------");
                                    // Errors for one file are caught per file, so the remaining
                                    // files are still tried.
                                    try
                                    {
                                        Logger.Trace(m_LogWriter, "Importing NextMDImportMessage import files: '" + file.Name + "'.");
                                        XmlDocument _document = new XmlDocument();
                                        // A null XmlResolver stops this document, and the readers
                                        // below, from resolving external resources such as DTDs.
                                        _document.XmlResolver = null;
                                        _document.Load(file.FullName);
                                        string xmlContent = _document.OuterXml.ToString();
                                        QueuedMessage nTierMsg = null;
                                        MessageHandler handler = null;

                                        // The root type is detected by a lower-cased substring
                                        // search over the whole document, tested in this order:
                                        // export message, import message, queued message; the
                                        // first match wins.
                                        if (xmlContent.ToLowerInvariant().Contains(@"<nextmdexportmessage"))
                                        {
                                            XmlSerializer serializer = new XmlSerializer(typeof(NextMDExportMessage));
                                            Byte[] xmlBytes = System.Text.Encoding.UTF8.GetBytes(xmlContent);
                                            MemoryStream xmlStream = new MemoryStream(xmlBytes);
                                            XmlTextReader xmlReader = new XmlTextReader(xmlStream);
                                            xmlReader.XmlResolver = null;
                                            // The export message is kept in msg so that the
                                            // non-n-tier path below and the failure catch can both
                                            // reach it.
                                            msg = (NextMDExportMessage)serializer.Deserialize(xmlReader);

                                            // Handler key is the cleaned MessageTypeGUID followed
                                            // by the type name, without the upper-casing used by
                                            // the first ProcessMessage overload.
                                            handler = Handlers[UtilityFunctions.ReplaceGuidChars(msg.MessageTypeGUID) + msg.Type];
                                            if (handler == null)
                                                throw new System.Exception("No registered message processor for type : " + msg.Type);

                                        }
                                        else if (xmlContent.ToLowerInvariant().Contains(@"<nextmdimportmessage"))
                                        {

                                            XmlSerializer serializer = new XmlSerializer(typeof(NextMDImportMessage));
                                            Byte[] xmlBytes = System.Text.Encoding.UTF8.GetBytes(xmlContent);
                                            MemoryStream xmlStream = new MemoryStream(xmlBytes);
                                            XmlTextReader xmlReader = new XmlTextReader(xmlStream);
                                            xmlReader.XmlResolver = null;
                                            // Import messages share the msg variable and the key
                                            // rule used for export messages.
                                            msg = (NextMDImportMessage)serializer.Deserialize(xmlReader);

                                            handler = Handlers[UtilityFunctions.ReplaceGuidChars(msg.MessageTypeGUID) + msg.Type];
                                            if (handler == null)
                                                throw new System.Exception("No registered message processor for type : " + msg.Type);

                                        }
                                        else if (xmlContent.ToLowerInvariant().Contains(@"<queuedmessage"))
                                        {
                                            XmlSerializer serializer = new XmlSerializer(typeof(QueuedMessage));
                                            Byte[] xmlBytes = System.Text.Encoding.UTF8.GetBytes(xmlContent);
                                            MemoryStream xmlStream = new MemoryStream(xmlBytes);
                                            XmlTextReader xmlReader = new XmlTextReader(xmlStream);
                                            xmlReader.XmlResolver = null;
                                            // Queued messages go into nTierMsg instead of msg, and
                                            // their key uses the same fixed GUID prefix as the
                                            // second ProcessMessage overload.
                                            nTierMsg = (QueuedMessage)serializer.Deserialize(xmlReader);

                                            handler = Handlers[UtilityFunctions.ReplaceGuidChars("A008110D-5C45-4753-A286-0C88DAD7526A") + nTierMsg.Type];
                                        }
                                        else
                                        {
                                            // Unrecognized content is treated as a failed file and
                                            // lands in the per-file catch.
                                            throw new System.Exception("Unknown File Type : " + file.FullName + ", unable to import");
                                        }

                                        // UseNTierModel decides which deserialized object is
                                        // processed: false uses msg, true uses nTierMsg.
                                        if (!handler.UseNTierModel)
                                        {
                                            // The processor receives Config and the message by
                                            // reference.
                                            iMessageProcessor messageProcessor = handler.CreateObject<NextMDImportConfig>(ref Config, ref msg, false);
                                            if (messageProcessor == null)
                                                throw new System.Exception("Can not create message processing object for type : " + msg.Type);

                                            // Log Event Common Info
                                            messageProcessor.ParentProcessor = this;

                                            // The client result is handed to PostProcessMessage
                                            // together with the processor's last error, and
                                            // processSuccess then takes the post call's return
                                            // value.
                                            processSuccess = messageProcessor.ProcessMessageClient();

                                            //after processing delete the message
                                            processSuccess = trans.PostProcessMessage(msg.Id, Config.ServerDBProfile, processSuccess, messageProcessor.LastErrorMsg);


                                            if (processSuccess)
                                            {
                                                result = "Successfully Retrieved Message : " + msg.Id + " -- " + handler.Name;
                                            }
                                            else
                                            {
                                                result = "Failed to Retrieve Message : " + msg.Id + " -- " + handler.Name;
                                            }
                                        }
                                        else
                                        {
                                            // N-tier messages are posted back with
                                            // PostProcessMessageNTier, which also takes the
                                            // message type.
                                            iMessageProcessor messageProcessor = handler.CreateObject<NextMDImportConfig>(ref Config, ref nTierMsg, false);
                                            if (messageProcessor == null)
                                                throw new System.Exception("Can not create message processing object for type : " + nTierMsg.Type);

                                            // Log Event Common Info
                                            messageProcessor.ParentProcessor = this;

                                            processSuccess = messageProcessor.ProcessMessageClient();

                                            //after processing delete the message
                                            processSuccess = trans.PostProcessMessageNTier(nTierMsg.Id, Config.ServerDBProfile, nTierMsg.Type, processSuccess, messageProcessor.LastErrorMsg);


                                            if (processSuccess)
                                            {
                                                result = "Successfully Retrieved Message : " + nTierMsg.Id + " -- " + handler.Name;
                                            }
                                            else
                                            {
                                                result = "Failed to Retrieve Message : " + nTierMsg.Id + " -- " + handler.Name;
                                            }
                                        }
                                        // A failed post becomes an exception carrying the
                                        // transport error, so the file is not deleted and the
                                        // per-file catch handles it.
                                        if (!processSuccess)
                                        {
                                            throw new System.Exception(trans.LastErrorMessage);
                                        }


                                        // The file is deleted only after a successful post; a
                                        // delete error is logged and does not count as a failed
                                        // message.
                                        try
                                        {
                                            Logger.Info(m_LogWriter, "Deleteing NextMDExportMessage import file : " + file.Name + ".");
                                            file.Delete();
                                        }
                                        catch (System.Exception err)
                                        {
                                            ExceptionHandler.ShowGUI = false;
                                            ExceptionHandler.HandleException(err, m_LogName);
                                            Logger.Info(m_LogWriter, "Error deleting NextMDExportMessage file import file " + file.Name + " : " + err.Message + ".");
                                        }
                                    }
                                    catch (System.Exception ex1)
                                    {
                                        ExceptionHandler.ShowGUI = false;
                                        ExceptionHandler.HandleException(ex1, m_LogName);

                                        // When msg holds a message it is written to the rejected
                                        // folder; the source file itself stays in the waiting
                                        // folder.
                                        if (msg != null)
                                        {
                                            MoveToFailedFolder(msg);
                                        }

                                        if (queuedMsg != null)
                                        {
                                            MoveToFailedFolder((iQueuedMessage)queuedMsg);
                                        }
                                    }
                                }
                            }

                            // Pauses between enterprises when InterMessageDelay is non-zero.
                            if (Config.InterMessageDelay != 0) Thread.Sleep(Config.InterMessageDelay);

                        }
                        catch (System.Exception ex)
                        {
                            // The enterprise ID and the nested exception messages go into result,
                            // the error is logged, and the loop moves on.
                            result = "Error Fetching Messages for enterprise : " + enterpriseGuid + UtilityFunctions.RecursiveExceptionMessage(ex);
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(ex, m_LogName);
                        }
                        finally
                        {
                            // Clearing these keeps the previous enterprise's message and failure
                            // list out of the next iteration.
                            messageArray = null;
                            msg = null;
                            queuedMsg = null;
                            failedMessages = null;
                        }
                        // Traces progress as position over total, for example 2/5 for the second
                        // of five enterprises.
                        if (Logger.LevelSettings.LogTrace)
                            Logger.Trace(m_LogWriter, (" Enterprise Count -" + iThisEnterpriseCount.ToString() + "/" + m_Enterprises.Count.ToString()));
                        iThisEnterpriseCount += 1;
                    }
                }
            }
            catch (System.Exception ex)
            {
                // Reached by errors outside the per-enterprise catch, such as an empty enterprise
                // table or a failed connect; the cycle ends with the exception text as result.
                result = ex.Message;
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }
            finally
            {
                // Disconnect runs once a transport exists, including after a failed connect.
                if (trans != null)
                    trans.Disconnect();

                trans = null;
            }
            return result;
        }


        /// <summary>
        /// Runs one database-backed import message through its registered handler and returns
        /// whether the handler succeeded. A type of ERROR, after trimming and upper-casing, is not
        /// processed and returns true. A missing handler or processor stores the error text,
        /// archives the record as failed, deletes it and returns false. A handler failure or an
        /// exception writes the message to the rejected folder. The finally block fires a
        /// completion event with the elapsed ticks on every path, early returns included.
        /// </summary>
        bool ProcessMessage(iNextMDMessage msg, IMessageTransport trans)
        {
            // TickCount counts milliseconds; the finally subtracts this start value to report the
            // elapsed time.
            int t0 = System.Environment.TickCount;
            bool success = true;
            string result = string.Empty;
            bool transSuccess = true;

            try
            {
                if (msg.Type.Trim().ToUpper() != "ERROR")
                {
                    // Key is the cleaned MessageTypeGUID upper-cased, followed by the unchanged
                    // type name.
                    MessageHandler handler = Handlers[UtilityFunctions.ReplaceGuidChars(msg.MessageTypeGUID).ToUpper() + msg.Type];
                    if (handler == null)
                    {
                        // The error text is set before ArchiveFailedRecord, and the record is then
                        // deleted through the same connection.
                        using (ClientDatabaseConnection conn = GetDBConnection())
                        {
                            msg.ErrorMessage = "No registered message processor for type : " + msg.Type;
                            msg.ArchiveFailedRecord(conn);
                            msg.Delete(conn);
                        }
                        return false;
                    }

                    iMessageProcessor messageProcessor;

                    if (!handler.UseNTierModel)
                    {
                        messageProcessor = handler.CreateObject<NextMDImportConfig>(ref Config, ref msg, false);
                        if (messageProcessor == null)
                        {
                            using (ClientDatabaseConnection conn = GetDBConnection())
                            {
                                msg.ErrorMessage = "Can not create message processing object for type : " + msg.Type;
                                msg.ArchiveFailedRecord(conn);
                                msg.Delete(conn);
                            }
                            return false;
                        }
                    }
                    else
                    {
                        // N-tier handlers take a QueuedMessage; if msg is not a
                        // NextMDExportMessage this cast throws and the catch treats it as a
                        // failure.
                        NextMDExportMessage nTierMsg = (NextMDExportMessage)msg;
                        QueuedMessage queueMsg = (QueuedMessage)nTierMsg;
                        messageProcessor = handler.CreateObject<NextMDImportConfig>(ref Config, ref queueMsg, false);

                        if (messageProcessor == null)
                        {
                            using (ClientDatabaseConnection conn = GetDBConnection())
                            {
                                msg.ErrorMessage = "Can not create message processing object for type : " + msg.Type;
                                msg.ArchiveFailedRecord(conn);
                                msg.Delete(conn);
                            }
                            return false;
                        }
                    }

                    // Log Event Common Info
                    messageProcessor.ParentProcessor = this;

                    // transSuccess is the flag reported in the completion event and follows
                    // success here.
                    success = messageProcessor.ProcessMessageClient();
                    transSuccess = success;

                    // Post Process the Message
                    if (success)
                    {
                        result = "Successfully Retrieved Message : " + msg.Id + " -- " + handler.Name;
                    }
                    else
                    {
                        result = "Failed to Retrieve Message : " + msg.Id + " -- " + handler.Name;
                    }

                    // The message is written to the rejected folder; unlike the missing-handler
                    // cases, the record is not archived or deleted here.
                    if (!success)
                    {
                        MoveToFailedFolder(msg);
                    }
                }
            }
            catch (System.Exception ex)
            {
                // Any exception, including a failed cast, reports failure and writes the message
                // to the rejected folder.
                transSuccess = false;
                result = "Error Occured RetrievingMessage : " + msg.Id + " -- ";
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                MoveToFailedFolder(msg);
                success = false;
            }
            finally
            {
                // The event is tagged with the raw MessageTypeGUID followed by the type.
                FireTransCompleteEvent(result, enumQueueProcessorMessageType.Information,
                                       (System.Environment.TickCount - t0), transSuccess,
                                       msg.MessageTypeGUID + msg.Type);
            }

            return success;
        }

        /// <summary>
        /// Runs one message dequeued from the local n-tier queue and returns the handler result, or
        /// true for type ERROR. The handler key is a fixed GUID prefix plus the type. Instead of
        /// archiving, failures pass the message ID and error text to IncrementProcessAttemptCount
        /// on the Import queue; handler failures and exceptions also write the message to the
        /// rejected folder and raise SendAttempts by one.
        /// </summary>
        bool ProcessMessage(iQueuedMessage msg, IMessageTransport trans)
        {
            int t0 = System.Environment.TickCount;
            bool success = true;
            string result = string.Empty;
            bool transSuccess = true;

            try
            {
                if (msg.Type.Trim().ToUpper() != "ERROR")
                {
                    MessageHandler handler = Handlers[UtilityFunctions.ReplaceGuidChars("A008110D-5C45-4753-A286-0C88DAD7526A") + msg.Type];
                    if (handler == null)
                    {
                        MessageQueueData messageQueueHandler = new MessageQueueData(Config, Config, Config, MessagesQueues.Import);
                        msg.ErrorMessage = "No registered message processor for type : " + msg.Type;
                        messageQueueHandler.IncrementProcessAttemptCount(msg.Id, msg.ErrorMessage);
                        return false;
                    }

                    iMessageProcessor messageProcessor;

                    // The handler takes a concrete QueuedMessage by reference; any other
                    // iQueuedMessage implementation makes this cast throw into the catch.
                    QueuedMessage nTierMsg = (QueuedMessage)msg;
                    messageProcessor = handler.CreateObject<NextMDImportConfig>(ref Config, ref nTierMsg, false);

                    if (messageProcessor == null)
                    {
                        MessageQueueData messageQueueHandler = new MessageQueueData(Config, Config, Config, MessagesQueues.Import);
                        // A processor that cannot be created follows the same attempt-count path
                        // as a missing handler.
                        msg.ErrorMessage = "No registered message processor for type : " + msg.Type;
                        messageQueueHandler.IncrementProcessAttemptCount(msg.Id, msg.ErrorMessage);
                        return false;
                    }

                    messageProcessor.ParentProcessor = this;

                    success = messageProcessor.ProcessMessageClient();
                    transSuccess = success;

                    // Post Process the Message
                    if (success)
                    {
                        result = "Successfully Retrieved Message : " + msg.Id + " -- " + handler.Name;
                    }
                    else
                    {
                        result = "Failed to Retrieve Message : " + msg.Id + " -- " + handler.Name;
                    }

                    if (!success)
                    {
                        MoveToFailedFolder(msg);
                        MessageQueueData messageQueueHandler = new MessageQueueData(Config, Config, Config, MessagesQueues.Import);
                        // SendAttempts is raised on the in-memory message before the attempt is
                        // recorded for its ID.
                        msg.SendAttempts += 1;
                        // The error text joins this method's result with the transport's last
                        // error, for example "Failed to Retrieve Message : 7 -- Name" followed by
                        // a space and that error.
                        msg.ErrorMessage = result + " " + trans.LastErrorMessage;
                        messageQueueHandler.IncrementProcessAttemptCount(msg.Id, msg.ErrorMessage);
                    }
                }
            }
            catch (System.Exception ex)
            {
                transSuccess = false;
                result = "Error Occured RetrievingMessage : " + msg.Id + " -- ";
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
                MoveToFailedFolder(msg);
                MessageQueueData messageQueueHandler = new MessageQueueData(Config, Config, Config, MessagesQueues.Import);
                msg.SendAttempts += 1;
                msg.ErrorMessage = result + " " + trans.LastErrorMessage;
                messageQueueHandler.IncrementProcessAttemptCount(msg.Id, msg.ErrorMessage);
                success = false;
            }
            finally
            {
                // Tagged with the type only, unlike the other overload.
                FireTransCompleteEvent(result, enumQueueProcessorMessageType.Information,
                                       (System.Environment.TickCount - t0), transSuccess,
                                       msg.Type);
            }

            return success;
        }

        /// <summary>
        /// Read-only access to the Rosetta proxy created at the end of the constructor.
        /// </summary>
        public GalraNo.GaldaRel.Interfaces.NGRosettaProxy RosettaAgents { get { return m_RosettaAgents; } }

        /// <summary>
        /// Enterprises whose queues are polled each cycle; loaded on the first call and rebuilt
        /// once the refresh counter passes 100.
        /// </summary>
        private NextMDEnterpriseCollection m_Enterprises;
        /// <summary>
        /// Number of HandleMessageProcessing calls so far; incremented at the start of each cycle
        /// and compared with 100.
        /// </summary>
        private int m_RefreshCount;

        /// <summary>
        /// Writes the message as XML under RejectedMessagesFolder, then the DSN name, then Import,
        /// creating the folders when absent. Any error is logged and not rethrown, so callers
        /// inside catch blocks are not interrupted.
        /// </summary>
        private void MoveToFailedFolder(iNextMDMessage ImportMessage)
        {
            try
            {
                string workingDir = UtilityFunctions.NormalizePath(Config.RejectedMessagesFolder);

                // Create and Add dbName folder 
                string failDir = Path.Combine(workingDir, Config.DSNEntry.Dsn);

                // Create and Add feature folder name to directory 
                failDir = Path.Combine(failDir, "Import");

                if (!Directory.Exists(failDir))
                {
                    Directory.CreateDirectory(failDir);
                }

                if (Logger.LevelSettings.LogInfo)
                    Logger.Info(m_LogWriter, "Moving " + ImportMessage.Id + " file to the Rejected Messages Folder.");

                // The file name is Type.Id.xml, for example ABC.42.xml for type ABC and ID 42;
                // WriteAllText replaces any existing file of that name.
                File.WriteAllText(Path.Combine(failDir, ImportMessage.Type + "." + ImportMessage.Id + ".xml"), SerializationUtility.ToXml((object)ImportMessage));
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }
        }

        /// <summary>
        /// Same folder layout, naming and error handling as the overload above, for dequeued n-tier
        /// messages.
        /// </summary>
        private void MoveToFailedFolder(iQueuedMessage ImportMessage)
        {
            try
            {
                string workingDir = UtilityFunctions.NormalizePath(Config.RejectedMessagesFolder);

                // Create and Add dbName folder 
                string failDir = Path.Combine(workingDir, Config.DSNEntry.Dsn);

                // Create and Add feature folder name to directory 
                failDir = Path.Combine(failDir, "Import");

                if (!Directory.Exists(failDir))
                {
                    Directory.CreateDirectory(failDir);
                }


                if (Logger.LevelSettings.LogInfo)
                    Logger.Info(m_LogWriter, "Moving " + ImportMessage.Id + " file to the Rejected Messages Folder.");

                File.WriteAllText(Path.Combine(failDir, ImportMessage.Type + "." + ImportMessage.Id + ".xml"), SerializationUtility.ToXml((object)ImportMessage));
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, m_LogName);
            }
        }



    }

}
