namespace GalraNo.EMR.Data.Medication
{
    /// <summary>A drug class (med_etc row) and its class-level defaults (med_defaults of type MedETC).</summary>
    public class MedicationETCData : IMedicationETCData
    {
        public MedicationETCData()
        {
            MedDefaults = new MedicationDefaults();
        }

        public MedicationETCData(int id, string name) : this()
        {
            Id = id;
            Name = name;
        }

        public int Id { get; private set; }
        public string Name { get; private set; }
        public IMedicationDefaults MedDefaults { get; private set; }

        /// <summary>Reads the class's saved defaults; DefaultExists tells whether there were any.</summary>
        public void LoadMedDefaults(string enterpriseId, string practiceId, int userId)
        {
            MedDefaults = MedicationDefaultsDbHelper.Instance.ReadDefaultsFromDatabase(MedicationDefaultTypeEnum.MedETC, Id, enterpriseId);
        }
    }
}
