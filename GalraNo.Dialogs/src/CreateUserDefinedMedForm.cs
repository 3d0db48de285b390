/*
 * Dialog that adds, copies or modifies a user defined medication together with its prescribing
 * defaults and state DEA settings. Every constructor runs the base one, and the Add-mode
 * constructor, which Copy and Modify both chain to with MedAdd true, fills the form, route, DEA
 * class and SIG lists. Copy and Modify then load a UserDefinedMedication into the controls through
 * SetupControlsFromObtadorData. The Load handler enforces access rights, and the name text boxes
 * enable OK only while both hold non-blank text. On OK, btnOK_Click rebuilds a medication from the
 * controls, saves it with RunOBTADORSp, then writes defaults and state DEA data keyed by the MedId
 * the saved medication carries.
 */
#region Using

using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Data.Medication.Sig;

#endregion Using

namespace GalraNo.Dialogs
{
    public class CreateUserDefinedMedForm : Form
    {
        #region Class Properties

        /// <summary>
        /// Backing values that the Shown handler copies into the name text boxes, so a name set
        /// through BrandName before the dialog is shown appears once it opens.
        /// </summary>
        private string _brandName = String.Empty;
        private string _genericName = String.Empty;
        /// <summary>
        /// The getter reads the text box while the setter writes only the backing field, so reading
        /// right after a set returns the old text until Shown has run.
        /// </summary>
        public string BrandName { get { return tbBrandName.Text; } set { _brandName = value; } }
        public string GenericName { get { return tbGenericName.Text; } set { _genericName = value; } }
        private string _UDMID = String.Empty; 
        /// <summary>
        /// Empty until btnOK_Click has run RunOBTADORSp. After that it holds the id that call left on
        /// the medication.
        /// </summary>
        public string OBTADOR_ID { get { return _UDMID; } }
        /// <summary>
        /// Null in Add and Copy mode, and the id being edited in Modify mode; btnOK_Click passes it
        /// as ObtadorId so the save knows which record to change.
        /// </summary>
        private readonly String _NdcId;
        private readonly AccessRights _AccessRights;
        /// <summary>
        /// Chosen once in the constructors and used by both the Load rights checks and the
        /// btnOK_Click rights switch and save.
        /// </summary>
        private readonly OBTADORAction ActionFlag;
        private readonly string _sEnterpriseId;
        private readonly int _iUserId;
        /// <summary>
        /// Cached SIG list, fetched once so switching between codes and descriptions only rebinds
        /// the combo.
        /// </summary>
        private List<SigInfo> sigList;
        /// <summary>
        /// The control whose no-rights tooltip is currently shown by the MouseMove handler, or null
        /// when none is.
        /// </summary>
        private Control _currentToolTipControl;

        #endregion

        #region Constructor
        /// <summary>
        /// Base constructor for every mode: it starts in Add mode with no stored id, and a null
        /// rights object makes the Load and OK handlers skip all rights checks.
        /// </summary>
        public CreateUserDefinedMedForm(string sEnterpriseId = "-1", int iUserId = 0, AccessRights rights = null)
        {
            InitializeComponent();
            _AccessRights = rights;
            ActionFlag = OBTADORAction.Add;
            _NdcId = null;
            _sEnterpriseId = sEnterpriseId;
            _iUserId = iUserId;
        }
        #endregion

        #region Constructor for opening Add mode

        /// <summary>
        /// Passes null rights, so this dialog never shows access-denied messages.
        /// </summary>
        public CreateUserDefinedMedForm(Boolean MedAdd)
            : this(null, MedAdd)
        {
        }

        public CreateUserDefinedMedForm(AccessRights rights, Boolean MedAdd, string sEnterpriseId = "-1", int iUserId = 0, bool bShowHideOption = false)
            : this(sEnterpriseId, iUserId, rights)
        {
            // With MedAdd false the combo lists stay empty; SetupForDataLoader performs the same
            // loading later.
            if (MedAdd)
            {
                btnNext.Visible = false;
                LoadForm();
                LoadRoute();
                LoadDEAClass();
                LoadSig();
                btnOK.Text = "Add";
                chkHide.Visible = bShowHideOption;
            }
        }

        #endregion

        #region Constructor for opening Copy mode

        public CreateUserDefinedMedForm(AccessRights rights, MedicationData medDataSource, string sEnterpriseId, string sPracticeId, int iUserId, bool bShowHideOption = false)
            : this(rights, true, sEnterpriseId, iUserId, bShowHideOption)
        {
            ActionFlag = OBTADORAction.Add;
            btnOK.Text = "Copy";
            this.Text = "Copy Medication to User Defined Medication";
            tbBrandName.Enabled = true;
            tbGenericName.Enabled = true;
            tbStrength.Enabled = true;

            // The copy is built from an existing medication but saved in Add mode, since _NdcId
            // stays null.
            var Obtador = new UserDefinedMedication(medDataSource, sEnterpriseId, sPracticeId, iUserId);
            SetupControlsFromObtadorData(Obtador);
        }

        #endregion

        #region Constructor for opening Modify mode

        public CreateUserDefinedMedForm(AccessRights rights, string sNdcId, string sEnterpriseId, int iUserId, bool bShowHideOption = false)
            : this(rights, true, sEnterpriseId, iUserId, bShowHideOption)
        {
            var Obtador = UserDefinedMedDbHelper.Instance.GetObtadorFromNdcId(sNdcId, sEnterpriseId);
            // When no record matches, the form stays in Add mode with empty controls, so OK would
            // add a new medication instead of changing one.
            if (Obtador == null)
            {
                return;
            }

            ActionFlag = OBTADORAction.Modify;
            btnOK.Text = "Save";
            this.Text = "Modify User Defined Medication";
            tbBrandName.Enabled = false;
            tbGenericName.Enabled = false;
            tbStrength.Enabled = false;
            tbOBTADOR.Text = sNdcId;
            // Stored so btnOK_Click sends this id with the save and the record is updated instead
            // of inserted.
            _NdcId = sNdcId;

            SetupControlsFromObtadorData(Obtador);
        }
        #endregion

        #region Setup Form From OBTADOR Data

        /// <summary>
        /// Sets the backing name fields as well as the text boxes, because the Shown handler writes
        /// the backing fields back into the text boxes.
        /// </summary>
        private void SetupControlsFromObtadorData(UserDefinedMedication Obtador)
        {
            _brandName = Obtador.BrandName;
            tbBrandName.Text = Obtador.BrandName;
            _genericName = Obtador.GenericName;
            tbGenericName.Text = Obtador.GenericName;
            // FindString returns -1 when no item starts with the stored text, and index -1 leaves
            // the combo with no selection.
            cmbForms.SelectedIndex = cmbForms.FindString(Obtador.DoseFormInter);
            cmbRoute.SelectedIndex = cmbRoute.FindString(Obtador.RouteDesc);

            if (Obtador.MedDefaults.GenericOkInd)
            {
                rbGenOKYes.Checked = true;
            }
            else
            {
                rbGenOKNo.Checked = true;
            }

            // 'F' marks prescription only; any other class id is shown as over the counter, the
            // same codes btnOK_Click writes back.
            if (Obtador.MedClassId.ToString().ToUpper().Equals("F"))
            {
                rbRxOnly.Checked = true;
            }
            else
            {
                rbOTC.Checked = true;
            }

            // '2' is shown as single source and '1' as multiple; null or any other code falls back
            // to Unspecified, which btnOK_Click saves as null.
            char? gsi = Obtador.GenericIndicator;

            if (gsi == null)
            {
                rbUnspecified.Checked = true;
            }
            else if (gsi.Value.Equals('2'))
            {
                rbSingleSource.Checked = true;
            }
            else if (gsi.Value.Equals('1'))
            {
                rbMultipleSource.Checked = true;
            }
            else
            {
                rbUnspecified.Checked = true;
            }

            tbStrength.Text = Obtador.Dose;

            txtQty.Text = Obtador.MedDefaults.Quantity;

            numRefills.Value = Obtador.MedDefaults.Refills;
            cmbSIG.Text = Obtador.MedDefaults.DefaultSig;

            int deacode;
            // The DEA id is used directly as a list index, so the DEA class list must be ordered
            // by class id. A '3' gives index 3, while a non-digit fails to parse and leaves 0.
            int.TryParse(Obtador.DeaId.ToString(), out deacode);
            cmbDEAClass.SelectedIndex = deacode;

            // Without stored state settings, the first state DEA class is selected and faxing
            // stays allowed.
            if (Obtador.StateDeaSettings != null)
            {
                cmbStateDeaClass.SelectedIndex = Obtador.StateDeaSettings.StateDeaId;
                checkNoFaxing.Checked = Obtador.StateDeaSettings.DisableFax;
            }
            else
            {
                cmbStateDeaClass.SelectedIndex = 0;
                checkNoFaxing.Checked = false;
            }

            chkHide.Checked = (Obtador.DeleteInd.Equals('Y'));
        }

        #endregion

        #region Forms Events

        private void CreateUserDefinedMedForm_Shown(object sender, EventArgs e)
        {
            tbBrandName.Text = _brandName;
            tbGenericName.Text = _genericName;
        }

        /// <summary>
        /// Loads the lists without a constructor, selecting code mode first so the SIG combo is
        /// bound showing SIG keys.
        /// </summary>
        public void SetupForDataLoader()
        {
            rbCode.Checked = true;
            btnNext.Visible = false;
            LoadForm();
            LoadRoute();
            LoadDEAClass();
            LoadSig();
            btnOK.Text = "Add";
        }

        #endregion

        #region cmb Loaders

        /// <summary>
        /// A null table leaves the form combo unbound, which means btnOK_Click later finds no
        /// SelectedValue and sends no DoseFormId.
        /// </summary>
        private void LoadForm()
        {
            DataTable DT = UserDefinedMedDbHelper.Instance.GetForms();
            if (DT != null)
            {
                cmbForms.DataSource = DT;
                cmbForms.DisplayMember = "dose_form_inter";
                cmbForms.ValueMember = "dose_form_id";
            }
        }

        private void LoadRoute()
        {
            ArrayList RouteList = UserDefinedMedDbHelper.Instance.GetRoutes();
            cmbRoute.DataSource = RouteList;
        }

        /// <summary>
        /// Code mode shows the SIG key and makes the description the value, and description mode
        /// swaps the two, so SelectedValue always holds the member the other mode displays.
        /// </summary>
        private void LoadSig()
        {
            if (sigList == null)
            {
                sigList = GetSIGList();
            }

            cmbSIG.DataSource = sigList;
            if (rbCode.Checked)
            {
                cmbSIG.DisplayMember = "SigKey";
                cmbSIG.ValueMember = "SigDesc";
            }
            else
            {
                cmbSIG.DisplayMember = "SigDesc";
                cmbSIG.ValueMember = "SigKey";
            }
        }

        /// <summary>
        /// A null result from the database becomes an empty list, so the combo always holds at
        /// least the blank first entry, which lets a medication have no default SIG.
        /// </summary>
        private List<SigInfo> GetSIGList()
        {
            try
            {
                var sigList = SimpleSigDbHelper.Instance.GetActiveSIGList() ?? new List<SigInfo>();
                sigList.Insert(0, new SigInfo("", ""));     //empty SIG to list start
                cmbSIG.DropDownWidth = cmbSIG.Width;        //set dropdownlist to the same width as control
                return sigList;
            }
            catch (Exception ex)
            {
                throw new Exception("OBTADORDbHelper.GetSIGCodes - Failed to Sig Codes routes from the sig_mstr table.", ex);
            }
        }

        private void LoadDEAClass()
        {
            List<DeaClass> classes = DeaClassHelper.GetDeaClasses();

            cmbDEAClass.DataSource = classes;
            cmbStateDeaClass.DataSource = new List<DeaClass>(classes); // separate list so both combos select independently
        }

        #endregion

        #region Quantity Validation
        /// <summary>
        /// Validate that the quantity is a numeric or non-numeric value.  Based on the preference to allow non-numeric quantity.
        /// If the quatity text is not a valid number or non-number then it will give the error Message 
        /// </summary>
        /// <param name="sQty">(string) Quantity</param>
        /// <param name="sErrorMsg">(out string) Contains any Error Message text if the quantity contains non-numeric and non-number value.</param>
        /// <returns>True = valid, False = invalid</returns>
        private bool ValidateQuantity(string sQty, out string sErrorMsg)
        {
            // The preference is read on every call, so a change takes effect at the next OK click.
            bool bAllowNonNumericQty = PreferenceLoader.GetAllowNonNumericQuantityPreference();
            return MedicationData.ValidateQuantity(sQty, bAllowNonNumericQty, out sErrorMsg, true);
        }
        #endregion

        #region Event handling

        /// <summary>
        /// The value is saved before LoadSig swaps the display and value members. For example,
        /// switching from codes to descriptions captures the description, which is the text now
        /// displayed and is put back as the selected text.
        /// </summary>
        private void rbCode_CheckedChanged(object sender, EventArgs e)
        {
            string SIGCode = string.Empty;

            if (cmbSIG.SelectedValue != null)
            {
                SIGCode = cmbSIG.SelectedValue.ToString();
            }

            LoadSig();

            if (!string.IsNullOrEmpty(SIGCode))
            {
                cmbSIG.SelectedText = SIGCode;
            }
        }

        /// <summary>
        /// Works in a fixed order: rights check, building the medication, saving it, then the
        /// defaults and state DEA data, which need the MedId that the save leaves on the
        /// medication.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            #region Rights checks

            //check user rights
            if (_AccessRights != null)
            {
                // Failing any check aborts and closes the dialog before anything is written.
                switch (ActionFlag)
                {
                    case OBTADORAction.Add:
                        if (!_AccessRights.AllowAdd)
                        {
                            MessageBox.Show("You do not have rights to add User-Defined Medications.", "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Warning);

                            DialogResult = DialogResult.Abort;
                            Close();
                            return;
                        }
                        break;

                    case OBTADORAction.Modify:
                        if (!_AccessRights.AllowUpdate)
                        {
                            MessageBox.Show("You do not have rights to update User-Defined Medications.", "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Warning);

                            DialogResult = DialogResult.Abort;
                            Close();
                            return;
                        }
                        break;

                    case OBTADORAction.Delete:
                        if (!_AccessRights.AllowDelete)
                        {
                            MessageBox.Show("You do not have rights to delete User-Defined Medications.", "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Warning);

                            DialogResult = DialogResult.Abort;
                            Close();
                            return;
                        }
                        break;
                }
            }
            #endregion

            // ObtadorId is null for Add and Copy, and the stored id for Modify.
            var Obtador = new UserDefinedMedication
            {
                ObtadorId = _NdcId
                , BrandName = tbBrandName.Text
                , GenericName = tbGenericName.Text
                , RouteDesc = cmbRoute.Text
                , DoseFormInter = cmbForms.Text
            };

            if (cmbForms.SelectedValue != null)
            {
                Obtador.DoseFormId = cmbForms.SelectedValue.ToString();
            }

            // 'F' for prescription only and 'O' for over the counter, matching what
            // SetupControlsFromObtadorData reads back.
            Obtador.MedClassId = (rbRxOnly.Checked ? 'F' : 'O');

            if (rbSingleSource.Checked)
            {
                Obtador.GenericIndicator = '2';
            }
            else if (rbMultipleSource.Checked)
            {
                Obtador.GenericIndicator = '1';
            }
            else
            {
                Obtador.GenericIndicator = null;
            }

            Obtador.Dose = tbStrength.Text;

            //
            // DEA class
            //
            try
            {
                // A null SelectedItem throws on ClassId and sends control to the catch, which
                // falls back to the selected index.
                var @class = (DeaClass)cmbDEAClass.SelectedItem;
                char deaid;
                // char.TryParse accepts exactly one character, so class id 3 gives '3' while a
                // two-digit id such as 12 fails and is stored as '0'.
                if (!char.TryParse(@class.ClassId.ToString(CultureInfo.InvariantCulture), out deaid))
                {
                    deaid = '0';
                }
                Obtador.DeaId = deaid;
            }
            catch
            {
                char deaid;
                // No selection gives index -1, whose text "-1" has two characters, so the DEA id
                // becomes '0'.
                if (!char.TryParse(cmbDEAClass.SelectedIndex.ToString(CultureInfo.InvariantCulture), out deaid))
                {
                    deaid = '0';
                }
                Obtador.DeaId = deaid;
            }

            Obtador.DeleteInd = (chkHide.Checked ? 'Y' : 'N');

            // RunOBTADORSp must come before everything that uses MedId and ObtadorId, because both are
            // read from the medication after this call.
            UserDefinedMedDbHelper.Instance.RunOBTADORSp(Obtador, ActionFlag, _iUserId);
            // Exposed through OBTADOR_ID so the caller can read the id after the dialog closes.
            _UDMID = Obtador.ObtadorId;

            // update defaults
            var defaults = new MedicationDefaults
            {
                DefaultSig = cmbSIG.Text,
                DispenseAsWritten = rbGenOKNo.Checked
            };

            string sErrorMsg;
            // This check runs only after the medication has been saved, so an invalid quantity
            // shows the message and leaves the dialog open with the medication already written but
            // no defaults.
            if (!ValidateQuantity(txtQty.Text, out sErrorMsg))
            {
                MessageBox.Show(sErrorMsg, "Invalid Data", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            defaults.Quantity = txtQty.Text;

            try
            {
                // Any conversion failure stores zero refills instead of stopping the save.
                defaults.Refills = Convert.ToInt32(numRefills.Value);
            }
            catch (Exception)
            {
                defaults.Refills = 0;
            }

            // Without a MedId no defaults can be keyed, so the click stops here with an exception
            // after the medication save.
            if (Obtador.MedId == null)
                throw new Exception("Cannot get MedId for OBTADOR.");

            MedicationDefaultsDbHelper.Instance.WriteDefaultsToDatabase(MedicationDefaultTypeEnum.USER_DEFINED, (int)Obtador.MedId, defaults, _sEnterpriseId, _iUserId);

            // The second argument is passed as 0, DisableErx is always set to true, and only the
            // fax setting and state class come from the form.
            var medSIgDeaData = new MedStateDeaRegulationsData((int)Obtador.MedId, 0)
            {
                DisableErx = true,
                DisableFax = checkNoFaxing.Checked,
                StateDeaId = ((DeaClass)cmbStateDeaClass.SelectedItem).ClassId
            };

            MedStateDeaRegulationsDbHelper.Instance.WriteToDatabase(_iUserId, medSIgDeaData);

            DialogResult = DialogResult.OK;
            Close();
        }

        private void tbBrandName_TextChanged(object sender, EventArgs e)
        {
            // Both names must contain non-whitespace text; btnOK starts disabled in the designer,
            // so this handler and the generic name handler are the only places that enable it.
            if (tbBrandName.Text.Trim().Length > 0 && tbGenericName.Text.Trim().Length > 0)
            {
                btnOK.Enabled = true;
            }
            else
            {
                btnOK.Enabled = false;
            }
        }

        private void tbGenericName_TextChanged(object sender, EventArgs e)
        {
            if (tbBrandName.Text.Trim().Length > 0 && tbGenericName.Text.Trim().Length > 0)
            {
                btnOK.Enabled = true;
            }
            else
            {
                btnOK.Enabled = false;
            }
        }

        /// <summary>
        /// The three checks run one after another without returning, so a user lacking several
        /// rights can see more than one message.
        /// </summary>
        private void CreateUserDefinedMedForm_Load(object sender, EventArgs e)
        {
            //check user rights
            if (_AccessRights != null && !(_AccessRights.AllowView))
            {
                //hide all controls on the form
                foreach (Control control in Controls)
                {
                    control.Visible = false;
                }

                MessageBox.Show("You do not have rights to view this information.", "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Warning);

                DialogResult = DialogResult.Abort;
                Close();
            }

            //check add rights
            if (ActionFlag == OBTADORAction.Add && _AccessRights != null && !(_AccessRights.AllowAdd))
            {
                //disable all controls on the form
                foreach (Control control in Controls)
                {
                    control.Enabled = false;
                }

                MessageBox.Show("You do not have rights to add User-Defined Medications.", "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Warning);

                DialogResult = DialogResult.Abort;
                Close();
            }

            //check update rights
            if (ActionFlag == OBTADORAction.Modify && _AccessRights != null && !(_AccessRights.AllowUpdate))
            {
                var noRightsTip = "You do not have rights to update User-Defined Medications.";

                //disable any control except the cancel button, and show a "no rights" tooltip
                foreach (Control control in Controls)
                {
                    // Cancel stays enabled so the user can still leave a form whose other controls
                    // are locked.
                    if (!control.Equals(btnCancel) && !control.Equals(toolTip1))
                    {
                        control.Enabled = false;
                    }

                    // Every control, Cancel included, gets the no-rights tooltip that the
                    // MouseMove handler later shows for disabled ones.
                    toolTip1.SetToolTip(control, noRightsTip);
                }
            }
        }

        /// <summary>
        /// Shows a disabled child's tooltip once, at the child's centre: a 100 by 20 control gets
        /// the text at offset 50, 10. It is shown again only after the pointer reaches a spot with
        /// no child and the field is reset.
        /// </summary>
        private void CreateUserDefinedMedForm_MouseMove(object sender, MouseEventArgs e)
        {
            var formChild = this.GetChildAtPoint(e.Location);

            if (formChild != null)
            {
                if (!formChild.Enabled && _currentToolTipControl == null)
                {
                    var noRightsTip = toolTip1.GetToolTip(formChild);

                    toolTip1.Show(noRightsTip, formChild, formChild.Width / 2, formChild.Height / 2);
                    _currentToolTipControl = formChild;
                }
            }
            else
            {
                //for mouse movement onto form borders, we don't have a child control to
                //get a tooltip for, so set the current tooltip control to its proper value, which is "none".
                if (_currentToolTipControl != null)
                {
                    toolTip1.Hide(_currentToolTipControl);
                }

                _currentToolTipControl = null;
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // btnCancel also has DialogResult set to Cancel in the designer, and the handler sets
            // the same result before closing.
            DialogResult = DialogResult.Cancel;
            Close();
        }

        #endregion

        #region Designer

        private IContainer components;
        private TextBox tbBrandName;
        private TextBox tbGenericName;
        private TextBox tbStrength;
        /// <summary>
        /// Read only; it shows the stored id in Modify mode and stays empty in Add and Copy mode.
        /// </summary>
        private TextBox tbOBTADOR;
        private GroupBox groupBox1;
        private Panel panel1;
        private RadioButton rbDescription;
        private RadioButton rbCode;
        private ComboBox cmbSIG;
        private Label label12;
        private PictureBox pictureBox1;
        private Label label11;
        private Label label9;
        private Label label10;
        private NumericUpDown numRefills;
        private RadioButton rbGenOKYes;
        private RadioButton rbGenOKNo;
        private GroupBox groupBox2;
        private RadioButton rbSingleSource;
        private RadioButton rbMultipleSource;
        private RadioButton rbUnspecified;
        private GroupBox groupBox3;
        private RadioButton rbRxOnly;
        private RadioButton rbOTC;
        private Button btnNext;
        private Button btnCancel;
        private Button btnOK;
        /// <summary>
        /// Saved as DeleteInd 'Y' when checked and 'N' otherwise; visible only when the
        /// constructor's bShowHideOption is true.
        /// </summary>
        private CheckBox chkHide;
        private Label label1;
        private Label label2;
        private Label label3;
        private Label label4;
        private Label label5;
        private Label label6;
        private Label label7;
        private ComboBox cmbRoute;
        private ComboBox cmbForms;
        private ComboBox cmbDEAClass;
        private GroupBox groupBox4;
        private ComboBox cmbStateDeaClass;
        private CheckBox checkNoFaxing;
        private Label label8;
        private TextBox txtQty;
        private ToolTip toolTip1;

        /// <summary>
        /// Disposes the container holding toolTip1 before the base form releases its controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Sets the defaults the form opens with: OK disabled, SIG list showing descriptions,
        /// Generic OK Yes, single source and prescription only, brand and generic names capped at
        /// 35 characters.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.tbBrandName = new TextBox();
            this.tbGenericName = new TextBox();
            this.tbStrength = new TextBox();
            this.tbOBTADOR = new TextBox();
            this.groupBox1 = new GroupBox();
            this.txtQty = new TextBox();
            this.panel1 = new Panel();
            this.rbDescription = new RadioButton();
            this.rbCode = new RadioButton();
            this.cmbSIG = new ComboBox();
            this.label12 = new Label();
            this.pictureBox1 = new PictureBox();
            this.label11 = new Label();
            this.label9 = new Label();
            this.label10 = new Label();
            this.numRefills = new NumericUpDown();
            this.rbGenOKYes = new RadioButton();
            this.rbGenOKNo = new RadioButton();
            this.groupBox2 = new GroupBox();
            this.rbSingleSource = new RadioButton();
            this.rbMultipleSource = new RadioButton();
            this.rbUnspecified = new RadioButton();
            this.groupBox3 = new GroupBox();
            this.rbRxOnly = new RadioButton();
            this.rbOTC = new RadioButton();
            this.btnNext = new Button();
            this.btnCancel = new Button();
            this.btnOK = new Button();
            this.chkHide = new CheckBox();
            this.label1 = new Label();
            this.label2 = new Label();
            this.label3 = new Label();
            this.label4 = new Label();
            this.label5 = new Label();
            this.label6 = new Label();
            this.label7 = new Label();
            this.cmbRoute = new ComboBox();
            this.cmbForms = new ComboBox();
            this.cmbDEAClass = new ComboBox();
            this.groupBox4 = new GroupBox();
            this.label8 = new Label();
            this.cmbStateDeaClass = new ComboBox();
            this.checkNoFaxing = new CheckBox();
            this.toolTip1 = new ToolTip(this.components);
            this.groupBox1.SuspendLayout();
            this.panel1.SuspendLayout();
            ((ISupportInitialize)(this.pictureBox1)).BeginInit();
            ((ISupportInitialize)(this.numRefills)).BeginInit();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.groupBox4.SuspendLayout();
            this.SuspendLayout();
            // 
            // tbBrandName
            // 
            this.tbBrandName.Location = new Point(12, 24);
            this.tbBrandName.MaxLength = 35;
            this.tbBrandName.Name = "tbBrandName";
            this.tbBrandName.Size = new Size(332, 20);
            this.tbBrandName.TabIndex = 0;
            this.tbBrandName.TextChanged += new EventHandler(this.tbBrandName_TextChanged);
            // 
            // tbGenericName
            // 
            this.tbGenericName.Location = new Point(12, 67);
            this.tbGenericName.MaxLength = 35;
            this.tbGenericName.Name = "tbGenericName";
            this.tbGenericName.Size = new Size(332, 20);
            this.tbGenericName.TabIndex = 1;
            this.tbGenericName.TextChanged += new EventHandler(this.tbGenericName_TextChanged);
            // 
            // tbStrength
            // 
            this.tbStrength.Location = new Point(12, 107);
            this.tbStrength.MaxLength = 60;
            this.tbStrength.Name = "tbStrength";
            this.tbStrength.Size = new Size(100, 20);
            this.tbStrength.TabIndex = 2;
            // 
            // tbOBTADOR
            // 
            this.tbOBTADOR.Location = new Point(12, 149);
            this.tbOBTADOR.Name = "tbOBTADOR";
            this.tbOBTADOR.ReadOnly = true;
            this.tbOBTADOR.Size = new Size(332, 20);
            this.tbOBTADOR.TabIndex = 4;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.txtQty);
            this.groupBox1.Controls.Add(this.panel1);
            this.groupBox1.Controls.Add(this.pictureBox1);
            this.groupBox1.Controls.Add(this.label11);
            this.groupBox1.Controls.Add(this.label9);
            this.groupBox1.Controls.Add(this.label10);
            this.groupBox1.Controls.Add(this.numRefills);
            this.groupBox1.Controls.Add(this.rbGenOKYes);
            this.groupBox1.Controls.Add(this.rbGenOKNo);
            this.groupBox1.Location = new Point(12, 183);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new Size(332, 150);
            this.groupBox1.TabIndex = 5;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Defaults";
            // 
            // txtQty
            // 
            this.txtQty.Location = new Point(16, 39);
            this.txtQty.MaxLength = 60;
            this.txtQty.Name = "txtQty";
            this.txtQty.Size = new Size(84, 20);
            this.txtQty.TabIndex = 0;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.rbDescription);
            this.panel1.Controls.Add(this.rbCode);
            this.panel1.Controls.Add(this.cmbSIG);
            this.panel1.Controls.Add(this.label12);
            this.panel1.Location = new Point(4, 65);
            this.panel1.Name = "panel1";
            this.panel1.Size = new Size(322, 80);
            this.panel1.TabIndex = 5;
            // 
            // rbDescription
            // 
            this.rbDescription.Checked = true;
            this.rbDescription.Location = new Point(107, 25);
            this.rbDescription.Name = "rbDescription";
            this.rbDescription.Size = new Size(102, 17);
            this.rbDescription.TabIndex = 1;
            this.rbDescription.TabStop = true;
            this.rbDescription.Text = "List Descriptions";
            this.rbDescription.UseVisualStyleBackColor = true;
            // 
            // rbCode
            // 
            this.rbCode.AutoSize = true;
            this.rbCode.Location = new Point(5, 25);
            this.rbCode.Name = "rbCode";
            this.rbCode.Size = new Size(74, 17);
            this.rbCode.TabIndex = 0;
            this.rbCode.Text = "List Codes";
            this.rbCode.UseVisualStyleBackColor = true;
            this.rbCode.CheckedChanged += new EventHandler(this.rbCode_CheckedChanged);
            // 
            // cmbSIG
            // 
            this.cmbSIG.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbSIG.FormattingEnabled = true;
            this.cmbSIG.Location = new Point(3, 50);
            this.cmbSIG.Name = "cmbSIG";
            this.cmbSIG.Size = new Size(316, 21);
            this.cmbSIG.TabIndex = 2;
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.Location = new Point(2, 5);
            this.label12.Name = "label12";
            this.label12.Size = new Size(65, 13);
            this.label12.TabIndex = 12;
            this.label12.Text = "Default SIG:";
            // 
            // pictureBox1
            // 
            this.pictureBox1.BorderStyle = BorderStyle.Fixed3D;
            this.pictureBox1.Location = new Point(79, 78);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new Size(130, 1);
            this.pictureBox1.TabIndex = 11;
            this.pictureBox1.TabStop = false;
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.Location = new Point(164, 21);
            this.label11.Name = "label11";
            this.label11.Size = new Size(65, 13);
            this.label11.TabIndex = 2;
            this.label11.Text = "Generic OK:";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Location = new Point(18, 21);
            this.label9.Name = "label9";
            this.label9.Size = new Size(49, 13);
            this.label9.TabIndex = 5;
            this.label9.Text = "Quantity:";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new Point(104, 21);
            this.label10.Name = "label10";
            this.label10.Size = new Size(38, 13);
            this.label10.TabIndex = 6;
            this.label10.Text = "Refills:";
            // 
            // numRefills
            // 
            this.numRefills.Location = new Point(107, 39);
            this.numRefills.Name = "numRefills";
            this.numRefills.Size = new Size(42, 20);
            this.numRefills.TabIndex = 1;
            // 
            // rbGenOKYes
            // 
            this.rbGenOKYes.AutoSize = true;
            this.rbGenOKYes.Checked = true;
            this.rbGenOKYes.Location = new Point(167, 40);
            this.rbGenOKYes.Name = "rbGenOKYes";
            this.rbGenOKYes.Size = new Size(43, 17);
            this.rbGenOKYes.TabIndex = 2;
            this.rbGenOKYes.TabStop = true;
            this.rbGenOKYes.Text = "Yes";
            this.rbGenOKYes.UseVisualStyleBackColor = true;
            // 
            // rbGenOKNo
            // 
            this.rbGenOKNo.Location = new Point(215, 39);
            this.rbGenOKNo.Name = "rbGenOKNo";
            this.rbGenOKNo.Size = new Size(39, 18);
            this.rbGenOKNo.TabIndex = 3;
            this.rbGenOKNo.Text = "No";
            this.rbGenOKNo.UseVisualStyleBackColor = true;
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.rbSingleSource);
            this.groupBox2.Controls.Add(this.rbMultipleSource);
            this.groupBox2.Controls.Add(this.rbUnspecified);
            this.groupBox2.Location = new Point(353, 93);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new Size(113, 84);
            this.groupBox2.TabIndex = 8;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "Generic Source";
            // 
            // rbSingleSource
            // 
            this.rbSingleSource.AutoSize = true;
            this.rbSingleSource.Checked = true;
            this.rbSingleSource.Location = new Point(12, 19);
            this.rbSingleSource.Name = "rbSingleSource";
            this.rbSingleSource.Size = new Size(54, 17);
            this.rbSingleSource.TabIndex = 0;
            this.rbSingleSource.TabStop = true;
            this.rbSingleSource.Text = "Single";
            this.rbSingleSource.UseVisualStyleBackColor = true;
            // 
            // rbMultipleSource
            // 
            this.rbMultipleSource.AutoSize = true;
            this.rbMultipleSource.Location = new Point(12, 40);
            this.rbMultipleSource.Name = "rbMultipleSource";
            this.rbMultipleSource.Size = new Size(61, 17);
            this.rbMultipleSource.TabIndex = 1;
            this.rbMultipleSource.Text = "Multiple";
            this.rbMultipleSource.UseVisualStyleBackColor = true;
            // 
            // rbUnspecified
            // 
            this.rbUnspecified.AutoSize = true;
            this.rbUnspecified.Location = new Point(12, 61);
            this.rbUnspecified.Name = "rbUnspecified";
            this.rbUnspecified.Size = new Size(81, 17);
            this.rbUnspecified.TabIndex = 2;
            this.rbUnspecified.Text = "Unspecified";
            this.rbUnspecified.UseVisualStyleBackColor = true;
            // 
            // groupBox3
            // 
            this.groupBox3.Controls.Add(this.rbRxOnly);
            this.groupBox3.Controls.Add(this.rbOTC);
            this.groupBox3.Location = new Point(471, 93);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new Size(134, 84);
            this.groupBox3.TabIndex = 9;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Status";
            // 
            // rbRxOnly
            // 
            this.rbRxOnly.AutoSize = true;
            this.rbRxOnly.Checked = true;
            this.rbRxOnly.Location = new Point(6, 19);
            this.rbRxOnly.Name = "rbRxOnly";
            this.rbRxOnly.Size = new Size(104, 17);
            this.rbRxOnly.TabIndex = 0;
            this.rbRxOnly.TabStop = true;
            this.rbRxOnly.Text = "Prescription Only";
            this.rbRxOnly.UseVisualStyleBackColor = true;
            // 
            // rbOTC
            // 
            this.rbOTC.AutoSize = true;
            this.rbOTC.Location = new Point(6, 40);
            this.rbOTC.Name = "rbOTC";
            this.rbOTC.Size = new Size(110, 17);
            this.rbOTC.TabIndex = 1;
            this.rbOTC.Text = "Over The Counter";
            this.rbOTC.UseVisualStyleBackColor = true;
            // 
            // btnNext
            // 
            this.btnNext.Enabled = false;
            this.btnNext.Location = new Point(353, 310);
            this.btnNext.Name = "btnNext";
            this.btnNext.Size = new Size(75, 23);
            this.btnNext.TabIndex = 12;
            this.btnNext.Text = "Next";
            this.btnNext.UseVisualStyleBackColor = true;
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = DialogResult.Cancel;
            this.btnCancel.Location = new Point(530, 310);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(75, 23);
            this.btnCancel.TabIndex = 14;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            // 
            // btnOK
            // 
            this.btnOK.Enabled = false;
            this.btnOK.Location = new Point(449, 310);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new Size(75, 23);
            this.btnOK.TabIndex = 13;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new EventHandler(this.btnOK_Click);
            // 
            // chkHide
            // 
            this.chkHide.AutoSize = true;
            this.chkHide.Location = new Point(561, 287);
            this.chkHide.Name = "chkHide";
            this.chkHide.RightToLeft = RightToLeft.Yes;
            this.chkHide.Size = new Size(48, 17);
            this.chkHide.TabIndex = 11;
            this.chkHide.Text = "Hide";
            this.chkHide.UseVisualStyleBackColor = true;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.label1.ForeColor = Color.Red;
            this.label1.Location = new Point(10, 7);
            this.label1.Name = "label1";
            this.label1.Size = new Size(69, 13);
            this.label1.TabIndex = 38;
            this.label1.Text = "Brand Name:";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.label2.ForeColor = Color.Red;
            this.label2.Location = new Point(10, 49);
            this.label2.Name = "label2";
            this.label2.Size = new Size(78, 13);
            this.label2.TabIndex = 39;
            this.label2.Text = "Generic Name:";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new Point(10, 90);
            this.label3.Name = "label3";
            this.label3.Size = new Size(50, 13);
            this.label3.TabIndex = 40;
            this.label3.Text = "Strength:";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new Point(10, 132);
            this.label4.Name = "label4";
            this.label4.Size = new Size(95, 13);
            this.label4.TabIndex = 41;
            this.label4.Text = "Assigned OBTADOR ID:";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new Point(116, 90);
            this.label5.Name = "label5";
            this.label5.Size = new Size(39, 13);
            this.label5.TabIndex = 5;
            this.label5.Text = "Route:";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new Point(351, 7);
            this.label6.Name = "label6";
            this.label6.Size = new Size(33, 13);
            this.label6.TabIndex = 44;
            this.label6.Text = "Form:";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new Point(351, 50);
            this.label7.Name = "label7";
            this.label7.Size = new Size(60, 13);
            this.label7.TabIndex = 45;
            this.label7.Text = "DEA Class:";
            // 
            // cmbRoute
            // 
            this.cmbRoute.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbRoute.FormattingEnabled = true;
            this.cmbRoute.Location = new Point(117, 107);
            this.cmbRoute.Name = "cmbRoute";
            this.cmbRoute.Size = new Size(226, 21);
            this.cmbRoute.TabIndex = 3;
            // 
            // cmbForms
            // 
            this.cmbForms.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbForms.DropDownWidth = 285;
            this.cmbForms.FormattingEnabled = true;
            this.cmbForms.Location = new Point(353, 24);
            this.cmbForms.Name = "cmbForms";
            this.cmbForms.Size = new Size(253, 21);
            this.cmbForms.TabIndex = 6;
            // 
            // cmbDEAClass
            // 
            this.cmbDEAClass.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbDEAClass.DropDownWidth = 353;
            this.cmbDEAClass.FormattingEnabled = true;
            this.cmbDEAClass.Location = new Point(353, 67);
            this.cmbDEAClass.Name = "cmbDEAClass";
            this.cmbDEAClass.Size = new Size(253, 21);
            this.cmbDEAClass.TabIndex = 7;
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.label8);
            this.groupBox4.Controls.Add(this.cmbStateDeaClass);
            this.groupBox4.Controls.Add(this.checkNoFaxing);
            this.groupBox4.Location = new Point(353, 183);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new Size(252, 95);
            this.groupBox4.TabIndex = 10;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "State DEA Regulations";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.Location = new Point(6, 50);
            this.label8.Name = "label8";
            this.label8.Size = new Size(88, 13);
            this.label8.TabIndex = 9;
            this.label8.Text = "State DEA Class:";
            // 
            // cmbStateDeaClass
            // 
            this.cmbStateDeaClass.DropDownStyle = ComboBoxStyle.DropDownList;
            this.cmbStateDeaClass.DropDownWidth = 353;
            this.cmbStateDeaClass.FormattingEnabled = true;
            this.cmbStateDeaClass.Location = new Point(8, 67);
            this.cmbStateDeaClass.Name = "cmbStateDeaClass";
            this.cmbStateDeaClass.Size = new Size(239, 21);
            this.cmbStateDeaClass.TabIndex = 8;
            // 
            // checkNoFaxing
            // 
            this.checkNoFaxing.AutoSize = true;
            this.checkNoFaxing.Location = new Point(8, 23);
            this.checkNoFaxing.Name = "checkNoFaxing";
            this.checkNoFaxing.Size = new Size(116, 17);
            this.checkNoFaxing.TabIndex = 2;
            this.checkNoFaxing.Text = "Do not allow faxing";
            this.checkNoFaxing.UseVisualStyleBackColor = true;
            // 
            // CreateUserDefinedMedForm
            // 
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.ClientSize = new Size(617, 343);
            this.Controls.Add(this.groupBox4);
            this.Controls.Add(this.tbBrandName);
            this.Controls.Add(this.tbGenericName);
            this.Controls.Add(this.tbStrength);
            this.Controls.Add(this.tbOBTADOR);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.btnNext);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.chkHide);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.cmbRoute);
            this.Controls.Add(this.cmbForms);
            this.Controls.Add(this.cmbDEAClass);
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "CreateUserDefinedMedForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "Add User Defined Medication";
            this.Load += new EventHandler(this.CreateUserDefinedMedForm_Load);
            this.Shown += new EventHandler(this.CreateUserDefinedMedForm_Shown);
            this.MouseMove += new MouseEventHandler(this.CreateUserDefinedMedForm_MouseMove);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            ((ISupportInitialize)(this.pictureBox1)).EndInit();
            ((ISupportInitialize)(this.numRefills)).EndInit();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.groupBox3.PerformLayout();
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
