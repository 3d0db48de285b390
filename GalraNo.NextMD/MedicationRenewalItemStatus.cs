namespace GalraNo.GaldaRel.Medications
{
    /// <summary>The practice's answer to one medication of a renewal request (no source gives the values: only uniqueness matters).</summary>
    public enum MedicationRenewalItemStatus
    {
        Pending,
        Approved,
        Denied
    }
}
