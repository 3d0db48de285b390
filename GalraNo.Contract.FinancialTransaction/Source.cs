namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>What a financial transaction hangs on.</summary>
    public class Source
    {
        public enum Type
        {
            Encounter,
            Invoice,
            PatientEncounter,
            ServiceItemLibraryPreferences
        }
    }
}
