using System;
using System.Collections.Generic;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.Medications.Model
{
    /// <summary>One owner's medication list as the list screens edit it (the owner's id, its medications, who and when).</summary>
    public class MedMaint_MedListModel : IMedMaint_MedListModel
    {
        public MedMaint_MedListModel(string id)
        {
            Id = id;
            MedicationList = new List<MedSearchData>();
        }

        public string Id { get; set; }
        public List<MedSearchData> MedicationList { get; set; }
        public bool IsDirty { get; set; }
        public int CreatedBy { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime CreateTimestamp { get; set; }
        public DateTime ModifyTimestamp { get; set; }
    }
}
