/*
 * Carries exported audit records from the server to the client. On the server,
 * ServerMessageSpecificProcessing fetches the records exported for the practices in the contract
 * and enqueues them as a new EXP_AUDIT message. On the client, ClientProcessFileAttachment
 * decompresses the attachment and spools it to a temporary file named in m_ExportListFile.
 * ClientMessageSpecificProcessing then reads that file back in chunks, records each chunk as
 * completed and deletes the file. The spool file is the state these steps share, so the attachment
 * step must run first for any records to be found.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using System.Security.Principal;
using GalraNo.GaldaRel.Faults;
using GalraNo.GaldaRel.Engines;
using System.IO;
using GalraNo.Core.Logging;
using System.Runtime.InteropServices;
using GalraNo.GaldaRel.Attributes;


namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("EXP_AUDIT", "A008110D-5C45-4753-A286-0C88DAD7526A", "Export Audit", "Export Audit", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    public partial class ExportAuditLoader : QueuedMessageProcessorBase<ExportAudit, ExportAuditData>
    {
        public ExportAuditLoader(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Export Audit") { }

        protected override void ClientMessageSpecificProcessing()
        {
            try
            {
                // True when no spool file name is set or the file is gone; only a log line is
                // written then, but the load is still marked complete below.
                if (IsEmptyExportList)
                {
                    Logger.Info("No items were exported from the server.");
                }
                else
                {
                    bool result = false;
                    string message = string.Empty;

                    int startIndex = 0;
                    int count = MaxNumOfProcessedItems; // Chunk Size
                    // Example with 5 records and a chunk size of 3: the calls return records 0 to
                    // 2, then records 3 and 4, then null at start index 6, which ends the loop.
                    ExportAuditKeyValues[] portion = GetExportSubSet(startIndex, count);


                    while (portion != null)
                    {
                        // Add to local cache to report that the export was successfully completed.
                        m_DataLayerobject.AddAuditMedsRecords(portion, ExportAudit.ExportStatus.Completed, ref result, ref message);

                        // When result comes back true, a warning with message and the comma-joined
                        // practice ids is logged; the loop moves on to the next chunk either way.
                        if (result)
                        {
                            System.Text.StringBuilder sb = new System.Text.StringBuilder();
                            foreach (string value in m_ContractObject.NXPracticesList)
                            {
                                sb.AppendFormat("{0},", value);
                            }
                            Logger.Warning(string.Format("Errors occured while adding export records to audit table (last error):  {0}, Practice ids list {1} ", message, sb.ToString()));
                        }

                        startIndex += count;
                        portion = GetExportSubSet(startIndex, count);
                    }
                }

                // Runs after both the empty and the non-empty path, but not when an exception
                // escapes the chunk loop.
                m_DataLayerobject.MarkInitialMedLoadComplete();
            }
            finally
            {
                // The spool file is deleted even when an exception propagates, so the temporary
                // file does not outlive this call.
                ClearExportList();
            }
        }

        protected override void ServerMessageSpecificProcessing()
        {
            try
            {
                base.ServerMessageSpecificProcessing();

                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(Configuration.DSNEntry,
                    ((OdbcDataSourceEntry)Configuration.DSNEntry).IsPortalServerDB, Configuration.LogTargetName))
                {
                    // With no practice ids nothing is fetched or enqueued; the return still
                    // disposes the connection through the using block.
                    if ((m_ContractObject.NXPracticesList == null)
                      || (m_ContractObject.NXPracticesList.Length == 0))
                    {
                        return;
                    }

                    bool result = false;
                    string message = string.Empty;

                    m_ExportList = m_DataLayerobject.FetchExportedMedsFromServer(m_ContractObject.NXPracticesList, ref result, ref message);

                    if (result)
                    {
                        System.Text.StringBuilder sb = new System.Text.StringBuilder();
                        foreach (string value in m_ContractObject.NXPracticesList)
                        {
                            sb.AppendFormat("{0},", value);
                        }
                        Logger.Warning(string.Format("Errors occured while exporting records (last error):  {0}, Practice ids list {1} ", message, sb.ToString()));
                    }

                    MessageQueueEngine mQEngine = new MessageQueueEngine(Configuration, Configuration,
                        Configuration, MessagesQueues.GaldaRel, 0, new string[] { "EXP_AUDIT" });
                    // The fetched list goes out on the GaldaRel queue as a message of type
                    // EXP_AUDIT, the type this class is registered for.
                    mQEngine.EnQueue(m_ContractObject, m_ExportList);
                }
            }
            catch (Exception e)
            {
                HandleException(e, "Failed to Process Recall Notification");
            }
        }

        protected override bool ClientProcessFileAttachment()
        {
            // Only the first attachment is read; its buffer is decompressed to text and written to
            // the spool file.
            string source = UtilityFunctions.DecompressToString(MessageHeader.Attachments[0].FileBuffer);

            SetExportList(source);
            return (true);
        }

        private ExportAuditKeyValues[] ExportList
        {
            get
            {
                List<ExportAuditKeyValues> list = new List<ExportAuditKeyValues>();

                // With no spool file this returns an empty array, never null. Otherwise the whole
                // file is read and parsed again on every access, and GetExportSubSet accesses it
                // once per chunk.
                if ((!(string.IsNullOrEmpty(m_ExportListFile))) && (File.Exists(m_ExportListFile)))
                {
                    string itemStr = File.ReadAllText(m_ExportListFile);
                    // Records are the text between angle brackets, with empty pieces dropped, so
                    // "<a><b>" yields "a" and "b".
                    string[] items = itemStr.Split(new char[] { '<', '>' }, StringSplitOptions.RemoveEmptyEntries);

                    foreach (string item in items)
                    {
                        try
                        {
                            // A record that ExportAuditKeyValues cannot parse is logged at Info
                            // level and skipped, so one bad record does not stop the rest.
                            list.Add(new ExportAuditKeyValues(item));
                        }
                        catch (Exception ex)
                        {
                            GalraNo.Core.Logging.Logger.Info(string.Format("Failed extracting following record, source data: {0}. Error {1}"
                                , item, ex.Message));
                        }
                    }
                }

                return list.ToArray();
            }
        }

        private ExportAuditKeyValues[] GetExportSubSet(int startIndex, int length)
        {
            ExportAuditKeyValues[] source = this.ExportList;
            
            // A start index equal to the length still passes and yields an empty array; only a
            // start beyond the length returns null.
            if ((source != null)
                && (source.Length >= startIndex))
            {
                List<ExportAuditKeyValues> items = new List<ExportAuditKeyValues>();

                for (int iCounter = startIndex; iCounter < (startIndex + length); iCounter++)
                {
                    // The last chunk is cut short at the end of the array instead of running past
                    // it.
                    if (iCounter >= source.Length)
                    {
                        break;
                    }

                    items.Add(source[iCounter]);
                }

                return items.ToArray();
            }

            return null;
        }

        private void SetExportList(byte[] source)
        {
            if (string.IsNullOrEmpty(m_ExportListFile))
            {
                m_ExportListFile = Path.Combine(Path.GetTempPath(), "ExportSpool" + Guid.NewGuid().ToString() + ".dat");
                File.WriteAllBytes(m_ExportListFile, source);
            }
        }

        private void SetExportList(string source)
        {
            // Each spool file gets a fresh GUID name in the temp folder. It is written only when
            // no name is set yet, so a later call on the same instance keeps the first file.
            if (string.IsNullOrEmpty(m_ExportListFile))
            {
                m_ExportListFile = Path.Combine(Path.GetTempPath(), "ExportSpool" + Guid.NewGuid().ToString() + ".dat");
                File.WriteAllText(m_ExportListFile, source);
            }
        }

        private void ClearExportList()
        {
            if (!string.IsNullOrEmpty(m_ExportListFile))
            {
                File.Delete(m_ExportListFile);
            }
        }

        private bool IsEmptyExportList
        {
            get
            {
                return ((string.IsNullOrEmpty(m_ExportListFile)) || (!(File.Exists(m_ExportListFile))));
            }
        }
    }
}
