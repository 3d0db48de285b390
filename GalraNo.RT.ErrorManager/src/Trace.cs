/*
 * Writes one log message at a time, in one of two ways fixed by the constructor. The parameterless
 * constructor marks the instance as Client: each Log call opens an XML log file next to the
 * executing assembly, enables every level, writes the message and closes the file. The other
 * constructors mark it as Server: Log maps the message type to a LogLevel, cuts the text to 1024
 * characters, and queues it with the database id, transaction GUID and batch id, which
 * RTSDBLogWriter reads back by key. Log does not throw; any exception becomes a false return,
 * which Error.Log records as Error_In_Trace_Object.
 */
using GalraNo.Core.Logging;
using System;
using System.Collections;
using System.IO;
using System.Reflection;

namespace GalraNo.RT.ErrorManager
{
    public class Trace
    {
        private string databaseId;
        private string transactionGUID;
        private string batchId;
        /// <summary>
        /// Set by the constructor and not changed afterwards; it decides which branch of Log runs.
        /// </summary>
        private AppLocation aplicationLocation;
        /// <summary>
        /// Consulted only on the server path, where false drops Trace messages; the client path
        /// logs them anyway.
        /// </summary>
        private bool logDetails;
        private string logName;
        object thisLock;

        public enum AppLocation
        {
            Client,
            Server
        }

        /// <summary>
        /// Verbose and Status share the values of Trace and Info, so Log treats them exactly like
        /// those two; None falls into the default Info case.
        /// </summary>
        public enum MSGType
        {
            None,
            Info,
            Trace,
            Warning,
            Error,
            Verbose = Trace,
            Status = Info
        }

        /// <summary>
        /// Client mode: the database id stays null and logDetails stays false, and the client path
        /// of Log uses neither.
        /// </summary>
        public Trace()
        {
            databaseId = null;
            aplicationLocation = AppLocation.Client;
            transactionGUID = "00000000-0000-0000-0000-000000000000";
            batchId = "00000000-0000-0000-0000-000000000000";
            logName = "RTS";
        }

        /// <summary>
        /// Server mode with log name RTS. A null or empty TransactionGUID or BatchId falls back to
        /// the all-zero GUID text, while DatabaseId is kept as given.
        /// </summary>
        public Trace(string DatabaseId, string TransactionGUID, string BatchId, bool LogDetails)
        {
            databaseId = DatabaseId;
            if (!string.IsNullOrEmpty (TransactionGUID))
            {
                transactionGUID = TransactionGUID;
            }
            else
            {
                transactionGUID = "00000000-0000-0000-0000-000000000000";
            }
            if (!string.IsNullOrEmpty(BatchId))
            {
                batchId = BatchId;
            }
            else
            {
                batchId = "00000000-0000-0000-0000-000000000000";
            }
            aplicationLocation = AppLocation.Server;
            logDetails = LogDetails;
            logName = "RTS";
        }

        /// <summary>
        /// Same as the four-argument constructor, but the caller chooses the log name passed with
        /// each queued message.
        /// </summary>
        public Trace(string LogName, string DatabaseId, string TransactionGUID, string BatchId, bool LogDetails)
        {
            databaseId = DatabaseId;
            if (!string.IsNullOrEmpty(TransactionGUID))
            {
                transactionGUID = TransactionGUID;
            }
            else
            {
                transactionGUID = "00000000-0000-0000-0000-000000000000";
            }
            if (!string.IsNullOrEmpty(BatchId))
            {
                batchId = BatchId;
            }
            else
            {
                batchId = "00000000-0000-0000-0000-000000000000";
            }
            aplicationLocation = AppLocation.Server;
            logDetails = LogDetails;
            logName = LogName;
        }

        public bool LogDetails
        {
            get { return logDetails; }
            set
            {
                logDetails = value;
            }
        }

        /// <summary>
        /// The directory of the executing assembly's file; if reading it throws, C: is returned and
        /// the client log path is built from that.
        /// </summary>
        public string AppPath
        {
            get
            {
                try
                {
                    String AppPath = Assembly.GetExecutingAssembly().Location;
                    return (Path.GetDirectoryName(AppPath));
                }
                catch
                {
                    return "C:";
                }
            }
        }

        public string TransactionGUID
        {
            get { return transactionGUID; }
            set
            {
                transactionGUID = value;
            }
        }

        public string BatchId
        {
            get { return batchId; }
            set
            {
                batchId = value;
            }
        }

        public string ClientId
        {
            get { return databaseId; }
            set
            {
                databaseId = value;
            }
        }

        public bool Log(string Message, MSGType MessageType)
        {
            try
            {
                if (aplicationLocation == AppLocation.Server)
                {
                    // A Trace or Verbose message with logDetails off counts as success without
                    // being queued.
                    if (logDetails == false && MessageType == MSGType.Trace)
                    { return true; }

                    LogLevel level;
                    switch (MessageType)
                    {
                        case MSGType.Error:
                            level = LogLevel.Error;
                            break;
                        case MSGType.Warning:
                            level = LogLevel.Warning;
                            break;
                        case MSGType.Trace:
                            level = LogLevel.Trace;
                            break;
                        default:
                            level = LogLevel.Info;
                            break;
                    }
                    // These three keys must match the ones RTSDBLogWriter.WriteDBMessage reads
                    // back.
                    Hashtable extraInfo = new Hashtable();
                    extraInfo["database_id"] = databaseId;
                    extraInfo["transaction_guid"] = transactionGUID;
                    extraInfo["batch_id"] = batchId;
					
                    // Long messages are cut to their first 1024 characters; a null Message throws
                    // here and makes Log return false.
                    if (Message.Length > 1024)
                    {
                        Message = Message.Substring(0, 1024);
                    }

                    Logger.LogQueueMessage(new QueueMsg(Message, level, logName, extraInfo));
                }
                else
                {
                    // Each client call starts and stops the logger around a single message, and
                    // this path neither truncates the text nor checks logDetails.
                    LogWriter xmlWriter = new XMLLogWriter("rtc_log", AppPath + @"\RTCLog.xml", true);
                    Logger.StartLogging(xmlWriter);
                    Logger.LevelSettings.LogFatal = true;
                    Logger.LevelSettings.LogCritial = true;
                    Logger.LevelSettings.LogError = true;
                    Logger.LevelSettings.LogWarning = true;
                    Logger.LevelSettings.LogTrace = true;
                    Logger.LevelSettings.LogInfo = true;

                    switch (MessageType)
                    {
                        case MSGType.Error:
                            Logger.Error(Message);
                            break;
                        case MSGType.Warning:
                            Logger.Warning(Message);
                            break;
                        case MSGType.Trace:
                            Logger.Trace(Message);
                            break;
                        default:
                            Logger.Info(Message);
                            break;
                    }

                    Logger.StopLogging();
                    xmlWriter.Dispose();

                }
                return true;
            }
            catch (Exception ex)
            {
                // Any exception from either path ends here and is reported only as false.
                return false;
            }
        }
    }
}
