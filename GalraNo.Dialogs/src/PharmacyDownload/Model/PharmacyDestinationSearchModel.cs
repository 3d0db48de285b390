namespace GalraNo.Dialogs.PharmacyDownload.Model
{
    using GalraNo.EMR.Data.Medication;
    /// <summary>
    /// Search Arguments for Pharmacy Destination Search
    /// </summary>
    public class PharmacyDestinationSearchModel
    {

        public PatientPharmacyIDs PatientPharmacies { get; set; }

        /// <summary>
        /// PatientPharmacies stays null until a caller assigns the patient's pharmacy IDs.
        /// </summary>
        public PharmacyDestinationSearchModel()
        {
            PatientPharmacies = null;
        }
    }
}
