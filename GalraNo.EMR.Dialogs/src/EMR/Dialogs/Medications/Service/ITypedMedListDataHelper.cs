using System;
using System.Collections.Generic;
using GalraNo.EMR.Data.Medication;

namespace GalraNo.EMR.Dialogs.Medications.Service
{
    /// <summary>The medication list calls of one list type, as the list presenters make them.</summary>
    public interface ITypedMedListDataHelper
    {
        IEnumerable<IMedicationListOwner> SearchForThingsThatCanBeListOwners(string sSearchString, int iUserId);
        List<MedSearchData> GetList(string sListId);
        void SaveList(string sListId, List<MedSearchData> lstMeds, int iUserId);
        void GetMedListWhoWhen(string sListId, out int CreatedBy, out int ModifiedBy, out DateTime CreateTimestamp, out DateTime ModifyTimestamp);
    }
}
