/*
 * Runs a modal dialog for adding or editing one alert message. It fills a type drop-down from the
 * supplied alert types, seeds a working AlertMessagesModel, and writes the chosen type and trimmed
 * description into that model as the user edits. The constructor detaches the change handlers
 * while it loads the controls and reattaches them afterwards, so loading does not count as an
 * edit. Save & Close stays disabled until a change leaves a non-blank description. The caller
 * reads EditableAlertMessage once the dialog returns.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Utilities;

namespace GalraNo.EMR.PatientInfoControl
{
    public partial class EditAlert : Form
    {
        #region member Varaiables

        private bool mIsDirty;

        private List<AlertTypeModel> mAlertTypes;

        private AlertMessagesModel mEditableAlertMessage;

        #endregion

        #region properties

        public List<AlertTypeModel> AlertTypes
        {
            set
            {
                // A null list is ignored and leaves the combo's previous source in place.
                // Otherwise the combo shows each Description, and SelectedValue returns the
                // matching Id.
                if (value != null)
                {
                    mAlertTypes = value;
                    cboAlertTypes.DisplayMember = "Description";

                    cboAlertTypes.ValueMember = "Id";

                    cboAlertTypes.DataSource = new BindingSource(mAlertTypes, null);
                }
            }
        }

        public AlertMessagesModel EditableAlertMessage
        {
            // The working model the dialog edited; read it after the dialog returns Yes.
            get { return mEditableAlertMessage; }
        }

        #endregion

        #region methods

        private void AddToDataBinding(AlertMessagesModel myAlertMessageModel)
        {
        }

        private void SetAlertTypeComboBox(List<AlertTypeModel> alerttypes)
        {
            // Removes the entry with an empty id from the list.
            List<AlertTypeModel> alertTypesList = alerttypes.Where(alert => alert.Id != Guid.Empty.ToString()).ToList();
            AlertTypes = alertTypesList;
        }

        #endregion

        #region constructor

        public EditAlert(List<AlertTypeModel> alerttypes, AlertMessagesModel alertmessage, bool IsEditMode)
        {
            InitializeComponent();

            if (!IsEditMode)
            {
                Text = "Add Alert";
            }

            // Handlers are detached before the combo is bound and filled. Binding, setting
            // SelectedValue and assigning text would otherwise raise SelectedIndexChanged and
            // TextChanged, which mark the form dirty and write into mEditableAlertMessage before
            // it is created.
            DisableEvents();

            SetAlertTypeComboBox(alerttypes);

            if (alertmessage == null)
            {
                mEditableAlertMessage = new AlertMessagesModel();
                // A new alert takes the type selected after binding, so the filtered type list
                // must be non-empty for SelectedValue to exist.
                mEditableAlertMessage.AlertTypeID = cboAlertTypes.SelectedValue.ToString();
            }
            else
            {
                mEditableAlertMessage = alertmessage.Clone() as AlertMessagesModel;
                cboAlertTypes.SelectedValue = mEditableAlertMessage.AlertTypeID;
                txtAlertMessage.Text = mEditableAlertMessage.Description;
            }

            VisualStyles.SetButtonAppearance(this.ultraToolbarsManager1.Appearance);
            VisualStyles.SpaceToolbarButtons(this.ultraToolbarsManager1.Toolbars[0]);

            this.ultraToolbarsManager1.ToolbarSettings.AllowCustomize = Infragistics.Win.DefaultableBoolean.False;
            // mIsDirty is still false here, so the toolbar Save & Close starts disabled, matching
            // btnOK, which the designer creates disabled.
            this.ultraToolbarsManager1.Toolbars[0].Tools["Save  Close"].SharedProps.Enabled = mIsDirty;

            EnableEvents();
        }

        #endregion

        #region Private methods


        private void DisableEvents()
        {
            this.txtAlertMessage.TextChanged -= new EventHandler(this.txtAlertMessage_TextChanged);
            cboAlertTypes.SelectedIndexChanged -= new EventHandler(cboAlertTypes_SelectedIndexChanged);
        }

        private void EnableEvents()
        {
            this.txtAlertMessage.TextChanged += new EventHandler(this.txtAlertMessage_TextChanged);
            cboAlertTypes.SelectedIndexChanged += new EventHandler(cboAlertTypes_SelectedIndexChanged);
        }

        private void AskToSaveChanges()
        {
            DialogResult saveChgs = MessageBox.Show("Do you want to save the changes?", "Alert", MessageBoxButtons.YesNo);

            // Only Yes is written to DialogResult; answering No leaves DialogResult as it was.
            if (saveChgs == DialogResult.Yes)
            {
                DialogResult = saveChgs;
            }
        }

        #endregion

        #region Events

        private void btnCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Yes;
        }

        private void OnClose(object sender, FormClosingEventArgs e)
        {
        }

        private void ResetSelectedAlertBinding()
        {
        }

        private void DisableControls()
        {
            txtAlertMessage.Text = "";
            txtComments.Text = "";
            txtAlertMessage.ReadOnly = true;
            txtComments.ReadOnly = true;
        }

        private void EnableControls()
        {
            txtComments.ReadOnly = false;
        }

        #endregion event
        
        /// <summary>
        /// Any edit to the comment enables saving, even when it leaves the comment blank, provided
        /// the description is not blank.
        /// </summary>
        private void txtComments_TextChanged(object sender, EventArgs e)
        {
            mIsDirty = true;
            if (txtAlertMessage.Text.Trim() == string.Empty)
            {
                mIsDirty = false;
            }
            btnOK.Enabled = mIsDirty;
            this.ultraToolbarsManager1.Toolbars[0].Tools["Save  Close"].SharedProps.Enabled = mIsDirty;
        }

        private void txtAlertMessage_TextChanged(object sender, EventArgs e)
        {
            // Any edit makes the form dirty unless the trimmed description is empty. For example,
            // "  " disables Save while "Fall" enables it. The button and the toolbar tool are both
            // updated so they stay in step.
            mIsDirty = true;
            if (txtAlertMessage.Text.Trim() == string.Empty)
            {
                mIsDirty = false;
            }
            btnOK.Enabled = mIsDirty;
            this.ultraToolbarsManager1.Toolbars[0].Tools["Save  Close"].SharedProps.Enabled = mIsDirty;
            // The trimmed text is copied into the model on each change, even when it is blank;
            // typing "Fall " stores "Fall".
            mEditableAlertMessage.Description = txtAlertMessage.Text.Trim();
        }
        
        private void cboAlertTypes_SelectedIndexChanged(object sender, EventArgs e)
        {
            mIsDirty = true;

            if (txtAlertMessage.Text.Trim() == string.Empty)
            {
                mIsDirty = false;
            }

            btnOK.Enabled = mIsDirty;
            this.ultraToolbarsManager1.Toolbars[0].Tools["Save  Close"].SharedProps.Enabled = mIsDirty;

            // The stored type is the combo's value member, the alert type Id, as a string.
            mEditableAlertMessage.AlertTypeID = cboAlertTypes.SelectedValue.ToString();
        }

        private void ultraToolbarsManager1_ToolClick(object sender, Infragistics.Win.UltraWinToolbars.ToolClickEventArgs e)
        {
            // The keys must match the tool keys built in the designer, including the double space
            // in "Save  Close". Toolbar clicks go through PerformClick so they end in the same
            // handlers as the buttons.
            switch (e.Tool.Key)
            {
                case "Save  Close":
                    btnOK.PerformClick();
                    break;
                case "Cancel":
                    btnCancel.PerformClick();
                    break;
            }
        }
    }
}
