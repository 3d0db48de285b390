using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.IO.Compression;
using System.Text;
using System.Xml.Serialization;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Messages
{
    /// <summary>A message exchanged with the portal server.</summary>
    public interface iGaldaRelMessage
    {
        string Id { get; set; }

        string Type { get; set; }

        string MessageTypeGUID { get; set; }

        string NXPracticeGUID { get; set; }

        string Message { get; set; }

        string ErrorMessage { get; set; }

        int SendAttemptCount { get; set; }

        GaldaRelSiteInfo SiteInfo { get; set; }

        GaldaRelFileAttachment FileAttachment { get; set; }

        string NXEnterpriseGUID { get; set; }

        string NXSystemGUID { get; set; }

        string NXPatientGUID { get; set; }

        /// <summary>The numbered parameters a message type carries besides its body.</summary>
        int?[] MessageParams { get; set; }

        string MessageParam7 { get; set; }

        bool Delete(ClientDatabaseConnection cdb);

        bool ArchiveFailedRecord(ClientDatabaseConnection cdb);

        bool UpdateProcessAttemptCount(ClientDatabaseConnection cdb);
    }

    /// <summary>The folders a message's attached file is kept under.</summary>
    public enum VirtualDirectories
    {
        None = 0,
        IncomingDownloader,
        // The folders the portal's message handlers (138) name: no source gives their numbers, only
        // uniqueness matters, so they take the next ones.
        GaldaRel,
        MDAppData,
        OnlineStatements,
        Processing
    }

    /// <summary>A file carried by a message, its content GZip-compressed.</summary>
    [Serializable]
    public class GaldaRelFileAttachment
    {
        public GaldaRelFileAttachment()
        {
            Id = string.Empty;
            FileName = string.Empty;
            FileBuffer = new byte[0];
        }

        /// <summary>The file at a path, read and compressed.</summary>
        public GaldaRelFileAttachment(VirtualDirectories directory, string path)
            : this()
        {
            Directory = directory;
            FileName = Path.GetFileName(path);
            FileBuffer = Compress(File.ReadAllBytes(path));
        }

        /// <summary>The given content for a message, under the message's id.</summary>
        public GaldaRelFileAttachment(GaldaRelMessageBase message, VirtualDirectories directory, byte[] data)
            : this()
        {
            Id = message.Id;
            Directory = directory;
            FileName = message.FileName;
            FileBuffer = Compress(data ?? new byte[0]);
        }

        public string Id { get; set; }

        public string FileName { get; set; }

        public VirtualDirectories Directory { get; set; }

        /// <summary>The folder (Directory) under its other name.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public VirtualDirectories Folder
        {
            get { return Directory; }
            set { Directory = value; }
        }

        /// <summary>Set where the content changed since it was saved.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public bool IsDirty { get; set; }

        /// <summary>Keeps the attached file (table nx_file_attachment, by the message id) where it changed.</summary>
        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            if (!IsDirty)
                return true;
            cdb.ExecuteNonQuery("DELETE FROM nx_file_attachment WHERE row_id = @row_id", new SmartParam("@row_id", Id));
            cdb.ExecuteNonQuery("INSERT INTO nx_file_attachment (row_id, file_name, directory, file_buffer, modified_by, modify_timestamp) " +
                "VALUES (@row_id, @file_name, @directory, @file_buffer, @modified_by, @modify_timestamp)",
                new SmartParam("@row_id", Id), new SmartParam("@file_name", FileName ?? string.Empty), new SmartParam("@directory", (int)Directory),
                new SmartParam("@file_buffer", Convert.ToBase64String(FileBuffer ?? new byte[0])),
                new SmartParam("@modified_by", currentUser == null ? string.Empty : currentUser.Id), new SmartParam("@modify_timestamp", DateTime.Now));
            IsDirty = false;
            return true;
        }

        /// <summary>The compressed content.</summary>
        public byte[] FileBuffer { get; set; }

        /// <summary>The content as text (UTF-8).</summary>
        public string DecompressedFileData()
        {
            return Encoding.UTF8.GetString(Decompress(FileBuffer));
        }

        private static byte[] Compress(byte[] data)
        {
            using (MemoryStream ms = new MemoryStream())
            {
                using (GZipStream gz = new GZipStream(ms, CompressionMode.Compress))
                    gz.Write(data, 0, data.Length);
                return ms.ToArray();
            }
        }

        private static byte[] Decompress(byte[] data)
        {
            if (data == null || data.Length == 0)
                return new byte[0];
            using (GZipStream gz = new GZipStream(new MemoryStream(data), CompressionMode.Decompress))
            using (MemoryStream ms = new MemoryStream())
            {
                gz.CopyTo(ms);
                return ms.ToArray();
            }
        }
    }

    /// <summary>
    /// A message between a site and the portal server, kept in table portal_message while it waits: its
    /// direction (E exported by the site, I to be imported by it), type, practice, send attempts and the
    /// whole message as XML. A message that failed too often is archived (left out of the waiting ones).
    /// </summary>
    [Serializable]
    public abstract class GaldaRelMessageBase : NGWebObject, iGaldaRelMessage
    {
        protected GaldaRelMessageBase()
        {
            Type = MessageTypeGUID = NXPracticeGUID = Message = ErrorMessage = FileName = string.Empty;
            SiteInfo = new GaldaRelSiteInfo();
        }

        protected GaldaRelMessageBase(GaldaRelMessageBase src)
            : base(src)
        {
            Type = src.Type;
            MessageTypeGUID = src.MessageTypeGUID;
            NXPracticeGUID = src.NXPracticeGUID;
            Message = src.Message;
            ErrorMessage = src.ErrorMessage;
            FileName = src.FileName;
            SendAttemptCount = src.SendAttemptCount;
            SiteInfo = new GaldaRelSiteInfo(src.SiteInfo);
            FileAttachment = src.FileAttachment;
        }

        /// <summary>E for a message a site exports, I for one it imports.</summary>
        protected abstract string Direction { get; }

        public string Type { get; set; }

        public string MessageTypeGUID { get; set; }

        public string NXPracticeGUID { get; set; }

        public string Message { get; set; }

        public string ErrorMessage { get; set; }

        public string FileName { get; set; }

        public int SendAttemptCount { get; set; }

        public GaldaRelSiteInfo SiteInfo { get; set; }

        public GaldaRelFileAttachment FileAttachment { get; set; }

        public string NXEnterpriseGUID { get; set; }

        public string NXSystemGUID { get; set; }

        public string NXPatientGUID { get; set; }

        /// <summary>Values a processor hands to the message's handler (slot 0: 1 for a production database).</summary>
        public int?[] MessageParams { get; set; } = new int?[1];

        public int? MessageParam3 { get; set; }

        public string MessageParam7 { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM portal_message WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO portal_message (row_id, direction, message_type, nx_practice_id, send_attempts, archive_ind, message_xml, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @direction, @message_type, @nx_practice_id, @send_attempts, 'N', @message_xml, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE portal_message SET message_type = @message_type, nx_practice_id = @nx_practice_id, send_attempts = @send_attempts, " +
                "message_xml = @message_xml, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@direction", Direction));
            parms.Add(new SmartParam("@message_type", Type));
            parms.Add(new SmartParam("@nx_practice_id", NXPracticeGUID));
            parms.Add(new SmartParam("@send_attempts", SendAttemptCount));
            parms.Add(new SmartParam("@message_xml", ToXml()));
            return parms.ToArray();
        }

        private string ToXml()
        {
            XmlSerializer serializer = new XmlSerializer(GetType());
            using (StringWriter w = new StringWriter())
            {
                serializer.Serialize(w, this);
                return w.ToString();
            }
        }

        public bool Delete(ClientDatabaseConnection cdb)
        {
            cdb.ExecuteNonQuery("DELETE FROM portal_message WHERE row_id = @row_id", new SmartParam("@row_id", Id));
            return true;
        }

        public bool ArchiveFailedRecord(ClientDatabaseConnection cdb)
        {
            cdb.ExecuteNonQuery("UPDATE portal_message SET archive_ind = 'Y', error_message = @error_message WHERE row_id = @row_id",
                new SmartParam("@error_message", ErrorMessage), new SmartParam("@row_id", Id));
            return true;
        }

        public bool UpdateProcessAttemptCount(ClientDatabaseConnection cdb)
        {
            SendAttemptCount++;
            cdb.ExecuteNonQuery("UPDATE portal_message SET send_attempts = @send_attempts, error_message = @error_message WHERE row_id = @row_id",
                new SmartParam("@send_attempts", SendAttemptCount), new SmartParam("@error_message", ErrorMessage), new SmartParam("@row_id", Id));
            return true;
        }

        /// <summary>The waiting (not archived) messages of one direction that match a condition, oldest first.</summary>
        internal static List<T> Load<T>(ClientDatabaseConnection cdb, string direction, string condition, int maxRecords, params SmartParam[] parms) where T : GaldaRelMessageBase
        {
            List<SmartParam> all = new List<SmartParam>(parms);
            all.Add(new SmartParam("@direction", direction));
            string sql = "SELECT row_id, message_xml, send_attempts FROM portal_message WHERE direction = @direction AND archive_ind = 'N'" +
                (string.IsNullOrEmpty(condition) ? "" : " AND " + condition) + " ORDER BY create_timestamp, row_id";
            List<T> result = new List<T>();
            XmlSerializer serializer = new XmlSerializer(typeof(T));
            using (IDataReader reader = cdb.Query(sql, CommandBehavior.Default, all.ToArray()))
            {
                while ((maxRecords <= 0 || result.Count < maxRecords) && reader.Read())
                {
                    using (StringReader r = new StringReader(reader.GetValue(1).ToString()))
                    {
                        T msg = (T)serializer.Deserialize(r);
                        msg.Id = reader.GetValue(0).ToString();
                        msg.SendAttemptCount = Convert.ToInt32(reader.GetValue(2));
                        result.Add(msg);
                    }
                }
            }
            return result;
        }

        internal static string TypeCondition(string[] messageTypes, List<SmartParam> parms)
        {
            if (messageTypes == null || messageTypes.Length == 0)
                return null;
            StringBuilder sb = new StringBuilder("message_type IN (");
            for (int i = 0; i < messageTypes.Length; i++)
            {
                sb.Append(i == 0 ? "" : ", ").Append("@type" + i);
                parms.Add(new SmartParam("@type" + i, messageTypes[i]));
            }
            return sb.Append(")").ToString();
        }

        internal const string EnterpriseCondition = "nx_practice_id IN (SELECT practice_id FROM practice WHERE enterprise_id = @enterprise_id)";
    }

    /// <summary>A message a site sends to the portal server.</summary>
    [Serializable]
    public class GaldaRelExportMessage : GaldaRelMessageBase
    {
        public GaldaRelExportMessage()
        { }

        /// <summary>When the message was made (its creation time).</summary>
        [XmlIgnore]
        public DateTime TimeStamp
        {
            get { return CreateTimeStamp; }
            set { CreateTimeStamp = value; }
        }

        /// <summary>An export copy of any portal message.</summary>
        public GaldaRelExportMessage(GaldaRelMessageBase src)
            : base(src)
        { }

        public GaldaRelExportMessage(GaldaRelExportMessage src)
            : base(src)
        {
            ProxyId = src.ProxyId;
        }

        /// <summary>The proxy a message is sent for (a PHR request by a patient's proxy); carried in the message's XML.</summary>
        public string ProxyId { get; set; }

        /// <summary>A message of the server's queue in this form, for the processors that take it so.</summary>
        public GaldaRelExportMessage(QueuedMessage src)
        {
            Id = src.Id;
            Name = src.Name;
            Type = src.Type;
            MessageTypeGUID = src.MessageTypeGUID;
            NXPracticeGUID = src.NxPracticeId;
            Message = src.Message;
            ErrorMessage = src.ErrorMessage ?? string.Empty;
            SendAttemptCount = src.ProcessAttempts;
            SiteInfo = new GaldaRelSiteInfo(src.Site);
        }

        /// <summary>The message in the form of the server's queue (the reverse of the constructor above).</summary>
        public static explicit operator QueuedMessage(GaldaRelExportMessage src)
        {
            if (src == null)
                return null;
            return new QueuedMessage
            {
                Id = src.Id,
                Name = src.Name,
                Type = src.Type,
                MessageTypeGUID = src.MessageTypeGUID,
                NxPracticeId = src.NXPracticeGUID,
                Message = src.Message,
                ErrorMessage = src.ErrorMessage,
                ProcessAttempts = src.SendAttemptCount,
                Site = new GaldaRelSiteInfo(src.SiteInfo)
            };
        }

        protected override string Direction
        {
            get { return "E"; }
        }
    }

    /// <summary>The waiting export messages: one of an id, the next ones, those of some types, or those for an enterprise's practices.</summary>
    [Serializable]
    public class GaldaRelExportMessageCollection : List<GaldaRelExportMessage>, ISaveable
    {
        public GaldaRelExportMessageCollection()
        {
            LastErrorMessage = string.Empty;
        }

        public GaldaRelExportMessageCollection(ClientDatabaseConnection cdb, string messageId)
            : this()
        {
            AddRange(GaldaRelMessageBase.Load<GaldaRelExportMessage>(cdb, "E", "row_id = @row_id", 0, new SmartParam("@row_id", messageId)));
        }

        public GaldaRelExportMessageCollection(ClientDatabaseConnection cdb, int maxRecords)
            : this(cdb, maxRecords, null)
        { }

        /// <summary>The next messages for the practices of an enterprise (a client that acknowledges them).</summary>
        public GaldaRelExportMessageCollection(ClientDatabaseConnection cdb, string enterpriseId, int maxRecords)
            : this(cdb, enterpriseId, maxRecords, false)
        { }

        public GaldaRelExportMessageCollection(ClientDatabaseConnection cdb, int maxRecords, string[] messageTypes)
            : this()
        {
            List<SmartParam> parms = new List<SmartParam>();
            string condition = GaldaRelMessageBase.TypeCondition(messageTypes, parms);
            AddRange(GaldaRelMessageBase.Load<GaldaRelExportMessage>(cdb, "E", condition, maxRecords, parms.ToArray()));
        }

        /// <summary>
        /// The next messages for the practices of an enterprise. An older client (olderClient) sends no
        /// acknowledgement, so what it is given is removed as it is read; others remove a message on its acknowledgement.
        /// </summary>
        public GaldaRelExportMessageCollection(ClientDatabaseConnection cdb, string enterpriseId, int maxRecords, bool olderClient)
            : this()
        {
            try
            {
                AddRange(GaldaRelMessageBase.Load<GaldaRelExportMessage>(cdb, "E", GaldaRelMessageBase.EnterpriseCondition, maxRecords,
                    new SmartParam("@enterprise_id", enterpriseId)));
                if (olderClient)
                {
                    foreach (GaldaRelExportMessage msg in this)
                        msg.Delete(cdb);
                }
            }
            catch (Exception ex)
            {
                LastErrorMessage = GalraNo.NextMD.Core.UtilityFunctions.RecursiveExceptionMessage(ex);
            }
        }

        public string LastErrorMessage { get; protected set; }

        /// <summary>Saves each message of the collection; false where one fails.</summary>
        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            bool ret = true;
            foreach (GaldaRelExportMessage msg in this)
                ret &= msg.Save(cdb, currentUser);
            return ret;
        }

        /// <summary>How many export messages of a type wait to be sent.</summary>
        public static int CountRecords(ClientDatabaseConnection cdb, string messageType)
        {
            return Convert.ToInt32(cdb.ExecuteScalar("SELECT COUNT(*) FROM portal_message WHERE direction = 'E' AND archive_ind = 'N' AND message_type = @message_type",
                new SmartParam("@message_type", messageType)));
        }
    }

    /// <summary>A message the portal server sends to a site.</summary>
    [Serializable]
    public class GaldaRelImportMessage : GaldaRelMessageBase
    {
        public GaldaRelImportMessage()
        { }

        /// <summary>A copy of a message known by its interface (the handlers' message header).</summary>
        public GaldaRelImportMessage(iGaldaRelMessage src)
            : this((GaldaRelMessageBase)src)
        { }

        public GaldaRelImportMessage(GaldaRelMessageBase src)
            : base(src)
        { }

        protected override string Direction
        {
            get { return "I"; }
        }

        /// <summary>
        /// Checks the table that keeps (and archives) the imported messages; the schema files (db/) create
        /// it, so a missing table is told in errMsg.
        /// </summary>
        public void InitializeTableInDB(ClientDatabaseConnection cdb, ref string errMsg)
        {
            if (!cdb.DoesTableExist("portal_message"))
                errMsg = "Table portal_message is missing.";
        }
    }

    /// <summary>The waiting import messages: the next ones, or those of some types.</summary>
    [Serializable]
    public class GaldaRelImportMessageCollection : List<GaldaRelImportMessage>
    {
        public GaldaRelImportMessageCollection()
        { }

        /// <summary>All the waiting import messages.</summary>
        public GaldaRelImportMessageCollection(ClientDatabaseConnection cdb)
            : this(cdb, 0)
        { }

        public GaldaRelImportMessageCollection(ClientDatabaseConnection cdb, int maxRecords)
            : this(cdb, maxRecords, null)
        { }

        public GaldaRelImportMessageCollection(ClientDatabaseConnection cdb, int maxRecords, string[] messageTypes)
        {
            List<SmartParam> parms = new List<SmartParam>();
            string condition = GaldaRelMessageBase.TypeCondition(messageTypes, parms);
            AddRange(GaldaRelMessageBase.Load<GaldaRelImportMessage>(cdb, "I", condition, maxRecords, parms.ToArray()));
        }

        /// <summary>
        /// As above, oldest first or newest first, and of the comma-separated types of processMessages only where
        /// some are given.
        /// </summary>
        public GaldaRelImportMessageCollection(ClientDatabaseConnection cdb, int maxRecords, string[] messageTypes, bool ascending, string processMessages)
        {
            List<SmartParam> parms = new List<SmartParam>();
            string condition = GaldaRelMessageBase.TypeCondition(messageTypes, parms);
            if (!string.IsNullOrEmpty(processMessages))
            {
                List<SmartParam> only = new List<SmartParam>();
                List<string> types = new List<string>();
                foreach (string t in processMessages.Split(','))
                    if (t.Trim().Length > 0)
                        types.Add(t.Trim());
                string onlyCondition = GaldaRelMessageBase.TypeCondition(types.ToArray(), only).Replace("@type", "@only");
                foreach (SmartParam p in only)
                    parms.Add(new SmartParam(p.Name.Replace("@type", "@only"), p.Value));
                condition = string.IsNullOrEmpty(condition) ? onlyCondition : condition + " AND " + onlyCondition;
            }
            List<GaldaRelImportMessage> rows = GaldaRelMessageBase.Load<GaldaRelImportMessage>(cdb, "I", condition, ascending ? maxRecords : 0, parms.ToArray());
            if (!ascending)
            {
                rows.Reverse();
                if (maxRecords > 0 && rows.Count > maxRecords)
                    rows.RemoveRange(maxRecords, rows.Count - maxRecords);
            }
            AddRange(rows);
        }
    }
}
