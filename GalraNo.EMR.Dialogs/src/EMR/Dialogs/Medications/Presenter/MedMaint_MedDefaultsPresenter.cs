/*
 * Edits the default quantity, refills, dispense-as-written flag, default sig and hidden flag for a
 * medication, med concept or ETC. After construction, Initialize must be called: it obtains the
 * database helpers, builds and configures the view, and pushes the model into it. Each change
 * handler validates where needed, writes the model and then calls
 * UpdateViewWithMedDefaultModelData, which has the app controller reprocess its dirty state before
 * the model is rebound to the view. Toolbar clicks are forwarded to the app controller, while
 * Save, Add and Delete do the actual database work. Report methods and the medication edit and
 * copy dialogs are gated by access rights or by unsaved changes.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Data.Medication.Sig;
using GalraNo.EMR.Dialogs.Medications.Model;
using GalraNo.EMR.Dialogs.Medications.View;
using GalraNo.Dialogs;
using GalraNo.Epm.Shared;
using IView = GalraNo.EMR.Dialogs.Medications.View.IView;

namespace GalraNo.EMR.Dialogs.Medications.Presenter
{
    /// <summary>
    /// Acts both as the defaults presenter and as an editor presenter whose editor view is the
    /// defaults view.
    /// </summary>
    public class MedMaint_MedDefaultsPresenter : IMedMaint_MedDefaultsPresenter, IEditorPresenter
    {
        #region data members

        public const string ERROR_VALIDATION = "Validation Error";
        public const string WARNING_INIT_MEDCONCEPT_OBTADOR = "You cannot set Medication Defaults for Med Concepts of User-Defined Medications.";
        public const string WARNING_INIT_INVALID_ETC = "You cannot set Medication Defaults for an invalid ETC.";
        public const string ERROR_INVALID_QTY = "Invalid Quantity";
        public const string ERROR_INVALID_REFILLS = "Invalid Refills";
        public const string ERROR_SAVE = "Save Error";
        public const string ERROR_EDIT = "Edit Error";
        public const string SAVE_CHANGES = "Save Changes";
        public const string EDIT_OBTADOR_IS_DIRTY = "Please save or cancel the changes you have made before editing the OBTADOR.";
        public const string ERROR_EDIT_NON_OBTADOR = "You can only edit medications that are User-Defined Meds.";
        public const string COPY_MED_IS_DIRTY = "Please save or cancel the changes you have made before copying the medication.";
        public const string COPY_MED = "Copy Medication";

        protected readonly string _sEnterpriseId;
        protected readonly string _sPracticeId;
        protected readonly int _iUserId;
        private readonly IMedMaintAppController _appcontroller;
        private readonly IMedMaintMedDefaultsDescriptionView _viewDesc;
        private readonly IEditorView _viewSpecializedEditor;
        /// <summary>
        /// Both helpers stay null until Initialize assigns them through the overridable factory
        /// methods.
        /// </summary>
        protected IMedicationDefaultsDbHelper _dbMedDefaultsHelper;
        protected ISimpleSigDbHelper _dbSimpleSigHelper;

        #endregion

        #region IView stuff

        /// <summary>
        /// Read from the app controller on each access, so it reflects the controller's current
        /// rights.
        /// </summary>
        public AccessRights AccessRights
        {
            get { return _appcontroller.AccessRights; }
        }

        #endregion

        #region IEditorPresenter implementation
        public IEditorView EditorView
        {
            get { return View; }
        }

        /// <summary>
        /// Tracks only this model's modified flag; IsEditorDirty is the app controller's wider
        /// state.
        /// </summary>
        public bool IsDirty
        {
            get { return this.Model != null && this.Model.IsModified; }
        }

        /// <summary>
        /// Validates first, writes the defaults, and writes the hidden flag only for hideable
        /// models; the modified flag is cleared only after both writes succeed, so a failure leaves
        /// the model dirty.
        /// </summary>
        public void Save()
        {
            try
            {
                string sMessage;
                // Validate if it can be saved by doing a sanity check
                if (!Validate(out sMessage))
                {
                    View.ShowMessageToUser(sMessage, ERROR_VALIDATION, MessageBoxIcon.Error);
                    return;
                }

                // Save the data.
                _dbMedDefaultsHelper.WriteDefaultsToDatabase(Model.MedDefaultType, Model.Id, Model, _sEnterpriseId, _iUserId);
                if (Model.IsHideable)
                {
                    _dbMedDefaultsHelper.WriteHiddenFlagToDatabase(Model.Id, Model, _sEnterpriseId, _iUserId);                    
                }

                Model.IsModified = false;
                UpdateViewWithMedDefaultModelData();
            }
            catch (Exception exc)
            {
                string sErrMsg = exc.Message;
                if (exc.InnerException != null)
                {
                    // Appends the inner message on a new line, e.g. "Outer:" followed by the inner
                    // exception's text.
                    sErrMsg = string.Format("{0}:{1}{2}", sErrMsg, Environment.NewLine, exc.InnerException.Message);
                }
                View.ShowMessageToUser(sErrMsg, ERROR_SAVE, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Fills a new defaults object from the global defaults and copies only DAW, quantity and
        /// refills; DefaultSig and the hidden flag keep their current values. The model is marked
        /// modified, so the new default exists only after a Save.
        /// </summary>
        public void Add()
        {
            IMedicationDefaults medicationDefaults = new MedicationDefaults();
            _dbMedDefaultsHelper.SetValuesToGlobalDefaults(ref medicationDefaults);
            Model.DefaultExists = true;
            Model.DispenseAsWritten = medicationDefaults.DispenseAsWritten;
            Model.Quantity = medicationDefaults.Quantity;
            Model.Refills = medicationDefaults.Refills;
            Model.IsModified = true;
            UpdateViewWithMedDefaultModelData();
        }

        public void Delete()
        {
            // Unlike Save, this passes the practice id; the model and view are not updated here.
            _dbMedDefaultsHelper.DeleteMedicationDefaultValues(Model.MedDefaultType, Model.Id, _sEnterpriseId, _sPracticeId, _iUserId);
        }

        public void Cancel()
        {
            //do nothing
        }

        /// <summary>
        /// Refills are checked before quantity, so when both are invalid only the refills message
        /// is returned.
        /// </summary>
        public bool Validate(out string sMessage)
        {
            // Do a sanity check on the input
            if (!ValidateRefills(Model.Refills, out sMessage))
            {
                return false;
            }

            if (!ValidateQuantity(Model.Quantity, out sMessage))
            {
                return false;
            }

            return true;
        }

        private bool ValidateQuantity(string sQty, out string sErrMsg)
        {
            // The non-numeric quantity preference is read again on every validation.
            bool bAllowNonNumericQty = AllowNonNumericQty();
            return MedicationData.ValidateQuantity(sQty, bAllowNonNumericQty, out sErrMsg, true);
        }

        private bool ValidateRefills(int iValue, out string sErrMsg)
        {
            return MedicationData.ValidateRefills(iValue, out sErrMsg);
        }
        #endregion IEditorPresenter implementation

        #region IMedMaint_MedDefaultsPresenter implementation

        /// <summary>
        /// Replaceable only from this class or a subclass; it is set once by the constructor.
        /// </summary>
        public IMedMaint_EditMedDefaultModel Model { get; protected set; }

        public IMedMaintMedDefaultsView View { get; private set; }

        public void Initialize()
        {
            // The helpers are assigned before the view is built, and the first update then shows
            // the model.
            _dbMedDefaultsHelper = SetMedDefaultsDbHelper();
            _dbSimpleSigHelper = SetSimpleSigDbHelper();
            InitializeView();
            UpdateViewWithMedDefaultModelData();
        }

        #endregion IMedMaint_MedDefaultsPresenter implementation
        
        /// <summary>
        /// Only stores dependencies; no view or helper exists until Initialize runs.
        /// </summary>
        public MedMaint_MedDefaultsPresenter(IMedMaintAppController appctrl, IMedMaint_EditMedDefaultModel model, IMedMaintMedDefaultsDescriptionView viewDesc,
                                             IEditorView viewSpecializedEditor, string sEnterpriseId, string sPracticeId, int iUserId)
        {
            _sEnterpriseId = sEnterpriseId;
            _sPracticeId = sPracticeId;
            _iUserId = iUserId;
            _appcontroller = appctrl;
            _viewDesc = viewDesc;
            _viewSpecializedEditor = viewSpecializedEditor;
            Model = model;
        }

        public void RefreshAppController()
        {
            _appcontroller.RefreshEditorGui(true);
        }

        public void EditOBTADOR()
        {
            // Unsaved changes block editing before the type is checked, so non-medication types
            // with changes still get the message.
            if (IsEditorDirty)
            {
                View.ShowMessageToUser(EDIT_OBTADOR_IS_DIRTY, SAVE_CHANGES, MessageBoxIcon.Error);
                return;
            }

            if (Model.MedDefaultType != MedicationDefaultTypeEnum.MEDICATION) return;  
            	
            // The cast assumes that medication-type models are MedMaint_EditMedDefaultsModel.
            MedicationData medData = ((MedMaint_EditMedDefaultsModel)Model).Medication;
            // A non-negative Id is rejected here; only negative Ids reach the user-defined
            // medication form, e.g. Id 5 shows the error while Id -3 opens the form.
            if (Model.Id >= 0)
            {
                View.ShowMessageToUser(ERROR_EDIT_NON_OBTADOR, ERROR_EDIT, MessageBoxIcon.Error);
                return;
            }

            try
            {
                CreateUserDefinedMedForm form = new CreateUserDefinedMedForm(AccessRights, medData.NdcId, _sEnterpriseId, _iUserId, true);
                DialogResult dialogResult = form.ShowDialog();
                // The editor GUI is refreshed only when the dialog returns OK.
                if (dialogResult != DialogResult.OK) return;
                RefreshAppController();
            }
            catch (Exception exc)
            {
                string sErrMsg = string.Format("Error editing User-Defined Medication: {0}", exc.Message);
                View.ShowMessageToUser(sErrMsg, "OBTADOR Error", MessageBoxIcon.Error);
            }
        }

        public void CopyMedication()
        {
            // Unlike EditOBTADOR, the type is checked before the dirty check, so other types return
            // silently even when unsaved changes exist.
            if (Model.MedDefaultType != MedicationDefaultTypeEnum.MEDICATION) return;  
            if (IsEditorDirty)
            {
                View.ShowMessageToUser(COPY_MED_IS_DIRTY, COPY_MED, MessageBoxIcon.Error);
                return;
            }

            MedicationData medData = ((MedMaint_EditMedDefaultsModel)Model).Medication;
            try
            {
                // There is no Id check, so any medication can be copied, and nothing is refreshed
                // after the dialog whatever its result.
                CreateUserDefinedMedForm form = new CreateUserDefinedMedForm(AccessRights, medData, _sEnterpriseId, _sPracticeId, _iUserId, true);
                form.ShowDialog();
            }
            catch (Exception exc)
            {
                string sErrMsg = string.Format("Error copying medication: {0}", exc.Message);
                View.ShowMessageToUser(sErrMsg, "Copy Error", MessageBoxIcon.Error);
            }
        }

        public bool ReportMedication()
        {
            if (!AccessRights.AllowPrint)
            {
                // View is checked for null only on the denial path; the catch below uses it
                // directly.
                if (View != null)
                {
                    View.ShowMessageToUser("You do not have rights to report or print this item.", "Permission Denied",
                        MessageBoxIcon.Error);
                }
                return false;
            }

            try
            {
                // The same fixed arguments are passed by all three report methods, which differ
                // only in the report routine they call.
                modReportListings.MMRptMedicationDefaultsMst(_sEnterpriseId, "-1", -1);
                return true;
            }
            catch (Exception exc)
            {
                string sErrMsg = string.Format("Error attempting to show report: {0}", exc.Message);
                View.ShowMessageToUser(sErrMsg, "Report Error", MessageBoxIcon.Error);
                return false;
            }
        }

        public bool ReportMedConcepts()
        {
            if (!AccessRights.AllowPrint)
            {
                if (View != null)
                {
                    View.ShowMessageToUser("You do not have rights to report or print this item.", "Permission Denied",
                        MessageBoxIcon.Error);
                }
                return false;
            }

            try
            {
                modReportListings.MMRptMedConceptDefaultsMst(_sEnterpriseId, "-1", -1);
                return true;
            }
            catch (Exception exc)
            {
                string sErrMsg = string.Format("Error attempting to show report: {0}", exc.Message);
                View.ShowMessageToUser(sErrMsg, "Report Error", MessageBoxIcon.Error);
                return false;
            }
        }

        public bool ReportETCs()
        {
            if (!AccessRights.AllowPrint)
            {
                if (View != null)
                {
                    View.ShowMessageToUser("You do not have rights to report or print this item.", "Permission Denied",
                        MessageBoxIcon.Error);
                }
                return false;
            }

            try
            {
                modReportListings.MMRptEtcDefaultsMst(_sEnterpriseId, "-1", -1);
                return true;
            }
            catch (Exception exc)
            {
                string sErrMsg = string.Format("Error attempting to show report: {0}", exc.Message);
                View.ShowMessageToUser(sErrMsg, "Report Error", MessageBoxIcon.Error);
                return false;
            }
        }

        public void HiddenChanged(bool bIsHidden)
        {
            // Changes to a non-hideable model are ignored, and the view is not refreshed.
            if (!Model.IsHideable) return;

            Model.IsHidden = bIsHidden;
            UpdateViewWithMedDefaultModelData();
        }

        public void QuantityChanged(string sText)
        {
            string sErrMsg;
            // On invalid text the model keeps its previous quantity, and the refresh pushes that
            // old value back into the view.
            if (!ValidateQuantity(sText, out sErrMsg))
            {
                View.ShowMessageToUser(sErrMsg, ERROR_INVALID_QTY, MessageBoxIcon.Error);
                UpdateViewWithMedDefaultModelData();
                return;
            }

            Model.Quantity = sText;
            UpdateViewWithMedDefaultModelData();
        }

        public void RefillsChanged(int iValue)
        {
            string sErrMsg;
            // Same pattern as quantity: a rejected value leaves Model.Refills unchanged and the
            // view is reset to it.
            if (!ValidateRefills(iValue, out sErrMsg))
            {
                View.ShowMessageToUser(sErrMsg, ERROR_INVALID_REFILLS, MessageBoxIcon.Error);
                UpdateViewWithMedDefaultModelData();
                return;
            }

            Model.Refills = iValue;
            UpdateViewWithMedDefaultModelData();
        }

        /// <summary>
        /// DAW and sig changes are stored without validation.
        /// </summary>
        public void DAWChanged(bool bDAW)
        {
            Model.DispenseAsWritten = bDAW;
            UpdateViewWithMedDefaultModelData();
        }

        public void DefaultSigChanged(string s)
        {
            Model.DefaultSig = s;
            UpdateViewWithMedDefaultModelData();
        }

        public List<SigInfo> GetSIGList()
        {
            try
            {
                // A null result becomes an empty list, and a blank entry is inserted at index 0 so
                // the first choice is empty; on failure the returned list has no blank entry.
                List<SigInfo> SIGList = _dbSimpleSigHelper.GetActiveSIGList() ?? new List<SigInfo>();
                SIGList.Insert(0, new SigInfo(string.Empty, string.Empty));
                return SIGList;
            }
            catch (Exception exc)
            {
                View.ShowMessageToUser("Failed to load Sig Codes from the database. " + exc.Message, "Data Error", MessageBoxIcon.Error);
                return new List<SigInfo>();
            }
        }

        protected virtual bool AllowNonNumericQty()
        {
            var dbHelper = new SimpleDBValueLoader();
            // The preference comes from PreferenceLoader.
            bool bAllowNonNumericQty = PreferenceLoader.GetAllowNonNumericQuantityPreference();
            return bAllowNonNumericQty;
        }

        /// <summary>
        /// The app controller's dirty state, used to block edit and copy while any unsaved changes
        /// exist.
        /// </summary>
        public bool IsEditorDirty
        {
            get { return _appcontroller.IsDirty; }
        }

        /// <summary>
        /// These click handlers forward to the app controller, which owns the overall save, delete,
        /// cancel and add flow.
        /// </summary>
        public void SaveClicked()
        {
            _appcontroller.Save();
        }

        public void DeleteClicked()
        {
            _appcontroller.Delete();
        }

        public void CancelClicked()
        {
            _appcontroller.Cancel();
        }

        public void AddClicked()
        {
            _appcontroller.AddNewItems();
        }

        protected virtual IMedicationDefaultsDbHelper SetMedDefaultsDbHelper()
        {
                return MedicationDefaultsDbHelper.Instance;
        }

        protected virtual ISimpleSigDbHelper SetSimpleSigDbHelper()
        {
            return SimpleSigDbHelper.Instance;
        }

        private void UpdateViewWithMedDefaultModelData()
        {
            // The controller re-evaluates dirtiness before the view is rebound, so both see the
            // same model state.
            _appcontroller.ProcessIsDirty();
            View.ModelData = Model;
        }

        private void InitializeView()
        {
            View = CreateView();
            View.SetDescriptionView(_viewDesc);
            View.SetSpecializedEditorView(_viewSpecializedEditor);
            // A negative Id on a med concept marks it as one belonging to a user-defined
            // medication, so its editor is switched off.
            if ((Model.MedDefaultType == MedicationDefaultTypeEnum.MED_CONCEPT) && Model.Id < 0)
            {
                View.TurnOffEditor(WARNING_INIT_MEDCONCEPT_OBTADOR);
            }
            if (Model.MedDefaultType == MedicationDefaultTypeEnum.ETC)
            {
                // An ETC with no object or an empty name also switches the editor off; the editor
                // stays on for medications.
                if (Model.ETC == null || Model.ETC.Name.Equals(string.Empty))
                {
                    View.TurnOffEditor(WARNING_INIT_INVALID_ETC);
                }
            }
        }

        /// <summary>
        /// Overridable, so a subclass can supply a different view; the control is given this
        /// presenter.
        /// </summary>
        protected virtual IMedMaintMedDefaultsView CreateView()
        {
            return new EditMedDefaultsBaseControl(this);
        }
    }
}
