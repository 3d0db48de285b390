namespace GalraNo.EMR.Data.Medication
{
    /// <summary>The medication search of the maintenance screens.</summary>
    public interface IMedicationSearchDbHelper
    {
        MedSearchData[] SearchForMedications(MedSearchFilter filter);
    }
}
