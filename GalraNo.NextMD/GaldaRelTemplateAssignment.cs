using System;
using System.Data;
using System.IO;
using System.Xml.Serialization;
using GalraNo.Data;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Messages;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Templates
{
    /// <summary>
    /// A template set assigned to a patient (table template_assignment): where it stands, and, for a set
    /// assigned again and again, every recurrence_days days from next_recurrence_date the set is sent once more.
    /// </summary>
    [Serializable]
    public partial class GaldaRelTemplateAssignment : NGWebRowObject
    {
        public const string RecurrenceMessageType = "POLICYASGN";

        public GaldaRelTemplateAssignment()
        { }

        public GaldaRelTemplateAssignment(IDataReader reader)
            : base(reader)
        { }

        public string TemplateSetId { get; set; }

        public string PersonId { get; set; }

        public string NxPracticeId { get; set; }

        public int RecurrenceDays { get; set; }

        public DateTime NextRecurrenceDate { get; set; }

        /// <summary>The portal practice (NxPracticeId) and patient (PersonId) under the names the policy handlers give them.</summary>
        [XmlIgnore]
        public string NXPracticeID { get { return NxPracticeId; } set { NxPracticeId = value; } }

        [XmlIgnore]
        public string NXPatientID { get { return PersonId; } set { PersonId = value; } }

        public string EMRPersonID { get; set; }

        public string EMRPracticeId { get; set; }

        public GalraNo.GaldaRel.Practice.GaldaRelTemplateState CurrentState { get; set; }

        public bool DontSentEmailNotification { get; set; }

        public DateTime? DateAssigned { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM template_assignment WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO template_assignment (row_id, name, template_set_id, template_set_name, person_id, emr_person_id, patient_first_name, patient_last_name, " +
                "nx_practice_id, emr_practice_id, proxy_id, encounter_id, current_state, date_assigned, date_completed, date_imported, date_revoked, " +
                "date_of_next_recurrence, recurrence_days, next_recurrence_date, assigned_to, assigned_to_type, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @template_set_id, @template_set_name, @person_id, @emr_person_id, @patient_first_name, @patient_last_name, " +
                "@nx_practice_id, @emr_practice_id, @proxy_id, @encounter_id, @current_state, @date_assigned, @date_completed, @date_imported, @date_revoked, " +
                "@date_of_next_recurrence, @recurrence_days, @next_recurrence_date, @assigned_to, @assigned_to_type, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE template_assignment SET name = @Name, template_set_id = @template_set_id, template_set_name = @template_set_name, person_id = @person_id, " +
                "emr_person_id = @emr_person_id, patient_first_name = @patient_first_name, patient_last_name = @patient_last_name, nx_practice_id = @nx_practice_id, " +
                "emr_practice_id = @emr_practice_id, proxy_id = @proxy_id, encounter_id = @encounter_id, current_state = @current_state, date_assigned = @date_assigned, " +
                "date_completed = @date_completed, date_imported = @date_imported, date_revoked = @date_revoked, date_of_next_recurrence = @date_of_next_recurrence, " +
                "recurrence_days = @recurrence_days, next_recurrence_date = @next_recurrence_date, assigned_to = @assigned_to, assigned_to_type = @assigned_to_type, " +
                "delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            System.Collections.Generic.List<SmartParam> parms = new System.Collections.Generic.List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@template_set_id", TemplateSetId ?? string.Empty));
            parms.Add(new SmartParam("@template_set_name", TemplateSetName));
            parms.Add(new SmartParam("@person_id", PersonId));
            parms.Add(new SmartParam("@emr_person_id", EMRPersonID));
            parms.Add(new SmartParam("@patient_first_name", PatientFirstName));
            parms.Add(new SmartParam("@patient_last_name", PatientLastName));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId));
            parms.Add(new SmartParam("@emr_practice_id", EMRPracticeId));
            parms.Add(new SmartParam("@proxy_id", ProxyId));
            parms.Add(new SmartParam("@encounter_id", EncounterId));
            parms.Add(new SmartParam("@current_state", (int)CurrentState));
            parms.Add(new SmartParam("@date_assigned", DateAssigned));
            parms.Add(new SmartParam("@date_completed", DateCompleted));
            parms.Add(new SmartParam("@date_imported", DateImported));
            parms.Add(new SmartParam("@date_revoked", DateRevoked));
            parms.Add(new SmartParam("@date_of_next_recurrence", DateOfNextRecurrence));
            parms.Add(new SmartParam("@recurrence_days", RecurrenceDays));
            parms.Add(new SmartParam("@next_recurrence_date", NextRecurrenceDate));
            parms.Add(new SmartParam("@assigned_to", AssignedTo));
            parms.Add(new SmartParam("@assigned_to_type", (int)AssignedToType));
            return parms.ToArray();
        }

        /// <summary>Sends the assignment to the patient's portal (message POLICYASGN).</summary>
        public override bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return PortalExport.Export(cdb, this, "POLICYASGN", NxPracticeId, currentUser);
        }

        /// <summary>
        /// Sends the set to the patient (an export message carrying the assignment and the set's name) and
        /// moves the next recurrence on by the assignment's days; an exception where the message could not be saved.
        /// </summary>
        public void SendNextRecurrence(ClientDatabaseConnection cdb, GaldaRelTemplateSet templateSet, NGWebObject account)
        {
            Name = templateSet.Name;
            string xml;
            using (StringWriter w = new StringWriter())
            {
                new XmlSerializer(typeof(GaldaRelTemplateAssignment)).Serialize(w, this);
                xml = w.ToString();
            }
            GaldaRelExportMessage message = new GaldaRelExportMessage
            {
                Type = RecurrenceMessageType,
                MessageTypeGUID = PortalExport.PortalMessageTypeGuid,
                NXPracticeGUID = NxPracticeId,
                Message = xml
            };
            if (!message.Save(cdb, account))
                throw new Exception(message.LastErrorMessage);

            NextRecurrenceDate = NextRecurrenceDate.AddDays(RecurrenceDays);
            cdb.ExecuteNonQuery("UPDATE template_assignment SET next_recurrence_date = @next_recurrence_date WHERE row_id = @row_id",
                new SmartParam("@next_recurrence_date", NextRecurrenceDate), new SmartParam("@row_id", Id));
        }
    }
}
