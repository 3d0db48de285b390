using System;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Presenter;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    /// <summary>
    /// Standard TreeView toggles a node's expansion on left double-click; this subclass drops that
    /// message so a double-click never collapses or expands nodes.
    /// </summary>
    public class TreeViewThatDoesNotCollapseOnDblClick : TreeView
    {
        private const int WM_LBUTTONDBLCLK = 0x0203;

        /// <summary>
        /// Filtering in DefWndProc rather than WndProc still lets the managed control see the
        /// message, so double-click events reach handlers; only the native default handling is
        /// skipped.
        /// </summary>
        protected override void DefWndProc(ref Message m)
        {
            // If this is WM_LBUTTONDBLCLK, ignore it.  Otherwise, handle the
            // message normally.
            if (m.Msg == WM_LBUTTONDBLCLK)
            {
                return;
            }

            base.DefWndProc(ref m);
        }
    }

    public partial class MedMaint_StateDeaRegulationsView : UserControl, IMedMaintStateDeaRegView
    {
        #region Properties

        #region ModelData

        private IMedMaint_StateDeaRegsModel _model = null;
        public IMedMaint_StateDeaRegsModel ModelData
        {
            // Setting null clears the model but leaves the controls showing the previous values.
            set
            {
                _model = value;

                if (_model != null)
                {
                    // Writing the controls here fires their changed handlers, so the presenter
                    // receives each loaded value back as if the user had changed it.
                    SetGuiValues();
                }
            }
        }
        #endregion

        #region IsNewRecord

        public bool IsNewRecord
        {
            get
            {
                // A missing model counts as new, as does one not loaded from the database.
                if (_model == null || !_model.IsLoadedFromDb)
                {
                    return true;
                }

                return false;
            }
        }
        #endregion

        #region _presenter

        private readonly MedMaint_StateDeaRegsPresenter _presenter = null;
        #endregion

        #endregion

        #region ModalDialogPresenter Methods


        public void SaveModelData()
        {
            _presenter.Save();
        }

        /// <summary>
        /// Display some text as a message for the user
        /// </summary>
        /// <param name="sMessage">text to display for the user at runtime</param>
        /// <param name="sCaption">caption of the form</param>
        /// <param name="Image">image to appear on the form</param>
        public bool ShowMessageToUser(string sMessage, string sCaption = "", MessageBoxIcon Image = MessageBoxIcon.Hand)
        {
            MessageBox.Show(sMessage, sCaption, MessageBoxButtons.OK, Image);

            return true;
        }
        #endregion

        #region IMedMaint_DeaRegulationsView Methods

        /// <summary>
        /// Sets what controls are allowed to be enabled on the editor.
        /// </summary>
        /// <param name="bEnable">Enables or Disables controls on the editor</param>
        public void EnableEditorControls(bool bEnable)
        {
            // Requires ModelData to be set first; with a null model the MedId check throws after
            // the controls are already toggled.
            checkNoFaxing.Enabled = bEnable;
            cmbDeaClass.Enabled = bEnable;
            checkNoErx.Enabled = bEnable;

            // A negative MedId keeps the eRx checkbox disabled even when the editor is enabled.
            if (_model.MedId < 0)
            {
                checkNoErx.Enabled = false;
            }
        }


        /// <summary>
        /// Used to communicate with Mfc.NET
        /// </summary>
        /// <param name="bIsDirty">Used for marking the class as updated</param>
        public void ProcessDirtyFlag(bool bIsDirty)
        {
        }
        #endregion

        // ctors
        public MedMaint_StateDeaRegulationsView(MedMaint_StateDeaRegsPresenter presenter)
        {
            InitializeComponent();

            _presenter = presenter;

            // Items are added in the order the helper returns them, and SetGuiValues uses
            // StateDeaId as an index into this list, so that order must match the id values.
            foreach (DeaClass dc in DeaClassHelper.GetDeaClasses())
            {
                cmbDeaClass.Items.Add(dc);
            }
        }

        private void SetGuiValues()
        {
            checkNoErx.Checked = _model.DisableErx;
            checkNoFaxing.Checked = _model.DisableFax;
            // StateDeaId must lie between -1 and the item count minus one, or setting
            // SelectedIndex throws.
            cmbDeaClass.SelectedIndex = _model.StateDeaId;
        }


        private void checkNoErx_CheckedChanged(object sender, EventArgs e)
        {
            _presenter.DisableErxChanged(checkNoErx.Checked);
        }

        private void checkNoFaxing_CheckedChanged(object sender, EventArgs e)
        {
            _presenter.DisableFaxChanged(checkNoFaxing.Checked);
        }

        private void cmbDeaClass_SelectedIndexChanged(object sender, EventArgs e)
        {
            // With SelectedIndex of -1 SelectedItem is null, so there is no class to report.
            DeaClass deaClass = (DeaClass)cmbDeaClass.SelectedItem;
            if (deaClass == null)
            {
                return;
            }

            _presenter.StateDeaClassChanged(deaClass.ClassId);
        }

        private void MedMaint_StateDeaRegulationsView_Load(object sender, EventArgs e)
        {

        }



    }
}
