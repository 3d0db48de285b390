using System;
using System.Collections.Generic;
using System.Web;
using GalraNo.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Medications
{
    // What the renewal screens read and set on a patient's renewal request besides.
    public partial class MedicationRenewalTransaction
    {
        public string PracticeId { get; set; }
        public string PharmacyId { get; set; }
        public string PatientFirstName { get; set; }
        public string PatientLastName { get; set; }
        public DateTime? PatientDOB { get; set; }
        public DateTime? RequestDate { get; set; }
        public DateTime? ResponseDate { get; set; }
        public DateTime? HandledWhen { get; set; }
        public string Reason { get; set; }
        public string RenewalResponse { get; set; }
        public string RecipientName { get; set; }
        public string SubCategoryName { get; set; }
        public string RoutingSubCategoryId { get; set; }
        public string RoutingReceiptientId { get; set; }
        public string ProxyId { get; set; }
        public string EncounterId { get; set; }
        public string AssignedTo { get; set; }
        public EmrPrincipalTypes AssignedToType { get; set; }
        public GaldaRelObjectNoteCollection Notes { get; set; }

        /// <summary>The patient's reason for the request, decoded from the web form.</summary>
        public string getDecodedReason()
        {
            return HttpUtility.HtmlDecode(HttpUtility.UrlDecode(Reason ?? string.Empty));
        }

        /// <summary>Reads the notes kept on the request (table nx_object_note).</summary>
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
