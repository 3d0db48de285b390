/*
 * View for maintaining a medication list. It reports its list type and accepts updates for the
 * modified flag, medication search history and results, the list's medications and details, and
 * list-owner search history and results.
 */
using System.Collections.Generic;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Model;
using GalraNo.EMR.Dialogs.Medications.Service;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    public interface IMedMaint_MedListView : IView
    {
        MedListTypeEnum ListType { get; }

        void SetModifiedFlag(bool bIsModified);
        void SetMedSearchedStrings(List<string> lst);
        void UpdateMedSearchResults(Dictionary<TreeNodeData, List<TreeNodeData>> TreeItemsDictionary);
        void UpdateMedList(IEnumerable<MedSearchData> lstMeds);
        void UpdateMedListDetails(IMedMaint_MedListModel model);
        void SetListOwnerSearchedStrings(List<string> lst);
        void UpdateListOwnerSearchResults( List<IMedicationListOwner> lst );
    }
}
