/*
 * Edits a medication's state and DEA regulation record. Initialize creates the view, picks the
 * database helper and loads the record, building a default one from the medication id and default
 * DEA id when none is stored. Change handlers update the model and push it back to the view, each
 * time first asking the app controller to recheck its dirty state. Save validates the DEA class,
 * sets the disable-eRx flag for a medication with a negative id, writes the record and clears the
 * modified flag.
 */
using System;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.View;

namespace GalraNo.EMR.Dialogs.Medications.Presenter
{
    public class MedMaint_StateDeaRegsPresenter : IEditorPresenter
    {
        public const string WARNING_OBTADOR_ERX_NOTALLOWED = "User-Defined Medications cannot be electronically-prescribed.  The Disable eRx flag will be set.";

        public const string ERROR_VALIDATION = "Validation Error";
        public const string ERROR_INVALID_DEA_CLASS = "The DEA Class must be a number between 1 and 5.";

        private readonly IMedMaintAppController _appcontroller;

        protected IMedMaint_StateDeaRegsModel _model;

        protected IMedMaintStateDeaRegView _view;

        protected readonly int _iUserId;

        protected readonly int _iMedId;
        protected readonly int _iDefaultDeaId;

        protected IMedStateDeaRegulationsDbHelper _dbStateDeaHelper;

        public IEditorView EditorView => _view;

        /// <summary>
        /// Reports dirty only after Initialize has loaded a model that is flagged as modified.
        /// </summary>
        public bool IsDirty => _model != null && _model.IsModified;

        /// <summary>
        /// A failed validation stops the save. A passing validation that carries the eRx warning
        /// shows that warning with an information icon and sets DisableErx before the record is
        /// written.
        /// </summary>
        public void Save()
        {
            if (!Validate(out var sValidateMessage))
            {
                _view.ShowMessageToUser(sValidateMessage, ERROR_VALIDATION, MessageBoxIcon.Hand);
                return;
            }
            if (!sValidateMessage.Equals(string.Empty) && sValidateMessage.Equals(WARNING_OBTADOR_ERX_NOTALLOWED))
            {
                _view.ShowMessageToUser(sValidateMessage, ERROR_VALIDATION, MessageBoxIcon.Asterisk);
                _model.DisableErx = true;
            }
            _dbStateDeaHelper.WriteToDatabase(_iUserId, _model);
            _model.IsModified = false;
            UpdateView();
        }

        /// <summary>
        /// Resets the flags for a new record: eRx is disabled only when the medication id is
        /// negative, fax is enabled, and the model is marked modified.
        /// </summary>
        public void Add()
        {
            if (_model != null)
            {
                _model.DisableErx = _model.MedId < 0;
                _model.DisableFax = false;
                _model.IsModified = true;
            }
            UpdateView();
        }

        public void Delete()
        {
            _dbStateDeaHelper.DeleteRecord(_model);
        }

        public void Cancel()
        {
        }

        /// <summary>
        /// Returns false only for an invalid DEA class. A negative medication id with eRx still
        /// enabled passes, but it puts the warning text in s, which Save then acts on.
        /// </summary>
        public bool Validate(out string s)
        {
            s = string.Empty;

            if (!ValidateDeaClass(_model.StateDeaId, out s))
                return false;

            if (_model.MedId < 0 && !_model.DisableErx)
            {
                s = WARNING_OBTADOR_ERX_NOTALLOWED;
            }
            return true;
        }

        public MedMaint_StateDeaRegsPresenter(IMedMaintAppController appctrl, int iUserId, int iMedId, int iDefaultDeaId)
        {
            _appcontroller = appctrl;
            _iUserId = iUserId;
            _iMedId = iMedId;
            _iDefaultDeaId = iDefaultDeaId;
        }

        /// <summary>
        /// Order matters: SetModel reads _dbStateDeaHelper, so the helper must be set before the
        /// model is loaded, and UpdateView needs both the view and the model.
        /// </summary>
        public void Initialize()
        {
            _view = CreateView();
            _dbStateDeaHelper = SetStateDeaDbHelper();
            _model = SetModel();
            UpdateView();
        }

        public void DisableErxChanged(bool bVal)
        {
            _model.DisableErx = bVal;
            UpdateView();
        }

        public void DisableFaxChanged(bool bVal)
        {
            _model.DisableFax = bVal;
            UpdateView();
        }

        /// <summary>
        /// An invalid class is not stored; the view is refreshed with the unchanged model.
        /// </summary>
        public void StateDeaClassChanged(int iVal)
        {
            if (!ValidateDeaClass(iVal, out var sMsg))
            {
                _view.ShowMessageToUser(sMsg, ERROR_VALIDATION, MessageBoxIcon.Hand);
                UpdateView();
                return;
            }
            _model.StateDeaId = iVal;
            UpdateView();
        }

        /// <summary>
        /// The controller is asked to recheck its dirty state before the view receives the model.
        /// </summary>
        private void UpdateView()
        {
            _appcontroller.ProcessIsDirty();
            _view.ModelData = _model;
        }

        private bool ValidateDeaClass(int iValue, out string sMsg)
        {
            sMsg = string.Empty;
            if (0 <= iValue && iValue <= 5)
                return true;

            sMsg = ERROR_INVALID_DEA_CLASS;
            return false;
        }

        /// <summary>
        /// These virtual factory methods let a subclass supply its own view, helper or model.
        /// </summary>
        protected virtual IMedMaintStateDeaRegView CreateView()
        {
            return new MedMaint_StateDeaRegulationsView(this);
        }

        protected virtual IMedStateDeaRegulationsDbHelper SetStateDeaDbHelper()
        {
            return MedStateDeaRegulationsDbHelper.Instance;
        }

        /// <summary>
        /// Falls back to a new record built from the medication id and the default DEA id when the
        /// helper returns null.
        /// </summary>
        protected virtual IMedMaint_StateDeaRegsModel SetModel()
        {
            var model = _dbStateDeaHelper.GetMedStateDeaRegulations(_iMedId);
            if (model == null)
            {
                model = new MedStateDeaRegulationsData(_iMedId, _iDefaultDeaId);
            }
            return model;
        }
    }
}
