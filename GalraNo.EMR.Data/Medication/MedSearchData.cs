// One medication found by a medication search, as the medication maintenance screens list it.
namespace GalraNo.EMR.Data.Medication
{
    public class MedSearchData
    {
        public int MedId { get; set; }
        public string MedName { get; set; }
        public string FullMedName { get; set; }
        public int EnhancedTheraputicClassId { get; set; }
        public string MedDosageFromDesc { get; set; }
        public string MedStrengthUnitForm { get; set; }
        public string MedStrengthUnitRouteForm { get; set; }
    }
}
