/*
 * Coordinates the medication defaults editor for the node selected in the search tree, across
 * three levels: ETC (level 1), medication concept (level 2) and individual medication (level 3).
 * Initialize builds the models for the node, then the description view and the optional
 * specialized editor, and only then the defaults presenter, which needs both views. Later clicks
 * in the description view's hierarchy switch the current level and rebuild the presenters over the
 * models already built. Add, Save and Delete check AccessRights first, act on the defaults
 * presenter and then the specialized editor, and Save and Delete finish by asking the parent to
 * reload the active node.
 */
using System;
using System.Windows.Forms;

using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Model;
using GalraNo.EMR.Dialogs.Medications.View;

namespace GalraNo.EMR.Dialogs.Medications.Presenter
{
    public class MedMaint_AppController : IMedMaintAppController
    {
        #region Fields

        public AccessRights AccessRights { get; private set; }

        public const String ERROR_VALIDATION_ERROR = "Validation Error";
        public const String MED_IS_DIRTY = "Please save or cancel the changes you have made before continuing.";
        public const String MED_ERROR = "Medication Error";

        /// <summary>
        /// The search presenter that owns this controller; all tree and view reloads are delegated
        /// to it.
        /// </summary>
        private readonly IMedMaint_MedSearchPresenter _parent;

        protected readonly string _sEnterpriseId;
        protected readonly string _sPracticeId;
        protected readonly int _iUserId;

        /// <summary>
        /// One model per level; InitializeModels fills or nulls them according to the selected
        /// node's type, and GetModel picks one by _currentMedDefaultType.
        /// </summary>
        protected MedMaint_EditEtcDefaultsModel _modelEtc;
        protected MedMaint_EditMedConceptDefaultsModel _modelMedConcept;
        protected MedMaint_EditMedDefaultsModel _modelMedication;

        /// <summary>
        /// The level currently shown; it drives GetModel, GetDescriptionView and whether a
        /// specialized editor is created.
        /// </summary>
        protected MedicationDefaultTypeEnum _currentMedDefaultType;

        protected IMedMaint_MedDefaultsPresenter _presenterMedDefaults;
        /// <summary>
        /// Non-null only at the medication level; every use here checks for null first.
        /// </summary>
        protected IEditorPresenter _presenterSpecializedEditor;
        protected IMedMaintMedDefaultsDescriptionView MedDefaultsDescriptionView;
        /// <summary>
        /// Set by AddNewItems and cleared only by Initialize; Save uses it to choose between the
        /// add and update permission checks.
        /// </summary>
        protected bool _bAddWasCalled;
        #endregion Fields

        #region IMedMaintAppController Members

        /// <summary>
        /// A missing presenter counts as clean, so before Initialize this is false.
        /// </summary>
        public bool IsDirty
        {
            get
            {
                bool bSpecializedEditorIsDirty = _presenterSpecializedEditor != null && _presenterSpecializedEditor.IsDirty;
                bool bMedDefaultsIsDirty = _presenterMedDefaults != null && _presenterMedDefaults.IsDirty;

                return bSpecializedEditorIsDirty || bMedDefaultsIsDirty;
            }
        }

        public IMedMaintMedDefaultsView MedDataView
        {
            get
            {
                //  null reference if meddata not loaded.
                return _presenterMedDefaults == null ? null : _presenterMedDefaults.View;
            }
        }

        private IEditorView SpecializedEditorView
        {
            get
            {
                //  null reference if meddata not loaded.
                return _presenterSpecializedEditor == null ? null : _presenterSpecializedEditor.EditorView;
            }
        }

        #endregion IMedMaintAppController Members

        #region Constructor

        public MedMaint_AppController(IMedMaint_MedSearchPresenter parent, AccessRights rights, string sEnterpriseId, string sPracticeId, Int32 iUserId)
        {
            _parent = parent;
            AccessRights = rights;

            _sEnterpriseId = sEnterpriseId;
            _sPracticeId = sPracticeId;
            _iUserId = iUserId;
        }

        #endregion Constructor

        #region IMedMaintAppController Methods

        public void Initialize(TreeNodeData tnd)
        {
            if (tnd == null) return;
            try
            {
                // The type has to be set first because SetupDynamicGuiElements and
                // CreateMedDefaultsPresenter both choose their view and model from it.
                _currentMedDefaultType = tnd.TreeDataType;
                _bAddWasCalled = false;

                InitializeModels(tnd);
                SetupDynamicGuiElements();
                // Created after SetupDynamicGuiElements because the presenter is handed the new
                // description view and the specialized editor's view.
                _presenterMedDefaults = CreateMedDefaultsPresenter();
                // The description view is a new instance on every Initialize, so the handler is
                // attached to the fresh view.
                MedDefaultsDescriptionView.HeirarchyItemSelected += UpdateMedDefaultEditor;
                MedDefaultsDescriptionView.UpdateData(_presenterMedDefaults.Model, IsDirty);
            }
            catch (Exception ex)
            {
                // _presenterMedDefaults may still hold the presenter from an earlier Initialize,
                // in which case the error is shown through that view; with no presenter at all the
                // exception propagates.
                if (_presenterMedDefaults != null)
                    _presenterMedDefaults.View.ShowMessageToUser(ex.Message, "Error Initializing Editor", MessageBoxIcon.Hand);
                else throw;
            }
        }

        /// <summary>
        /// Pushes the dirty state to the description, defaults and specialized views only when
        /// something is dirty; a clean state is not sent from here.
        /// </summary>
        public void ProcessIsDirty()
        {
            if (IsDirty)
            {
                MedDefaultsDescriptionView.UpdateData(_presenterMedDefaults.Model, IsDirty);
                if (MedDataView != null)
                    MedDataView.ProcessDirtyFlag(IsDirty);
                if (SpecializedEditorView != null)
                    SpecializedEditorView.ProcessDirtyFlag(IsDirty);
            }
        }

        private void InitializeModels(TreeNodeData tnd)
        {
            // A node whose TreeData is not of the expected class leaves all three models as they
            // were.
            switch (tnd.TreeDataType)
            {
                case MedicationDefaultTypeEnum.MedETC:
                    {
                        // Selecting an ETC node drops the lower-level models so nothing from an
                        // earlier concept or medication node survives.
                        if (tnd.TreeData is MedicationETCData)
                        {
                            //  clear out level 3 & 2 models
                            _modelMedication = null;
                            _modelMedConcept = null;

                            //  load level 1 references.
                            _modelEtc = new MedMaint_EditEtcDefaultsModel((MedicationETCData)tnd.TreeData, _sEnterpriseId, _sPracticeId, _iUserId);
                        }
                        break;
                    }
                case MedicationDefaultTypeEnum.MedConcept:
                    {
                        if (tnd.TreeData is MedSearchData)
                        {
                            //  clear out level 3 model
                            _modelMedication = null;

                            //  load level 2 model.
                            _modelMedConcept = new MedMaint_EditMedConceptDefaultsModel((MedSearchData)tnd.TreeData, _sEnterpriseId, _sPracticeId, _iUserId);

                            //  load level 1 model.
                            if (_modelMedConcept.ETC != null)
                            {
                                //  pull the ETC property out of the medication and create a node for processing...
                                var tndEtc = new TreeNodeData(
                                    _modelMedConcept.ETC.Name,
                                    _modelMedConcept.ETC,
                                    MedicationDefaultTypeEnum.MedETC);

                                // The cast requires the looked-up ETC to be a MedicationETCData.
                                // When the concept has no ETC, an ETC model is still built over an
                                // empty MedicationETCData, so _modelEtc is set on both paths.
                                _modelEtc = new MedMaint_EditEtcDefaultsModel((MedicationETCData)tndEtc.TreeData, _sEnterpriseId, _sPracticeId, _iUserId);
                            }
                            else _modelEtc = new MedMaint_EditEtcDefaultsModel(null, null, null, 0);
                        }
                        break;
                    }
                // The medication level also rebuilds the concept model from the same search
                // result, and takes its ETC from the medication model, which is null when MedId is
                // negative.
                case MedicationDefaultTypeEnum.MedData:
                    {
                        if (tnd.TreeData is MedSearchData)
                        {
                            //  load level 3 model.
                            _modelMedication = CreateMedDefaultsModel(tnd);

                            //  load level 2 model.
                            _modelMedConcept = new MedMaint_EditMedConceptDefaultsModel((MedSearchData)tnd.TreeData, _sEnterpriseId, _sPracticeId, _iUserId);

                            //  load level 1 model.
                            if (_modelMedication.ETC != null)
                            {
                                //  pull the ETC property out of the medication and create a node for processing...
                                var tndEtc = new TreeNodeData(
                                    _modelMedication.ETC.Name,
                                    _modelMedication.ETC,
                                    MedicationDefaultTypeEnum.MedETC);

                                // With no ETC on the medication, the fallback again builds an ETC
                                // model over an empty MedicationETCData without loading defaults.
                                _modelEtc = new MedMaint_EditEtcDefaultsModel((IMedicationETCData)tndEtc.TreeData, _sEnterpriseId, _sPracticeId, _iUserId);
                            }
                            else _modelEtc = new MedMaint_EditEtcDefaultsModel(null, null, null, 0);
                        }
                        break;
                    }
            }
        }

        /// <summary>
        /// Any type other than ETC or concept falls through to the medication model.
        /// </summary>
        protected IMedMaint_EditMedDefaultModel GetModel()
        {
            switch (_currentMedDefaultType)
            {
                case MedicationDefaultTypeEnum.MedETC:
                    return _modelEtc;
                case MedicationDefaultTypeEnum.MedConcept:
                    return _modelMedConcept;
                case MedicationDefaultTypeEnum.MedData:
                default:
                    return _modelMedication;
            }
        }

        public void AddNewItems()
        {
            // A refused add shows a message only when the defaults view exists and leaves
            // _bAddWasCalled unchanged.
            if (!AccessRights.AllowAdd)
            {
                if (MedDataView != null)
                    MedDataView.ShowMessageToUser(
                        "You do not have rights to add this item.",
                        "Permission Denied",
                        MessageBoxIcon.Hand);
                return;
            }

            // Requires Initialize to have created the defaults presenter.
            _presenterMedDefaults.Add();
            if (_presenterSpecializedEditor != null)
                _presenterSpecializedEditor.Add();

            // Makes the next Save check AllowAdd instead of AllowUpdate; since only Initialize
            // clears it, later saves keep checking AllowAdd.
            _bAddWasCalled = true;
        }

        public void Save()
        {
            // Example: after AddNewItems, a user with AllowUpdate but not AllowAdd is refused;
            // without AddNewItems the same user can save.
            if (_bAddWasCalled)
            {
                if (!AccessRights.AllowAdd)
                {
                    if (MedDataView != null)
                        MedDataView.ShowMessageToUser(
                            "You do not have rights to add this item.",
                            "Permission Denied",
                            MessageBoxIcon.Hand);
                    return;
                }
            }
            else
            {
                if (!AccessRights.AllowUpdate)
                {
                    if (MedDataView != null)
                        MedDataView.ShowMessageToUser(
                            "You do not have rights to update this item.",
                            "Permission Denied",
                            MessageBoxIcon.Hand);
                    return;
                }
            }

            String sValidationMessage;
            // Validation runs only after the permission check passes, and the first failing
            // message is shown.
            if (!Validate(out sValidationMessage))
            {
                MedDataView.ShowMessageToUser(sValidationMessage, ERROR_VALIDATION_ERROR, MessageBoxIcon.Hand);
                return;
            }

            // Defaults are saved before the specialized editor; afterwards only the active node is
            // reloaded, not the tree data.
            _presenterMedDefaults.Save();
            if (_presenterSpecializedEditor != null)
                _presenterSpecializedEditor.Save();

            RefreshEditorGui(false);
        }

        public void Delete()
        {
            if (!AccessRights.AllowDelete)
            {
                if (MedDataView != null)
                    MedDataView.ShowMessageToUser(
                        "You do not have rights to delete this item.",
                        "Permission Denied",
                        MessageBoxIcon.Hand);
                return;
            }

            // Same order as Save: defaults first, then the specialized editor, then a reload of
            // the active node.
            _presenterMedDefaults.Delete();
            if (_presenterSpecializedEditor != null)
                _presenterSpecializedEditor.Delete();

            RefreshEditorGui(false);
        }

        public void Cancel()
        {
            // Edits are discarded by reloading the active node from the parent, without reloading
            // tree data.
            RefreshEditorGui(false);
        }

        /// <summary>
        /// With true the parent reloads its tree data before the active node; with the default
        /// false only the active node is reloaded.
        /// </summary>
        public void RefreshEditorGui(bool bReloadSelectedItem = false)
        {
            if (bReloadSelectedItem)
                _parent.ReloadTreeNodeData();

            _parent.LoadActiveTreeNode();
        }

        #endregion IMedMaintAppController Methods

        #region Local Methods

        private void SetupDynamicGuiElements()
        {
            MedDefaultsDescriptionView = null;
            // GetDescriptionView chooses by _currentMedDefaultType, so the type must already be
            // updated.
            MedDefaultsDescriptionView = GetDescriptionView();

            SetupSpecializedEditor();
        }

        private void SetupSpecializedEditor()
        {
            _presenterSpecializedEditor = null;
            // Only the medication level with a loaded model gets a specialized editor; every other
            // level leaves it null.
            if (_currentMedDefaultType == MedicationDefaultTypeEnum.MedData && _modelMedication!=null)
            {
                int id = _modelMedication.Id;

                int deaId;
                // A DeaId that is not a valid integer leaves deaId at 0; for example "2" gives 2
                // and "" gives 0.
                int.TryParse(_modelMedication.Medication.DeaId, out deaId);
                _presenterSpecializedEditor = GetStateDeaPresenter(id, deaId);
                _presenterSpecializedEditor.Initialize();
            }
        }

        private bool Validate(out string s)
        {
            // The specialized editor's message replaces s only when that editor exists and its
            // validation runs.
            if (!_presenterMedDefaults.Validate(out s)) return false;
            if (_presenterSpecializedEditor != null
                && !_presenterSpecializedEditor.Validate(out s)) return false;

            return true;
        }

        private void UpdateMedDefaultEditor(object sender, MedDefaultDescriptionEventArgs eventArgs)
        {
            // Re-clicking the current level returns at once, and a dirty editor blocks the switch
            // with a message, so unsaved edits are not left behind by changing level.
            try
            {
                //  Check to see if it is the same node (it has to be a click on a different node, or the dirty flag was caught...
                //      this eliminates a second popup and a crash...)
                if (eventArgs.TypeThatWasClicked.Equals(_currentMedDefaultType)) return;

                //  Check dirty flag
                if (IsDirty)
                {
                    MedDataView.ShowMessageToUser(MED_IS_DIRTY, MED_ERROR, MessageBoxIcon.Hand);
                    return;
                }

                // Only the current level changes; the models built by Initialize and the existing
                // description view are reused, and switching away from the medication level drops
                // the specialized editor.
                _currentMedDefaultType = eventArgs.TypeThatWasClicked;
                SetupSpecializedEditor();
                //  create the defaults presenter... this must happen after change made above...
                _presenterMedDefaults = CreateMedDefaultsPresenter();

                // Asks the parent to refresh its editor view once both presenters have been
                // replaced.
                _parent.RefreshEditorView();
            }
            catch (Exception ex)
            {
                // Errors are reported through the defaults presenter's view, which may still be
                // the one from before the failed switch.
                _presenterMedDefaults.View.ShowMessageToUser(ex.Message, "Error Updating Editor", MessageBoxIcon.Hand);
            }

        }

        #endregion Local Methods


        #region Virtual protected methods
        /// <summary>
        /// Protected virtual so a subclass can supply its own medication model; InitializeModels
        /// calls it only for the medication level.
        /// </summary>
        protected virtual MedMaint_EditMedDefaultsModel CreateMedDefaultsModel(TreeNodeData tnd)
        {
            return new MedMaint_EditMedDefaultsModel((MedSearchData)tnd.TreeData, _sEnterpriseId, _sPracticeId, _iUserId);
        }

        protected virtual IMedMaint_MedDefaultsPresenter CreateMedDefaultsPresenter()
        {
            // The presenter receives the model for the current level through GetModel and the
            // specialized editor's view, or null when there is none.
            var presenter = new MedMaint_MedDefaultsPresenter(
                this,
                GetModel(),
                MedDefaultsDescriptionView,
                _presenterSpecializedEditor==null ? null : _presenterSpecializedEditor.EditorView,
                _sEnterpriseId, _sPracticeId, _iUserId);
            // Initialized before it is returned, so callers get a presenter that is ready to use.
            presenter.Initialize();
            return presenter;
        }

        protected virtual IEditorPresenter GetStateDeaPresenter(int iMedId, int iDeaId)
        {
	        // Receives this controller, the user id, and the medication and DEA ids worked out in
	        // SetupSpecializedEditor.
	        return new MedMaint_StateDeaRegsPresenter(this, _iUserId, iMedId, iDeaId);
        }

        protected virtual IMedMaintMedDefaultsDescriptionView GetDescriptionView()
        {
            IMedMaintMedDefaultsDescriptionView view = null;

            // Any type other than the three handled leaves the view null.
            switch (_currentMedDefaultType)
            {
                case MedicationDefaultTypeEnum.MedETC:
                    view = new MedMaint_ETCDescription();
                    break;
                case MedicationDefaultTypeEnum.MedConcept:
                    view = new MedMaint_MedConceptDescription();
                    break;
                case MedicationDefaultTypeEnum.MedData:
                    view = new MedMaint_MedicationDescription();
                    break;
            }

            return view;
        }
        #endregion
    }
}
