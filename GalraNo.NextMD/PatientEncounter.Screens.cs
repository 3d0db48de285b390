namespace GalraNo.GaldaRel.Practice
{
    // What the chart menus read and set on an encounter besides: the EHR ids it is made for, its number
    // and whether it is locked.
    public partial class PatientEncounter
    {
        public string EmrEnterpriseId { get; set; }
        public string EmrPracticeId { get; set; }
        public string EmrLocationId { get; set; }
        public string EmrProviderId { get; set; }
        public int UserId { get; set; }
        public string EncounterNumber { get; set; }
        public bool Locked { get; set; }
    }
}
