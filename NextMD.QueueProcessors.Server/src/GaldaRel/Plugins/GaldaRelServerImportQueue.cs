/*
 * Polls three sources of import messages on each cycle and hands queued and exported messages to
 * registered handlers that push them to the server. HandleMessageProcessing reads a batch of
 * import records from the database and a batch of messages from the queue, each capped at
 * MaxRecordsPerCycle. It starts one background task per batch, which runs PeformMessageImport on
 * up to eight items at once. It then reads .txt and .xml files from the awaiting-processing folder
 * one at a time on the polling thread. Two counter fields track how many items of each background
 * batch are still running, and IsPollingNow reads them. Failed messages are serialized, and failed
 * files moved, into an Import subfolder of the rejected-messages folder for the DSN; the three
 * subclasses only fix the display name and priority.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using System.Threading;
using System.Threading.Tasks;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Security;

using GaldaRelStaticLib = GalraNo.GaldaRel.Messages.GaldaRelStaticLibrary;
using GalraNo.GaldaRel.Properties;
using GalraNo.GaldaRel.Core; 
using GalraNo.Core;

namespace GalraNo.GaldaRel.Plugins
{
    /// <summary>
    /// QueueProcessor that wraps up all of the logic for transferring GalraNoEMR import messages to the GaldaRel server
    /// </summary>
    /// <seealso cref="QueueProcessorBase"/>
    public class GaldaRelServerImportQueue : QueueProcessorWithMessageHandlersBase<GaldaRelServerImportConfig>
    {        
        /// <summary>
        /// Number of database import records still unfinished in the current background batch. It
        /// is set to the batch size before the task starts and decremented atomically after each
        /// item.
        /// </summary>
        private int m_Queue1Size = 0;
        /// <summary>
        /// Same count for the batch of dequeued queue messages, kept separately so the two batches
        /// can finish independently.
        /// </summary>
        private int m_Queue2Size = 0;
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn"></param>
        /// <param name="instanceId"></param>
        /// <param name="name"></param>
        /// <param name="priority"></param>
        ///
        public GaldaRelServerImportQueue(OdbcDataSource dsn, string instanceId, string name, MessagePriority priority)
            : base(dsn, new GaldaRelServerImportConfig(dsn, name, instanceId), name, new string[] { "EMRDataUploadTransTypes.xml", "GaldaRelTransactionTypes.xml", "LanteToTransactionTypes.xml" }, priority)
        {
        }
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn"></param>
        /// <param name="instanceId"></param>
        public GaldaRelServerImportQueue(OdbcDataSource dsn, string instanceId)
            : base(dsn, new GaldaRelServerImportConfig(dsn, instanceId), Resources.NameGaldaRelServerImport, new string[] { "EMRDataUploadTransTypes.xml", "GaldaRelTransactionTypes.xml", "LanteToTransactionTypes.xml" })
        {
        }
        /// <summary>
        /// The main polling process performed when this QueueProcessor is running
        /// </summary>
        /// <remarks>
        /// 1. Retrieve the list of import messages from the database and process them in the background
        /// 2. Dequeue the queued messages and process them in the background
        /// 3. Import the message files waiting in the awaiting processing folder
        /// </remarks>
        protected override string HandleMessageProcessing()
        {
            // "NONE" is the dequeue filter used when no n-tier message types are configured, so
            // DeQueue always receives a non-empty type list.
            List<string> defaultMessageTypes = new List<string>();
            defaultMessageTypes.Add("NONE");            
            string[] msgTypes;
            // Ends up holding the result of the last synchronous file import, or an error text.
            // Results of the background batches never reach it.
            string retMessage = String.Empty;
            GaldaRelExportMessage importMsg = null;
            QueuedMessage queuedMsg = null;

            try
            {
                // if we have no message types to deQueue
                // there are defaults.
                if (base.MessageTypesNTier.Length == 0)
                {
                    msgTypes = defaultMessageTypes.ToArray();
                }
                else
                {
                    msgTypes = base.MessageTypesNTier;
                }

                FireEvent("Beginning Patient Portal Import Poll : " + Name, enumQueueProcessorMessageType.Info);
                // grab our config for easy referencing.
                iQueueProcessorConfig config = this.Config as GaldaRelServerImportConfig;

                // get our items and escape clause
                GaldaRelImportMessageCollection ImportItems = null;
                // Step One - Database Connection.
                using (ClientDatabaseConnection cdb = this.GetDBConnection())
                {
                    // try to get our messages.
                    ImportItems = new GaldaRelImportMessageCollection(cdb, (Int32)((GaldaRelServerImportConfig)config).MaxRecordsPerCycle, base.MessageTypes, true, "");
                    if (ImportItems == null)
                    {
                        throw new Exception("Can not create import list!");
                    }
                }
                // Shared by both batches. Each Parallel.For runs at most eight items at a time,
                // but the two batches run in separate tasks, so up to sixteen imports can overlap.
                ParallelOptions parallelOptions = new ParallelOptions
                {
                    MaxDegreeOfParallelism = 8
                };

                // With no records nothing is started, and m_Queue1Size keeps whatever value it
                // already had.
                if (ImportItems != null && ImportItems.Count>0) 
                {
                    // Set before the task starts, so IsPollingNow already reports work when this
                    // method returns. Example: 5 records set it to 5, and each finished item takes
                    // it to 4, 3, 2, 1, 0.
                    m_Queue1Size = ImportItems.Count;
                    // The task is not awaited. Control goes straight on to the dequeue and file
                    // steps while this batch runs.
                    Task.Factory.StartNew(() =>
                    {

                    // Items are processed by index in no fixed order across worker threads.
                    Parallel.For(0, ImportItems.Count, parallelOptions, x =>
                    {
                        // Console trace of the worker thread id and the record id, for following
                        // the interleaving.
                        Console.WriteLine((System.Threading.Thread.CurrentThread.ManagedThreadId));
                        Console.WriteLine(ImportItems[x].Id);

                        // Uses the iGaldaRelMessage overload, which picks the handler from the
                        // message's own type GUID plus its type.
                        PeformMessageImport(ImportItems[x] as iGaldaRelMessage);

                        // Interlocked is needed because up to eight workers decrement the same
                        // field at once. The value printed is the count remaining after this item.
                        Console.WriteLine("Total Processed {0}", Interlocked.Decrement(ref this.m_Queue1Size));
                    }); });
                }

                // Runs right after the database batch was started, not after it finished. Only
                // message types in msgTypes are taken.
                iQueuedMessage[] msgs = this.Queue.DeQueue((Int32)((GaldaRelServerImportConfig)config).MaxRecordsPerCycle, msgTypes);

                if (msgs.Length > 0)
                {
                    // Same pre-start counting as the database batch, so IsPollingNow stays true
                    // until the last dequeued message finishes.
                    m_Queue2Size = msgs.Length;
                    Task.Factory.StartNew(() =>
                    {
                    Parallel.For(0, msgs.Length, parallelOptions, x =>
                    {
                        Console.WriteLine((System.Threading.Thread.CurrentThread.ManagedThreadId));
                        Console.WriteLine(msgs[x].Id);

                        // Uses the QueuedMessage overload, which always keys the handler on the
                        // fixed GUID plus the message type.
                        PeformMessageImport(msgs[x] as QueuedMessage);

                        Console.WriteLine("Total Processed {0}", Interlocked.Decrement(ref this.m_Queue2Size));
                    }); });
                }

                // The file step runs synchronously, so the poll returns only after every matching
                // file has been handled.
                Logger.Info(m_LogWriter, "Start of GaldaRelExportMessage file import processing.");
                // Process GaldaRel Export Files - Start

                // Normalize the export folder
                string importProcessFolder = UtilityFunctions.NormalizePath(((QueueProcessorConfigBase)this.Config).AwaitingProcessing);

                // Check to determine if there any GaldaRel Export Files to process
                DirectoryInfo ImportFolderDI = new DirectoryInfo(importProcessFolder);
                Logger.Info(m_LogWriter, "Fetching all GaldaRelExportMessage import files from: " + ImportFolderDI.FullName + ".");
                // If the folder does not exist, the file step is skipped and only the fetch line
                // above is logged.
                if (Directory.Exists(importProcessFolder))
                {
                    // GetFiles returns a snapshot array, so files dropped during the loop wait for
                    // the next poll.
                    foreach (FileInfo file in ImportFolderDI.GetFiles())
                    {
                        // The comparison is case-sensitive, so a file ending in ".XML" or ".TXT"
                        // is neither processed nor moved.
                        if (file.Extension == ".txt" || file.Extension == ".xml")		// it's a GaldaRelExportFile.txt file so send it
                        {
                            Logger.Info(this.m_LogWriter, "Starting Import Process.");
                            Logger.Info(this.m_LogWriter, "------------------------------------------------------------------");
                            try
                            {
                                Logger.Info(m_LogWriter, "Importing GaldaRelExportMessage import files: '" + file.Name + "'.");
                                XmlDocument xd = new XmlDocument();
                                // With no resolver, Load does not fetch external DTDs or entities
                                // referenced by the file.
                                xd.XmlResolver = null;
                                xd.Load(file.FullName);
                                // The root type is found by a lowercase substring search over the
                                // whole re-serialized text. The checks run in the order import,
                                // export, queued, and the first tag name found anywhere in the
                                // text wins.
                                string content = xd.OuterXml.ToString();
                                XmlSerializer serializer = null;
                                // Import messages are not dispatched to a handler here. They are
                                // saved to the database under the service account.
                                if (content.ToLower().Contains("<nextmdimportmessage"))
                                {
                                    serializer = new XmlSerializer(typeof(GaldaRelImportMessage));
                                    // The normalized text is re-encoded as UTF-8 and parsed from
                                    // memory with resolution disabled again, so the serializer
                                    // reads the same content the tag test saw.
                                    byte[] byteArray = Encoding.UTF8.GetBytes(content);
                                    MemoryStream stream = new MemoryStream(byteArray);
                                    XmlReader reader = new XmlTextReader(stream) { XmlResolver = null };
                                    GaldaRelImportMessage nm = (GaldaRelImportMessage)serializer.Deserialize(reader);

                                    using (ClientDatabaseConnection cdb = this.GetDBConnection())
                                    {
                                        nm.Save(cdb, m_ServiceAccount);
                                    }
                                }
                                else if (content.ToLower().Contains("<nextmdexportmessage"))
                                {
                                    serializer = new XmlSerializer(typeof(GaldaRelExportMessage));
                                    byte[] byteArray = Encoding.UTF8.GetBytes(content);
                                    MemoryStream stream = new MemoryStream(byteArray);
                                    XmlReader reader = new XmlTextReader(stream) { XmlResolver = null };
                                    importMsg = (GaldaRelExportMessage)serializer.Deserialize(reader);
                                    // An export message is processed synchronously through the
                                    // interface overload, and its result becomes this method's
                                    // return text.
                                    retMessage = PeformMessageImport(importMsg);
                                }
                                else if (content.ToLower().Contains("<queuedmessage"))
                                {
                                    serializer = new XmlSerializer(typeof(QueuedMessage));
                                    byte[] byteArray = Encoding.UTF8.GetBytes(content);
                                    MemoryStream stream = new MemoryStream(byteArray);
                                    XmlReader reader = new XmlTextReader(stream) { XmlResolver = null };
                                    queuedMsg = (QueuedMessage)serializer.Deserialize(reader);
                                    // A serialized QueuedMessage goes through the fixed-GUID
                                    // overload.
                                    retMessage = PeformMessageImport(queuedMsg);
                                }
                                else
                                {
                                    // An unknown format jumps to the outer catch. The file is moved
                                    // to the rejected folder there.
                                    throw new Exception("Unknown File Format, can not process file " + file.Name);
                                }

                                // Deletion follows any of the three branches, even if
                                // PeformMessageImport reported failure. That method catches its
                                // own errors and writes a rejected copy itself.
                                try
                                {
                                    Logger.Info(m_LogWriter, "Deleteing GaldaRelExportMessage import file : " + file.Name + ".");
                                    file.Delete();
                                }
                                catch (Exception exDel)
                                {
                                    // A failed delete is only logged. The file stays in the folder
                                    // and is processed again on the next poll.
                                    ExceptionHandler.ShowGUI = false;
                                    ExceptionHandler.HandleException(exDel, m_LogName);
                                    Logger.Info(m_LogWriter, "Error deleting GaldaRelExportMessage file import file " + file.Name + " : " + exDel.Message + ".");

                                }
                            }
                            catch (Exception loadEx)
                            {
                                // Load, parse, unknown-format and save errors land here. Only this
                                // file is moved aside, and the loop continues with the next file.
                                ExceptionHandler.ShowGUI = false;
                                ExceptionHandler.HandleException(loadEx, m_LogName);
                                retMessage = loadEx.Message;
                                // The failing file itself is moved to the rejected folder.
                                MoveFileToFailedFolder(file);
                            }
                        }
                    }
                }
            }
            catch (Exception startEx)
            {
                // Reached when building the database list, dequeuing or listing the folder throws.
                // Background batches that were already started keep running.
                FireEvent("Error During  Patient Portal Import Poll : " + Name, enumQueueProcessorMessageType.Error);
                retMessage = UtilityFunctions.RecursiveExceptionMessage(startEx);
            }
            finally
            {
                // Fired in finally, so every poll that fired the begin event also reports its end,
                // including failed polls.
                FireEvent("Ending Patient Portal Import Poll : " + Name, enumQueueProcessorMessageType.Info);
            }

            return retMessage;
        }
        #region Private Utility Methods
        /// <summary>
        /// Return only true if we are really polling.
        /// </summary>
        public override bool IsPollingNow
        {
            // True while the base poll runs or while either background batch still has items left.
            // Example: after the poll returns with 3 queue messages still running, it stays true
            // until the third decrement brings m_Queue2Size to 0.
            get
            {
                return base.IsPollingNow || m_Queue1Size > 0 || m_Queue2Size > 0;
            }
        }

        private string PeformMessageImport(iGaldaRelMessage iImport)
        {
            // Every outcome sets this text. The finally block reports it and the method returns
            // it, so callers never see an exception from the import itself.
            string retMessage = "";
            iQueueProcessorConfig config = Config as iQueueProcessorConfig;
            // Start time in ticks. It stays 0 if GetDBConnection throws, and the reported duration
            // is then the raw Environment.TickCount.
            int importValue = 0;
            bool success = true;

            try
            {
                // Step One - Database Connection.
                using (ClientDatabaseConnection cdb = this.GetDBConnection())
                {
                    // our Queue item Time
                    importValue = Environment.TickCount;

                    // log a trace event just in case.
                    Logger.Trace(this.m_LogWriter, string.Format("Processing Import Message {0}, {1}",
                                                                 iImport.Id,
                                                                 iImport.Type));
                    // Full dump of the message at trace level, written before handler lookup so
                    // that failures can be matched to the content.
                    Logger.Trace(this.m_LogWriter, iImport.ToString());

                    // The handler key is the message type GUID, after ReplaceGuidChars, followed
                    // by the upper-cased type. A null GUID is taken as empty; a null Type throws
                    // here and is caught as an error.
                    MessageHandler MessageHandler = Handlers[UtilityFunctions.ReplaceGuidChars((iImport.MessageTypeGUID ?? string.Empty).ToUpper()) + iImport.Type.ToUpper()];
                    // When no handler matched and the message carried no GUID, the lookup is
                    // retried with the fixed GUID key, the same key the QueuedMessage overload
                    // uses. A message that has a GUID gets no retry.
                    if (MessageHandler == null && String.IsNullOrEmpty(iImport.MessageTypeGUID)) {

                        MessageHandler = Handlers[UtilityFunctions.ReplaceGuidChars("A008110D-5C45-4753-A286-0C88DAD7526A") + iImport.Type.ToUpper()];
                    }
                    // The null checks show that Handlers yields null for an unknown key rather
                    // than throwing. A missing handler is turned into an error that takes the
                    // catch path.
                    if (MessageHandler == null)
                    {
                        throw new Exception("No registered message processor for type : " + iImport.Type);
                    }

                    // create our post processing object
                    iMessageProcessor msgProc = MessageHandler.CreateObject(ref config, ref iImport, false);
                    // CreateObject receives the config and message by ref, so it can replace
                    // either reference before the processor runs.
                    if (msgProc == null)
                    {
                        throw new Exception("Can not create message processing object for type : " + iImport.Type);
                    }

                    // call the message elements process.  This will take the 
                    // server object and push it to the server.
                    success = ((iQueuedMessageProcessor)msgProc).ProcessMessageServer();

                    // A false result carries the processor's LastErrorMsg, which is the only
                    // detail reported for this kind of failure.
                    if (!success)
                    {
                        retMessage = "ProcessMessageServer Exception : " + ((iQueuedMessageProcessor)msgProc).LastErrorMsg;
                        // A handler that returns false is written to the rejected folder.
                        // Exceptions are written there by the catch below.
                        MoveToFailedFolder(iImport);
                    }
                    else
                    {
                        // everything's good.
                        retMessage = "Successfully Processed Message : " + Thread.CurrentThread.ManagedThreadId.ToString() + " -- " + iImport.Id + " -- " + MessageHandler.Name;
                    }
                }
            }
            catch (Exception ee)
            {
                // Any failure ends here, whether in the connection, the lookup, object creation or
                // a throwing processor. Success is forced to false and a copy of the message is
                // written to the rejected folder.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ee, m_LogName);
                // handle exception.        
                success = false;
                retMessage = "Error Occured Handling Import Message : " + iImport.Id + " -- ";
                FireEvent(UtilityFunctions.RecursiveExceptionMessage(ee), enumQueueProcessorMessageType.Error);
                MoveToFailedFolder(iImport);
            }
            finally
            {
                // Reports the result text, the elapsed milliseconds from TickCount, success and
                // type for both successes and failures.
                FireTransCompleteEvent(retMessage, enumQueueProcessorMessageType.Normal, Environment.TickCount - importValue, success, iImport.Type);
            }

            return retMessage;
        }

        /// <summary>
        /// Same flow as the interface overload, except that the handler key ignores any GUID and
        /// always uses the fixed one.
        /// </summary>
        private string PeformMessageImport(QueuedMessage iImport)
        {
            string retMessage = "";
            iQueueProcessorConfig config = Config as iQueueProcessorConfig;
            int importValue = 0;
            bool success = true;

            try
            {
                // Step One - Database Connection.
                using (ClientDatabaseConnection cdb = this.GetDBConnection())
                {
                    // our Queue item Time
                    importValue = Environment.TickCount;

                    // log a trace event just in case.
                    Logger.Trace(this.m_LogWriter, string.Format("Processing Import Message {0}, {1}",
                                                                 iImport.Id,
                                                                 iImport.Type));
                    Logger.Trace(this.m_LogWriter, iImport.ToString());

                    // Example: a message of Type "order" gives the ReplaceGuidChars output of the
                    // fixed GUID followed by "ORDER". A null Type throws here and is reported
                    // through the catch.
                    string Key = UtilityFunctions.ReplaceGuidChars("A008110D-5C45-4753-A286-0C88DAD7526A") + iImport.Type.ToUpper();
                    MessageHandler MessageHandler = Handlers[Key];
                    if (MessageHandler == null)
                    {
                        throw new Exception("No registered message processor for type : " + iImport.Type);
                    }

                    // create our post processing object
                    iMessageProcessor msgProc = MessageHandler.CreateObject(ref config, ref iImport, false);
                    if (msgProc == null)
                    {
                        throw new Exception("Can not create message processing object for type : " + iImport.Type);
                    }

                    // call the message elements process.  This will take the 
                    // server object and push it to the server.
                    success = ((iQueuedMessageProcessor)msgProc).ProcessMessageServer();

                    if (!success)
                    {
                        retMessage = "ProcessMessageServer Exception : " + ((iQueuedMessageProcessor)msgProc).LastErrorMsg;
                        // A processor that returns false is written to the rejected folder. A
                        // processor that throws is written there by the catch below.
                        MoveToFailedFolder(iImport);
                    }
                    else
                    {
                        // everything's good.
                        retMessage = "Successfully Processed Message : " + iImport.Id + " -- " + MessageHandler.Name;
                    }
                }
            }
            catch (Exception ee)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ee, m_LogName);
                // handle exception.        
                success = false;
                // The message Id goes into the result text, while the full exception chain is
                // raised as a separate error event on the next line.
                retMessage = "Error Occured Handling Import Message : " + iImport.Id + " -- ";
                FireEvent(UtilityFunctions.RecursiveExceptionMessage(ee), enumQueueProcessorMessageType.Error);
                MoveToFailedFolder(iImport);
            }
            finally
            {
                // The finally block reports the same way as the interface overload, with elapsed
                // time, success and type.
                FireTransCompleteEvent(retMessage, enumQueueProcessorMessageType.Normal, Environment.TickCount - importValue, success, iImport.Type);
            }

            return retMessage;
        }
        /// <summary>
        /// Dump the failed message XML file to the Rejected Messages folder
        /// </summary>
        /// <param name="ImportMessage"></param>
        private void MoveToFailedFolder(iGaldaRelMessage ImportMessage)
        {
            // Writes a serialized copy of the failed message rather than moving a file. The
            // original message object is left untouched.
            try
            {
                // Builds <RejectedMessagesFolder>\<Dsn>\Import. For example, "D:\Rejected" and DSN
                // "Clinic1" give D:\Rejected\Clinic1\Import.
                string rejectedMessageFolder = UtilityFunctions.NormalizePath(((QueueProcessorConfigBase)this.Config).RejectedMessagesFolder);
                rejectedMessageFolder = Path.Combine(rejectedMessageFolder, ((QueueProcessorConfigBase)Config).DSNEntry.Dsn);
                rejectedMessageFolder = Path.Combine(rejectedMessageFolder, "Import");

                // The folder is created on demand, including any missing parent folders.
                if (!Directory.Exists(rejectedMessageFolder))
                {
                    Directory.CreateDirectory(rejectedMessageFolder);
                }

                Logger.Info(m_LogWriter, "Moving " + ImportMessage.Id + " file to the Rejected Messages Folder.");
                // Files are named Type.Id.xml, for example Order.123.xml. WriteAllText overwrites
                // an existing file of that name, so a message that fails again replaces its
                // earlier copy.
                File.WriteAllText(Path.Combine(rejectedMessageFolder, ImportMessage.Type + "." + ImportMessage.Id + ".xml"), SerializationUtility.ToXml(ImportMessage));
            }
            catch (Exception exFailedFolder)
            {
                // Write failures are logged and swallowed, so this method cannot throw out of the
                // catch blocks that call it.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exFailedFolder, m_LogName);
            }
        }
        /// <summary>
        /// Dump the failed message XML file to the Rejected Messages folder
        /// </summary>
        /// <param name="ImportMessage"></param>
        private void MoveToFailedFolder(QueuedMessage ImportMessage)
        {
            // Same folder layout and file naming as the interface overload, serializing the
            // QueuedMessage instead.
            try
            {
                string rejectedMessageFolder = UtilityFunctions.NormalizePath(((QueueProcessorConfigBase)this.Config).RejectedMessagesFolder);
                rejectedMessageFolder = Path.Combine(rejectedMessageFolder, ((QueueProcessorConfigBase)Config).DSNEntry.Dsn);
                rejectedMessageFolder = Path.Combine(rejectedMessageFolder, "Import");

                if (!Directory.Exists(rejectedMessageFolder))
                {
                    Directory.CreateDirectory(rejectedMessageFolder);
                }

                Logger.Info(m_LogWriter, "Moving " + ImportMessage.Id + " file to the Rejected Messages Folder.");
                File.WriteAllText(Path.Combine(rejectedMessageFolder, ImportMessage.Type + "." + ImportMessage.Id + ".xml"), SerializationUtility.ToXml(ImportMessage));
            }
            catch (Exception exFailedFolder)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exFailedFolder, m_LogName);
            }
        }
        /// <summary>
        /// Move a dropped import file that could not be processed to the Rejected Messages folder
        /// </summary>
        /// <param name="file"></param>
        private void MoveFileToFailedFolder(FileInfo file)
        {
            // Moves the dropped file itself, keeping its original name, into the same per-DSN
            // Import folder used for rejected messages.
            try
            {
                string rejectedMessageFolder = UtilityFunctions.NormalizePath(((QueueProcessorConfigBase)this.Config).RejectedMessagesFolder);
                rejectedMessageFolder = Path.Combine(rejectedMessageFolder, ((QueueProcessorConfigBase)Config).DSNEntry.Dsn);
                rejectedMessageFolder = Path.Combine(rejectedMessageFolder, "Import");

                if (!Directory.Exists(rejectedMessageFolder))
                {
                    Directory.CreateDirectory(rejectedMessageFolder);
                }

                Logger.Info(m_LogWriter, "Moving " + file.Name + " file to the Rejected Messages Folder.");
                string target = Path.Combine(rejectedMessageFolder, file.Name);
                // MoveTo fails when the target already exists, so an earlier rejected file with
                // the same name is deleted first and the newest one wins.
                if (File.Exists(target))
                {
                    File.Delete(target);
                }
                // After the move the file is gone from the awaiting folder, so it is not read
                // again on the next poll.
                file.MoveTo(target);
            }
            catch (Exception exFailedFolder)
            {
                // If the move fails, the file stays in the awaiting folder and is tried again on
                // the next poll.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exFailedFolder, m_LogName);
            }
        }
        #endregion Private Utility Methods
    }

    /// <summary>
    /// Config for High Priority Import Queue
    /// </summary>	
    /// <seealso cref="QueueProcessorScope"/>
    /// <seealso cref="QueueProcessorConfigClassAttribute"/>
    /// <seealso cref="GlobalizedCategoryAttribute"/>
    /// <seealso cref="GlobalizedDescriptionAttribute"/>
    /// <seealso cref="GlobalizedNameAttribute"/>
    /// <seealso cref="LegacyGlobalizedNameAttribute"/>
    [QueueProcessorConfigClassAttribute(typeof(GaldaRelServerImportConfigHighPriority), QueueProcessorScope.Server)]
    [QueueProcessorMinDBVersionAttribute]
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(GaldaRelServerImportConfigHighPriority), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("NameGaldaRelServerImportHighPriority", typeof(GaldaRelServerImportConfigHighPriority), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedNameAttribute("LegacyNameGaldaRelServerImport", typeof(GaldaRelServerImportConfigHighPriority), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescriptionAttribute("DescriptionGaldaRelServerImport", typeof(GaldaRelServerImportConfigHighPriority), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelServerHighPriorityImportQueue : GaldaRelServerImportQueue
    {
        #region my Constructors
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn"></param>
        /// <param name="instanceId"></param>
        /// <remarks>
        /// 1. Calls to the base method to create the objects
        /// </remarks>	
        public GaldaRelServerHighPriorityImportQueue(OdbcDataSource dsn, string instanceId)
            : base(dsn, instanceId, Resources.NameGaldaRelServerImportHighPriority, MessagePriority.High)
        {
        }
        #endregion Constructors
    }
    /// <summary>
    /// Queue Config for Normal Priority Queue
    /// </summary>	
    /// <seealso cref="QueueProcessorScope"/>
    /// <seealso cref="QueueProcessorConfigClassAttribute"/>
    /// <seealso cref="GlobalizedCategoryAttribute"/>
    /// <seealso cref="GlobalizedDescriptionAttribute"/>
    /// <seealso cref="GlobalizedNameAttribute"/>
    /// <seealso cref="LegacyGlobalizedNameAttribute"/>
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(GaldaRelServerImportConfigNormalPriority), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClassAttribute(typeof(GaldaRelServerImportConfigNormalPriority), QueueProcessorScope.Server)]
    [QueueProcessorMinDBVersionAttribute]
    [LegacyGlobalizedNameAttribute("LegacyNameGaldaRelServerImport", typeof(GaldaRelServerImportConfigNormalPriority), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("NameGaldaRelServerImportNormalPriority", typeof(GaldaRelServerImportConfigNormalPriority), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescriptionAttribute("DescriptionGaldaRelServerImport", typeof(GaldaRelServerImportConfigNormalPriority), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelServerNormalPriorityImportQueue : GaldaRelServerImportQueue
    {
        #region my Constructors
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn"></param>
        /// <param name="instanceId"></param>
        /// <remarks>
        /// 1. Calls to the base method to create the objects
        /// </remarks>	
        public GaldaRelServerNormalPriorityImportQueue(OdbcDataSource dsn, string instanceId)
            : base(dsn, instanceId, Resources.NameGaldaRelServerImportNormalPriority, MessagePriority.Normal)
        {
        }
        #endregion Constructors
    }
    /// <summary>
    /// Queue Config for Low Priority Queue
    /// </summary>	
    /// <seealso cref="QueueProcessorScope"/>
    /// <seealso cref="QueueProcessorConfigClassAttribute"/>
    /// <seealso cref="GlobalizedCategoryAttribute"/>
    /// <seealso cref="GlobalizedDescriptionAttribute"/>
    /// <seealso cref="GlobalizedNameAttribute"/>
    /// <seealso cref="LegacyGlobalizedNameAttribute"/>
    [GlobalizedDescriptionAttribute("DescriptionGaldaRelServerImport", typeof(GaldaRelServerImportConfigLowPriority), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedNameAttribute("NameGaldaRelServerImportLowPriority", typeof(GaldaRelServerImportConfigLowPriority), "GalraNo.GaldaRel.Properties.Resources")]
    [LegacyGlobalizedNameAttribute("LegacyNameGaldaRelServerImport", typeof(GaldaRelServerImportConfigLowPriority), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedCategoryAttribute("CategoryGaldaRel", typeof(GaldaRelServerImportConfigLowPriority), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClassAttribute(typeof(GaldaRelServerImportConfigLowPriority), QueueProcessorScope.Server)]
    [QueueProcessorMinDBVersionAttribute]
    public class GaldaRelServerLowPriorityImportQueue : GaldaRelServerImportQueue
    {
        #region my Constructors
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn"></param>
        /// <param name="instanceId"></param>
        /// <remarks>
        /// 1. Calls to the base method to create the objects
        /// </remarks>	
        public GaldaRelServerLowPriorityImportQueue(OdbcDataSource dsn, string instanceId)
            : base(dsn, instanceId, Resources.NameGaldaRelServerImportLowPriority, MessagePriority.Low)
        {

        }
        #endregion Constructors
    }
}
