/*
 * View for copying a medication list. It exposes its list type and accepts list-owner search
 * history and search results.
 */
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Service;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    public interface IMedMaintCopyMedListView : IView
    {
        MedListTypeEnum ListType { get; }

        void SetListOwnerSearchedStrings(System.Collections.Generic.List<string> lst);
        void UpdateListOwnerSearchResults(System.Collections.Generic.List<GalraNo.EMR.Dialogs.Medications.Service.IMedicationListOwner> lst);
    }
}
