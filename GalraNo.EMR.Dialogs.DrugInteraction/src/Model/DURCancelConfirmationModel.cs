using GalraNo.EMR.Data.Medication.DrugInteraction;

namespace GalraNo.EMR.Dialogs.DrugInteraction.Model
{
    /// <summary>
    /// Model that holds the data for confirming a DUR cancel
    /// </summary>
    public class DURCancelConfirmationModel : IDURCancelConfirmationModel
    {
        public string PersonId { get; set; }
        public DrugInteractionProblem.eCallerID CallerId { get; set; }
        public string MedId { get; set; }
        public string NdcId { get; set; }
        /// <summary>
        /// Text here, while the item model and audit call take an int, so it needs converting
        /// before use.
        /// </summary>
        public string GcnSeqNo { get; set; }
        public string MedicationName { get; set; }
        /// <summary>
        /// User id recorded as the creator of the cancel audit.
        /// </summary>
        public int CreatedBy { get; set; }
    }
}
