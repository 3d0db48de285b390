/*
 * Copies the medications of one list into another list that the user finds by search. Initialize
 * must run first, because it picks the typed data helper from the view's list type, and every
 * search, load and save goes through that helper. The search model keeps the current phrase and
 * the phrases searched so far. Search results never offer the list being copied from as a target.
 * CopyToList checks the add or update right depending on whether the target is empty, then either
 * replaces or merges the target's items, then saves the target.
 */
using System;
using System.Linq;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Model;
using GalraNo.EMR.Dialogs.Medications.View;
using GalraNo.Epm.Shared;
using IView = GalraNo.EMR.Dialogs.Medications.View.IView;
using GalraNo.EMR.Dialogs.Medications.Service;

namespace GalraNo.EMR.Dialogs.Medications.Presenter
{
    public class MedMaint_CopyMedListPresenter
    {
        /// <summary>
        /// Stays null until Initialize calls SetMedListHelper.
        /// </summary>
        protected ITypedMedListDataHelper medListDataHelper;
        protected readonly IMedMaintCopyMedListView _view;
        protected readonly IMedMaint_MedListItemSearchModel _modelMedListSearch;
        protected readonly IMedMaint_MedListModel _modelMedList;
        protected readonly AccessRights _AccessRights;
        protected readonly int _iUserId;

        public const string ENTER_SEARCH_PHRASE = "Please enter a valid search phrase.";
        public const string ERROR_INVALID_SEARCH = "Invalid Search";

        public MedMaint_CopyMedListPresenter(IMedMaintCopyMedListView view, IMedMaint_MedListModel modelMedList, AccessRights rights, int iUserId)
        {
            _view = view;
            _modelMedListSearch = new MedMaint_MedListItemSearchModel();
            _modelMedList = modelMedList;
            _AccessRights = rights;
            _iUserId = iUserId;
        }

        public void Initialize()
        {
            SetMedListHelper(_view.ListType);
        }

        public void MedItemListSearchStringChanged(string sSearchString)
        {
            _modelMedListSearch.SearchString = sSearchString;
        }

        public void PerformItemListSearch()
        {
            // An empty phrase is rejected except for facility lists, where the empty phrase is
            // passed on to the helper as it is.
            if (string.IsNullOrEmpty(_modelMedListSearch.SearchString) && _view.ListType != MedListTypeEnum.FACILITY)
            {
                _view.ShowMessageToUser(ENTER_SEARCH_PHRASE, ERROR_INVALID_SEARCH, System.Windows.Forms.MessageBoxIcon.Error);
                return;
            }

            _modelMedListSearch.AddSearchedString(_modelMedListSearch.SearchString);
            _modelMedListSearch.ListOwners = medListDataHelper.SearchForThingsThatCanBeListOwners(_modelMedListSearch.SearchString, _iUserId).ToList();
            // Removes the source list from the results by matching Id, so it cannot be chosen as
            // its own target; Find returns only the first match.
            IMedicationListOwner medListOwner = _modelMedListSearch.ListOwners.Find(o => o.Id == _modelMedList.Id);
            if (medListOwner != null)
                _modelMedListSearch.ListOwners.Remove(medListOwner);

            _view.UpdateListOwnerSearchResults(_modelMedListSearch.ListOwners);
            _view.SetListOwnerSearchedStrings(_modelMedListSearch.SearchedStrings);
        }

        public IMedMaint_MedListModel GetTargetList(string sTargetListId)
        {
            // Builds a fresh model for the target id and fills its items from the helper.
            IMedMaint_MedListModel model = new MedMaint_MedListModel(sTargetListId);
            model.MedicationList = medListDataHelper.GetList(sTargetListId);
            return model;
        }

        public void CopyToList(IMedMaint_MedListModel modelTarget, bool bForceOverwrite = false)
        {
            // A non-empty target counts as an update and needs AllowUpdate, while an empty one
            // needs AllowAdd; e.g. a target with 3 items and rights allowing add but not update
            // shows the message and saves nothing.
            if (modelTarget.MedicationList.Any())//its an update
            {
                if (!_AccessRights.AllowUpdate)
                {
                    _view.ShowMessageToUser("You do not have rights to update this item.", "Permission Denied",
                        System.Windows.Forms.MessageBoxIcon.Error);
                    return;
                }
            }
            else //its an add
            {
                if (!_AccessRights.AllowAdd)
                {
                    _view.ShowMessageToUser("You do not have rights to add this item.", "Permission Denied",
                        System.Windows.Forms.MessageBoxIcon.Error);
                    return;
                }
            }

            // Overwrite replaces the target's items with the source's; otherwise the two are
            // merged.
            if (bForceOverwrite)
                modelTarget.MedicationList = _modelMedList.MedicationList;
            else
            {
                // Appends only source items that Contains reports as absent, keeping existing
                // target items; e.g. source {A,B} into target {B,C} gives {B,C,A}.
                foreach (MedSearchData medSearchData in _modelMedList.MedicationList.Where(msd => !modelTarget.MedicationList.Contains(msd)))
                    modelTarget.MedicationList.Add(medSearchData);
            }
            // Saves the whole resulting list under the target's Id for the current user.
            medListDataHelper.SaveList(modelTarget.Id, modelTarget.MedicationList, _iUserId);
        }


        /// <summary>
        /// Virtual, so a subclass can supply a different helper for a list type.
        /// </summary>
        protected virtual void SetMedListHelper(MedListTypeEnum type)
        {
            medListDataHelper = TypedMedListHelper.GetTypedMedListHelper(type);
        }
    }
}
