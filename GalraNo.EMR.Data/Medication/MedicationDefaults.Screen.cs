using System;

namespace GalraNo.EMR.Data.Medication
{
    public partial class MedicationDefaults : IMedicationDefaults
    {
        public bool DefaultExists { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public DateTime ModifyTimestamp { get; set; }
        public bool IsHidden { get; set; }
    }
}
