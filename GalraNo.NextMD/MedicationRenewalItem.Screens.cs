namespace GalraNo.GaldaRel.Medications
{
    // What the renewal screens read and set on a medication of a request (they name it MedicationRenewalLineItem).
    public partial class MedicationRenewalItem
    {
        public MedicationRenewalItemStatus Status { get; set; }

        public string ProviderFirstName { get; set; }

        public string ProviderLastName { get; set; }
    }
}
