/*
 * Edits one alert message for a patient: a check box for the message and, when checked, a comment,
 * a bold-red flag, an acknowledgement requirement and who must acknowledge it. There are three
 * ways to start it. An existing alert is cloned and bound through EHRAlertModelBindingSource. A
 * predefined message starts with no model until it is checked. A user-defined entry gets blank
 * text and a new GUID as its message id. Each Initialize path detaches the change handlers, and
 * the Load handler re-attaches them, so values set during setup are not recorded as user edits.
 * The handlers then keep the model's ObjectStatus in step: New, Unmodified→Modified, Deleted, or
 * discarded.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.PatientInfoControl
{
    public partial class PatientAlert : UserControl
    {
        /// <summary>
        /// The model being edited; it is null until a predefined or user-defined message is
        /// checked, and null again after a New alert is unchecked. Handlers other than the
        /// check-box handler use it without a null test.
        /// </summary>
        private EHRAlertModel mEditableAlert;
        /// <summary>
        /// Passed to each model created on check, so it records whether it came from the free-form
        /// entry.
        /// </summary>
        private bool mIsUserDefined;
        /// <summary>
        /// Read by MultiColumnCheckListGrid.GetEditedAlerts; it returns the clone or the created
        /// model, not the caller's original.
        /// </summary>
        public EHRAlertModel EditedAlert
        {
            get { return mEditableAlert; }
        }

        /// <summary>
        /// Places the model at position 0 of the binding source so the designer bindings (Comment,
        /// Flag_Ind, Disruptive_Ind) show it. A null value only moves to the last item.
        /// </summary>
        private EHRAlertModel EditableAlert
        {
            set
            {
                if (value != null)
                {
                    // Replaces the blank item that AddToDataBinding's AddNew created.
                    EHRAlertModelBindingSource[0] = value;
                    EHRAlertModelBindingSource.MoveFirst();
                    return;
                }
                EHRAlertModelBindingSource.MoveLast(); 

            }
        }
        public PatientAlert()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Used for the free-form entry; the caller in the grid is a separate type, so this
        /// constructor is not reached from the grid shown.
        /// </summary>
        public PatientAlert(AlertTypeModel myalerttype,AlertsSecurity mySecurity)
        {
            InitializeComponent();
            Initialize(myalerttype,mySecurity);
        }
        public PatientAlert(AlertTypeModel myalerttype, int i,AlertsSecurity mySecurity)
        {
            InitializeComponent();
            Initialize(myalerttype, i,mySecurity);
        }
        public PatientAlert(EHRAlertModel myAlertModel, AlertTypeModel myalerttype,int i,AlertsSecurity mySecurity)
        {
            InitializeComponent();
            Initialize(myAlertModel, myalerttype, i,mySecurity);
        }
        private void Initialize(AlertTypeModel myalerttype, AlertsSecurity mySecurity)
        {
            mIsUserDefined = true;
            DisableEvents();
            chkMessageType.Text = "";
            // The upper-case GUID acts as the message id handed to the new model when the box is
            // checked.
            chkMessageType.Tag = Guid.NewGuid().ToString().ToUpper();
            txtComments.Tag = myalerttype;
            EnabledControls(mySecurity);
        }
        private void Initialize(AlertTypeModel myalerttype, int i, AlertsSecurity mySecurity)
        {
            InitControls(myalerttype,i,mySecurity);
        }
        /// <summary>
        /// Sets up a predefined message with no existing alert. The box stays unchecked, so the
        /// detail panel stays hidden until it is checked.
        /// </summary>
        private void InitControls(AlertTypeModel myalerttype, int i,AlertsSecurity mySecurity)
        {
            DisableEvents();
            chkMessageType.Text = myalerttype.Messages[i].Description;
            chkMessageType.Tag = myalerttype.Messages[i].Id;
            txtComments.Tag = myalerttype;
            EnabledControls(mySecurity);
        }

        /// <summary>
        /// Existing-alert path. The two bindings must be added before AddToDataBinding so they
        /// format the cloned values as soon as it becomes current.
        /// </summary>
        private void Initialize(EHRAlertModel myAlertModel, AlertTypeModel myalerttype, int i,AlertsSecurity mySecurity)
        {
            DisableEvents();
            chkMessageType.Text = myalerttype.Messages[i].Description;
            chkMessageType.Tag = myalerttype.Messages[i].Id;
            txtComments.Tag = myalerttype;

            // Maps Acknowledge_By onto the Provider Only radio: "P" shows as checked, and any
            // other value as unchecked. Changes write back immediately.
            var acknowledgedbinding=new Binding("Checked", EHRAlertModelBindingSource, "Acknowledge_By", true,DataSourceUpdateMode.OnPropertyChanged);
            acknowledgedbinding.Format += AcknowledgeBinding_Format;
            acknowledgedbinding.Parse += AcknowledgeBinding_Parse;
            radProvider.DataBindings.Add(acknowledgedbinding);

            // Shows the message box as checked whenever the model has a non-empty MessageTypeID.
            var checkedstatus = new Binding("Checked", EHRAlertModelBindingSource, "MessageTypeID", true,DataSourceUpdateMode.OnPropertyChanged);
            checkedstatus.Format += MessageExists_Format;
            checkedstatus.Parse += MessageExists_Parse;
            chkMessageType.DataBindings.Add(checkedstatus);
            // Edits go to the object returned by Clone, not the list entry passed in.
            mEditableAlert = myAlertModel.Clone() as EHRAlertModel;
           AddToDataBinding(mEditableAlert);
            // Set before EnabledControls so the detail panel is visible for an existing alert.
            chkMessageType.Checked = true;
            EnabledControls(mySecurity);
        }

        /// <summary>
        /// Applies the visibility, watermark and permission rules. An acknowledged alert
        /// (Acknowledgement_ByID set) or missing update permission locks the detail panel. Missing
        /// delete permission locks unchecking an existing alert. Missing add permission locks
        /// checking a message that has no alert yet.
        /// </summary>
        private void EnabledControls(AlertsSecurity mySecurity)
        {
            panel2.Visible = chkMessageType.Checked;
            panel1.Enabled = chkDisruptiveInd.Checked;
            if (mEditableAlert != null)
            {
                if (mEditableAlert.Acknowledgement_ByID != null)
                {
                    panel2.Enabled = false;
                }
                if (string.IsNullOrEmpty(mEditableAlert.Comment))
                {
                    ResetCommentsWaterMark();
                }
                else
                {
                    ClearCommentsWaterMark();
                }
                chkDisruptiveInd.Checked = mEditableAlert.Disruptive_Ind;
                panel1.Enabled = mEditableAlert.Disruptive_Ind;
                // Acknowledge_By is compared upper-cased, so "u" also selects All Users.
                if (chkDisruptiveInd.Checked && mEditableAlert.Acknowledge_By.ToUpperInvariant() == "U")
                {
                    radProvider.Checked = false;
                    radUsers.Checked = !radProvider.Checked;
                }
                if (!mySecurity.UpdatePermission)
                {
                    panel2.Enabled = false;
                }
                if (!mySecurity.DeletePermission)
                {
                    chkMessageType.Enabled = false;
                }
            }
            else
            {
                ResetCommentsWaterMark();
                if (!mySecurity.AddPermission)
                {
                    chkMessageType.Enabled = false;
                }
            }
        }
        /// <summary>
        /// Removes the designer-wired handlers; they must stay detached while setup code sets check
        /// and text values.
        /// </summary>
        private void DisableEvents()
        {
            chkDisruptiveInd.CheckedChanged -= chkDisruptiveInd_CheckedChanged;
            chkMessageType.CheckedChanged -= chkMessageType_CheckedChanged;
            chkFlagInd.CheckedChanged -= chkFlagInd_CheckedChanged;
            radProvider.CheckedChanged -= radProvider_CheckedChanged;
            txtComments.TextChanged -= txtComments_TextChanged;
        }
        /// <summary>
        /// Called only from the Load handler. Calling it while the handlers are already attached
        /// would attach each one a second time.
        /// </summary>
        private void EnableEvents()
        {
            chkMessageType.CheckedChanged += chkMessageType_CheckedChanged;
            chkDisruptiveInd.CheckedChanged += chkDisruptiveInd_CheckedChanged;
            chkFlagInd.CheckedChanged += chkFlagInd_CheckedChanged;
            radProvider.CheckedChanged += radProvider_CheckedChanged;
            txtComments.TextChanged += txtComments_TextChanged;
        }
        /// <summary>
        /// Resetting DataSource to the type discards any earlier item, and AddNew adds one blank
        /// model that EditableAlert then replaces.
        /// </summary>
        private void AddToDataBinding(EHRAlertModel myAlertModel)
        {
            EHRAlertModelBindingSource.DataSource= typeof (EHRAlertModel);
            EHRAlertModelBindingSource.AddNew();
            EditableAlert = myAlertModel;
        }
        /// <summary>
        /// "P" means provider only; any other string, "U" included, leaves the Provider radio
        /// unchecked.
        /// </summary>
        private void AcknowledgeBinding_Format(object sender, ConvertEventArgs e)
        {
            if ((string)e.Value == "P")
            {
                e.Value = true;
            }
            else
            {
                e.Value = false;
            }
        }
        /// <summary>
        /// The Provider radio being unchecked is stored as "U".
        /// </summary>
        private void AcknowledgeBinding_Parse(object sender, ConvertEventArgs e)
        {
            if ((bool)e.Value)
            {
                e.Value = "P";
            }
            else
            {
                e.Value = "U";
            }
        }
        /// <summary>
        /// The value is written by hand only for new alerts; saved ones get it from the Parse handler on
        /// the binding.
        /// </summary>
        private void radProvider_CheckedChanged(object sender, EventArgs e)
        {
            UpdateStatusFlag();
            radUsers.Checked = !radProvider.Checked;
            if (mEditableAlert.ObjectStatus == EHRAlertModel.EHRAlertStatusFlag.New)
            {
                mEditableAlert.Acknowledge_By = radUsers.Checked ? "U" : "P";
            }
        }
        /// <summary>
        /// The message counts as selected when MessageTypeID is not the empty string.
        /// </summary>
        private void MessageExists_Format(object sender, ConvertEventArgs e)
        {
            if ((string)e.Value != string.Empty)
            {
                e.Value = true;
            }
            else
            {
                e.Value = false;
            }
        }
        /// <summary>
        /// Checking writes the message id kept in chkMessageType.Tag; unchecking clears it to an
        /// empty string.
        /// </summary>
        private void MessageExists_Parse(object sender, ConvertEventArgs e)
        {
            if ((bool)e.Value)
            {
                e.Value = chkMessageType.Tag;
            }
            else
            {
                e.Value = string.Empty;
            }
        }
        /// <summary>
        /// The font shows the selection: bold when checked, regular when unchecked.
        /// </summary>
        private void chkMessageType_CheckedChanged(object sender, EventArgs e)
        {
            Font currentFont = chkMessageType.Font;
            if (chkMessageType.Checked)
            {
                chkMessageType.Font = new Font(currentFont.FontFamily, currentFont.Size, FontStyle.Bold);
                // First check of a predefined or user-defined message creates the model from the
                // alert type in txtComments.Tag and the message id in chkMessageType.Tag, then
                // binds it.
                if (mEditableAlert == null)
                {
                    if (txtComments.Tag is AlertTypeModel)
                    {
                        mEditableAlert = new EHRAlertModel((AlertTypeModel) txtComments.Tag,
                                                           chkMessageType.Tag.ToString());
                        mEditableAlert.IsUserDefined = mIsUserDefined;
                        AddToDataBinding(mEditableAlert);
                    }
                }
                else if (mEditableAlert.ObjectStatus == EHRAlertModel.EHRAlertStatusFlag.Deleted)
                {
                    // Re-checking an alert marked Deleted restores it as Modified. Handlers are
                    // detached so the checks below do not re-enter this method.
                    DisableEvents();
                    mEditableAlert.ObjectStatus = EHRAlertModel.EHRAlertStatusFlag.Modified;
                    mEditableAlert.Clear();
                    // Puts the check back after Clear, while handlers are still detached.
                    chkMessageType.Checked = true; 
                    EnableEvents();
                }
            }
            else
            {
                chkMessageType.Font = new Font(currentFont.FontFamily, currentFont.Size, FontStyle.Regular);
                // Unchecking a New alert discards it, so GetEditedAlerts skips it. A saved alert
                // is kept and marked Deleted instead.
                if (mEditableAlert.ObjectStatus == EHRAlertModel.EHRAlertStatusFlag.New)
                {
                    mEditableAlert = null;
                }
                else
                {
                    mEditableAlert.ObjectStatus = EHRAlertModel.EHRAlertStatusFlag.Deleted;
                }
            }
            panel2.Visible = chkMessageType.Checked;
            ResetCommentsWaterMark();
  }
        /// <summary>
        /// Only Unmodified moves to Modified. New and Deleted keep their status, so a new alert is
        /// still sent as new after it is edited.
        /// </summary>
        private void UpdateStatusFlag()
        {
            if (mEditableAlert.ObjectStatus == EHRAlertModel.EHRAlertStatusFlag.Unmodified)
                mEditableAlert.ObjectStatus = EHRAlertModel.EHRAlertStatusFlag.Modified;
        }

        /// <summary>
        /// Enables the acknowledgement choice only while acknowledgement is required, and copies
        /// the flag into the model.
        /// </summary>
        private void chkDisruptiveInd_CheckedChanged(object sender, EventArgs e)
        {
            UpdateStatusFlag();
            if (chkDisruptiveInd.Checked)
            {
                panel1.Enabled = chkDisruptiveInd.Checked;
                radUsers.Checked = !radProvider.Checked;
            }
            else
            {
                panel1.Enabled = chkDisruptiveInd.Checked;
            }
            mEditableAlert.Disruptive_Ind = chkDisruptiveInd.Checked;
        }
        /// <summary>
        /// Shows the "Enter Comments" label over an empty comment box, only while the box itself is
        /// visible. A box with text is left unchanged.
        /// </summary>
        private void ResetCommentsWaterMark()
        {
            if (txtComments.Text == string.Empty)
            {
                lblwatermark.Visible = txtComments.Visible;
                txtComments.SendToBack();
                lblwatermark.BringToFront();
            }
        }

        /// <summary>
        /// Hides the watermark only while the comment is still empty, so typing can start without
        /// the label covering the box.
        /// </summary>
        private void ClearCommentsWaterMark()
        {
            if (txtComments.Text == string.Empty)
            {
                lblwatermark.Visible=false;
            }
        }

        private void txtComments_Enter(object sender, EventArgs e)
        {
            ClearCommentsWaterMark();
        }

        private void chkFlagInd_CheckedChanged(object sender, EventArgs e)
        {
            UpdateStatusFlag();
            mEditableAlert.Flag_Ind = chkFlagInd.Checked; 
        }

        private void txtComments_TextChanged(object sender, EventArgs e)
        {
            UpdateStatusFlag();
            mEditableAlert.Comment = txtComments.Text;
        }

        /// <summary>
        /// Shared by the box and the watermark label. A click on the label also moves focus into
        /// the comment box.
        /// </summary>
        private void txtComments_Click(object sender, EventArgs e)
        { 
            ClearCommentsWaterMark();
            if (sender is Label)
            {
                txtComments.Focus();
            }
        }

        private void txtComments_Leave(object sender, EventArgs e)
        {
            ResetCommentsWaterMark();
        }

        /// <summary>
        /// Re-attaches the change handlers once setup is complete, so only later user changes
        /// update the model and its status.
        /// </summary>
        private void PatientAlert_Load(object sender, EventArgs e)
        {
            EnableEvents();
        }
    }
}
