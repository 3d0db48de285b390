using System;
using System.Collections.Generic;
using System.Data;
using System.Text;
using GalraNo.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;

// The portal server's objects its queue processors (210) read and write, written from their callers:
// appointments due for a reminder, providers of an appointment, unread mail, patients' documents for the
// hospital's document service, audit rows and the daily audit request of a practice.

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>The appointments (table nx_appointment) whose reminder is not yet sent, up to a date.</summary>
    [Serializable]
    public partial class EPMAppointmentCollection : List<EPMAppointment>
    {
        public EPMAppointmentCollection()
        { }

        private const string Columns = "row_id, nx_practice_id, person_id, appt_date, description, status, nx_location_id, provider_id, modify_timestamp";

        /// <summary>The appointments of the practices changed after a time (cancelled ones too where asked), oldest change first.</summary>
        public EPMAppointmentCollection(ClientDatabaseConnection cdb, DateTime modifiedAfter, bool includeCanceled, string[] practiceIds)
        {
            foreach (string practiceId in practiceIds)
                Load(cdb, "SELECT " + Columns + " FROM nx_appointment WHERE nx_practice_id = @nx_practice_id AND modify_timestamp > @modified_after" +
                    (includeCanceled ? string.Empty : " AND cancel_ind = 'N'") + " ORDER BY modify_timestamp",
                    new SmartParam("@nx_practice_id", practiceId), new SmartParam("@modified_after", modifiedAfter));
        }

        /// <summary>The practices' appointments from a time to the hours given after it, not cancelled, soonest first.</summary>
        public EPMAppointmentCollection(ClientDatabaseConnection cdb, DateTime from, int hours, string[] practiceIds)
        {
            foreach (string practiceId in practiceIds)
                Load(cdb, "SELECT " + Columns + " FROM nx_appointment WHERE nx_practice_id = @nx_practice_id AND cancel_ind = 'N' " +
                    "AND appt_date >= @from AND appt_date <= @to ORDER BY appt_date",
                    new SmartParam("@nx_practice_id", practiceId), new SmartParam("@from", from), new SmartParam("@to", from.AddHours(hours)));
        }

        /// <summary>The appointments a site's own procedure returns for a time (and its flag).</summary>
        public EPMAppointmentCollection(ClientDatabaseConnection cdb, DateTime now, string procedureName, bool customFlag)
        {
            Load(cdb, "SELECT " + Columns + " FROM " + procedureName + "(@now, @custom_flag)",
                new SmartParam("@now", now), new SmartParam("@custom_flag", customFlag ? 1 : 0));
        }

        private void Load(ClientDatabaseConnection cdb, string sql, params SmartParam[] parms)
        {
            using (IDataReader reader = cdb.Query(sql, CommandBehavior.Default, parms))
            {
                while (reader.Read())
                {
                    EPMAppointment appt = new EPMAppointment();
                    appt.Id = appt.AppointmentId = reader.GetValue(0).ToString();
                    appt.NxPracticeId = Convert.ToString(reader.GetValue(1));
                    appt.PersonId = Convert.ToString(reader.GetValue(2));
                    appt.AppointmentDate = reader.IsDBNull(3) ? (DateTime?)null : Convert.ToDateTime(reader.GetValue(3));
                    appt.Description = Convert.ToString(reader.GetValue(4));
                    appt.Status = Convert.ToString(reader.GetValue(5));
                    appt.NXLocationId = Convert.ToString(reader.GetValue(6));
                    appt.ProviderId = Convert.ToString(reader.GetValue(7));
                    if (!reader.IsDBNull(8))
                        appt.ModifyTimeStamp = Convert.ToDateTime(reader.GetValue(8));
                    Add(appt);
                }
            }
        }

        public EPMAppointmentCollection(ClientDatabaseConnection cdb, DateTime until)
        {
            using (IDataReader reader = cdb.Query("SELECT row_id, nx_practice_id, person_id, appt_date, description, status, nx_location_id, provider_id " +
                "FROM nx_appointment WHERE (notification_sent_ind = 'N' OR notification_sent_ind IS NULL) AND appt_date <= @until ORDER BY appt_date",
                CommandBehavior.Default, new SmartParam("@until", until)))
            {
                while (reader.Read())
                {
                    EPMAppointment appt = new EPMAppointment();
                    appt.Id = appt.AppointmentId = reader.GetValue(0).ToString();
                    appt.NxPracticeId = Convert.ToString(reader.GetValue(1));
                    appt.PersonId = Convert.ToString(reader.GetValue(2));
                    appt.AppointmentDate = reader.IsDBNull(3) ? (DateTime?)null : Convert.ToDateTime(reader.GetValue(3));
                    appt.Description = Convert.ToString(reader.GetValue(4));
                    appt.Status = Convert.ToString(reader.GetValue(5));
                    appt.NXLocationId = Convert.ToString(reader.GetValue(6));
                    appt.ProviderId = Convert.ToString(reader.GetValue(7));
                    Add(appt);
                }
            }
        }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>The providers (table nx_provider) of an id at the given practices.</summary>
    [Serializable]
    public class GaldaRelExtendedInfoProvidersBaseCollection : NGWebArrayList<GaldaRelProvider>
    {
        public GaldaRelExtendedInfoProvidersBaseCollection()
        { }

        /// <summary>The providers of those ids at the practices.</summary>
        public GaldaRelExtendedInfoProvidersBaseCollection(ClientDatabaseConnection cdb, GaldaRelPracticesCollection practices, string[] providerIds)
        {
            foreach (string providerId in providerIds)
                AddRange(new GaldaRelExtendedInfoProvidersBaseCollection(cdb, practices, providerId));
        }

        /// <summary>The providers of a practice changed since a time, with their portal details.</summary>
        public GaldaRelExtendedInfoProvidersBaseCollection(ClientDatabaseConnection cdb, string practiceId, DateTime changedSince)
        {
            AddRange(new NGWebArrayList<GaldaRelProviderExtendedInfo>(cdb, "SELECT * FROM nx_provider WHERE practice_id = @practice_id AND delete_ind = 'N' AND modify_timestamp > @changed_since",
                new SmartParam("@practice_id", practiceId), new SmartParam("@changed_since", changedSince)));
        }

        public GaldaRelExtendedInfoProvidersBaseCollection(ClientDatabaseConnection cdb, GaldaRelPracticesCollection practices, string providerId)
        {
            foreach (GaldaRelPractice practice in practices)
                AddRange(new NGWebArrayList<GaldaRelProvider>(cdb, "SELECT * FROM nx_provider WHERE row_id = @row_id AND practice_id = @practice_id AND delete_ind = 'N'",
                    new SmartParam("@row_id", providerId), new SmartParam("@practice_id", practice.PracticeId)));
        }
    }
}

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>Portal mails (table nx_communication).</summary>
    [Serializable]
    public partial class GaldaRelCommunicationsCollection : NGWebArrayList<GaldaRelCommunication>
    {
        public GaldaRelCommunicationsCollection()
        { }

        public GaldaRelCommunicationsCollection(ClientDatabaseConnection cdb, string sql, params SmartParam[] parms)
            : base(cdb, sql, parms)
        { }

        /// <summary>A practice's mails scheduled for later whose delivery time has come and that are not yet sent.</summary>
        public static GaldaRelCommunicationsCollection GetScheduledItemsForExport(ClientDatabaseConnection cdb, string nxPracticeId)
        {
            return new GaldaRelCommunicationsCollection(cdb, "SELECT * FROM nx_communication WHERE nx_practice_id = @nx_practice_id " +
                "AND sent_when IS NULL AND delivery_date IS NOT NULL AND delivery_date <= @now ORDER BY delivery_date",
                new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@now", DateTime.Now));
        }

        /// <summary>The unread mails whose recipient has not yet been told of them.</summary>
        public static GaldaRelCommunicationsCollection GetUnreadItemsForNotification(ClientDatabaseConnection cdb)
        {
            return new GaldaRelCommunicationsCollection(cdb, "SELECT * FROM nx_communication WHERE (read_ind = 'N' OR read_ind IS NULL) " +
                "AND (unread_notification_sent_ind = 'N' OR unread_notification_sent_ind IS NULL)");
        }
    }
}

namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>A patient's document (table person_document) to be sent to the hospital's document service.</summary>
    [Serializable]
    public class PersonDocument
    {
        public string FileId { get; set; }

        public string PersonId { get; set; }

        public string PracticeId { get; set; }

        public string FirstName { get; set; }

        public string LastName { get; set; }

        /// <summary>The file's extension (html, htm, pdf, ...).</summary>
        public string FileType { get; set; }

        public long FileSize { get; set; }

        public byte[] FileData { get; set; }

        /// <summary>The id of the MDM message the document is sent in.</summary>
        public string MDMDocumentId { get; set; }
    }

    /// <summary>An audit row of the portal (table audit_message): what happened to whom, when.</summary>
    [Serializable]
    public class AuditMessage : NGWebObject
    {
        /// <summary>Sends the audit entry to the practice's site (message AUDIT_MSGS, which its handler takes).</summary>
        public bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser, NGWebObject practice)
        {
            return GalraNo.GaldaRel.Messages.PortalExport.Export(cdb, this, "AUDIT_MSGS", practice.Id, currentUser);
        }

        /// <summary>Checks the audit log table, which the schema files (db/) create; a missing table is told in error.</summary>
        public void InitializeTableInDB(ClientDatabaseConnection cdb, ref string error)
        {
            if (!cdb.DoesTableExist("audit_message"))
                error = "Table audit_message is missing.";
        }

        public AuditMessage()
        {
            DocumentId = ProxyId = PersonId = ProviderId = LogTypeId = NxPracticeId = NoteValue = string.Empty;
        }

        public AuditMessage(IDataReader reader)
            : base(reader)
        { }

        public string DocumentId { get; set; }

        public string ProxyId { get; set; }

        public string PersonId { get; set; }

        public string ProviderId { get; set; }

        public DateTime AuditEventTimestamp { get; set; }

        public string LogTypeId { get; set; }

        public string NxPracticeId { get; set; }

        public string NoteValue { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "DOCUMENT_ID": DocumentId = Convert.ToString(val); return true;
                case "PROXY_ID": ProxyId = Convert.ToString(val); return true;
                case "PERSON_ID": PersonId = Convert.ToString(val); return true;
                case "PROVIDER_ID": ProviderId = Convert.ToString(val); return true;
                case "AUDIT_EVENT_TIMESTAMP": if (val != null) AuditEventTimestamp = Convert.ToDateTime(val); return true;
                case "LOG_TYPE_ID": LogTypeId = Convert.ToString(val); return true;
                case "NX_PRACTICE_ID": NxPracticeId = Convert.ToString(val); return true;
                case "NOTE_VALUE": NoteValue = Convert.ToString(val); return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM audit_message WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO audit_message (row_id, document_id, proxy_id, person_id, provider_id, audit_event_timestamp, log_type_id, nx_practice_id, note_value, created_by, create_timestamp) " +
                "VALUES (@Id, @document_id, @proxy_id, @person_id, @provider_id, @audit_event_timestamp, @log_type_id, @nx_practice_id, @note_value, @created_by, @create_timestamp)";
        }

        protected override SmartParam[] SQLInsertValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLInsertValues(cdb, currentUser));
            parms.Add(new SmartParam("@document_id", DocumentId));
            parms.Add(new SmartParam("@proxy_id", ProxyId));
            parms.Add(new SmartParam("@person_id", PersonId));
            parms.Add(new SmartParam("@provider_id", ProviderId));
            parms.Add(new SmartParam("@audit_event_timestamp", AuditEventTimestamp));
            parms.Add(new SmartParam("@log_type_id", LogTypeId));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId));
            parms.Add(new SmartParam("@note_value", NoteValue));
            return parms.ToArray();
        }
    }

    /// <summary>The audit rows of a practice of the given log types since a time (UTC), oldest first.</summary>
    [Serializable]
    public class AuditMessageCollection : NGWebArrayList<AuditMessage>
    {
        public AuditMessageCollection()
        { }

        public AuditMessageCollection(ClientDatabaseConnection cdb, DateTime sinceUtc, string nxPracticeId, string[] logTypeIds)
        {
            List<SmartParam> parms = new List<SmartParam> { new SmartParam("@since", sinceUtc), new SmartParam("@nx_practice_id", nxPracticeId) };
            StringBuilder types = new StringBuilder();
            for (int i = 0; i < logTypeIds.Length; i++)
            {
                types.Append(i == 0 ? "" : ", ").Append("@type" + i);
                parms.Add(new SmartParam("@type" + i, logTypeIds[i]));
            }
            AddRange(new NGWebArrayList<AuditMessage>(cdb, "SELECT * FROM audit_message WHERE audit_event_timestamp >= @since AND nx_practice_id = @nx_practice_id" +
                (logTypeIds.Length == 0 ? "" : " AND UPPER(log_type_id) IN (" + types + ")") + " ORDER BY audit_event_timestamp, row_id", parms.ToArray()));
        }
    }
}

namespace GalraNo.NextMD.Core.Audit
{
    /// <summary>What a practice's audit export of a day holds: its first and last rows and how many.</summary>
    [Serializable]
    public class AuditRequestObject
    {
        public string PracticeId { get; set; }

        public string FirstRecord { get; set; }

        public string LastRecord { get; set; }

        /// <summary>yyyyMMdd.</summary>
        public string AuditDate { get; set; }

        public int NumberOfRecords { get; set; }
    }

    /// <summary>Records a practice's audit export (table audit_request) for the practice to fetch.</summary>
    public class AuditRequest
    {
        public void CreateAuditRequestFile(ClientDatabaseConnection cdb, AuditRequestObject request)
        {
            cdb.ExecuteNonQuery("INSERT INTO audit_request (row_id, nx_practice_id, first_record, last_record, audit_date, number_of_records, create_timestamp) " +
                "VALUES (@row_id, @nx_practice_id, @first_record, @last_record, @audit_date, @number_of_records, @create_timestamp)",
                new SmartParam("@row_id", Guid.NewGuid().ToString().ToUpper()), new SmartParam("@nx_practice_id", request.PracticeId),
                new SmartParam("@first_record", request.FirstRecord), new SmartParam("@last_record", request.LastRecord),
                new SmartParam("@audit_date", request.AuditDate), new SmartParam("@number_of_records", request.NumberOfRecords),
                new SmartParam("@create_timestamp", DateTime.Now));
        }
    }
}

namespace GalraNo.GaldaRel.Engines
{
    /// <summary>Builds the HL7 MDM^T02 message a patient's document is sent to the hospital in.</summary>
    public class PersonDocumentEngine
    {
        public string GetMDMEncodedMessage(GalraNo.GaldaRel.Contracts.PersonDocument document)
        {
            string now = DateTime.Now.ToString("yyyyMMddHHmmss");
            string type = (document.FileType ?? string.Empty).ToLower().Trim() == "pdf" ? "AP^PDF" : "TX^HTML";
            StringBuilder sb = new StringBuilder();
            sb.Append("MSH|^~\\&|PORTAL||||" + now + "||MDM^T02|" + document.MDMDocumentId + "|P|2.5\r");
            sb.Append("EVN|T02|" + now + "\r");
            sb.Append("PID|1||" + document.PersonId + "||" + document.LastName + "^" + document.FirstName + "\r");
            sb.Append("TXA|1|" + document.FileType + "|" + type + "|" + now + "||||||||" + document.MDMDocumentId + "\r");
            sb.Append("OBX|1|ED|" + document.FileId + "||^" + type + "^Base64^" + Convert.ToBase64String(document.FileData ?? new byte[0]) + "\r");
            return sb.ToString();
        }
    }
}

namespace GalraNo.GaldaRel.Documents
{
    /// <summary>
    /// A patient's document pushed to the practice (message COMM, filed to the chart by the site's handler):
    /// the document's file id and the patient it belongs to (table nx_document_push, where the portal keeps it).
    /// </summary>
    [Serializable]
    public class GaldaRelDocumentPush : NGWebObject
    {
        public GaldaRelDocumentPush()
        {
            FileId = PersonId = NxPracticeId = Subject = Body = FirstName = LastName = string.Empty;
        }

        public GaldaRelDocumentPush(string id, string fileId, string personId, string nxPracticeId, string subject, string body, string firstName, string lastName)
            : this()
        {
            if (!string.IsNullOrEmpty(id))
                Id = id;
            FileId = fileId;
            PersonId = personId;
            NxPracticeId = nxPracticeId;
            Subject = subject ?? string.Empty;
            Body = body ?? string.Empty;
            FirstName = firstName;
            LastName = lastName;
        }

        public string FileId { get; set; }

        public string PersonId { get; set; }

        public string NxPracticeId { get; set; }

        public string Subject { get; set; }

        public string Body { get; set; }

        public string FirstName { get; set; }

        public string LastName { get; set; }

        public DateTime? SentWhen { get; set; }

        public DateTime? ReceivedWhen { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_document_push WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_document_push (row_id, file_id, person_id, nx_practice_id, subject, body, first_name, last_name, sent_when, received_when, " +
                "delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @file_id, @person_id, @nx_practice_id, @subject, @body, @first_name, @last_name, @sent_when, @received_when, " +
                "@delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_document_push SET file_id = @file_id, person_id = @person_id, nx_practice_id = @nx_practice_id, subject = @subject, body = @body, " +
                "first_name = @first_name, last_name = @last_name, sent_when = @sent_when, received_when = @received_when, delete_ind = @delete_ind, " +
                "modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@file_id", FileId ?? string.Empty));
            parms.Add(new SmartParam("@person_id", PersonId ?? string.Empty));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@subject", Subject ?? string.Empty));
            parms.Add(new SmartParam("@body", Body ?? string.Empty));
            parms.Add(new SmartParam("@first_name", FirstName ?? string.Empty));
            parms.Add(new SmartParam("@last_name", LastName ?? string.Empty));
            parms.Add(new SmartParam("@sent_when", SentWhen.HasValue ? (object)SentWhen.Value : DBNull.Value));
            parms.Add(new SmartParam("@received_when", ReceivedWhen.HasValue ? (object)ReceivedWhen.Value : DBNull.Value));
            return parms.ToArray();
        }

        public override bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return GalraNo.GaldaRel.Messages.PortalExport.Export(cdb, this, "DOC_PUSH", NxPracticeId, currentUser);
        }

        /// <summary>
        /// Files the pushed document as a communication of the patient at the practice (table
        /// nx_communication). The chart type, the two chart items and the lock flag are the EHR's
        /// chart filing, which is not here: the communication is all that is written.
        /// </summary>
        public void SendAndChart(ClientDatabaseConnection cdb, GaldaRelDocumentPush push, GalraNo.GaldaRel.Communications.AddToChartType chartType, object chartItem, object encounter,
            bool lockEncounter, GalraNo.GaldaRel.Contracts.ISession session)
        {
            cdb.ExecuteNonQuery("INSERT INTO nx_communication (row_id, nx_practice_id, person_id, subject, body) VALUES (@row_id, @nx_practice_id, @person_id, @subject, @body)",
                new SmartParam("@row_id", Guid.NewGuid().ToString().ToUpper()), new SmartParam("@nx_practice_id", push.NxPracticeId ?? string.Empty),
                new SmartParam("@person_id", push.PersonId ?? string.Empty), new SmartParam("@subject", push.Subject ?? string.Empty),
                new SmartParam("@body", push.Body ?? string.Empty));
        }
    }
}
