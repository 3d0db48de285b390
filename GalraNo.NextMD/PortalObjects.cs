using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Xml;
using System.Xml.Serialization;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Messages;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Messages
{
    /// <summary>
    /// How a portal object is sent on to the other side: as an export message of its type (for the
    /// message type GUID the handlers are registered under), holding the object as XML.
    /// </summary>
    public static class PortalExport
    {
        /// <summary>The message type GUID of the portal's message handlers.</summary>
        public const string PortalMessageTypeGuid = "A008110D-5C45-4753-A286-0C88DAD7526A";

        public static bool Export(ClientDatabaseConnection cdb, NGWebObject obj, string messageType, string nxPracticeId, NGWebObject currentUser)
        {
            XmlSerializer serializer = new XmlSerializer(obj.GetType());
            string xml;
            using (StringWriter w = new StringWriter())
            {
                serializer.Serialize(w, obj);
                xml = w.ToString();
            }
            GaldaRelExportMessage msg = new GaldaRelExportMessage
            {
                MessageTypeGUID = PortalMessageTypeGuid,
                Type = messageType,
                NXPracticeGUID = nxPracticeId,
                Message = xml
            };
            bool saved = msg.Save(cdb, currentUser);
            obj.LastErrorMessage = msg.LastErrorMessage;
            return saved;
        }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    public enum GaldaRelObjectNoteTypes
    {
        Patient = 0,
        // A processor's report of a run (140); no source gives its value: only uniqueness matters.
        ProcessingNote,
        // The kinds the portal screens write; no source gives their values: only uniqueness matters.
        Comment,
        General,
        NEW,
        Normal,
        Practice,
        Text,
        Undetermined,
        Unspecified,
        // The kinds the portal services and the enrollment inbox give a note; no source gives their values: only uniqueness matters.
        Default,
        Note
    }

    /// <summary>A note on an object (a patient...), added on the server and sent to the site as ADD_NOTE.</summary>
    [Serializable]
    public partial class GaldaRelObjectNote : NGWebObject
    {
        public GaldaRelObjectNote()
        {
            Text = string.Empty;
        }

        public string Text { get; set; }

        public GaldaRelObjectNoteTypes Type { get; set; }

        /// <summary>The object the note is on.</summary>
        public string ObjectId { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_object_note WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_object_note (row_id, object_id, note_type, note_text, created_by, create_timestamp) " +
                "VALUES (@Id, @object_id, @note_type, @note_text, @created_by, @create_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_object_note SET note_text = @note_text WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@object_id", ObjectId ?? string.Empty));
            parms.Add(new SmartParam("@note_type", (int)Type));
            parms.Add(new SmartParam("@note_text", Text ?? string.Empty));
            return parms.ToArray();
        }

        public bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser, NGWebObject practice)
        {
            return PortalExport.Export(cdb, this, "ADD_NOTE", practice.Id, currentUser);
        }
    }

    /// <summary>The notes of an object, oldest first: the thread the screens show and add comments to.</summary>
    [Serializable]
    public partial class GaldaRelObjectNoteCollection : NGWebArrayList<GaldaRelObjectNote>
    {
    }

    /// <summary>A request to enrol made by a patient on the portal (table nx_enroll_request), sent to the site as SELF_ENRL.</summary>
    [Serializable]
    public class GaldaRelPatientDrivenEnrollRequest : NGWebObject
    {
        public GaldaRelPatientDrivenEnrollRequest()
        {
            TempPersonId = NxPracticeId = string.Empty;
        }

        public GaldaRelPatientDrivenEnrollRequest(IDataReader reader)
            : base(reader)
        { }

        /// <summary>The request the portal holds under a temporary person id.</summary>
        public GaldaRelPatientDrivenEnrollRequest(ClientDatabaseConnection cdb, string requestId)
            : this(cdb, new Guid(requestId))
        { }

        public GaldaRelPatientDrivenEnrollRequest(ClientDatabaseConnection cdb, Guid requestId)
            : this()
        {
            NGWebArrayList<GaldaRelPatientDrivenEnrollRequest> rows = new NGWebArrayList<GaldaRelPatientDrivenEnrollRequest>(cdb,
                "SELECT * FROM nx_enroll_request WHERE row_id = @row_id", new SmartParam("@row_id", requestId.ToString().ToUpper()));
            if (rows.Count == 0)
                throw new Exception("No enrollment request " + requestId);
            Id = rows[0].Id;
            TempPersonId = rows[0].TempPersonId;
            NxPracticeId = rows[0].NxPracticeId;
            FirstName = rows[0].FirstName;
            LastName = rows[0].LastName;
            EMail = rows[0].EMail;
        }

        /// <summary>The person the portal holds for the patient until the practice links one.</summary>
        public string TempPersonId { get; set; }

        public string NxPracticeId { get; set; }

        /// <summary>The name and e-mail address the patient gave with the request.</summary>
        public string FirstName { get; set; }

        public string LastName { get; set; }

        public string EMail { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            string val = Convert.ToString(ExtractField(reader, index));
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "TEMP_PERSON_ID": TempPersonId = val; return true;
                case "NX_PRACTICE_ID": NxPracticeId = val; return true;
                case "FIRST_NAME": FirstName = val; return true;
                case "LAST_NAME": LastName = val; return true;
                case "EMAIL": EMail = val; return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_enroll_request WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_enroll_request (row_id, nx_practice_id, temp_person_id, first_name, last_name, email) " +
                "VALUES (@Id, @nx_practice_id, @temp_person_id, @first_name, @last_name, @email)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_enroll_request SET nx_practice_id = @nx_practice_id, temp_person_id = @temp_person_id, first_name = @first_name, " +
                "last_name = @last_name, email = @email WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@temp_person_id", TempPersonId ?? string.Empty));
            parms.Add(new SmartParam("@first_name", FirstName ?? string.Empty));
            parms.Add(new SmartParam("@last_name", LastName ?? string.Empty));
            parms.Add(new SmartParam("@email", EMail ?? string.Empty));
            return parms.ToArray();
        }

        public override bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return PortalExport.Export(cdb, this, "SELF_ENRL", NxPracticeId, currentUser);
        }
    }
}

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>A patient's request for an appointment (table nx_appointment_request), sent to the site as APT_REQ.</summary>
    [Serializable]
    public partial class GaldaRelAppointmentRequest : NGWebObject
    {
        private const string SQL_SELECT = "SELECT * FROM nx_appointment_request WHERE row_id = @row_id";

        public GaldaRelAppointmentRequest()
        {
            PatientId = NxPracticeId = RequestText = string.Empty;
        }

        /// <summary>When the practice read the request; null while unread.</summary>
        public DateTime? ReadWhen { get; set; }

        public GaldaRelAppointmentRequest(IDataReader reader)
            : base(reader)
        { }

        /// <summary>Copies another request.</summary>
        public GaldaRelAppointmentRequest(GaldaRelAppointmentRequest src)
            : base(src)
        {
            PatientId = src.PatientId;
            NxPracticeId = src.NxPracticeId;
            RequestText = src.RequestText;
            Priority = src.Priority;
            Status = src.Status;
            ReceivedWhen = src.ReceivedWhen;
            m_ReqReason = src.m_ReqReason;
            m_ReqOnlineIdName = src.m_ReqOnlineIdName;
            m_PatientFirstName = src.m_PatientFirstName;
        }

        /// <summary>The reason asked for, the name of the online identity (routing group) it went to and the patient's display name.</summary>
        protected string m_ReqReason = string.Empty;
        protected string m_ReqOnlineIdName = string.Empty;
        protected string m_PatientFirstName = string.Empty;

        public AppointmentPriorities Priority { get; set; }

        public AppointmentStatuses Status { get; set; }

        public DateTime? ReceivedWhen { get; set; }

        public GaldaRelAppointmentRequest(ClientDatabaseConnection cdb, string appointmentId)
            : this(cdb, new NGWebArrayList<GaldaRelAppointmentRequest>(cdb, SQL_SELECT, new SmartParam("@row_id", appointmentId)), appointmentId)
        { }

        /// <summary>The request of that id made at the practice by that patient.</summary>
        public GaldaRelAppointmentRequest(ClientDatabaseConnection cdb, string appointmentId, string nxPracticeId, string patientId)
            : this(cdb, new NGWebArrayList<GaldaRelAppointmentRequest>(cdb, SQL_SELECT + " AND nx_practice_id = @nx_practice_id AND patient_id = @patient_id",
                new SmartParam("@row_id", appointmentId), new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@patient_id", patientId)), appointmentId)
        { }

        private GaldaRelAppointmentRequest(ClientDatabaseConnection cdb, NGWebArrayList<GaldaRelAppointmentRequest> rows, string appointmentId)
            : base(rows.Count > 0 ? rows[0] : null)
        {
            if (rows.Count == 0)
                throw new Exception("No appointment request " + appointmentId);
            PatientId = rows[0].PatientId;
            NxPracticeId = rows[0].NxPracticeId;
            RequestText = rows[0].RequestText;
            ReadWhen = rows[0].ReadWhen;
        }

        public string PatientId { get; set; }

        public string NxPracticeId { get; set; }

        public string RequestText { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            string val = Convert.ToString(ExtractField(reader, index));
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "PATIENT_ID": PatientId = val; return true;
                case "NX_PRACTICE_ID": NxPracticeId = val; return true;
                case "REQUEST_TEXT": RequestText = val; return true;
                case "READ_WHEN": ReadWhen = val.Length == 0 ? (DateTime?)null : Convert.ToDateTime(ExtractField(reader, index)); return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_appointment_request WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_appointment_request (row_id, nx_practice_id, patient_id, request_text, read_when) VALUES (@Id, @nx_practice_id, @patient_id, @request_text, @read_when)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_appointment_request SET nx_practice_id = @nx_practice_id, patient_id = @patient_id, request_text = @request_text, read_when = @read_when WHERE row_id = @Id";
        }

        /// <summary>The practice, patient and text of the request beside the base columns.</summary>
        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@patient_id", PatientId ?? string.Empty));
            parms.Add(new SmartParam("@request_text", RequestText ?? string.Empty));
            parms.Add(new SmartParam("@read_when", ReadWhen.HasValue ? (object)ReadWhen.Value : DBNull.Value));
            return parms.ToArray();
        }

        public override bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return PortalExport.Export(cdb, this, "APT_REQ", NxPracticeId, currentUser);
        }
    }

    /// <summary>An answer to an appointment request (who answered and the text; table nx_appointment_response), sent to the site as APT_RESP.</summary>
    [Serializable]
    public partial class GaldaRelAppointmentResponse : NGWebObject
    {
        public GaldaRelAppointmentResponse()
        {
            RequestId = NxPracticeId = Originator = Message = string.Empty;
        }

        /// <summary>The appointment request answered (RequestId) under its other name.</summary>
        [XmlIgnore]
        public string AppointmentId
        {
            get { return RequestId; }
            set { RequestId = value; }
        }

        public GaldaRelAppointmentResponse(GaldaRelAppointmentRequest request)
            : this()
        {
            RequestId = request.Id;
            NxPracticeId = request.NxPracticeId;
        }

        public string RequestId { get; set; }

        public string NxPracticeId { get; set; }

        public string Originator { get; set; }

        public string Message { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            string val = Convert.ToString(ExtractField(reader, index));
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "REQUEST_ID": RequestId = val; return true;
                case "NX_PRACTICE_ID": NxPracticeId = val; return true;
                case "ORIGINATOR": Originator = val; return true;
                case "MESSAGE": Message = val; return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_appointment_response WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_appointment_response (row_id, request_id, nx_practice_id, originator, message, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @request_id, @nx_practice_id, @originator, @message, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_appointment_response SET request_id = @request_id, nx_practice_id = @nx_practice_id, originator = @originator, message = @message, " +
                "delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@request_id", RequestId ?? string.Empty));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@originator", Originator ?? string.Empty));
            parms.Add(new SmartParam("@message", Message ?? string.Empty));
            return parms.ToArray();
        }

        public override bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return PortalExport.Export(cdb, this, "APT_RESP", NxPracticeId, currentUser);
        }
    }

    /// <summary>An appointment of the practice system (table nx_appointment, its row under AppointmentId) as it is queued to a site.</summary>
    [Serializable]
    public partial class EPMAppointment : QueuedMessage
    {
        public EPMAppointment()
        {
            AppointmentId = PersonId = Description = string.Empty;
        }

        /// <summary>
        /// True where the appointment is already in the practice's appointments (nx_appointment) as its save
        /// would leave it: of the same status, cancelled and deleted alike.
        /// </summary>
        public static bool HasAppointmentBeenSent(ClientDatabaseConnection cdb, EPMAppointment appointment)
        {
            return cdb.ExecuteScalar("SELECT COUNT(*) FROM nx_appointment WHERE row_id = @row_id AND status = @status AND cancel_ind = @cancel_ind AND delete_ind = @delete_ind",
                new SmartParam("@row_id", appointment.AppointmentId), new SmartParam("@status", appointment.Status ?? string.Empty),
                new SmartParam("@cancel_ind", appointment.Canceled ? "Y" : "N"), new SmartParam("@delete_ind", appointment.IsDeleted ? "Y" : "N")) > 0;
        }

        public string AppointmentId { get; set; }

        public string PersonId { get; set; }

        public DateTime? AppointmentDate { get; set; }

        public string Description { get; set; }

        /// <summary>The person's first and last name, where the fetch reads them.</summary>
        public string PatientName { get; set; }

        public string PracticeName { get; set; }

        public string ProviderName { get; set; }

        public string EventDesc { get; set; }

        public string MessageFromPractice { get; set; }

        public string Status { get; set; }

        public bool Canceled { get; set; }

        public bool IsDeleted { get; set; }

        public GalraNo.GaldaRel.Contracts.Location LocationData { get; set; }

        /// <summary>The practice (NxPracticeId) and patient (PersonId) under the names the reminder job gives them.</summary>
        [XmlIgnore]
        public string NXPracticeId { get { return NxPracticeId; } set { NxPracticeId = value; } }

        [XmlIgnore]
        public string NXPatientId { get { return PersonId; } set { PersonId = value; } }

        public string NXLocationId { get; set; }

        public string ProviderId { get; set; }

        /// <summary>The reason the appointment was cancelled for.</summary>
        public string CancellationReasonId { get; set; }

        /// <summary>The notification templates (HTML, plain text, SMS) the reminder is sent with.</summary>
        public string HtmlTextId { get; set; }

        public string PlainTextId { get; set; }

        public string SmsTextId { get; set; }

        /// <summary>
        /// Records that the appointment was sent (table appointment_export_audit); reminder marks the
        /// reminder sent as well.
        /// </summary>
        public static void AuditAppointmentExport(ClientDatabaseConnection cdb, EPMAppointment appointment, bool reminder)
        {
            SmartParam[] parms =
            {
                new SmartParam("@appointment_id", appointment.AppointmentId), new SmartParam("@reminder_sent_ind", reminder ? "Y" : "N"),
                new SmartParam("@export_timestamp", DateTime.Now)
            };
            if (cdb.ExecuteScalar("SELECT COUNT(*) FROM appointment_export_audit WHERE appointment_id = @appointment_id", parms[0]) > 0)
                cdb.ExecuteNonQuery("UPDATE appointment_export_audit SET export_timestamp = @export_timestamp" +
                    (reminder ? ", reminder_sent_ind = @reminder_sent_ind" : string.Empty) + " WHERE appointment_id = @appointment_id", parms);
            else
                cdb.ExecuteNonQuery("INSERT INTO appointment_export_audit (appointment_id, reminder_sent_ind, export_timestamp) VALUES (@appointment_id, @reminder_sent_ind, @export_timestamp)", parms);
        }

        /// <summary>Whether the appointment's reminder was recorded as sent.</summary>
        public static void HasAppointmentBeenSent(ClientDatabaseConnection cdb, EPMAppointment appointment, out bool hasSent)
        {
            hasSent = cdb.ExecuteScalar("SELECT COUNT(*) FROM appointment_export_audit WHERE appointment_id = @appointment_id AND reminder_sent_ind = 'Y'",
                new SmartParam("@appointment_id", appointment.AppointmentId)) > 0;
        }

        /// <summary>The appointment's row is the one of its id (AppointmentId), not of the queued message.</summary>
        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_appointment WHERE row_id = @appointment_id";
        }

        protected override SmartParam[] SQLExistsValues(ClientDatabaseConnection cdb)
        {
            return new SmartParam[] { new SmartParam("@appointment_id", AppointmentId ?? string.Empty) };
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_appointment (row_id, nx_practice_id, person_id, appt_date, description, practice_name, patient_name, provider_name, event_desc, " +
                "message_from_practice, status, canceled, cancel_ind, cancel_reason_id, delete_ind, nx_location_id, provider_id, modify_timestamp) " +
                "VALUES (@appointment_id, @nx_practice_id, @person_id, @appt_date, @description, @practice_name, @patient_name, @provider_name, @event_desc, " +
                "@message_from_practice, @status, @canceled, @cancel_ind, @cancel_reason_id, @appt_delete_ind, @nx_location_id, @provider_id, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_appointment SET nx_practice_id = @nx_practice_id, person_id = @person_id, appt_date = @appt_date, description = @description, " +
                "practice_name = @practice_name, patient_name = @patient_name, provider_name = @provider_name, event_desc = @event_desc, " +
                "message_from_practice = @message_from_practice, status = @status, canceled = @canceled, cancel_ind = @cancel_ind, cancel_reason_id = @cancel_reason_id, " +
                "delete_ind = @appt_delete_ind, nx_location_id = @nx_location_id, provider_id = @provider_id, modify_timestamp = @modify_timestamp WHERE row_id = @appointment_id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@appointment_id", AppointmentId ?? string.Empty));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@person_id", PersonId ?? string.Empty));
            parms.Add(new SmartParam("@appt_date", AppointmentDate.HasValue ? (object)AppointmentDate.Value : DBNull.Value));
            parms.Add(new SmartParam("@description", Description ?? string.Empty));
            parms.Add(new SmartParam("@practice_name", PracticeName ?? string.Empty));
            parms.Add(new SmartParam("@patient_name", PatientName ?? string.Empty));
            parms.Add(new SmartParam("@provider_name", ProviderName ?? string.Empty));
            parms.Add(new SmartParam("@event_desc", EventDesc ?? string.Empty));
            parms.Add(new SmartParam("@message_from_practice", MessageFromPractice ?? string.Empty));
            parms.Add(new SmartParam("@status", Status ?? string.Empty));
            parms.Add(new SmartParam("@canceled", Canceled ? 1 : 0));
            parms.Add(new SmartParam("@cancel_ind", Canceled ? "Y" : "N"));
            parms.Add(new SmartParam("@cancel_reason_id", CancellationReasonId ?? string.Empty));
            parms.Add(new SmartParam("@appt_delete_ind", IsDeleted ? "Y" : "N"));
            parms.Add(new SmartParam("@nx_location_id", NXLocationId ?? string.Empty));
            parms.Add(new SmartParam("@provider_id", ProviderId ?? string.Empty));
            return parms.ToArray();
        }

        /// <summary>Marks the appointment's reminder as sent.</summary>
        public void UpdateNotificationSentFlags(ClientDatabaseConnection cdb)
        {
            cdb.ExecuteNonQuery("UPDATE nx_appointment SET notification_sent_ind = 'Y' WHERE row_id = @row_id", new SmartParam("@row_id", AppointmentId));
        }

        public enum SortField { Appt_Date, Patient_FullName, Pactice_Name }

        /// <summary>Orders appointments by the field, ascending or descending.</summary>
        public static Comparison<EPMAppointment> GetSortingComparer(SortField field, bool ascending)
        {
            return delegate(EPMAppointment a, EPMAppointment b)
            {
                int result;
                switch (field)
                {
                    case SortField.Patient_FullName:
                        result = string.Compare(a.PatientName, b.PatientName, StringComparison.CurrentCultureIgnoreCase);
                        break;
                    case SortField.Pactice_Name:
                        result = string.Compare(a.PracticeName, b.PracticeName, StringComparison.CurrentCultureIgnoreCase);
                        break;
                    default:
                        result = Nullable.Compare(a.AppointmentDate, b.AppointmentDate);
                        break;
                }
                return ascending ? result : -result;
            };
        }
    }

    /// <summary>The appointments of the session's environment.</summary>
    public class EPMAppointmentData : ZENDAVODataLayerBase
    {
        public EPMAppointmentData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState)
        { }

        /// <summary>The practices' appointment reminder settings (table practice_as).</summary>
        public AppointmentReminderConfiguration[] GetAppointmentReminderPractices()
        {
            using (ClientDatabaseConnection cdb = Connect())
                return new NGWebArrayList<AppointmentReminderConfiguration>(cdb, "SELECT * FROM practice_as").ToArray();
        }

        /// <summary>The appointment of that id at the practice; an exception where there is none.</summary>
        public EPMAppointment FetchAppointmentById(string appointmentId, string nxPracticeId)
        {
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query("SELECT row_id, person_id, appt_date, description FROM nx_appointment WHERE row_id = @row_id AND nx_practice_id = @nx_practice_id",
                CommandBehavior.Default, new SmartParam("@row_id", appointmentId), new SmartParam("@nx_practice_id", nxPracticeId)))
            {
                if (!reader.Read())
                    throw new Exception("No appointment " + appointmentId);
                return new EPMAppointment
                {
                    AppointmentId = reader.GetValue(0).ToString(),
                    PersonId = Convert.ToString(reader.GetValue(1)),
                    AppointmentDate = reader.IsDBNull(2) ? DateTime.MinValue : Convert.ToDateTime(reader.GetValue(2)),
                    Description = Convert.ToString(reader.GetValue(3)),
                    NxPracticeId = nxPracticeId
                };
            }
        }

        /// <summary>
        /// Cancels the appointment at the practice for the reason, by the user; 0 where it was cancelled,
        /// 1 where there is no such appointment. cancelledBy is the user it was cancelled by.
        /// </summary>
        public int CancelAppointment(string appointmentId, string nxPracticeId, string cancellationReasonId, string userId, out string cancelledBy)
        {
            cancelledBy = userId;
            using (ClientDatabaseConnection cdb = Connect())
            {
                int rows = cdb.ExecuteNonQuery("UPDATE nx_appointment SET cancel_ind = 'Y', cancel_reason_id = @cancel_reason_id, cancelled_by = @cancelled_by " +
                    "WHERE row_id = @row_id AND nx_practice_id = @nx_practice_id",
                    new SmartParam("@cancel_reason_id", cancellationReasonId ?? string.Empty), new SmartParam("@cancelled_by", userId ?? string.Empty),
                    new SmartParam("@row_id", appointmentId), new SmartParam("@nx_practice_id", nxPracticeId));
                return rows > 0 ? 0 : 1;
            }
        }

        /// <summary>
        /// The appointment of that id at the practice while it is not cancelled, with its patient's name; an
        /// exception where there is none.
        /// </summary>
        public EPMAppointment FetchScheduledAppointment(string appointmentId, string nxPracticeId)
        {
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query("SELECT a.row_id, a.person_id, a.appt_date, a.description, p.first_name, p.last_name FROM nx_appointment a " +
                "LEFT JOIN person p ON p.person_id = a.person_id WHERE a.row_id = @row_id AND a.nx_practice_id = @nx_practice_id AND a.cancel_ind = 'N'",
                CommandBehavior.Default, new SmartParam("@row_id", appointmentId), new SmartParam("@nx_practice_id", nxPracticeId)))
            {
                if (!reader.Read())
                    throw new Exception("No scheduled appointment " + appointmentId);
                return new EPMAppointment
                {
                    AppointmentId = reader.GetValue(0).ToString(),
                    PersonId = Convert.ToString(reader.GetValue(1)),
                    AppointmentDate = reader.IsDBNull(2) ? DateTime.MinValue : Convert.ToDateTime(reader.GetValue(2)),
                    Description = Convert.ToString(reader.GetValue(3)),
                    PatientName = (Convert.ToString(reader.GetValue(4)) + " " + Convert.ToString(reader.GetValue(5))).Trim(),
                    NxPracticeId = nxPracticeId
                };
            }
        }
    }
}

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>A portal mail between a patient and a practice (table nx_communication).</summary>
    [Serializable]
    public partial class GaldaRelCommunication : NGWebObject
    {
        public GaldaRelCommunication()
        {
            NxPracticeId = PersonId = Subject = Body = string.Empty;
            PracticeID = SenderID = SenderName = string.Empty;
            ToList = new DeliveryList();
            Attachments = new GaldaRelCommAttachmentsCollection();
        }

        /// <summary>A copy of another mail: the same sender, subject, body, recipients and attachments.</summary>
        public GaldaRelCommunication(GaldaRelCommunication src)
            : base(src)
        {
            NxPracticeId = src.NxPracticeId;
            PersonId = src.PersonId;
            Subject = src.Subject;
            Body = src.Body;
            PracticeID = src.PracticeID;
            SenderID = src.SenderID;
            SenderName = src.SenderName;
            SenderType = src.SenderType;
            SentWhen = src.SentWhen;
            ReceivedWhen = src.ReceivedWhen;
            ToList = new DeliveryList();
            ToList.AddRange(src.ToList);
            Attachments = new GaldaRelCommAttachmentsCollection();
            Attachments.AddRange(src.Attachments);
        }

        /// <summary>The portal practice (NxPracticeId) under the name the secure-communications handler spells it.</summary>
        [XmlIgnore]
        public string NXPraciceID
        {
            get { return NxPracticeId; }
            set { NxPracticeId = value; }
        }

        /// <summary>The practice-management practice.</summary>
        public string PracticeID { get; set; }

        public string SenderID { get; set; }

        public string SenderName { get; set; }

        public DeliveryAddressType SenderType { get; set; }

        public DateTime? ReceivedWhen { get; set; }

        /// <summary>The time zone ReceivedWhen is in.</summary>
        public string ReceivedWhenTz { get; set; }

        public bool HighPriority { get; set; }

        /// <summary>The recipients.</summary>
        public DeliveryList ToList { get; set; }

        /// <summary>Saves the mail; the two flags (whether to save its recipients and attachments too) are kept by the portal, not here.</summary>
        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser, bool saveRecipients, bool saveAttachments)
        {
            return Save(cdb, currentUser);
        }

        public GaldaRelCommunication(IDataReader reader)
            : base(reader)
        { }

        public GaldaRelCommunication(ClientDatabaseConnection cdb, string communicationId)
            : this()
        {
            NGWebArrayList<GaldaRelCommunication> rows = new NGWebArrayList<GaldaRelCommunication>(cdb,
                "SELECT * FROM nx_communication WHERE row_id = @row_id", new SmartParam("@row_id", communicationId));
            if (rows.Count == 0)
                throw new Exception("No communication " + communicationId);
            GaldaRelCommunication c = rows[0];
            Id = c.Id; Name = c.Name; NxPracticeId = c.NxPracticeId; PersonId = c.PersonId; Subject = c.Subject; Body = c.Body;
        }

        public string NxPracticeId { get; set; }

        public string PersonId { get; set; }

        public string Subject { get; set; }

        public string Body { get; set; }

        public bool IsRead { get; set; }

        /// <summary>Whether the recipient has been told of the mail while it was unread.</summary>
        public bool UnreadNotificationSent { get; set; }

        /// <summary>When the mail was sent; empty while it waits.</summary>
        public DateTime? SentWhen { get; set; }

        /// <summary>When a mail scheduled for later is to go; empty for one sent at once.</summary>
        public DateTime? DeliveryDate { get; set; }

        public GaldaRelCommAttachmentsCollection Attachments { get; set; }

        /// <summary>
        /// Sends a scheduled mail now: stamps its sending time, saves it into the recipient's box (with its
        /// attachments) and records whose chart it is added to (column chart_type); an exception where it can't be saved.
        /// </summary>
        public void SendAndChart(ClientDatabaseConnection cdb, NGWebObject currentUser, GalraNo.GaldaRel.Practice.AddToChartType chart,
            object encounter, object document, bool notifyPatient)
        {
            SentWhen = DateTime.Now;
            Send(cdb, currentUser);
            cdb.ExecuteNonQuery("UPDATE nx_communication SET sent_when = @sent_when, chart_type = @chart_type WHERE row_id = @row_id",
                new SmartParam("@sent_when", SentWhen.Value), new SmartParam("@chart_type", (int)chart), new SmartParam("@row_id", Id));
            if (Attachments != null)
                foreach (GaldaRelCommAttachment attachment in Attachments)
                    attachment.Send(cdb, this);
        }

        /// <summary>A new mail to the same person and practice telling of this unread one.</summary>
        public GaldaRelCommunication ComposeUnreadNotification()
        {
            GaldaRelCommunication notice = new GaldaRelCommunication();
            notice.NxPracticeId = NxPracticeId;
            notice.PersonId = PersonId;
            notice.Subject = "Unread message: " + Subject;
            notice.Body = "You have an unread message \"" + Subject + "\" on the portal.";
            notice.UnreadNotificationSent = true;
            return notice;
        }

        /// <summary>Saves the mail into the recipient's box; an exception where it can't be saved.</summary>
        public void Send(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            if (!Save(cdb, currentUser))
                throw new Exception(LastErrorMessage);
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_communication WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_communication (row_id, nx_practice_id, person_id, subject, body, read_ind, unread_notification_sent_ind) " +
                "VALUES (@Id, @nx_practice_id, @person_id, @subject, @body, @read_ind, @unread_notification_sent_ind)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_communication SET nx_practice_id = @nx_practice_id, person_id = @person_id, subject = @subject, body = @body, " +
                "read_ind = @read_ind, unread_notification_sent_ind = @unread_notification_sent_ind WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLInsertValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLInsertValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId));
            parms.Add(new SmartParam("@person_id", PersonId));
            parms.Add(new SmartParam("@subject", Subject));
            parms.Add(new SmartParam("@body", Body));
            parms.Add(new SmartParam("@read_ind", IsRead ? "Y" : "N"));
            parms.Add(new SmartParam("@unread_notification_sent_ind", UnreadNotificationSent ? "Y" : "N"));
            return parms.ToArray();
        }

        protected override SmartParam[] SQLUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return SQLInsertValues(cdb, currentUser);
        }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            string val = Convert.ToString(ExtractField(reader, index));
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "NX_PRACTICE_ID": NxPracticeId = val; return true;
                case "PERSON_ID": PersonId = val; return true;
                case "SUBJECT": Subject = val; return true;
                case "BODY": Body = val; return true;
                case "READ_IND": IsRead = val == "Y"; return true;
                case "UNREAD_NOTIFICATION_SENT_IND": UnreadNotificationSent = val == "Y"; return true;
                case "SENT_WHEN": SentWhen = string.IsNullOrEmpty(val) ? (DateTime?)null : Convert.ToDateTime(ExtractField(reader, index)); return true;
                case "DELIVERY_DATE": DeliveryDate = string.IsNullOrEmpty(val) ? (DateTime?)null : Convert.ToDateTime(ExtractField(reader, index)); return true;
                default: return base.SetValue(index, ref reader);
            }
        }
    }
}

namespace GalraNo.GaldaRel.Medications
{
    /// <summary>A medication of a renewal request (table nx_med_renewal_item).</summary>
    [Serializable]
    public partial class MedicationRenewalItem : NGWebObject
    {
        /// <summary>The patient's medication the renewal is for.</summary>
        public string PatientMedicationId { get; set; }

        public MedicationRenewalItem()
        {
            MedicationName = string.Empty;
        }

        public MedicationRenewalItem(IDataReader reader)
            : base(reader)
        { }

        public string MedicationName { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            if (reader.GetName(index).Trim().ToUpper() == "MEDICATION_NAME")
            {
                MedicationName = Convert.ToString(ExtractField(reader, index));
                return true;
            }
            return base.SetValue(index, ref reader);
        }
    }

    /// <summary>A patient's request to renew medications (table nx_med_renewal), with its medications once loaded.</summary>
    [Serializable]
    public partial class MedicationRenewalTransaction : NGWebObject
    {
        public MedicationRenewalTransaction()
        {
            NXPracticeGUID = NXPatientId = AltPharmacyId = string.Empty;
            Items = new List<MedicationRenewalItem>();
        }

        public MedicationRenewalTransaction(IDataReader reader)
            : base(reader)
        {
            Items = new List<MedicationRenewalItem>();
        }

        public string NXPracticeGUID { get; set; }

        public string NXPatientId { get; set; }

        /// <summary>The pharmacy the patient asked for instead of the usual one.</summary>
        public string AltPharmacyId { get; set; }

        public List<MedicationRenewalItem> Items { get; set; }

        /// <summary>The items (Items) under their other name.</summary>
        [XmlIgnore]
        public List<MedicationRenewalItem> LineItems
        {
            get { return Items; }
            set { Items = value; }
        }

        /// <summary>The patient (NXPatientId) under its other name.</summary>
        [XmlIgnore]
        public string PatientId
        {
            get { return NXPatientId; }
            set { NXPatientId = value; }
        }

        /// <summary>When the practice read the request; null while unread.</summary>
        public DateTime? ReadWhen { get; set; }

        public void LoadChildren(ClientDatabaseConnection cdb)
        {
            Items = new NGWebArrayList<MedicationRenewalItem>(cdb, "SELECT * FROM nx_med_renewal_item WHERE renewal_id = @renewal_id ORDER BY medication_name",
                new SmartParam("@renewal_id", Id));
        }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            string val = Convert.ToString(ExtractField(reader, index));
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "NX_PRACTICE_ID": NXPracticeGUID = val; return true;
                case "NX_PATIENT_ID": NXPatientId = val; return true;
                case "ALT_PHARMACY_ID": AltPharmacyId = val; return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_med_renewal WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_med_renewal (row_id, nx_practice_id, nx_patient_id, alt_pharmacy_id, read_when, delete_ind, create_timestamp) " +
                "VALUES (@Id, @nx_practice_id, @nx_patient_id, @alt_pharmacy_id, @read_when, @delete_ind, @create_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_med_renewal SET nx_practice_id = @nx_practice_id, nx_patient_id = @nx_patient_id, alt_pharmacy_id = @alt_pharmacy_id, " +
                "read_when = @read_when, delete_ind = @delete_ind WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NXPracticeGUID ?? string.Empty));
            parms.Add(new SmartParam("@nx_patient_id", NXPatientId ?? string.Empty));
            parms.Add(new SmartParam("@alt_pharmacy_id", AltPharmacyId ?? string.Empty));
            parms.Add(new SmartParam("@read_when", ReadWhen.HasValue ? (object)ReadWhen.Value : DBNull.Value));
            return parms.ToArray();
        }

        /// <summary>Saves the request and then its medications (table nx_med_renewal_item), which LoadChildren reads back.</summary>
        public override bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            if (!base.Save(cdb, currentUser))
                return false;
            try
            {
                foreach (MedicationRenewalItem item in Items ?? new List<MedicationRenewalItem>())
                {
                    SmartParam[] parms = { new SmartParam("@row_id", item.Id), new SmartParam("@renewal_id", Id), new SmartParam("@medication_name", item.MedicationName ?? string.Empty) };
                    if (cdb.ExecuteScalar("SELECT COUNT(*) FROM nx_med_renewal_item WHERE row_id = @row_id", parms[0]) == 0)
                        cdb.ExecuteNonQuery("INSERT INTO nx_med_renewal_item (row_id, renewal_id, medication_name) VALUES (@row_id, @renewal_id, @medication_name)", parms);
                    else
                        cdb.ExecuteNonQuery("UPDATE nx_med_renewal_item SET renewal_id = @renewal_id, medication_name = @medication_name WHERE row_id = @row_id", parms);
                }
                return true;
            }
            catch (Exception ex)
            {
                LastErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                return false;
            }
        }
    }

    /// <summary>The renewal request of an id.</summary>
    [Serializable]
    public partial class MedRenewalTransCollection : NGWebArrayList<MedicationRenewalTransaction>
    {
        public MedRenewalTransCollection()
        { }

        public MedRenewalTransCollection(ClientDatabaseConnection cdb, string renewalRequestId)
            : base(cdb, "SELECT * FROM nx_med_renewal WHERE row_id = @row_id", new SmartParam("@row_id", renewalRequestId))
        { }
    }
}

namespace GalraNo.GaldaRel.Documents
{
    /// <summary>That a patient's document was read, and by whom and when; sent to the site as DOC_HIST.</summary>
    [Serializable]
    public partial class GaldaRelDocumentAction : NGWebObject
    {
        public GaldaRelDocumentAction()
        {
            EMRDocId = NxDocId = NxPracticeId = ReadbyId = PersonId = string.Empty;
        }

        public GaldaRelDocumentAction(IDataReader reader)
            : base(reader)
        { }

        public string EMRDocId { get; set; }

        public string NxDocId { get; set; }

        public string NxPracticeId { get; set; }

        public string ReadbyId { get; set; }

        public string PersonId { get; set; }

        public DateTime ReadWhen { get; set; }

        /// <summary>The name of who read it, the title of the document and whose it is, as a history shows them.</summary>
        public string ReadbyName { get; set; }

        public string DocTitle { get; set; }

        public string DocPatientName { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_document_action WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_document_action (row_id, emr_doc_id, nx_doc_id, nx_practice_id, person_id, readby_id, read_when, create_timestamp) " +
                "VALUES (@Id, @emr_doc_id, @nx_doc_id, @nx_practice_id, @person_id, @readby_id, @read_when, @create_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_document_action SET emr_doc_id = @emr_doc_id, nx_doc_id = @nx_doc_id, nx_practice_id = @nx_practice_id, person_id = @person_id, " +
                "readby_id = @readby_id, read_when = @read_when WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@emr_doc_id", EMRDocId ?? string.Empty));
            parms.Add(new SmartParam("@nx_doc_id", NxDocId ?? string.Empty));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@person_id", PersonId ?? string.Empty));
            parms.Add(new SmartParam("@readby_id", ReadbyId ?? string.Empty));
            parms.Add(new SmartParam("@read_when", ReadWhen));
            return parms.ToArray();
        }

        public override bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return PortalExport.Export(cdb, this, "DOC_HIST", NxPracticeId, currentUser);
        }
    }

    /// <summary>The file of a document: its name, type and when it was uploaded (table nx_document_file).</summary>
    [Serializable]
    public class GaldaRelDocumentFile : NGWebObject
    {
        public GaldaRelDocumentFile()
        {
            DocGuid = string.Empty;
        }

        public GaldaRelDocumentFile(IDataReader reader)
            : base(reader)
        { }

        public string DocGuid { get; set; }

        public DateTime DateUploaded { get; set; }

        public DocumentTypes FileType { get; set; }

        /// <summary>The file's content, its size in bytes, and the name of the temporary file it was written to.</summary>
        public byte[] FileData { get; set; }

        public long FileSize { get; set; }

        public string TempFileName { get; set; }

        /// <summary>The id of the document in the system it came from.</summary>
        public string ExternalId { get; set; }

        public string ProviderGuid { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "DOC_GUID": DocGuid = Convert.ToString(val); return true;
                case "EXTERNAL_ID": ExternalId = Convert.ToString(val); return true;
                case "FILE_TYPE": FileType = (DocumentTypes)Convert.ToInt32(val ?? 0); return true;
                case "FILE_SIZE": FileSize = Convert.ToInt64(val ?? 0); return true;
                case "FILE_DATA": FileData = val as byte[]; return true;
                case "DATE_UPLOADED": if (val != null) DateUploaded = Convert.ToDateTime(val); return true;
                case "PROVIDER_GUID": ProviderGuid = Convert.ToString(val); return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_document_file WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_document_file (row_id, name, doc_guid, external_id, file_type, file_size, file_data, date_uploaded, provider_guid, " +
                "delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @doc_guid, @external_id, @file_type, @file_size, @file_data, @date_uploaded, @provider_guid, " +
                "@delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_document_file SET name = @Name, doc_guid = @doc_guid, external_id = @external_id, file_type = @file_type, file_size = @file_size, " +
                "file_data = @file_data, date_uploaded = @date_uploaded, provider_guid = @provider_guid, delete_ind = @delete_ind, modified_by = @modified_by, " +
                "modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@doc_guid", DocGuid ?? string.Empty));
            parms.Add(new SmartParam("@external_id", ExternalId ?? string.Empty));
            parms.Add(new SmartParam("@file_type", (int)FileType));
            parms.Add(new SmartParam("@file_size", FileSize));
            parms.Add(new SmartParam("@file_data", FileData == null ? (object)DBNull.Value : FileData));
            parms.Add(new SmartParam("@date_uploaded", DateUploaded));
            parms.Add(new SmartParam("@provider_guid", ProviderGuid ?? string.Empty));
            return parms.ToArray();
        }
    }

    /// <summary>A document of a patient at a practice (table nx_patient_document, its file by doc_guid).</summary>
    [Serializable]
    public class GaldaRelPatientDocument : NGWebObject
    {
        public GaldaRelPatientDocument()
        {
            DocGuid = NXPatientID = NXPracticeId = string.Empty;
        }

        public GaldaRelPatientDocument(IDataReader reader)
            : base(reader)
        { }

        /// <summary>A copy of another patient document.</summary>
        public GaldaRelPatientDocument(GaldaRelPatientDocument src)
            : base(src)
        {
            DocGuid = src.DocGuid;
            NXPatientID = src.NXPatientID;
            NXPracticeId = src.NXPracticeId;
            DateUploaded = src.DateUploaded;
            Comments = src.Comments;
        }

        public string DocGuid { get; set; }

        public string NXPatientID { get; set; }

        public string NXPracticeId { get; set; }

        public DateTime DateUploaded { get; set; }

        public string Comments { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "DOC_GUID": DocGuid = Convert.ToString(val); return true;
                case "NX_PATIENT_ID": NXPatientID = Convert.ToString(val); return true;
                case "NX_PRACTICE_ID": NXPracticeId = Convert.ToString(val); return true;
                case "DATE_UPLOADED": if (val != null) DateUploaded = Convert.ToDateTime(val); return true;
                case "COMMENTS": Comments = Convert.ToString(val); return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_patient_document WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_patient_document (row_id, name, doc_guid, nx_patient_id, nx_practice_id, date_uploaded, comments, " +
                "delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @doc_guid, @nx_patient_id, @nx_practice_id, @date_uploaded, @comments, " +
                "@delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_patient_document SET name = @Name, doc_guid = @doc_guid, nx_patient_id = @nx_patient_id, nx_practice_id = @nx_practice_id, " +
                "date_uploaded = @date_uploaded, comments = @comments, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@doc_guid", DocGuid ?? string.Empty));
            parms.Add(new SmartParam("@nx_patient_id", NXPatientID ?? string.Empty));
            parms.Add(new SmartParam("@nx_practice_id", NXPracticeId ?? string.Empty));
            parms.Add(new SmartParam("@date_uploaded", DateUploaded));
            parms.Add(new SmartParam("@comments", Comments ?? string.Empty));
            return parms.ToArray();
        }

        /// <summary>The document type of a file extension (any case, with or without the dot); TXT where none matches.</summary>
        public static DocumentTypes ResolveFileType(string extension)
        {
            string ext = (extension ?? string.Empty).Trim().TrimStart('.').ToUpper();
            switch (ext)
            {
                case "JPG":
                case "JPEG": return DocumentTypes.JPEG;
                case "TIF": return DocumentTypes.TIFF;
            }
            DocumentTypes type;
            if (Enum.TryParse(ext, out type) && Enum.IsDefined(typeof(DocumentTypes), type))
                return type;
            return DocumentTypes.TXT;
        }
    }

    /// <summary>A document uploaded for a patient: the file and the patient's document record, under one id.</summary>
    [Serializable]
    public class GaldaRelPatientDocumentTransaction : NGWebObject
    {
        public GaldaRelDocumentFile Document { get; set; }

        public GaldaRelPatientDocument PatientDocument { get; set; }

        /// <summary>Saves the file (table nx_document_file) and then the patient's link to it (nx_patient_document); the first failure is the answer.</summary>
        public override bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            LastErrorMessage = string.Empty;
            foreach (NGWebObject part in new NGWebObject[] { Document, PatientDocument })
            {
                if (part != null && !part.Save(cdb, currentUser))
                {
                    LastErrorMessage = part.LastErrorMessage;
                    return false;
                }
            }
            return true;
        }
    }
}
