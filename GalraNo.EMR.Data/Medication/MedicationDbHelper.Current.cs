using System.Collections.Generic;
using System.Linq;

namespace GalraNo.EMR.Data.Medication
{
    public partial class MedicationDbHelper
    {
        /// <summary>The patient's current medications with the prescription details: those neither stopped nor cancelled.</summary>
        public List<MedicationData> GetAllPatientCurrentMedications(string personId, string enterpriseId)
        {
            return GetAllPatientMedicationDetails(personId, enterpriseId)
                .Where(m => m.Status != MED_STATUS.eStopped && m.Status != MED_STATUS.eCancelled).ToList();
        }
    }
}
