/*
 * Model of one medication list: a string id, its medications, a dirty flag, and creator, modifier
 * and timestamp fields.
 */
using System;
using GalraNo.EMR.Data.Medication;
using System.Collections.Generic;

namespace GalraNo.EMR.Dialogs.Medications.Model
{
    public interface IMedMaint_MedListModel
    {
        string Id { get; set; }
        List<MedSearchData> MedicationList { get; set; }
        bool IsDirty { get; set; }
        int CreatedBy { get; set; }
        int ModifiedBy { get; set; }
        DateTime CreateTimestamp { get; set; }
        DateTime ModifyTimestamp { get; set; }
    }
}
