/*
 * Exports queued messages to a remote server in cycles. Each call to HandleMessageProcessing opens
 * a fresh database connection and gathers two batches: export messages read from the database, and
 * queued messages taken from the base queue. If either batch has work, it connects a transport
 * once and runs each batch through the same pipeline. For each message it finds a handler, creates
 * a processor, pre-processes, posts, post-processes, reports, and emails on failure. A failure in
 * one message is logged, and the loop moves on to the next message. The constructor starts a
 * separate export log whose writer is shared by both loops.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Threading;
using System.Text;
using System.Linq;

using GalraNo.Core.ExceptionHandling;

using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Transport;
using GalraNo.NextMD.Attributes;

namespace GalraNo.NextMD.Plugins
{
    /// <summary>
    /// These attributes register resource keys for the plugin's legacy name, category, description
    /// and display name, all looked up against NextMDExportConfig. They also name that type as the
    /// configuration class and declare a minimum database version.
    /// </summary>
    [LegacyGlobalizedNameAttribute("LegacyNameNextMDExport", typeof(NextMDExportConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedCategoryAttribute("CategoryNextMD", typeof(NextMDExportConfig), "GalraNo.NextMD.Properties.Resources")]
    [QueueProcessorConfigClassAttribute(typeof(NextMDExportConfig))]
    [QueueProcessorMinDBVersionAttribute()]
    [GlobalizedDescriptionAttribute("DescriptionNextMDExport", typeof(NextMDExportConfig), "GalraNo.NextMD.Properties.Resources")]
    [GlobalizedNameAttribute("NameNextMDExport", typeof(NextMDExportConfig), "GalraNo.NextMD.Properties.Resources")]
    public class NextMDExportQueue : QueueProcessorWithMessageHandlersBase<NextMDExportConfig>
    {
        /// <summary>
        /// Writer for the "_Export" log. It is only assigned inside StartLogger, so it stays null
        /// if that throws; every use below is wrapped in its own try/catch for that reason.
        /// </summary>
        private GalraNo.Core.Logging.LogWriter m_ExportLogWriter = null;

        /// <summary>
        /// Builds a new NextMDExportConfig from the same data source and instance name, and hands
        /// the base the two XML file names it loads. Logger startup errors are swallowed, so
        /// construction never fails because of logging; the processor then runs without an export
        /// log.
        /// </summary>
        public NextMDExportQueue(OdbcDataSource dsn, string instanceName) : base(dsn, new NextMDExportConfig(dsn, instanceName),new string [] { "EMRDataUploadTransTypes.xml", "NextMDTransactionTypes.xml" })
        {
            try
            {
                this.StartLogger(this.Config);
            }
            catch
            { } //no-op
        }

        /// <summary>
        /// Runs one processing cycle. It returns an empty string when there is nothing to do or all
        /// messages were handled. Otherwise it returns the text of the exception that ended the
        /// cycle early, such as a failed connect. Errors inside a single message do not end the
        /// cycle and do not change the return value.
        /// </summary>
        protected override string HandleMessageProcessing()
        {
            string ret = string.Empty;

            // Start tick of the message being timed. It is reset at the top of each message and
            // used to compute the elapsed milliseconds passed to FireTransCompleteEvent.
            long messageStart = 0;
            // Shared by both loops, so messages from the first batch count toward the same
            // per-cycle cap as the second batch.
            long msgsProcessed = 0;
            // Handler lookup key of the current message. It is also passed to
            // FireTransCompleteEvent, so it must be set before anything in the message can throw.
            string msgHandlersKey = string.Empty;

            // This list is never cleared during a cycle. Each SendEmailMessage call therefore
            // receives every notification added so far in this cycle, not just the newest one.
            List<EmailNotification> sendEmailCol = new List<EmailNotification>();
            IMessageTransport transport = null;
            iNextMDMessageResult serverResult = null;

            ClientDatabaseConnection conn = null;
            try
            {
                using (conn = this.GetDBConnection()) //need a new connection or we end up with stale connection errors
                {
                    // Both sources are asked for at most MaxRecordsPerCycle items. For example, a
                    // cap of 25 reads up to 25 export rows and dequeues up to 25 queued messages.
                    NextMDExportMessageCollection msgsToExport = new NextMDExportMessageCollection(conn, (int)Config.MaxRecordsPerCycle, MessageTypes);

                    QueuedMessage[] nTierMessages = (QueuedMessage[])base.Queue.DeQueue((int)Config.MaxRecordsPerCycle);

                    // The early return happens before any transport is created, so an idle cycle
                    // makes no network connection.
                    if (msgsToExport.Count == 0 && nTierMessages.Length == 0)
                        return ret;

                    // A single transport is created and connected per cycle and reused for every
                    // message in both loops. It is disconnected in the finally block.
                    transport = TransportLayerFactory.Create(Config, string.Empty, Config.ServerDBProfile, LogTargetName);

                    // On a failed connect, the notification uses an empty GUID as its message id
                    // because no message is involved yet. The throw goes to the outer catch, so no
                    // message in either batch is attempted and the exception text becomes the
                    // return value.
                    if (!transport.Connect())
                    {
                        EmailNotification n = new EmailNotification() { MessageID = Guid.Empty.ToString(), Subject = "Failed to Connect to patient portal server: " + Config.ServerAddress + " from server: " + Environment.MachineName, ErrorMessage = "Failed to Connect to patient portal server: " + Config.ServerAddress + " from server: " + Environment.MachineName, MessageDate = DateTime.Now.ToShortDateString() };
                        sendEmailCol.Add(n);

                        if (Config.EnableEmailNotification)
                            base.SendEmailMessage(conn, sendEmailCol);

                        throw new Exception("Failed to Connect to Server " + transport.LastErrorMessage);
                    }

                    #region Process EMR Export Messages
                    foreach (NextMDExportMessage obj in msgsToExport)
                    {
                        try
                        {
                            // The per-message state is reset first. If anything later throws
                            // before posting, serverResult stays null and the completion event
                            // reports "Failed to Send Message".
                            messageStart = Environment.TickCount;
                            serverResult = null;
                            iMessageProcessor iMessage = null;
                            // The message is copied into an interface-typed local because
                            // CreateObject takes it by ref, and a ref argument must be a variable
                            // of exactly that parameter type.
                            iNextMDMessage msg = obj;
                            // The site info is stamped with the live database version and the
                            // client product version before the handler sees the message, so
                            // whatever is posted carries the current values.
                            obj.SiteInfo.DBVersion = conn.Version.VersionNumber;
                            obj.SiteInfo.ClientVersion = Application.ProductVersion;
                            // The handler key is built from the normalised, upper-cased type GUID
                            // followed by the trimmed, upper-cased Type, so the match is
                            // case-insensitive and ignores surrounding spaces. For example, a type
                            // of " ack " appends "ACK".
                            msgHandlersKey = obj.MessageTypeGUID.Trim().ToUpper();
                            msgHandlersKey = UtilityFunctions.ReplaceGuidChars(msgHandlersKey);
                            msgHandlersKey += obj.Type.Trim().ToUpper();
                            MessageHandler objHandler = base.Handlers[msgHandlersKey];

                            // A missing handler is treated as a per-message error. The
                            // notification is queued, optionally emailed, and the throw lands in
                            // the per-message catch, so the loop continues with the next message.
                            if (objHandler == null)
                            {
                                EmailNotification n = new EmailNotification() { MessageID = obj.Id, Subject = "No registered message processor for type : " + obj.Type + " from server: " + Environment.MachineName , ErrorMessage = "No registered message processor for type : " + obj.Type + " from server: " + Environment.MachineName, MessageDate = DateTime.Now.ToShortDateString() };
                                sendEmailCol.Add(n);

                                if (Config.EnableEmailNotification)
                                    base.SendEmailMessage(conn, sendEmailCol);

                                throw new Exception("No registered message processor for type : " + obj.Type);
                            }

                            // Config and msg are passed by ref, so the created processor may
                            // replace either reference. After this call, Config is whatever the
                            // handler left in it.
                            iMessage = objHandler.CreateObject<NextMDExportConfig>(ref Config, ref msg, false);

                            if (iMessage == null)
                            {
                                EmailNotification n = new EmailNotification() { MessageID = obj.Id, Subject = "Can not create message processing object for type: " + obj.Type + " from server: " + Environment.MachineName, ErrorMessage = "Can not create message processing object for type: " + obj.Type + " from server: " + Environment.MachineName, MessageDate = DateTime.Now.ToShortDateString() };
                                sendEmailCol.Add(n);

                                if (Config.EnableEmailNotification)
                                    base.SendEmailMessage(conn, sendEmailCol);

                                throw new Exception("Can not create message processing object for type : " + obj.Type);
                            }

                            // On a pre-processing failure, the processor is first told the message
                            // failed, so it can record that before the email is built. The throw
                            // then skips posting entirely.
                            if (!iMessage.PreProcessClientMessage(conn))
                            {
                                iMessage.PostProcessClientMessage(conn, false, iMessage.LastErrorMsg);
                                
                                StringBuilder sb = new StringBuilder();
                                sb.AppendFormat("Failed to pre process message type: {0} ", obj.Type);
                                sb.AppendLine("");
                                sb.AppendFormat("Message Id: {0} ", obj.Id);
                                sb.AppendLine("");
                                sb.AppendFormat("Practice ID: {0}",obj.NXPracticeGUID);
                                sb.AppendLine("");
                                sb.AppendFormat("Server: {0}",Environment.MachineName);
                                sb.AppendLine("");
                                sb.AppendFormat("ZENDAVO Details: {0}",obj.SiteInfo.ToString());
                                sb.AppendLine("");
                                sb.AppendFormat("Error Message: {0}", obj.LastErrorMessage);

                                EmailNotification n = new EmailNotification() { MessageID = obj.Id, Subject = "Error pre processing client message: " + Config.ServerAddress + " from server: " + Environment.MachineName, ErrorMessage = sb.ToString(), MessageDate = DateTime.Now.ToShortDateString() };
                                sendEmailCol.Add(n);

                                if (Config.EnableEmailNotification)
                                    base.SendEmailMessage(conn, sendEmailCol);

                                throw new Exception(iMessage.LastErrorMsg);
                            }

                            // A processor can ask to be skipped. Because continue jumps past the
                            // log line, the completion event and the counter, a skipped message
                            // does not count toward MaxRecordsPerCycle.
                            if (iMessage.YieldToNextMessage)
                                continue;

                            // The handler's IgnoreFileAttachmentName setting is passed through to
                            // the transport, so each message type decides how its attachment names
                            // are treated.
                            serverResult = transport.PostMessage(obj, objHandler.IgnoreFileAttachmentName);

                            // A transport error takes priority over the result. The error text is
                            // cleared right after it is reported, so it is not seen again when the
                            // next message is checked.
                            if (!string.IsNullOrEmpty(transport.LastErrorMessage))
                            {
                                base.FireEvent("Transport Protocol Error : " + transport.LastErrorMessage, enumQueueProcessorMessageType.Error);
                                transport.LastErrorMessage = string.Empty;

                                // Post-processing after a transport error only happens when the
                                // transport requests it. Otherwise the processor is never told the
                                // outcome of this message.
                                if (transport.ForcePostProcessingOfMessage)
                                {
                                    iMessage.PostProcessClientMessage(conn, serverResult.WasSuccessful, serverResult.Message);

                                    // Any text left in LastErrorMsg after post-processing counts
                                    // as failure, even when the server accepted the message.
                                    if (iMessage.LastErrorMsg != string.Empty)
                                    {
                                        StringBuilder sb = new StringBuilder();
                                        sb.AppendFormat("Failed to post process message type: {0} ", obj.Type);
                                        sb.AppendLine("");
                                        sb.AppendFormat("Message Id: {0} ", obj.Id);
                                        sb.AppendLine("");
                                        sb.AppendFormat("Practice ID: {0}", obj.NXPracticeGUID);
                                        sb.AppendLine("");
                                        sb.AppendFormat("Server: {0}", Environment.MachineName);
                                        sb.AppendLine("");
                                        sb.AppendFormat("ZENDAVO Details: {0}", obj.SiteInfo.ToString());
                                        sb.AppendLine("");
                                        sb.AppendFormat("Error Message: {0}", obj.LastErrorMessage);

                                        EmailNotification n = new EmailNotification() { MessageID = obj.Id, Subject = "Error post processing client message: " + Config.ServerAddress + " from server: " + Environment.MachineName, ErrorMessage = sb.ToString(), MessageDate = DateTime.Now.ToShortDateString() };
                                        sendEmailCol.Add(n);

                                        if (Config.EnableEmailNotification)
                                            base.SendEmailMessage(conn, sendEmailCol);

                                        throw new Exception(iMessage.LastErrorMsg);
                                    }
                                    else
                                        base.FireEvent("Finished Post Processing", enumQueueProcessorMessageType.Worked);
                                }
                            }
                            else
                            {
                                // A null result with no transport error is reported as a failure
                                // to the processor, and then the throw sends it to the per-message
                                // catch.
                                if (serverResult == null)
                                {
                                    base.FireEvent("NULL RESULT MESSAGE!", enumQueueProcessorMessageType.Error);
                                    iMessage.PostProcessClientMessage(conn, false, "NULL RESULT MESSAGE!");
                                    throw new Exception("NULL RESULT MESSAGE!");
                                }

                                // An unsuccessful server result is emailed and raised as an event
                                // but does not throw. Post-processing below still runs with
                                // WasSuccessful false and the server's message.
                                if (!serverResult.WasSuccessful)
                                {
                                    StringBuilder sb = new StringBuilder();
                                    sb.AppendFormat("Failed to process message type: {0} ", obj.Type);
                                    sb.AppendLine("");
                                    sb.AppendFormat("Message Id: {0} ", obj.Id);
                                    sb.AppendLine("");
                                    sb.AppendFormat("Practice ID: {0}", obj.NXPracticeGUID);
                                    sb.AppendLine("");
                                    sb.AppendFormat("Server: {0}", Environment.MachineName);
                                    sb.AppendLine("");
                                    sb.AppendFormat("ZENDAVO Details: {0}",obj.SiteInfo.ToString());
                                    sb.AppendLine("");
                                    sb.AppendFormat("Error Message: {0}", obj.LastErrorMessage);

                                    EmailNotification n = new EmailNotification() { MessageID = obj.Id, Subject = "Error processing client message: " + Config.ServerAddress + " from server: " + Environment.MachineName, ErrorMessage = sb.ToString(), MessageDate = DateTime.Now.ToShortDateString() };
                                    sendEmailCol.Add(n);

                                    if (Config.EnableEmailNotification)
                                        base.SendEmailMessage(conn, sendEmailCol);

                                    base.FireEvent("ERROR RESULT " + serverResult.Message, enumQueueProcessorMessageType.Error);
                                }

                                // Post-processing runs for both successful and unsuccessful
                                // results, and the server's success flag and message are passed
                                // through unchanged.
                                iMessage.PostProcessClientMessage(conn, serverResult.WasSuccessful, serverResult.Message);

                                if (iMessage.LastErrorMsg != string.Empty)
                                {
                                    StringBuilder sb = new StringBuilder();
                                    sb.AppendFormat("Failed to post process message type: {0} ", obj.Type);
                                    sb.AppendLine("");
                                    sb.AppendFormat("Message Id: {0} ", obj.Id);
                                    sb.AppendLine("");
                                    sb.AppendFormat("Practice ID: {0}", obj.NXPracticeGUID);
                                    sb.AppendLine("");
                                    sb.AppendFormat("Server: {0}", Environment.MachineName);
                                    sb.AppendLine("");
                                    sb.AppendFormat("ZENDAVO Details: {0}", obj.SiteInfo.ToString());
                                    sb.AppendLine("");
                                    sb.AppendFormat("Error Message: {0}", iMessage.LastErrorMsg);

                                    EmailNotification n = new EmailNotification() { MessageID = obj.Id, Subject = "Error post processing client message: " + Config.ServerAddress + " from server: " + Environment.MachineName, ErrorMessage = sb.ToString(), MessageDate = DateTime.Now.ToShortDateString() };
                                    sendEmailCol.Add(n);

                                    if (Config.EnableEmailNotification)
                                        base.SendEmailMessage(conn, sendEmailCol);

                                    throw new Exception(iMessage.LastErrorMsg);
                                }
                                else
                                    base.FireEvent("Finished Post Processing", enumQueueProcessorMessageType.Worked);
                            }

                            // The optional delay runs only after a message completes without
                            // throwing. A message that fails skips the sleep, so the next one is
                            // posted immediately.
                            if (Config.InterMessageDelay > 0)
                                Thread.Sleep(Config.InterMessageDelay);
                        }
                        catch (Exception e)
                        {
                            // Exceptions are recorded without a dialog, and the loop continues.
                            // The completion event below still fires for the failed message.
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(e, m_LogName);
                        }
                        try
                        {
                            // One "MSG_PROCESSED | type" line is written per message, whether it
                            // succeeded or failed. Logging failures are ignored so they cannot
                            // stop the loop.
                            GalraNo.Core.Logging.Logger.Info(this.m_ExportLogWriter, string.Format("MSG_PROCESSED | {0}", obj.Type));
                        }
                        catch { }
                        #region Increment counter and fire completed event
                        // When serverResult is null, the exception happened before or during
                        // posting, so success is reported as false. Otherwise the server's own
                        // flag and message are used.
                        if (serverResult == null)
                            base.FireTransCompleteEvent("Failed to Send Message", enumQueueProcessorMessageType.Errored, Environment.TickCount - messageStart, false, msgHandlersKey);
                        else
                            base.FireTransCompleteEvent(serverResult.Message, enumQueueProcessorMessageType.Errored, Environment.TickCount - messageStart, serverResult.WasSuccessful, msgHandlersKey);

                        // The count includes messages that failed, but not messages skipped
                        // through YieldToNextMessage.
                        msgsProcessed++;

                        // A cap of zero turns off this check. With a cap of 10 and 10 export
                        // messages processed, this loop stops, and the queued-message loop starts
                        // with the count already at 10.
                        if (Config.MaxRecordsPerCycle != 0 && msgsProcessed >= Config.MaxRecordsPerCycle)
                            break;
                        #endregion 
                    } //foreach record
                    #endregion

                    #region Process NTier Messages 
                    // This loop runs the same pipeline over messages taken from the base queue.
                    // Because the counter is shared, if the first loop reached the cap, this loop
                    // handles exactly one message before its own cap check breaks it.
                    foreach (QueuedMessage nTierMessage in nTierMessages)
                    {
                        // A local copy is needed because CreateObject and PostMessageNTier take
                        // the message by ref, and a foreach iteration variable cannot be passed by
                        // ref.
                        QueuedMessage queuedMsg = nTierMessage;
                        try
                        {
                            messageStart = Environment.TickCount;
                            serverResult = null;
                            // Every queued message uses the same fixed GUID prefix, normalised by
                            // ReplaceGuidChars, followed by its upper-cased type. The handler is
                            // chosen only by Type.
                            msgHandlersKey = UtilityFunctions.ReplaceGuidChars("A008110D-5C45-4753-A286-0C88DAD7526A");
                            msgHandlersKey = UtilityFunctions.ReplaceGuidChars(msgHandlersKey);
                            msgHandlersKey += nTierMessage.Type.Trim().ToUpper();
                            MessageHandler objHandler = base.Handlers[msgHandlersKey];
                            
                            if (objHandler == null)
                            {
                                EmailNotification n = new EmailNotification() { MessageID = nTierMessage.Id, Subject = "No registered message processor for type : " + nTierMessage.Type + " from server: " + Environment.MachineName, ErrorMessage = "No registered message processor for type : " + nTierMessage.Type + " from server: " + Environment.MachineName, MessageDate = DateTime.Now.ToShortDateString() };
                                sendEmailCol.Add(n);

                                if (Config.EnableEmailNotification)
                                    base.SendEmailMessage(conn, sendEmailCol);

                                throw new Exception("No registered message processor for type : " + nTierMessage.Type);
                            }

                            // queuedMsg is passed by ref and may be replaced by the handler. The
                            // later post uses queuedMsg, while the reporting still reads the
                            // original nTierMessage.
                            iMessageProcessor iMessage = objHandler.CreateObject<NextMDExportConfig>(ref Config, ref queuedMsg, false);

                            if (iMessage == null)
                            {
                                EmailNotification n = new EmailNotification() { MessageID = nTierMessage.Id, Subject = "Can not create message processing object for type: " + nTierMessage.Type + " from server: " + Environment.MachineName, ErrorMessage = "Can not create message processing object for type: " + nTierMessage.Type + " from server: " + Environment.MachineName, MessageDate = DateTime.Now.ToShortDateString() };
                                sendEmailCol.Add(n);

                                if (Config.EnableEmailNotification)
                                    base.SendEmailMessage(conn, sendEmailCol);

                                throw new Exception("Can not create message processing object for type : " + nTierMessage.Type);
                            }
                            
                            // This follows the same order as the export loop: tell the processor
                            // about the failure, then email, then throw past the post step.
                            if (!iMessage.PreProcessClientMessage(conn))
                            {
                                iMessage.PostProcessClientMessage(conn, false, iMessage.LastErrorMsg);
                                
                                StringBuilder sb = new StringBuilder();
                                sb.AppendFormat("Failed to pre process message type: {0} ", nTierMessage.Type);
                                sb.AppendLine("");
                                sb.AppendFormat("Message Id: {0} ", nTierMessage.Id);
                                sb.AppendLine("");
                                sb.AppendFormat("Practice ID: {0}", nTierMessage.NxPracticeId);
                                sb.AppendLine("");
                                sb.AppendFormat("Server: {0}", Environment.MachineName);
                                sb.AppendLine("");
                                sb.AppendFormat("ZENDAVO Details: {0}", nTierMessage.Site.ToString());
                                sb.AppendLine("");
                                sb.AppendFormat("Error Message: {0}", nTierMessage.ErrorMessage);

                                EmailNotification n = new EmailNotification() { MessageID = nTierMessage.Id, Subject = "Error pre processing client message: " + Config.ServerAddress + " from server: " + Environment.MachineName, ErrorMessage = sb.ToString(), MessageDate = DateTime.Now.ToShortDateString() };
                                sendEmailCol.Add(n);

                                if (Config.EnableEmailNotification)
                                    base.SendEmailMessage(conn, sendEmailCol);

                                throw new Exception(iMessage.LastErrorMsg);
                            }

                            if (iMessage.YieldToNextMessage)
                                continue;

                            // Queued messages are sent through PostMessageNTier rather than
                            // PostMessage, with the same attachment-name setting taken from the
                            // handler.
                            serverResult = transport.PostMessageNTier(queuedMsg, objHandler.IgnoreFileAttachmentName);

                            // This branch has the same transport-error rules as the export loop.
                            // The error is reported and cleared, and post-processing only runs
                            // when the transport requests it.
                            if (!string.IsNullOrEmpty(transport.LastErrorMessage))
                            {
                                base.FireEvent("Transport Protocol Error : " + transport.LastErrorMessage, enumQueueProcessorMessageType.Error);
                                transport.LastErrorMessage = string.Empty;

                                if (transport.ForcePostProcessingOfMessage)
                                {
                                    iMessage.PostProcessClientMessage(conn, serverResult.WasSuccessful, serverResult.Message);

                                    if (iMessage.LastErrorMsg != string.Empty)
                                    {
                                        StringBuilder sb = new StringBuilder();
                                        sb.AppendFormat("Failed to process message type: {0} ", nTierMessage.Type);
                                        sb.AppendLine("");
                                        sb.AppendFormat("Message Id: {0} ", nTierMessage.Id);
                                        sb.AppendLine("");
                                        sb.AppendFormat("Practice ID: {0}", nTierMessage.NxPracticeId);
                                        sb.AppendLine("");
                                        sb.AppendFormat("Server: {0}", Environment.MachineName);
                                        sb.AppendLine("");
                                        sb.AppendFormat("ZENDAVO Details: {0}", nTierMessage.Site.ToString());
                                        sb.AppendLine("");
                                        sb.AppendFormat("Error Message: {0}", nTierMessage.ErrorMessage);

                                        EmailNotification n = new EmailNotification() { MessageID = nTierMessage.Id, Subject = "Error processing client message: " + Config.ServerAddress + " from server: " + Environment.MachineName, ErrorMessage = sb.ToString(), MessageDate = DateTime.Now.ToShortDateString() };
                                        sendEmailCol.Add(n);

                                        if (Config.EnableEmailNotification)
                                            base.SendEmailMessage(conn, sendEmailCol);

                                        throw new Exception(iMessage.LastErrorMsg);
                                    }
                                    else
                                        base.FireEvent("Finished Post Processing", enumQueueProcessorMessageType.Worked);
                                }
                            }
                            else
                            {
                                // A null result from the queued-message post is handled the same
                                // way: the processor is told it failed, and the message goes to
                                // the per-message catch.
                                if (serverResult == null)
                                {
                                    base.FireEvent("NULL RESULT MESSAGE!", enumQueueProcessorMessageType.Error);
                                    iMessage.PostProcessClientMessage(conn, false, "NULL RESULT MESSAGE!");
                                    throw new Exception("NULL RESULT MESSAGE!");
                                }

                                // A failed server result is emailed and raised as an event without
                                // throwing, so post-processing below still gets the result.
                                if (!serverResult.WasSuccessful)
                                {
                                    StringBuilder sb = new StringBuilder();
                                    sb.AppendFormat("Failed to process message type: {0} ", nTierMessage.Type);
                                    sb.AppendLine("");
                                    sb.AppendFormat("Message Id: {0} ", nTierMessage.Id);
                                    sb.AppendLine("");
                                    sb.AppendFormat("Practice ID: {0}", nTierMessage.NxPracticeId);
                                    sb.AppendLine("");
                                    sb.AppendFormat("Server: {0}", Environment.MachineName);
                                    sb.AppendLine("");
                                    sb.AppendFormat("ZENDAVO Details: {0}", nTierMessage.Site.ToString());
                                    sb.AppendLine("");
                                    sb.AppendFormat("Error Message: {0}", nTierMessage.ErrorMessage);

                                    EmailNotification n = new EmailNotification() { MessageID = nTierMessage.Id, Subject = "Error processing client message: " + Config.ServerAddress + " from server: " + Environment.MachineName, ErrorMessage = sb.ToString(), MessageDate = DateTime.Now.ToShortDateString() };
                                    sendEmailCol.Add(n);

                                    if (Config.EnableEmailNotification)
                                        base.SendEmailMessage(conn, sendEmailCol);
                                    
                                    base.FireEvent("ERROR RESULT " + serverResult.Message, enumQueueProcessorMessageType.Error);
                                }

                                // The processor receives the server's outcome. Any error text it
                                // leaves in LastErrorMsg becomes an email and a per-message
                                // exception.
                                iMessage.PostProcessClientMessage(conn, serverResult.WasSuccessful, serverResult.Message);

                                if (iMessage.LastErrorMsg != string.Empty)
                                {
                                    StringBuilder sb = new StringBuilder();
                                    sb.AppendFormat("Failed to post process message type: {0} ", nTierMessage.Type);
                                    sb.AppendLine("");
                                    sb.AppendFormat("Message Id: {0} ", nTierMessage.Id);
                                    sb.AppendLine("");
                                    sb.AppendFormat("Practice ID: {0}", nTierMessage.NxPracticeId);
                                    sb.AppendLine("");
                                    sb.AppendFormat("Server: {0}", Environment.MachineName);
                                    sb.AppendLine("");
                                    sb.AppendFormat("ZENDAVO Details: {0}", nTierMessage.Site.ToString());
                                    sb.AppendLine("");
                                    sb.AppendFormat("Error Message: {0}", nTierMessage.ErrorMessage);

                                    EmailNotification n = new EmailNotification() { MessageID = nTierMessage.Id, Subject = "Error post processing client message: " + Config.ServerAddress + " from server: " + Environment.MachineName, ErrorMessage = sb.ToString(), MessageDate = DateTime.Now.ToShortDateString() };
                                    sendEmailCol.Add(n);

                                    if (Config.EnableEmailNotification)
                                        base.SendEmailMessage(conn, sendEmailCol);

                                    throw new Exception(iMessage.LastErrorMsg);
                                }
                                else
                                    base.FireEvent("Finished Post Processing", enumQueueProcessorMessageType.Worked);
                            }

                            // The same pacing applies: the pause only follows a message that
                            // finished without an exception.
                            if (Config.InterMessageDelay > 0)
                                Thread.Sleep(Config.InterMessageDelay);
                        }
                        catch (Exception e)
                        {
                            // Per-message errors are recorded without a dialog, and the loop goes
                            // on to the completion event and the counter.
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(e, m_LogName);
                        }
                        try
                        {
                            GalraNo.Core.Logging.Logger.Info(this.m_ExportLogWriter, string.Format("MSG_PROCESSED | {0}", nTierMessage.Type));
                        }
                        catch { }
                        #region Increment counter and fire completed event
                        // The completion event reports the elapsed ticks since messageStart and
                        // the same handler key used for the lookup.
                        if (serverResult == null)
                            base.FireTransCompleteEvent("Failed to Send Message", enumQueueProcessorMessageType.Errored, Environment.TickCount - messageStart, false, msgHandlersKey);
                        else
                            base.FireTransCompleteEvent(serverResult.Message, enumQueueProcessorMessageType.Errored, Environment.TickCount - messageStart, serverResult.WasSuccessful, msgHandlersKey);

                        msgsProcessed++;

                        // Applies the same shared cap as the first loop, counting across both
                        // batches.
                        if (Config.MaxRecordsPerCycle != 0 && msgsProcessed >= Config.MaxRecordsPerCycle)
                            break;
                        #endregion 
                    } //foreach nTier record
                    #endregion
                }
            }
            catch (Exception e)
            {
                // Only exceptions that escape both loops reach this point, such as a connect
                // failure or an error while loading the batches. Their full message chain becomes
                // the method's return value.
                ret = UtilityFunctions.RecursiveExceptionMessage(e);

                //we don't want a window generated
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(e, m_LogName);
            }
            finally
            {
                // Runs on every path, including the idle early return. In that case transport is
                // still null and only the connection is disposed.
                if (transport != null)
                    transport.Disconnect();

                if (conn != null)
                    conn.Dispose();
                transport = null;
            }

            return ret;
        }

        #region Private Methods
        /// <summary>
        /// Builds the export log writer. The file is named after the configured LogTargetName plus
        /// "_Export" in the normalised log directory; for example, "Portal" gives
        /// "Portal_Export.log". An archive directory is used only when one is configured.
        /// </summary>
        private void StartLogger(iQueueProcessorConfig config)
        {
            string name = base.Config.LogTargetName + "_Export";
            string logFile = System.IO.Path.Combine(UtilityFunctions.NormalizePath(config.LogDirectory), name + ".log");
            // The archive directory is created when missing, before the writer that rotates into
            // it is constructed.
            if (!string.IsNullOrEmpty(config.LogArchiveDirectory))
            {
                if (!System.IO.Directory.Exists(config.LogArchiveDirectory))
                {
                    System.IO.Directory.CreateDirectory(config.LogArchiveDirectory);
                }
                this.m_ExportLogWriter = new GalraNo.Core.Logging.TextLogWriter(name, logFile, UtilityFunctions.NormalizePath(config.LogArchiveDirectory));
            }
            else
            {
                this.m_ExportLogWriter = new GalraNo.Core.Logging.TextLogWriter(name, logFile);
            }
            // The log directory is created after the writer is constructed but before logging
            // starts, so the directory exists before anything is written to the file.
            if (!System.IO.Directory.Exists(config.LogDirectory))
            {
                System.IO.Directory.CreateDirectory(config.LogDirectory);
            } 
            // The writer is always built, but it only starts logging when EnableLogFile is set.
            // When it is off, the Logger.Info calls in the loops are made against a writer that
            // was never started.
            if (base.Config.EnableLogFile)
            {
                GalraNo.Core.Logging.Logger.StartLogging(this.m_ExportLogWriter);
            }   
        }
        #endregion
    }
}
