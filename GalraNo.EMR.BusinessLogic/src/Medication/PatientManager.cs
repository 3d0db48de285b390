/*
 * Returns the medication-module Patient for a person ID through a new PatientLoader, passing the
 * result straight back.
 */
using GalraNo.EMR.Data.Medication.Sig;
namespace GalraNo.EMR.BusinessLogic.Medication
{

    public class PatientManager : BaseManager
    {
        public Patient GetPatient(string patientId)
        {
            PatientLoader loader = new PatientLoader();
            Patient patient = loader.GetByPersonID(patientId);

            return patient;
        }
    }

}
