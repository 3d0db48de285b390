namespace GalraNo.EMR.Data.Medication
{
    /// <summary>A medication concept (the medication name across its forms) and its concept-level defaults.</summary>
    public class MedicationConceptData
    {
        /// <summary>The concept row of the search (its MedId is the concept's med name id); the defaults are read at once.</summary>
        public MedicationConceptData(MedSearchData msd, string enterpriseId, string practiceId, int userId)
        {
            MedNameId = msd.MedId;
            MedName = msd.MedName;
            MedDefaults = MedicationDefaultsDbHelper.Instance.ReadDefaultsFromDatabase(MedicationDefaultTypeEnum.MedConcept, MedNameId, enterpriseId);
        }

        public int MedNameId { get; private set; }
        public string MedName { get; private set; }
        public IMedicationDefaults MedDefaults { get; private set; }
    }
}
