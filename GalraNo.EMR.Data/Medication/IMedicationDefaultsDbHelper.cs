namespace GalraNo.EMR.Data.Medication
{
    /// <summary>The medication defaults calls of the maintenance screen.</summary>
    public interface IMedicationDefaultsDbHelper
    {
        void WriteDefaultsToDatabase(MedicationDefaultTypeEnum type, int medId, IMedicationDefaults defaults, string enterpriseId, int userId);
        void WriteHiddenFlagToDatabase(int medId, IMedicationDefaults defaults, string enterpriseId, int userId);
        void SetValuesToGlobalDefaults(ref IMedicationDefaults defaults);
        void DeleteMedicationDefaultValues(MedicationDefaultTypeEnum type, int medId, string enterpriseId, string practiceId, int userId);
    }
}
