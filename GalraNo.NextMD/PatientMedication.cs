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
    }
}
