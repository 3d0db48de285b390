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
    /// A template set assigned to a patient again and again (table template_assignment): every
    /// recurrence_days days from next_recurrence_date the set is sent to the patient once more.
    /// </summary>
    [Serializable]
    public partial class GaldaRelTemplateAssignment : NGWebRowObject
    {
        public const string RecurrenceMessageType = "RECURRING_TEMPLATE";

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

        /// <summary>
        /// Not stored: the files give no table or columns for a patient's assigned template sets (state,
        /// dates, EMR person), only template_assignment's recurrences. Save answers false with this reason.
        /// </summary>
        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            throw new NotSupportedException("A template assignment is not stored: no source gives the table of patients' assigned template sets.");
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
