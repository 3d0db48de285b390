/*
 * Presents a medication list of one list type for maintenance: it loads a list's medications and
 * audit details into a model, runs owner and medication searches, adds and removes medications,
 * saves or reverts, and opens a copy dialog or a report. The view supplies the list type.
 * Initialize must run first because it picks the typed data helper that every load, search and
 * save goes through. _modelMedList holds the list being edited and stays null until LoadItem
 * succeeds, so methods that dereference it expect a prior load. Whether the loaded list was empty
 * decides whether add rights or update rights are checked.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Model;
using GalraNo.EMR.Dialogs.Medications.View;
using GalraNo.Epm.Shared;
using GalraNo.EMR.Dialogs.Medications.Service;

namespace GalraNo.EMR.Dialogs.Medications.Presenter
{
    public class MedMaint_MedListPresenter
    {
        public const string ERROR_SELECT_A_LIST = "Please select a list to copy.";

        public const string ERROR_NO_LIST_SELECTED = "No List Selected";

        public const string ERROR_SELECT_A_NON_EMPTY_LIST = "Please select a list that contains medications.";

        public const string ERROR_EMPTY_LIST_SELECTED = "Empty List Selected";

        public const string ENTER_SEARCH_PHRASE = "Please enter a valid search phrase.";

        public const string ERROR_INVALID_SEARCH = "Invalid Search";

        public const string ERROR_SAVING_LIST = "Error Saving List";

        public const string ERR_WHEN_TRYING_TO_SAVE = "Error when trying to save the list: ";

        /// <summary>
        /// Typed data helper chosen from the view's list type; it is null until Initialize calls
        /// SetMedListHelper.
        /// </summary>
        protected ITypedMedListDataHelper medListDataHelper;

        private readonly IMedMaint_MedListView _view;

        protected readonly IMedMaint_MedSearchModel _modelMedSearch;

        /// <summary>
        /// The list currently being edited; it is replaced on each LoadItem and read by add,
        /// remove, save, copy and revert.
        /// </summary>
        protected IMedMaint_MedListModel _modelMedList;

        protected readonly IMedMaint_MedListItemSearchModel _modelMedListSearch;

        private readonly int _iUserId;

        private readonly AccessRights _AccessRights;

        /// <summary>
        /// Set by LoadItem to true when the loaded list has no medications, which makes the
        /// permission checks demand add rights instead of update rights.
        /// </summary>
        protected bool _bIsNewList;

        public MedMaint_MedListPresenter(IMedMaint_MedListView view, AccessRights rights, int iUserId)
        {
            _view = view;
            _AccessRights = rights;
            _iUserId = iUserId;
            _modelMedListSearch = new MedMaint_MedListItemSearchModel();
            _modelMedSearch = new MedMaint_MedSearchModel();
            _modelMedList = null;
        }

        /// <summary>
        /// Must be called before LoadItem or any search or save, since those all go through
        /// medListDataHelper.
        /// </summary>
        public void Initialize()
        {
            SetMedListHelper(_view.ListType);
        }

        public bool IsDirty => _modelMedList != null && _modelMedList.IsDirty;

        public void MedItemListSearchStringChanged(string sSearchString)
        {
            _modelMedListSearch.SearchString = sSearchString;
        }

        /// <summary>
        /// On success, replaces the whole model with a fresh one built from the stored list, so any
        /// unsaved edits are dropped. When view rights are denied, the previous model is kept and
        /// false is returned.
        /// </summary>
        public bool LoadItem(string sListItemId)
        {
            if (!_AccessRights.AllowView)
            {
                _view.ShowMessageToUser("You do not have rights to view this item.", "Permission Denied", MessageBoxIcon.Hand);
                return false;
            }
            _modelMedList = new MedMaint_MedListModel(sListItemId);
            _modelMedList.MedicationList = medListDataHelper.GetList(sListItemId);
            // A list with zero stored medications is treated as new, so later edits need add
            // rights; a list with one or more stored items needs update rights.
            _bIsNewList = _modelMedList.MedicationList.Count == 0;
            _view.UpdateMedList(_modelMedList.MedicationList);
            return true;
        }

        /// <summary>
        /// Fills the audit fields of the current list from the data helper and shows them. Returns
        /// false without touching the view when no list has been loaded.
        /// </summary>
        public bool LoadWhoWhen()
        {
            if (!_AccessRights.AllowView)
            {
                _view.ShowMessageToUser("You do not have rights to view this item.", "Permission Denied", MessageBoxIcon.Hand);
                return false;
            }
            if (_modelMedList == null)
            {
                return false;
            }
            medListDataHelper.GetMedListWhoWhen(_modelMedList.Id, out var createdBy, out var modifiedBy, out var createDt, out var modifyDt);
            _modelMedList.CreatedBy = createdBy;
            _modelMedList.ModifiedBy = modifiedBy;
            _modelMedList.CreateTimestamp = createDt;
            _modelMedList.ModifyTimestamp = modifyDt;
            _view.UpdateMedListDetails(_modelMedList);
            return true;
        }

        /// <summary>
        /// Hands back a copy form only for a loaded, non-empty list. Otherwise it shows a message
        /// and returns false with frm left null.
        /// </summary>
        public bool GetCopyListDialog(out Form frm)
        {
            frm = null;
            if (_modelMedList == null)
            {
                _view.ShowMessageToUser(ERROR_SELECT_A_LIST, ERROR_NO_LIST_SELECTED, MessageBoxIcon.Hand);
                return false;
            }
            if (!_modelMedList.MedicationList.Any())
            {
                _view.ShowMessageToUser(ERROR_SELECT_A_NON_EMPTY_LIST, ERROR_EMPTY_LIST_SELECTED, MessageBoxIcon.Hand);
                return false;
            }
            frm = new MedMaintCopyMedListView(_AccessRights, _modelMedList, _view.ListType, _iUserId);
            return true;
        }

        /// <summary>
        /// Picks the report routine by list type; a list type not matched by the switch shows
        /// nothing yet still returns true.
        /// </summary>
        public bool ReportList()
        {
            if (!_AccessRights.AllowPrint)
            {
                // The null check only guards this message; the switch below still reads
                // _view.ListType.
                if (_view != null)
                {
                    _view.ShowMessageToUser("You do not have rights to report or print this item.", "Permission Denied", MessageBoxIcon.Hand);
                }
                return false;
            }
            try
            {
                switch (_view.ListType)
                {
                    case MedListTypeEnum.PAYER:
                        modReportListings.MMRptMedicationPayerMst();
                        break;
                    case MedListTypeEnum.DIAGNOSIS:
                        modReportListings.MMRptMedicationDiagMst();
                        break;
                    case MedListTypeEnum.PRACTICE:
                        modReportListings.MMRptMedicationPracticeInterfaceMst();
                        break;
                }
                return true;
            }
            catch (Exception exception)
            {
                var sMsg = $"Error attempting to show report: {exception.Message}";
                _view.ShowMessageToUser(sMsg, "Report Error", MessageBoxIcon.Hand);
                return false;
            }
        }

        /// <summary>
        /// Practice lists may be searched with an empty phrase; every other list type needs a
        /// non-empty search string.
        /// </summary>
        public void PerformItemListSearch()
        {
            if (string.IsNullOrEmpty(_modelMedListSearch.SearchString) && _view.ListType != MedListTypeEnum.PRACTICE)
            {
                _view.ShowMessageToUser(ENTER_SEARCH_PHRASE, ERROR_INVALID_SEARCH, MessageBoxIcon.Hand);
            }
            else
            {
                // The phrase is recorded in the search history before the query, so the history
                // pushed to the view includes it.
                _modelMedListSearch.AddSearchedString(_modelMedListSearch.SearchString);
                _modelMedListSearch.ListOwners = medListDataHelper.SearchForThingsThatCanBeListOwners(_modelMedListSearch.SearchString, _iUserId).ToList();
                _view.UpdateListOwnerSearchResults(_modelMedListSearch.ListOwners);
                _view.SetListOwnerSearchedStrings(_modelMedListSearch.SearchedStrings);
            }
        }

        public void MedicationSearchStringChanged(string sSearchString)
        {
            _modelMedSearch.SearchString = sSearchString;
        }

        /// <summary>
        /// Runs a fresh medication search from the stored phrase, replacing earlier results, then
        /// pushes the result tree and the search history to the view.
        /// </summary>
        public void PerformMedicationSearch()
        {
            if (string.IsNullOrEmpty(_modelMedSearch.SearchString))
            {
                _view.ShowMessageToUser(ENTER_SEARCH_PHRASE, ERROR_INVALID_SEARCH, MessageBoxIcon.Hand);
                return;
            }
            _modelMedSearch.AddSearchedString(_modelMedSearch.SearchString);
            DoSearch();
            _view.UpdateMedSearchResults(_modelMedSearch.TreeItemsDictionary);
            _view.SetMedSearchedStrings(_modelMedSearch.SearchedStrings);
        }

        /// <summary>
        /// Only brand nodes are added (see AddMedsToModel). The list view is refreshed only when
        /// something was added, but the modified flag is always pushed.
        /// </summary>
        public void AddMedsToList(List<TreeNodeData> lstNodes)
        {
            if (!CheckAddUpdatePermissions())
            {
                return;
            }
            if (AddMedsToModel(lstNodes))
            {
                _view.UpdateMedList(_modelMedList.MedicationList);
            }
            _view.SetModifiedFlag(_modelMedList.IsDirty);
        }

        /// <summary>
        /// Adds every brand node from the last search results. Keys are generic nodes, which
        /// AddMedsToModel skips, so only the child lists can add medications.
        /// </summary>
        public void AddAllMedsToList()
        {
            if (!CheckAddUpdatePermissions())
            {
                return;
            }
            var isChanged = false;
            foreach (var pair in _modelMedSearch.TreeItemsDictionary)
            {
                var nodeGen = pair.Key;
                var lstNodes = new List<TreeNodeData> {nodeGen};
                // The call comes before || isChanged so it always runs; with isChanged first,
                // short-circuiting would skip every add after the first change.
                isChanged = AddMedsToModel(lstNodes) || isChanged;
                isChanged = AddMedsToModel(pair.Value) || isChanged;
            }
            if (isChanged)
            {
                _view.UpdateMedList(_modelMedList.MedicationList);
            }
            _view.SetModifiedFlag(_modelMedList.IsDirty);
        }

        /// <summary>
        /// Uses the same rights rule as CheckAddUpdatePermissions: add rights for a new list,
        /// update rights otherwise. Items that are not in the list are ignored and do not set the
        /// dirty flag.
        /// </summary>
        public void RemoveMedsFromList(IEnumerable<MedSearchData> lstMsd)
        {
            if (_bIsNewList)
            {
                if (!_AccessRights.AllowAdd)
                {
                    _view.ShowMessageToUser("You do not have rights to update this item.", "Permission Denied", MessageBoxIcon.Hand);
                    return;
                }
            }
            else if (!_AccessRights.AllowUpdate)
            {
                _view.ShowMessageToUser("You do not have rights to update this item.", "Permission Denied", MessageBoxIcon.Hand);
                return;
            }
            foreach (var msd in lstMsd)
            {
                if (_modelMedList.MedicationList.Remove(msd))
                {
                    _modelMedList.IsDirty = true;
                }
            }
            _view.UpdateMedList(_modelMedList.MedicationList);
            _view.SetModifiedFlag(_modelMedList.IsDirty);
        }

        /// <summary>
        /// The dirty flag is cleared only after SaveList returns. On an exception the model stays
        /// dirty and the error text is shown.
        /// </summary>
        public void SaveMedList()
        {
            if (!CheckAddUpdatePermissions())
            {
                return;
            }
            try
            {
                medListDataHelper.SaveList(_modelMedList.Id, _modelMedList.MedicationList, _iUserId);
                _modelMedList.IsDirty = false;
                _view.SetModifiedFlag(_modelMedList.IsDirty);
            }
            catch (Exception exception)
            {
                _view.ShowMessageToUser($"{ERR_WHEN_TRYING_TO_SAVE}{exception.Message}", ERROR_SAVING_LIST, MessageBoxIcon.Hand);
            }
        }

        /// <summary>
        /// Reloads the current list from storage through LoadItem, discarding unsaved changes; does
        /// nothing when no list is loaded.
        /// </summary>
        public void RevertChanges()
        {
            if (_modelMedList != null)
            {
                LoadItem(_modelMedList.Id);
                _view.SetModifiedFlag(_modelMedList.IsDirty);
            }
        }

        /// <summary>
        /// Copying is allowed with either add rights or update rights.
        /// </summary>
        public bool AllowListCopy()
        {
            return _AccessRights.AllowAdd || _AccessRights.AllowUpdate;
        }

        /// <summary>
        /// Shows a permission message and returns false when the right needed for the current list
        /// state is missing.
        /// </summary>
        private bool CheckAddUpdatePermissions()
        {
            if (_bIsNewList)
            {
                if (!_AccessRights.AllowAdd)
                {
                    _view.ShowMessageToUser("You do not have rights to add this item.", "Permission Denied", MessageBoxIcon.Hand);
                    return false;
                }
            }
            else if (!_AccessRights.AllowUpdate)
            {
                _view.ShowMessageToUser("You do not have rights to update this item.", "Permission Denied", MessageBoxIcon.Hand);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Adds only BRAND_MED nodes whose data is a MedSearchData not already in the list, and
        /// returns true when at least one was added. For example, three brand nodes of which one is
        /// already present give two adds and true.
        /// </summary>
        private bool AddMedsToModel(IEnumerable<TreeNodeData> lstNodes)
        {
            var iCount = 0;
            foreach (var nodeGen in lstNodes)
            {
                if (nodeGen.TreeDataType == MedicationDefaultTypeEnum.BRAND_MED && nodeGen.TreeData is MedSearchData msd && !_modelMedList.MedicationList.Contains(msd))
                {
                    _modelMedList.MedicationList.Add(msd);
                    _modelMedList.IsDirty = true;
                    iCount++;
                }
            }
            return iCount > 0;
        }

        /// <summary>
        /// Starts from an empty dictionary each time, so results of earlier searches never remain.
        /// </summary>
        private void DoSearch()
        {
            _modelMedSearch.TreeItemsDictionary = new Dictionary<TreeNodeData, List<TreeNodeData>>();
            DoMedSearch(_modelMedSearch.TreeItemsDictionary);
        }

        private void DoMedSearch(Dictionary<TreeNodeData, List<TreeNodeData>> dictTreeItems)
        {
            // Searches by the current phrase with brand, generic and hidden-medication flags all
            // set.
            var filter = new MedSearchFilter {ForceNewSearch = true, MedName = _modelMedSearch.SearchString, BrandOnly = true, GenericOnly = true, IncludeHiddenMeds = true};
            var dbMedSearchHelper = GetMedSearchHelper();
            var arrMedData = dbMedSearchHelper.SearchForMedications(filter);
            BuildDictWithMedSearchResults(arrMedData, ref dictTreeItems);
        }

        /// <summary>
        /// Groups results under generic nodes labeled with the medication name. Each result adds a
        /// brand node labeled by LevelTwoLabel to its group unless an equal node is already there,
        /// and results whose key nodes compare equal share one group.
        /// </summary>
        private void BuildDictWithMedSearchResults(IEnumerable<MedSearchData> meds, ref Dictionary<TreeNodeData, List<TreeNodeData>> dictTreeItems)
        {
            if (meds == null)
            {
                return;
            }
            foreach (var msd in meds)
            {
                var medName = msd.MedName;
                var levelTwoLabel = LevelTwoLabel(msd);
                var keyLabel = new TreeNodeData(medName, msd, MedicationDefaultTypeEnum.GENERIC_MED);
                if (!dictTreeItems.TryGetValue(keyLabel, out var lstNodes))
                {
                    lstNodes = new List<TreeNodeData>();
                    dictTreeItems.Add(keyLabel, lstNodes);
                }
                var treeNodeData = new TreeNodeData(levelTwoLabel, msd, MedicationDefaultTypeEnum.BRAND_MED);
                if (!lstNodes.Contains(treeNodeData))
                {
                    lstNodes.Add(treeNodeData);
                }
            }
        }

        /// <summary>
        /// Builds the brand label. If the dosage form text contains TABLET or CAPSULE in any case,
        /// e.g. "Oral Tablet", the label is the name plus the strength-unit-form text; otherwise it
        /// is the name plus the strength-unit-route-form text.
        /// </summary>
        public string LevelTwoLabel(MedSearchData data)
        {
            string s;
            if (data.MedDosageFromDesc.ToUpper().Contains("TABLET") || data.MedDosageFromDesc.ToUpper().Contains("CAPSULE"))
            {
                s = data.MedName + " " + data.MedStrengthUnitForm;
            }
            else
            {
                s = data.MedName + " " + data.MedStrengthUnitRouteForm;
            }
            return s;
        }

        /// <summary>
        /// Virtual so a subclass can supply a different helper for the list type.
        /// </summary>
        protected virtual void SetMedListHelper(MedListTypeEnum type)
        {
            medListDataHelper = TypedMedListHelper.GetTypedMedListHelper(type);
        }

        /// <summary>
        /// Virtual so a subclass can supply a different search helper; the default returns the
        /// shared instance.
        /// </summary>
        protected virtual IMedicationSearchDbHelper GetMedSearchHelper()
        {
            return MedicationSearchDbHelper.Instance;
        }
    }
}
