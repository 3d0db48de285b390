using System;
using System.Collections.Generic;
using System.Data;
using System.Text;
using System.Xml.Serialization;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>What the queue processors know of any queued message: its id and type code.</summary>
    public interface iQueuedMessage
    {
        string Id { get; set; }

        string Type { get; set; }

        string NxPracticeId { get; set; }

        GaldaRelSiteInfo Site { get; set; }

        string ErrorMessage { get; set; }

        int SendAttempts { get; set; }
    }

    /// <summary>A file carried by a queued message; its buffer may be GZip-compressed.</summary>
    [Serializable]
    public class QueuedMessageAttachment
    {
        public QueuedMessageAttachment()
        {
            FileName = string.Empty;
        }

        public string FileName { get; set; }

        /// <summary>The file name (FileName) under its other name.</summary>
        [XmlIgnore]
        public string Name
        {
            get { return FileName; }
            set { FileName = value; }
        }

        /// <summary>The folder the file is kept under.</summary>
        public GalraNo.GaldaRel.Messages.VirtualDirectories Folder { get; set; }

        public bool IsCompressed { get; set; }

        public byte[] FileBuffer { get; set; }
    }

    /// <summary>
    /// A message waiting in one of the database message queues: its type code, the practice it is for,
    /// the site that sent it, its body (a serialized contract) and attachments.
    /// </summary>
    [Serializable]
    [XmlInclude(typeof(GalraNo.GaldaRel.Appointments.EPMAppointment))]
    public class QueuedMessage : GalraNo.GaldaRel.NGWebObject, iQueuedMessage
    {
        public QueuedMessage()
        {
            Id = Guid.NewGuid().ToString().ToUpper();
            Type = string.Empty;
            Name = string.Empty;
            NxPracticeId = string.Empty;
            Message = string.Empty;
            MessageTypeGUID = string.Empty;
            Site = new GaldaRelSiteInfo();
        }

        /// <summary>The message type code the handlers are registered for.</summary>
        public string Type { get; set; }

        public string MessageTypeGUID { get; set; }

        public string NxPracticeId { get; set; }

        public string Message { get; set; }

        public GaldaRelSiteInfo Site { get; set; }

        public QueuedMessageAttachment[] Attachments { get; set; }

        public int ProcessAttempts { get; set; }

        /// <summary>The processing attempts under the name the server's import queues give them.</summary>
        [XmlIgnore]
        public int SendAttempts { get { return ProcessAttempts; } set { ProcessAttempts = value; } }

        /// <summary>The outcome a client reports for the message once it has processed it.</summary>
        public string ErrorMessage { get; set; }

        public override string ToString()
        {
            return string.Format("Queued Message {0}, Type {1}, Practice {2}, Attempts {3}", Id, Type, NxPracticeId, ProcessAttempts);
        }
    }
}

namespace GalraNo.GaldaRel.Engines
{
    /// <summary>The next message waiting for an enterprise: its id and type name.</summary>
    [Serializable]
    public class QueueMessageCount
    {
        public string Id { get; set; }

        public string Name { get; set; }
    }

    /// <summary>Takes messages off a queue and settles them once processed.</summary>
    public interface IMessageQueueEngine
    {
        void EnQueue(QueuedMessage message);

        QueuedMessage[] DeQueue(int maxRecords);

        QueuedMessage[] DeQueue(int maxRecords, string[] messageTypes);

        void Fail(string messageId);

        void Remove(QueuedMessage message);
    }

    /// <summary>
    /// One database message queue (table message_queue, rows by queue name) of the session's environment:
    /// messages are added, read by type in arrival order while their failed attempts stay under the
    /// limit, counted up on failure and removed once processed.
    /// </summary>
    public partial class MessageQueueEngine : IMessageQueueEngine
    {
        private readonly ISession m_Session;
        private readonly IConfigurationProvider m_ConfigProvider;
        private readonly ISessionProvider m_SessionProvider;
        private readonly MessagesQueues m_Queue;
        private readonly int m_MaxProcessingAttempts;
        private readonly string[] m_MessageTypes;

        public MessageQueueEngine(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider,
            MessagesQueues queue, int maxProcessingAttempts, params string[] messageTypes)
        {
            m_Session = session;
            m_ConfigProvider = configProvider;
            m_SessionProvider = sessionProvider;
            m_Queue = queue;
            m_MaxProcessingAttempts = maxProcessingAttempts;
            m_MessageTypes = messageTypes ?? new string[0];
        }

        /// <summary>A queue without an attempt limit, of every message type.</summary>
        public MessageQueueEngine(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider, MessagesQueues queue)
            : this(session, configProvider, sessionProvider, queue, 0)
        { }

        /// <summary>The portal server's queue of messages waiting for the sites, without an attempt limit.</summary>
        public MessageQueueEngine(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
            : this(session, configProvider, sessionProvider, MessagesQueues.ServerMessageQueue, 0)
        { }

        public MessagesQueues Queue
        {
            get { return m_Queue; }
        }

        private ClientDatabaseConnection Connect()
        {
            OdbcDataSourceEntry entry = m_ConfigProvider.ConnectionInformation(m_Session.Environment);
            OdbcDataSource dsn = entry as OdbcDataSource;
            if (dsn == null)
            {
                dsn = new OdbcDataSource(entry.Dsn, entry.Uid, entry.Password);
                dsn.IsPortalServerDB = entry.IsPortalServerDB;
            }
            return new ClientDatabaseConnection(dsn, dsn.IsPortalServerDB, m_Session.LogTargetName);
        }

        public void EnQueue(QueuedMessage message)
        {
            if (string.IsNullOrEmpty(message.Id))
                message.Id = Guid.NewGuid().ToString().ToUpper();
            using (ClientDatabaseConnection cdb = Connect())
            {
                cdb.ExecuteNonQuery(
                    "INSERT INTO message_queue (row_id, queue_name, message_type, nx_practice_id, message_xml, process_attempts, create_timestamp) " +
                    "VALUES (@row_id, @queue_name, @message_type, @nx_practice_id, @message_xml, 0, @create_timestamp)",
                    new SmartParam("@row_id", message.Id),
                    new SmartParam("@queue_name", m_Queue.ToString()),
                    new SmartParam("@message_type", message.Type),
                    new SmartParam("@nx_practice_id", message.NxPracticeId),
                    new SmartParam("@message_xml", ToXml(message)),
                    new SmartParam("@create_timestamp", DateTime.Now));
            }
        }

        /// <summary>Queues the export request with its list of exported items as the attachment.</summary>
        public void EnQueue(ExportAudit request, string exportList)
        {
            EnQueue(new QueuedMessage
            {
                Type = "EXP_AUDIT",
                MessageTypeGUID = GalraNo.GaldaRel.Messages.PortalExport.PortalMessageTypeGuid,
                Message = RequestXml(request),
                Attachments = new QueuedMessageAttachment[]
                {
                    new QueuedMessageAttachment { IsCompressed = true, FileBuffer = GalraNo.NextMD.Core.UtilityFunctions.CompressByteArray(System.Text.Encoding.UTF8.GetBytes(exportList ?? string.Empty)) }
                }
            });
        }

        private static string RequestXml(ExportAudit request)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(ExportAudit));
            using (System.IO.StringWriter w = new System.IO.StringWriter())
            {
                serializer.Serialize(w, request);
                return w.ToString();
            }
        }

        public QueuedMessage[] DeQueue(int maxRecords)
        {
            return DeQueue(maxRecords, m_MessageTypes);
        }

        /// <summary>
        /// Up to maxRecords messages of the given types (all types where none are given), oldest first,
        /// whose failed attempts are under the limit (no limit where it is 0 or less).
        /// </summary>
        public QueuedMessage[] DeQueue(int maxRecords, string[] messageTypes)
        {
            List<SmartParam> parms = new List<SmartParam>();
            StringBuilder sql = new StringBuilder("SELECT row_id, message_xml, process_attempts FROM message_queue WHERE queue_name = @queue_name");
            parms.Add(new SmartParam("@queue_name", m_Queue.ToString()));
            if (m_MaxProcessingAttempts > 0)
            {
                sql.Append(" AND process_attempts < @max_attempts");
                parms.Add(new SmartParam("@max_attempts", m_MaxProcessingAttempts));
            }
            if (messageTypes != null && messageTypes.Length > 0)
            {
                sql.Append(" AND message_type IN (");
                for (int i = 0; i < messageTypes.Length; i++)
                {
                    sql.Append(i == 0 ? "" : ", ").Append("@type" + i);
                    parms.Add(new SmartParam("@type" + i, messageTypes[i]));
                }
                sql.Append(")");
            }
            sql.Append(" ORDER BY create_timestamp, row_id");

            List<QueuedMessage> result = new List<QueuedMessage>();
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query(sql.ToString(), CommandBehavior.Default, parms.ToArray()))
            {
                while ((maxRecords <= 0 || result.Count < maxRecords) && reader.Read())
                {
                    string xml = reader.GetValue(1).ToString();
                    QueuedMessage msg = FromXml(xml);
                    msg.Id = reader.GetValue(0).ToString();
                    msg.ProcessAttempts = Convert.ToInt32(reader.GetValue(2));
                    result.Add(msg);
                }
            }
            return result.ToArray();
        }

        /// <summary>The queued message of that id (null where it is no longer queued); it stays queued until removed.</summary>
        public QueuedMessage DeQueue(Guid id)
        {
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query("SELECT row_id, message_xml, process_attempts FROM message_queue WHERE queue_name = @queue_name AND row_id = @row_id",
                CommandBehavior.Default, new SmartParam("@queue_name", m_Queue.ToString()), new SmartParam("@row_id", id.ToString().ToUpper())))
            {
                return reader.Read() ? Read(reader) : null;
            }
        }

        /// <summary>Up to maxRecords messages for the practices of an enterprise, oldest first.</summary>
        public QueuedMessage[] DeQueue(int maxRecords, string enterpriseId)
        {
            List<QueuedMessage> result = new List<QueuedMessage>();
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query(SQL_ENTERPRISE_MESSAGES, CommandBehavior.Default, EnterpriseParams(enterpriseId)))
            {
                while ((maxRecords <= 0 || result.Count < maxRecords) && reader.Read())
                    result.Add(Read(reader));
            }
            return result.ToArray();
        }

        /// <summary>
        /// The id and type of the next message for the practices of an enterprise, null where none waits. The
        /// message stays queued; olderClient (a site that sends no acknowledgement) reads the same queue.
        /// </summary>
        public QueueMessageCount PeekNextType(string enterpriseId, bool olderClient)
        {
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query(SQL_ENTERPRISE_MESSAGES, CommandBehavior.Default, EnterpriseParams(enterpriseId)))
            {
                if (!reader.Read())
                    return null;
                QueuedMessage msg = Read(reader);
                return new QueueMessageCount { Id = msg.Id, Name = msg.Type };
            }
        }

        private const string SQL_ENTERPRISE_MESSAGES =
            "SELECT row_id, message_xml, process_attempts FROM message_queue WHERE queue_name = @queue_name " +
            "AND nx_practice_id IN (SELECT practice_id FROM practice WHERE enterprise_id = @enterprise_id) " +
            "AND (@max_attempts <= 0 OR process_attempts < @max_attempts) ORDER BY create_timestamp, row_id";

        private SmartParam[] EnterpriseParams(string enterpriseId)
        {
            return new SmartParam[] { new SmartParam("@queue_name", m_Queue.ToString()), new SmartParam("@enterprise_id", enterpriseId),
                new SmartParam("@max_attempts", m_MaxProcessingAttempts) };
        }

        private static QueuedMessage Read(IDataReader reader)
        {
            QueuedMessage msg = FromXml(reader.GetValue(1).ToString());
            msg.Id = reader.GetValue(0).ToString();
            msg.ProcessAttempts = Convert.ToInt32(reader.GetValue(2));
            return msg;
        }

        /// <summary>Counts a failed attempt; the message stays queued.</summary>
        public void Fail(string messageId)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                cdb.ExecuteNonQuery("UPDATE message_queue SET process_attempts = process_attempts + 1 WHERE row_id = @row_id",
                    new SmartParam("@row_id", messageId));
            }
        }

        public void Remove(QueuedMessage message)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                cdb.ExecuteNonQuery("DELETE FROM message_queue WHERE row_id = @row_id", new SmartParam("@row_id", message.Id));
            }
        }

        private static string ToXml(QueuedMessage message)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(QueuedMessage));
            using (System.IO.StringWriter w = new System.IO.StringWriter())
            {
                serializer.Serialize(w, message);
                return w.ToString();
            }
        }

        private static QueuedMessage FromXml(string xml)
        {
            XmlSerializer serializer = new XmlSerializer(typeof(QueuedMessage));
            using (System.IO.StringReader r = new System.IO.StringReader(xml))
            {
                return (QueuedMessage)serializer.Deserialize(r);
            }
        }
    }
}

namespace GalraNo.GaldaRel.Documents
{
    /// <summary>File types of the documents the portal converts and sends.</summary>
    public enum DocumentTypes
    {
        JPEG = 0,
        HTML,
        PDF,
        RTF,
        DOC,
        GIF,
        BMP,
        TIFF,
        TXT,
        HTM,
        ASCII,
        LOG,
        ALT_DCS,
        MEGABYTE_ZERO,
        Html = HTML,
        Pdf = PDF,
        // The kinds the portal's message handlers (138) name: no source gives their numbers, only
        // uniqueness matters, so they take the next ones.
        HighTextDocument32 = MEGABYTE_ZERO + 1,
        Rtf32,
        Word2003,
        Word2007,
        ICSWebDocuments,
        PatientPortalAttachment
    }
}
