/*
 * Drives the medication maintenance search screen. A search phrase is kept in a model, and each
 * search builds a new tree of ETC entries and generic-to-brand medication groups that is pushed to
 * the view. Selecting a node checks view rights and hands the node to an app controller created in
 * the constructor, and that controller's editor view is then placed in the search view. The last
 * selected node is remembered so it can be reloaded or have its medication data refreshed from the
 * database. The controller's dirty state and save are exposed as the child data.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Model;
using GalraNo.EMR.Dialogs.Medications.View;

namespace GalraNo.EMR.Dialogs.Medications.Presenter
{
    public class MedMaint_MedSearchPresenter : IMedMaint_MedSearchPresenter
    {
        public const string INVALID_SEARCH_PHRASE_MSG = "Please enter a valid search phrase.";

        public const string INVALID_SEARCH_PHRASE_CAPTION = "Invalid Search";

        public const string ETC_SUFFIX = " (ETC)";

        /// <summary>
        /// Last node passed to LoadSelectedTreeItem; it is read by LoadActiveTreeNode and
        /// ReloadTreeNodeData.
        /// </summary>
        private TreeNodeData _tndActiveNode;

        private readonly IMedMaintAppController _medDefaultAppController;

        private readonly IMedMaint_MedSearchModel _modelSearch;

        private readonly IMedSearch _viewSearch;

        private readonly string _sEnterpriseId;

        private readonly string _sPracticeId;

        private readonly int _iUserId;

        private readonly AccessRights _AccessRights;

        private readonly IMedicationSearchDbHelper _dbMedSearchHelper;

        private readonly IMedicationEtcDbHelper _dbEtcHelper;

        public bool ChildDataIsModified => _medDefaultAppController != null && _medDefaultAppController.IsDirty;

        public MedMaint_MedSearchPresenter(IMedSearch medSearchView, AccessRights rights, string sEnterpriseId, string sPracticeId, int iUserId)
        {
            _modelSearch = new MedMaint_MedSearchModel();
            _viewSearch = medSearchView;
            _AccessRights = rights;
            _sEnterpriseId = sEnterpriseId;
            _sPracticeId = sPracticeId;
            _iUserId = iUserId;
            _dbMedSearchHelper = MedicationSearchDbHelper.Instance;
            _dbEtcHelper = MedicationEtcDbHelper.Instance;
            // The controller receives this presenter, so it can call back into it.
            _medDefaultAppController = new MedMaint_AppController(this, _AccessRights, _sEnterpriseId, _sPracticeId, _iUserId);
        }

        public void SaveChildData()
        {
            if (_medDefaultAppController != null)
            {
                _medDefaultAppController.Save();
            }
        }

        public void SearchStringChanged(string sSearchString)
        {
            _modelSearch.SearchString = sSearchString;
        }

        public void PerformSearch()
        {
            if (string.IsNullOrEmpty(_modelSearch.SearchString))
            {
                _viewSearch.ShowMessageToUser(INVALID_SEARCH_PHRASE_MSG, INVALID_SEARCH_PHRASE_CAPTION, MessageBoxIcon.Hand);
                return;
            }
            _modelSearch.AddSearchedString(_modelSearch.SearchString);
            DoSearch();
            _viewSearch.UpdateSearchResults(_modelSearch.TreeItemsDictionary);
            _viewSearch.SetSearchedStrings(_modelSearch.SearchedStrings);
        }

        /// <summary>
        /// The node becomes active before the rights check, so a later LoadActiveTreeNode retries
        /// the same node. Exceptions from the controller are shown as messages instead of
        /// propagating.
        /// </summary>
        public void LoadSelectedTreeItem(TreeNodeData tnd)
        {
            if (tnd == null)
            {
                return;
            }
            try
            {
                _tndActiveNode = tnd;
                if (!_AccessRights.AllowView)
                {
                    _viewSearch.ShowMessageToUser("You do not have rights to view this item.", "Permission Denied", MessageBoxIcon.Hand);
                    return;
                }
                _medDefaultAppController.Initialize(_tndActiveNode);
                RefreshEditorView();
            }
            catch (Exception exception)
            {
                _viewSearch.ShowMessageToUser(exception.Message, "Error Loading Item", MessageBoxIcon.Hand);
            }
        }

        public void RefreshEditorView()
        {
            _viewSearch.MedDefaultsEditorView = _medDefaultAppController.MedDataView;
        }

        /// <summary>
        /// Re-runs LoadSelectedTreeItem for the active node; does nothing when no node has been
        /// selected.
        /// </summary>
        public void LoadActiveTreeNode()
        {
            LoadSelectedTreeItem(_tndActiveNode);
        }

        /// <summary>
        /// Refreshes the active node in place, and only for brand nodes carrying MedSearchData. It
        /// queries by that medication's id, and if any row comes back, the first row replaces the
        /// node's data and its label.
        /// </summary>
        public void ReloadTreeNodeData()
        {
            var tnd = _tndActiveNode;
            if (tnd == null)
            {
                return;
            }
            if (tnd.TreeDataType != MedicationDefaultTypeEnum.BRAND_MED || !(tnd.TreeData is MedSearchData))
            {
                return;
            }
            var iMedId = ((MedSearchData) tnd.TreeData).MedId;
            var filter = new MedSearchFilter {BrandOnly = true, ForceNewSearch = true, GenericOnly = true, IncludeHiddenMeds = true, MedName = "%"};
            filter.AddMedId(iMedId);
            var arrData = _dbMedSearchHelper.SearchForMedications(filter);
            if (arrData == null || arrData.Length == 0)
            {
                return;
            }
            tnd.TreeData = arrData[0];
            tnd.DisplayString = LevelTwoLabel(arrData[0]);
        }

        /// <summary>
        /// Uses the same labeling rule as the list presenter: tablet or capsule dosage forms get
        /// the strength-unit-form text, and all other forms get the strength-unit-route-form text.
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
        /// Both searches fill the same fresh dictionary, so results of earlier searches are
        /// discarded.
        /// </summary>
        private void DoSearch()
        {
            _modelSearch.TreeItemsDictionary = new Dictionary<TreeNodeData, List<TreeNodeData>>();
            DoEtcSearch(_modelSearch.TreeItemsDictionary);
            DoMedSearch(_modelSearch.TreeItemsDictionary);
        }

        private void DoEtcSearch(Dictionary<TreeNodeData, List<TreeNodeData>> dictTreeItems)
        {
            var lstEtc = _dbEtcHelper.GetLevel2ETCsByName(_modelSearch.SearchString);
            BuildDictWithEtcSearchResults(lstEtc, ref dictTreeItems);
        }

        /// <summary>
        /// Each ETC becomes a key whose label is its name with " (ETC)" appended, paired with a
        /// null child list. Duplicate keys are skipped, and a null result list adds nothing.
        /// </summary>
        private void BuildDictWithEtcSearchResults(List<MedicationETCData> lstEtc, ref Dictionary<TreeNodeData, List<TreeNodeData>> dictTreeItems)
        {
            if (lstEtc == null)
            {
                return;
            }
            foreach (var etc in lstEtc)
            {
                var etcName = etc.Name + ETC_SUFFIX;
                var treeNodeData = new TreeNodeData(etcName, etc, MedicationDefaultTypeEnum.ETC);
                if (!dictTreeItems.ContainsKey(treeNodeData))
                {
                    dictTreeItems.Add(treeNodeData, null);
                }
            }
        }

        private void DoMedSearch(Dictionary<TreeNodeData, List<TreeNodeData>> dictTreeItems)
        {
            var filter = new MedSearchFilter {ForceNewSearch = true, MedName = _modelSearch.SearchString, BrandOnly = true, GenericOnly = true, IncludeHiddenMeds = true};
            var arrMedData = _dbMedSearchHelper.SearchForMedications(filter);
            BuildDictWithMedSearchResults(arrMedData, ref dictTreeItems);
        }

        /// <summary>
        /// Groups results under generic key nodes with brand children, as the list presenter does;
        /// a null result array adds nothing.
        /// </summary>
        private void BuildDictWithMedSearchResults(MedSearchData[] meds, ref Dictionary<TreeNodeData, List<TreeNodeData>> dictTreeItems)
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
    }
}
