using System;
using GalraNo.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Templates
{
    // What the template screens read and set on a template set sent to a patient besides.
    public partial class GaldaRelTemplateAssignment
    {
        public string TemplateSetName { get; set; }
        public string PatientFirstName { get; set; }
        public string PatientLastName { get; set; }
        public string ProxyId { get; set; }
        public string EncounterId { get; set; }
        public DateTime? DateCompleted { get; set; }
        public DateTime? DateImported { get; set; }
        public DateTime? DateRevoked { get; set; }
        public DateTime? DateOfNextRecurrence { get; set; }
        public DateTime? DateAssignedLocalTime { get { return DateAssigned.ToLocalTime(); } }
        public DateTime? DateCompletedLocalTime { get { return DateCompleted.HasValue ? DateCompleted.Value.ToLocalTime() : (DateTime?)null; } }
        public string AssignedTo { get; set; }
        public EmrPrincipalTypes AssignedToType { get; set; }
        public GaldaRelObjectNoteCollection Notes { get; set; }

        /// <summary>Reads the notes kept on the assignment (table nx_object_note).</summary>
        public void LoadNotes(ClientDatabaseConnection cdb)
        {
            Notes = new GaldaRelObjectNoteCollection();
            using (System.Data.IDataReader reader = cdb.Query("SELECT row_id, note_text, created_by, create_timestamp FROM nx_object_note WHERE object_id = @object_id ORDER BY create_timestamp",
                System.Data.CommandBehavior.Default, new SmartParam("@object_id", Id)))
            {
                while (reader.Read())
                {
                    GaldaRelObjectNote note = new GaldaRelObjectNote();
                    note.Id = Convert.ToString(reader.GetValue(0));
                    note.ObjectId = Id;
                    note.Text = Convert.ToString(reader.GetValue(1));
                    note.CreatedBy = Convert.ToString(reader.GetValue(2));
                    if (!reader.IsDBNull(3))
                        note.CreateTimeStamp = Convert.ToDateTime(reader.GetValue(3));
                    Notes.Add(note);
                }
            }
        }
    }
}
