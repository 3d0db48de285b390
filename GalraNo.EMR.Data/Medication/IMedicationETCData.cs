namespace GalraNo.EMR.Data.Medication
{
    /// <summary>A drug class (enhanced therapeutic class, ETC) with its prescription defaults.</summary>
    public interface IMedicationETCData
    {
        int Id { get; }
        string Name { get; }
        IMedicationDefaults MedDefaults { get; }
        void LoadMedDefaults(string enterpriseId, string practiceId, int userId);
    }
}
