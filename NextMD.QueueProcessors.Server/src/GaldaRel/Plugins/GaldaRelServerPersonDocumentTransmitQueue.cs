/*
 * Sends queued person documents to a remote web service, one batch per poll, and records an audit
 * row for every document it handles. HandleMessageProcessing first asks the document manager for
 * the counts of unprocessed and failed documents and emails support when their sum reaches the
 * queue limit. It then fetches up to MaxRecordsPerCycle documents and routes each one by size and
 * file type. Documents over 1 MB go through GaldaRelDocumentPush. HTML, HTM and PDF documents are
 * encoded and sent to the service. Every other file type is audited as rejected. The cached config
 * field must be assigned in HandleMessageProcessing before notifySupport can reach the mail
 * settings.
 */
using System;
using System.Collections.Generic;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;

namespace GalraNo.GaldaRel.Plugins
{
    [QueueProcessorMinDBVersion]
    [GlobalizedName("NameGaldaRelServerPersonDocumentTransmit", typeof(GaldaRelServerPersonDocumentTransmitConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [GlobalizedDescription("DescriptionGaldaRelServerPersonDocumentTransmit", typeof(GaldaRelServerPersonDocumentTransmitConfig), "GalraNo.GaldaRel.Properties.Resources")]
    [QueueProcessorConfigClass(typeof(GaldaRelServerPersonDocumentTransmitConfig), QueueProcessorScope.Shared)]
    [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelServerPersonDocumentTransmitConfig), "GalraNo.GaldaRel.Properties.Resources")]
    public class GaldaRelServerPersonDocumentTransmitQueue : QueueProcessorWithMessageHandlersBase<GaldaRelServerPersonDocumentTransmitConfig>
    {
        /// <summary>
        /// Copy of Config taken at the start of each poll. notifySupport reads its notification and
        /// SMTP settings from this field.
        /// </summary>
        private GaldaRelServerPersonDocumentTransmitConfig config;
        /// <summary>
        /// Defaults to true and is set only by the five-argument constructor.
        /// </summary>
        private bool m_UseAscendingOrder = true;

        /// <summary>
        /// Builds its own config from the data source using the given display name. Every
        /// constructor passes the same transaction-type XML file to the base.
        /// </summary>
        public GaldaRelServerPersonDocumentTransmitQueue(OdbcDataSource dsn, string instanceId, string name, MessagePriority priority)
            : base(dsn, new GaldaRelServerPersonDocumentTransmitConfig(dsn, name, instanceId), name, new string[] { "GaldaRelTransactionTypes.xml" }, priority) { }

        /// <summary>
        /// Uses the resource display name and Low priority when the caller supplies neither.
        /// </summary>
        public GaldaRelServerPersonDocumentTransmitQueue(OdbcDataSource dsn, string instanceId)
            : base(dsn, new GaldaRelServerPersonDocumentTransmitConfig(dsn, Properties.Resources.NameGaldaRelServerPersonDocumentTransmit, instanceId), Properties.Resources.NameGaldaRelServerPersonDocumentTransmit, new string[] { "GaldaRelTransactionTypes.xml" }, MessagePriority.Low) { }

        public GaldaRelServerPersonDocumentTransmitQueue(OdbcDataSource dsn, string instanceId, string name, MessagePriority priority, bool useAscendingOrder)
            : base(dsn, new GaldaRelServerPersonDocumentTransmitConfig(dsn, name, instanceId), name, new string[] { "GaldaRelTransactionTypes.xml" }, priority) 
        {
            this.m_UseAscendingOrder = useAscendingOrder;
        }

        protected override string HandleMessageProcessing()
        {
            // Holds the flattened exception text. It stays empty unless the outer catch runs, and
            // the method returns it as the poll result.
            string errorMessage = string.Empty;
            string fileExtention = string.Empty;
            int counter = 0;
            // The fixed seed makes the sequence of random suffixes repeat on every poll.
            // Uniqueness of the generated id therefore comes mainly from the timestamp and the
            // counter.
            Random rand = new Random(10);
            int unProcessedCount;
            int failedCount;
            string info = string.Empty;

            try
            {

                using (ClientDatabaseConnection cdb = GetDBConnection())
                {

                    Logger.Trace("Beginning Patient Portal Person Document sending to Influence Health web service");

                    config = Config;
                    IPersonDocumentManager docMgr = new PersonDocumentManager(Config, Config, Config);
                    // This overload only reports counts through its out parameters. The documents
                    // themselves are fetched later by the other overload.
                    docMgr.GetPersonDocumentForInfluenceHealth(out unProcessedCount, out failedCount);

                    Logger.Trace("getting the count of failed and unprocessed documents");
                    // Uses >=, so reaching the limit already alerts. For example, with a limit of
                    // 500, 480 unprocessed plus 20 failed gives 500 and sends the email.
                    // Processing still continues after the alert.
                    if ((unProcessedCount + failedCount) >= config.QueueLimit)
                    {
                        Logger.Trace("unprocessedCount + failedCount is more than config.QueueLimit :");
                        notifySupport(String.Format(@"Attention required: Person document queue has crossed threshold limit.<br />
                                    There are total {0} documents yet to be processed and <br />
                                    {1} documents are in failed state.", unProcessedCount, failedCount),
                            "Person document queue has crossed threshold limit");
                    }


                    // The batch size is capped by MaxRecordsPerCycle. The sort direction comes
                    // from config.UseAscendingOrder.
                    List<PersonDocument> documetsList = docMgr.GetPersonDocumentForInfluenceHealth(config.MaxRecordsPerCycle, config.UseAscendingOrder);
                    info = "After getting the documents to process " + documetsList.Count.ToString();
                    Logger.Trace(info);
                    foreach (PersonDocument document in documetsList)
                    {
                        counter = counter + 1;
                        info = "Started processing the document " + document.FileId;
                        Logger.Trace(info);
                        info = "document size to process " + document.FileSize.ToString();
                        Logger.Trace(info);
                        // Example: with counter 3 and rand.Next(99) returning 42, the id is
                        // "PS1-", then the formatted current time, then "3", then "42". Next(99)
                        // yields 0 to 98, so the suffix can be one or two digits.
                        document.MDMDocumentId = "PS1-" + DateTime.Now.ToString("yyyMMddHHmmss") + counter.ToString() + rand.Next(99).ToString();
                        // Lowercasing and trimming let values like "PDF " match the extension
                        // checks below.
                        fileExtention = document.FileType.ToLower().Trim();

                        //check file size
                        info = "Checking the doc size " + document.FileSize.ToString();
                        Logger.Trace(info);
                        // Uses float division by 1024 twice. 1,048,576 bytes gives exactly 1.0,
                        // which is not over the limit and is sent normally. 1,048,577 bytes gives
                        // just above 1.0 and takes this branch.
                        if ((ConvertBytesToMegabytes(document.FileSize)) > 1.0)
                        {
                            info = "Size od the doc is more than expected " + document.FileSize.ToString();
                            Logger.Trace(info);
                            // The oversized document goes through GaldaRelDocumentPush instead of
                            // the web service and is still audited as a failed send.
                            GaldaRelDocumentPush docPush = new GaldaRelDocumentPush(null, document.FileId, document.PersonId, document.PracticeId, null, null, document.FirstName, document.LastName);
                            // This branch has no try of its own. An exception from the push or its
                            // audit reaches the outer catch and ends the whole batch.
                            docPush.Export(cdb, m_ServiceAccount);
                            //Insert into audit table with status a failed and reason size is more
                            InsertAuditRecord(document, "A7290DA7-5045-4838-ADD2-4F43984EC23E", "Document sent sending failed. File size is more than 1 MB");
                            continue;
                        }
                        // Only these three extensions are sent to the service. Anything else falls
                        // to the else branch.
                        if (fileExtention.Equals("html") || fileExtention.Equals("htm") || fileExtention.Equals("pdf"))
                        {
                            try
                            {
                                info = "Sending document to IH";
                                Logger.Trace(info);
                                PersonDocumentEngine spd = new PersonDocumentEngine();
                                string encodedMessage = spd.GetMDMEncodedMessage(document);
                                // Math.Min keeps Substring within range for messages shorter than
                                // 1000 characters. Only the first 1000 characters are logged.
                                Logger.Trace("Encoded MDM message: " + encodedMessage.ToString().Substring(0, Math.Min(1000, encodedMessage.Length)));
                                // A false result means the service rejected the message. It is
                                // audited with the same failure type used for exceptions below.
                                bool result = docMgr.SendMDMMessageToInfluenceHealth(document, config.InfluenceHealthWebService);
                                info = "Response from IH" + result.ToString();
                                Logger.Trace(info);
                                if (result)
                                {
                                    //success
                                    // audit
                                    InsertAuditRecord(document, "C584B94B-F9AC-41A1-97DE-E075A1B8EC40", "Document sent successfully");
                                }
                                else
                                {
                                    //failed
                                    // audit
                                    InsertAuditRecord(document, "48EB25F2-D7F8-4774-874D-1ED30B06E5CD", "Document sent sending failed. Error from service");
                                }
                                continue;// start with next document

                            }
                            catch (Exception exSPD)
                            {
                                // A failure here is scoped to one document. It is audited, support
                                // is emailed, and the loop moves on to the next document.
                                FireEvent("Error During  Patient Portal Document Import Poll : " + Name, enumQueueProcessorMessageType.Error);
                                errorMessage = UtilityFunctions.RecursiveExceptionMessage(exSPD);
                                //Audit failed with error message
                                InsertAuditRecord(document, "48EB25F2-D7F8-4774-874D-1ED30B06E5CD", "Document sending failed. " + errorMessage);
                                notifySupport(errorMessage, "Attention required: Document queueprocessor has been failed.<br>Person document transmit failed on server");
                                continue;
                            }
                        }
                        else
                        {
                            // Unsupported types are audited only. Nothing is sent for them.
                            InsertAuditRecord(document, "01809A4F-6E58-42E8-8068-20C2384537E7", "Document sent sending failed. File type is not HTML or PDF");
                        }

                    }
                }
            }
            catch (Exception ex)
            {
                // Reached by failures outside the per-document try, such as connection, count or
                // fetch errors, or an oversized-document push. Any remaining documents in the
                // batch are skipped.
                FireEvent("Error During  Patient Portal Person Document Transmit: " + Name, enumQueueProcessorMessageType.Error);
                errorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);
                notifySupport(errorMessage, "Attention required: Document queueprocessor has been failed.<br>Person document transmit failed on server");
            }
            finally
            {
                // Runs whether or not an exception occurred, so every poll reports an End event.
                FireEvent("Ending Patient Portal Person Document Transmit: " + Name, enumQueueProcessorMessageType.End);
            }//try
            return errorMessage;
        }//Function

        /// <summary>
        /// This method converts the byte size input to MB
        /// </summary>
        /// <param name="bytes">the size in bytes</param>
        /// <returns>size in double</returns>
        private double ConvertBytesToMegabytes(long bytes)
        {
            // Uses float literals, so the division is floating point rather than integer.
            // 2,621,440 bytes becomes 2.5.
            return (bytes / 1024f) / 1024f;
        }

        /// <summary>
        /// Emails support using settings from the cached config field. Any exception raised while
        /// sending is passed to ExceptionHandler with the GUI turned off, so it does not propagate
        /// to the caller.
        /// </summary>
        private void notifySupport(string errorMessage, string subject)
        {
            try
            {
                // The machine name is appended to both subject and body, so alerts from several
                // servers can be told apart.
                string emailSubject = string.Format("{0}:{1}", subject, Environment.MachineName);
                string body = "Server: " + Environment.MachineName + "<br/>Error: " + errorMessage;
                Communications.Notification.SendEmailNotification(new List<string> { config.NotificationEmailAddress }, config.SMTPFromEMAILAddress, emailSubject, body, config.EmailServer, true);
            }
            catch (Exception exS)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exS, m_LogName);
            }
        }

        /// <summary>
        /// Inserts an audit message record
        /// </summary>
        /// <param name="doc">GalraNo.GaldaRel.Contracts PersonDocument</param>
        /// <param name="auditType">Audit contents guid</param>
        /// <param name="note">Note to audit table</param>
        private void InsertAuditRecord(PersonDocument doc, string auditType, string note)
        {
            // Opens a separate connection for each audit row instead of reusing the caller's
            // connection.
            using (ClientDatabaseConnection cdb = GetDBConnection())
            {
                NGWebObject sa = new NGWebObject();
                sa.Id = "-50";
                // The person id fills both ProxyId and PersonId. The timestamp is taken in UTC.
                AuditMessage am = new AuditMessage
                {
                    Id = Guid.NewGuid().ToString(),
                    DocumentId = doc.FileId,
                    ProxyId = doc.PersonId,
                    PersonId = doc.PersonId,
                    AuditEventTimestamp = DateTime.UtcNow,
                    LogTypeId = auditType,
                    NxPracticeId = doc.PracticeId,
                    NoteValue = note
                };
                am.Save(cdb, sa);
            }
        }
    }
}
