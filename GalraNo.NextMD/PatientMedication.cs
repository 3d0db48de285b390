using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Medications
{
    /// <summary>A medication assigned to a patient (table portal_patient_medication), as the portal receives it.</summary>
    [Serializable]
    public partial class PatientMedication : NGWebRowObject
    {
        public PatientMedication()
        { }

        public PatientMedication(IDataReader reader)
            : base(reader)
        { }

        /// <summary>The portal patient and practice (columns nx_patient_id, nx_practice_id).</summary>
        public string NXPatientID { get; set; }

        public string NXPracticeID { get; set; }

        public string MedicationId { get; set; }

        public string Sig { get; set; }

        public DateTime? StartDate { get; set; }

        public DateTime? StopDate { get; set; }

        protected override string SQLExistsStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM portal_patient_medication WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "INSERT INTO portal_patient_medication (row_id, name, nx_patient_id, nx_practice_id, medication_id, sig, start_date, stop_date, " +
                "delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @nx_patient_id, @nx_practice_id, @medication_id, @sig, @start_date, @stop_date, " +
                "@delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            return "UPDATE portal_patient_medication SET name = @Name, nx_patient_id = @nx_patient_id, nx_practice_id = @nx_practice_id, medication_id = @medication_id, " +
                "sig = @sig, start_date = @start_date, stop_date = @stop_date, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override GalraNo.Data.SmartParam[] SQLCommonInsertUpdateValues(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            System.Collections.Generic.List<GalraNo.Data.SmartParam> parms = new System.Collections.Generic.List<GalraNo.Data.SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new GalraNo.Data.SmartParam("@nx_patient_id", NXPatientID ?? string.Empty));
            parms.Add(new GalraNo.Data.SmartParam("@nx_practice_id", NXPracticeID ?? string.Empty));
            parms.Add(new GalraNo.Data.SmartParam("@medication_id", MedicationId ?? string.Empty));
            parms.Add(new GalraNo.Data.SmartParam("@sig", Sig ?? string.Empty));
            parms.Add(new GalraNo.Data.SmartParam("@start_date", StartDate.HasValue ? (object)StartDate.Value : DBNull.Value));
            parms.Add(new GalraNo.Data.SmartParam("@stop_date", StopDate.HasValue ? (object)StopDate.Value : DBNull.Value));
            return parms.ToArray();
        }
    }
}
