/*
 * Edits the patient information bar settings for one user and practice in a WinForms control.
 * These settings cover which demographic items to show (at most three), up to three popup
 * templates and three template table fields with display labels, and a PM alerts toggle. The
 * caller sets UserId and PracticeId, then calls LoadPreferences, then optionally sets the
 * view-permission flags and calls ApplyViewPermissions, and finally calls SavePreferences, which
 * runs ValidateData before writing through PatientInfoBarSettings. IsLoading is shared state: it
 * stops dirty marking and display-label auto-fill while code fills controls, so IsDirty reflects
 * only user edits. The picker buttons open dialogs seeded with the template and table lists
 * fetched during LoadPreferences.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.EMR.PatientInfoControl
{
    public partial class PatientInfoBarPreferencesControl : UserControl
    {
        #region Class Members

        /// <summary>
        /// IsLoading is raised before InitializeComponent so that any change events raised while
        /// the designer code and the length limits are applied cannot set IsDirty.
        /// </summary>
        public PatientInfoBarPreferencesControl()
        {
            IsLoading = true;
            IsDirty = false;

            InitializeComponent();

            // Popup display labels are capped at 60 characters and template field display labels
            // at 30. The TextBox enforces this on typing, and ValidateData does not check length
            // again.
            tbDisplayLabelPopup1.MaxLength = 60;
            tbDisplayLabelPopup2.MaxLength = 60;
            tbDisplayLabelPopup3.MaxLength = 60;
            tbDisplayLabelField1.MaxLength = 30;
            tbDisplayLabelField2.MaxLength = 30;
            tbDisplayLabelField3.MaxLength = 30;

            IsLoading = false;
        }

        #endregion

        #region Properties

        public string UserId { get; set; }

        public string PracticeId { get; set; }

        /// <summary>
        /// True while code, not the user, is writing into controls. SetDirty and the field combo
        /// handlers check it to tell the two apart.
        /// </summary>
        private bool IsLoading { get; set; }

        public bool IsDirty { get; set; }

        /// <summary>
        /// Filled by LoadPreferences and passed to the template picker dialog. If the fetch fails
        /// it keeps its previous value, which may be null.
        /// </summary>
        public List<TemplateData> DemographicTemplates { get; set; }

        public List<string> DemographicTables { get; set; }

        /// <summary>
        /// Set by LoadPreferences from GetTemplatePermPos. It is 0 when the lookup fails or throws.
        /// </summary>
        public int PopupTemplate1PermPos { get; set; }

        public int PopupTemplate2PermPos { get; set; }

        public int PopupTemplate3PermPos { get; set; }

        public int TemplateFieldTable1PermPos { get; set; }

        public int TemplateFieldTable2PermPos { get; set; }

        public int TemplateFieldTable3PermPos { get; set; }

        /// <summary>
        /// Read only by ApplyViewPermissions. A bool defaults to false, so a row whose flag the
        /// caller never sets is shown as restricted.
        /// </summary>
        public bool PopupTemplate1ViewPerms { get; set; }

        public bool PopupTemplate2ViewPerms { get; set; }

        public bool PopupTemplate3ViewPerms { get; set; }

        public bool TemplateFieldTable1ViewPerms { get; set; }

        public bool TemplateFieldTable2ViewPerms { get; set; }

        public bool TemplateFieldTable3ViewPerms { get; set; }

        #endregion

        #region Public Methods

        /// <summary>
        /// Fills every control from stored settings with IsLoading raised, so the control ends the
        /// load not dirty. The finally block lowers IsLoading even when the PracticeId check or a
        /// settings call throws.
        /// </summary>
        public void LoadPreferences()
        {
            try
            {
                if (string.IsNullOrEmpty(PracticeId))
                    throw new ArgumentNullException("PracticeId cannot be null or empty.");

                IsLoading = true;

                // Load up if the patient barinfo is enabled for this practice.
                var isPatientBarEnabled = PatientInfoBarSettings.IsPatientBarEnabled(PracticeId);
                // The checkbox starts unchecked. Assigning true raises CheckedChanged, whose
                // handler enables the controls. Assigning false raises no event, so the explicit
                // ToggleControlsEnabled call below is what disables the other controls in that
                // case.
                chkInfoBarEnabled.Checked = isPatientBarEnabled;
                if (!isPatientBarEnabled)
                {
                    ToggleControlsEnabled();
                }
                
                // Now load all of our info bar settings.
                var settings = new PatientInfoBarSettings();

                settings.UserId = UserId;
                settings.PracticeId = PracticeId;

                // UserId and PracticeId must be assigned before Load, because the settings object
                // has no other way to know whose values to read.
                settings.Load();

                try
                {
                    // Each list has its own try block, so a failed template fetch still lets the
                    // table list load, and the reverse. The handled exception leaves the property
                    // unchanged.
                    DemographicTemplates = PatientInfoDataAccess.GetDemographicTemplates();
                }
                catch (Exception ex)
                {
                    ExceptionHandler.HandleException(ex);
                }

                try
                {
                    DemographicTables = PatientInfoDataAccess.GetDemographicTables();
                }
                catch (Exception ex)
                {
                    ExceptionHandler.HandleException(ex);
                }

                // Trigger CheckChanged events
                chkMRN.Checked = settings.ShowMRN;
                // These assignments run the CheckedChanged handlers, but SetDirty ignores them
                // because IsLoading is true.
                chkInsurance.Checked = settings.ShowInsurance;
                chkNickname.Checked = settings.ShowNickname;
                chkParentGuardian.Checked = settings.ShowParentGuardian;
                chkPreferredLanguage.Checked = settings.ShowPreferredLanguage;
                chkNextMD.Checked = settings.ShowNextMD;
                chkEnterpriseChart.Checked = settings.ShowEnterpriseChart;
                chkboxShowEPMAlerts.Checked = settings.ShowEPMAlerts;

                // Trigger TextChanged controls to be filled.
                tbPopupTemplate1.Text = settings.PopupTemplate1ShortName;
                tbPopupTemplate2.Text = settings.PopupTemplate2ShortName;
                tbPopupTemplate3.Text = settings.PopupTemplate3ShortName;

                // The perm positions are looked up after DemographicTemplates is fetched, so
                // GetTemplatePermPos can first search that cached list before it calls the data
                // access layer.
                PopupTemplate1PermPos = GetTemplatePermPos(settings.PopupTemplate1ShortName);
                PopupTemplate2PermPos = GetTemplatePermPos(settings.PopupTemplate2ShortName);
                PopupTemplate3PermPos = GetTemplatePermPos(settings.PopupTemplate3ShortName);

                tbDisplayLabelPopup1.Text = settings.PopupTemplate1LongName;
                tbDisplayLabelPopup2.Text = settings.PopupTemplate2LongName;
                tbDisplayLabelPopup3.Text = settings.PopupTemplate3LongName;

                tbTemplateFieldTable1.Text = settings.TemplateField1TableName;
                tbTemplateFieldTable2.Text = settings.TemplateField2TableName;
                tbTemplateFieldTable3.Text = settings.TemplateField3TableName;

                TemplateFieldTable1PermPos = GetTemplatePermPos(settings.TemplateField1TableName);
                TemplateFieldTable2PermPos = GetTemplatePermPos(settings.TemplateField2TableName);
                TemplateFieldTable3PermPos = GetTemplatePermPos(settings.TemplateField3TableName);

                tbDisplayLabelField1.Text = settings.TemplateField1FieldLongName;
                tbDisplayLabelField2.Text = settings.TemplateField2FieldLongName;
                tbDisplayLabelField3.Text = settings.TemplateField3FieldLongName;

                // The combo's items must be filled before its Text is set, because a DropDownList
                // combo can only select an entry that is in its list. The SelectedIndexChanged
                // this causes is skipped while loading, which keeps the saved display label loaded
                // above instead of replacing it with a formatted field name.
                if (!string.IsNullOrEmpty(tbTemplateFieldTable1.Text))
                {
                    AddTableFields(cbFieldName1, tbTemplateFieldTable1);
                    cbFieldName1.Text = settings.TemplateField1FieldShortName;
                }
                if (!string.IsNullOrEmpty(tbTemplateFieldTable2.Text))
                {
                    AddTableFields(cbFieldName2, tbTemplateFieldTable2);
                    cbFieldName2.Text = settings.TemplateField2FieldShortName;
                }
                if (!string.IsNullOrEmpty(tbTemplateFieldTable3.Text))
                {
                    AddTableFields(cbFieldName3, tbTemplateFieldTable3);
                    cbFieldName3.Text = settings.TemplateField3FieldShortName;
                }
            }
            finally
            {
                IsLoading = false;
            }
        }

        /// <summary>
        /// Must run after LoadPreferences, which would otherwise overwrite the masks. Each row
        /// whose view flag is false gets the literal "(Restricted)" in both its name box and its
        /// label box, and table rows also lose their field list. ValidateData looks for that exact
        /// string and refuses to save until the user picks a replacement.
        /// </summary>
        public void ApplyViewPermissions()
        {
            try
            {
                // IsLoading keeps the label boxes' TextChanged handlers from marking the control
                // dirty when the masking text is written.
                IsLoading = true;

                if (!PopupTemplate1ViewPerms)
                {
                    tbPopupTemplate1.Text = "(Restricted)";
                    tbDisplayLabelPopup1.Text = "(Restricted)";
                }
                if (!PopupTemplate2ViewPerms)
                {
                    tbPopupTemplate2.Text = "(Restricted)";
                    tbDisplayLabelPopup2.Text = "(Restricted)";
                }
                if (!PopupTemplate3ViewPerms)
                {
                    tbPopupTemplate3.Text = "(Restricted)";
                    tbDisplayLabelPopup3.Text = "(Restricted)";
                }
                if (!TemplateFieldTable1ViewPerms)
                {
                    tbTemplateFieldTable1.Text = "(Restricted)";
                    tbDisplayLabelField1.Text = "(Restricted)";
                    cbFieldName1.Items.Clear();
                }
                if (!TemplateFieldTable2ViewPerms)
                {
                    tbTemplateFieldTable2.Text = "(Restricted)";
                    tbDisplayLabelField2.Text = "(Restricted)";
                    cbFieldName2.Items.Clear();
                }
                if (!TemplateFieldTable3ViewPerms)
                {
                    tbTemplateFieldTable3.Text = "(Restricted)";
                    tbDisplayLabelField3.Text = "(Restricted)";
                    cbFieldName3.Items.Clear();
                }
            }
            finally
            {
                IsLoading = false;
            }            
        }

        /// <summary>
        /// Returns false without saving when ValidateData rejects the input. Otherwise it returns
        /// whatever settings.Save returns. IsDirty is not cleared here, so resetting it is left to
        /// the caller.
        /// </summary>
        public bool SavePreferences()
        {
            if (string.IsNullOrEmpty(UserId))
                throw new ArgumentNullException("UserId cannot be null or empty.");

            if (string.IsNullOrEmpty(PracticeId))
                throw new ArgumentNullException("PracticeId cannot be null or empty.");

            if (!ValidateData())
                return false;

            // Values are copied straight from the controls. Empty boxes give empty names, which is
            // how a cleared popup template or table slot is stored.
            var settings = new PatientInfoBarSettings
            {
                IsEnabled = chkInfoBarEnabled.Checked,

                UserId = UserId,
                PracticeId = PracticeId,

                ShowMRN = chkMRN.Checked,
                ShowInsurance = chkInsurance.Checked,
                ShowNickname = chkNickname.Checked,
                ShowParentGuardian = chkParentGuardian.Checked,
                ShowPreferredLanguage = chkPreferredLanguage.Checked,
                ShowNextMD = chkNextMD.Checked,
                ShowEnterpriseChart = chkEnterpriseChart.Checked,
                ShowEPMAlerts = chkboxShowEPMAlerts.Checked,
                
                PopupTemplate1LongName = tbDisplayLabelPopup1.Text,
                PopupTemplate2LongName = tbDisplayLabelPopup2.Text,
                PopupTemplate3LongName = tbDisplayLabelPopup3.Text,

                PopupTemplate1ShortName = tbPopupTemplate1.Text,
                PopupTemplate2ShortName = tbPopupTemplate2.Text,
                PopupTemplate3ShortName = tbPopupTemplate3.Text,

                TemplateField1TableName = tbTemplateFieldTable1.Text,
                TemplateField2TableName = tbTemplateFieldTable2.Text,
                TemplateField3TableName = tbTemplateFieldTable3.Text,

                TemplateField1FieldShortName = cbFieldName1.Text,
                TemplateField2FieldShortName = cbFieldName2.Text,
                TemplateField3FieldShortName = cbFieldName3.Text,

                TemplateField1FieldLongName = tbDisplayLabelField1.Text,
                TemplateField2FieldLongName = tbDisplayLabelField2.Text,
                TemplateField3FieldLongName = tbDisplayLabelField3.Text,
            };

            return settings.Save();
        }

        /// <summary>
        /// Checks run in a fixed order and stop at the first failure, showing one message box for
        /// it. Restricted placeholders come first, then the demographic count, then a missing
        /// label, then a missing field.
        /// </summary>
        public bool ValidateData()
        {
            // First, make sure no restricted templates are displayed
            if (tbPopupTemplate1.Text == "(Restricted)" ||
                tbPopupTemplate2.Text == "(Restricted)" ||
                tbPopupTemplate3.Text == "(Restricted)" ||
                tbTemplateFieldTable1.Text == "(Restricted)" ||
                tbTemplateFieldTable2.Text == "(Restricted)" ||
                tbTemplateFieldTable3.Text == "(Restricted)")
            {
                MessageBox.Show("You must choose new templates for all restricted items before saving.", "GalraNo");
                return false;
            }

            // The PM alerts checkbox is left out, so it never counts toward the limit of three.
            var chkDemoList = new List<CheckBox>
            {
                chkMRN, chkInsurance, chkNickname, chkParentGuardian, chkPreferredLanguage, chkNextMD,
                chkEnterpriseChart
            };

            var numChkboxes = chkDemoList.Select(chkBox => chkBox).Count(c => c.Checked);

            // Example: MRN, Insurance, Nickname and NextMD checked gives a count of 4, which is
            // rejected. Any three of the seven are accepted.
            if (numChkboxes > 3)
            {
                MessageBox.Show("Maximum of 3 patient demographic items allowed on the patient info bar.",
                    "GalraNo");
                return false;
            }

            // A label is required only when both a table and a field are chosen. A table with no
            // field selected passes this check and is caught by the next one.
            if ((!string.IsNullOrEmpty(tbTemplateFieldTable1.Text) && !string.IsNullOrEmpty(cbFieldName1.Text) && string.IsNullOrEmpty(tbDisplayLabelField1.Text)) ||
                (!string.IsNullOrEmpty(tbTemplateFieldTable2.Text) && !string.IsNullOrEmpty(cbFieldName2.Text) && string.IsNullOrEmpty(tbDisplayLabelField2.Text)) ||
                (!string.IsNullOrEmpty(tbTemplateFieldTable3.Text) && !string.IsNullOrEmpty(cbFieldName3.Text) && string.IsNullOrEmpty(tbDisplayLabelField3.Text)))
            {
                MessageBox.Show("A display label is required for each template field selected.", "GalraNo");
                return false;
            }

            if ((!string.IsNullOrEmpty(tbTemplateFieldTable1.Text) && string.IsNullOrEmpty(cbFieldName1.Text)) ||
                (!string.IsNullOrEmpty(tbTemplateFieldTable2.Text) && string.IsNullOrEmpty(cbFieldName2.Text)) ||
                (!string.IsNullOrEmpty(tbTemplateFieldTable3.Text) && string.IsNullOrEmpty(cbFieldName3.Text)))
            {
                MessageBox.Show("A template field is required for each template table selected.", "GalraNo");
                return false;
            }

            return true;
        }

        /// <summary>
        /// Writes the chosen template name into the given box only on OK. On cancel the box is left
        /// unchanged, displayName is empty and the result is false, so the caller makes no change.
        /// </summary>
        private bool ShowTemplatesForm(TextBox tbTemplates, out string displayName)
        {
            displayName = string.Empty;

            var selTempForm = new SelectTemplateForm(DemographicTemplates);
            if (selTempForm.ShowDialog() == DialogResult.OK)
            {
                tbTemplates.Text = selTempForm.TemplateName;
                displayName = selTempForm.DisplayName;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Same pattern as ShowTemplatesForm but for tables: on OK the table name goes into the box
        /// and the result is true. Cancel changes nothing.
        /// </summary>
        private bool ShowTablesForm(TextBox tbTables)
        {
            var selTablesForm = new SelectTableForm(DemographicTables);
            if (selTablesForm.ShowDialog() == DialogResult.OK)
            {
                tbTables.Text = selTablesForm.TableName;
                return true;
            }
            return false;
        }

        /// <summary>
        /// Look up the perm pos for the templates that are already configured but not visible to the user
        /// so perms are not applied when they're selected.
        /// </summary>
        private int GetTemplatePermPos(string templateName)
        {
            // The cached list is checked first, and the data access layer is asked only for names
            // it does not contain. A null list, duplicate matching names (which make
            // SingleOrDefault throw), or a failed lookup all end in the catch and give 0.
            try
            {
                var template = DemographicTemplates.Where(t => t.TemplateName == templateName).SingleOrDefault();

                if (template != null)
                    return template.PermPos;

                return PatientInfoDataAccess.GetTemplatePermPos(templateName);
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
                return 0;
            }
        }

        /// <summary>
        /// Walks only the control's direct children; the designer adds every control directly to
        /// this control. Each child except the master checkbox and the alerts checkbox gets Enabled
        /// equal to the master checkbox's state. The master is matched by reference, the alerts box
        /// by its Name string.
        /// </summary>
        private void ToggleControlsEnabled()
        {
            foreach (Control ctrl in Controls)
            {
                // Skip enabling/disabling the checkbox the enables/disables everything else.
                // Also skip the ShowPM Alerts check box since it should always be enabled to allow the user to control this.
                if (ctrl != chkInfoBarEnabled && ctrl.Name != "chkboxShowEPMAlerts")
                    ctrl.Enabled = chkInfoBarEnabled.Checked;
            }
        }

        private void AddTableFields(ComboBox combo, TextBox textBox)
        {
            // The list is cleared before the fetch, so a failed column lookup leaves an empty list
            // rather than the previous table's columns.
            combo.Items.Clear();

            try
            {
                var tmpFieldNames = PatientInfoDataAccess.GetTableColumns(textBox.Text); 
                foreach (var col in tmpFieldNames)
                {
                    combo.Items.Add(col);
                }   
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Only user-driven changes count. During LoadPreferences, ApplyViewPermissions and the
        /// constructor this does nothing.
        /// </summary>
        private void SetDirty()
        {
            if (!IsLoading)
                IsDirty = true;
        }

        #endregion

        #region Events

        private void chkInfoBarEnabled_CheckedChanged(object sender, EventArgs e)
        {
            SetDirty();

            // Runs on every toggle, so the other controls follow the checkbox both when the user
            // clicks it and when LoadPreferences assigns true.
            ToggleControlsEnabled();
        }

        private void chkMRN_CheckedChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        private void chkInsurance_CheckedChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        private void chkNickname_CheckedChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        private void chkParentGuardian_CheckedChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        private void chkPreferredLanguage_CheckedChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        private void chkNextMD_CheckedChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        private void chkEnterpriseChart_CheckedChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        private void chkboxShowEPMAlerts_CheckedChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        /// <summary>
        /// A picked template fills the label from the dialog's display name when it has one.
        /// Otherwise the label comes from PatientInfoDataAccess.FormatTemplateName applied to the
        /// template name. Focus then moves to the label so the user can edit it at once.
        /// </summary>
        private void btnPopupTemplate1_Click(object sender, EventArgs e)
        {
            string displayName;
            if (ShowTemplatesForm(tbPopupTemplate1, out displayName))
            {
                if (string.IsNullOrEmpty(displayName))
                    tbDisplayLabelPopup1.Text = PatientInfoDataAccess.FormatTemplateName(tbPopupTemplate1.Text);
                else
                    tbDisplayLabelPopup1.Text = displayName;

                tbDisplayLabelPopup1.Focus();

                SetDirty();
            }
        }

        private void btnPopupTemplate2_Click(object sender, EventArgs e)
        {
            string displayName;
            if (ShowTemplatesForm(tbPopupTemplate2, out displayName))
            {
                if (string.IsNullOrEmpty(displayName))
                    tbDisplayLabelPopup2.Text = PatientInfoDataAccess.FormatTemplateName(tbPopupTemplate2.Text);
                else
                    tbDisplayLabelPopup2.Text = displayName;

                tbDisplayLabelPopup2.Focus();

                SetDirty();
            }
        }

        private void btnPopupTemplate3_Click(object sender, EventArgs e)
        {
            string displayName;
            if (ShowTemplatesForm(tbPopupTemplate3, out displayName))
            {
                if (string.IsNullOrEmpty(displayName))
                    tbDisplayLabelPopup3.Text = PatientInfoDataAccess.FormatTemplateName(tbPopupTemplate3.Text);
                else
                    tbDisplayLabelPopup3.Text = displayName;

                tbDisplayLabelPopup3.Focus();

                SetDirty();
            }
        }

        /// <summary>
        /// Choosing a table empties the label and reloads the field list, which leaves no field
        /// selected. ValidateData then blocks saving until a field is picked, and picking one
        /// refills the label.
        /// </summary>
        private void btnTemplateField1_Click(object sender, EventArgs e)
        {
            if (ShowTablesForm(tbTemplateFieldTable1))
            {
                tbDisplayLabelField1.Text = String.Empty;
                AddTableFields(cbFieldName1, tbTemplateFieldTable1);
                SetDirty();
            }
        }

        private void btnTemplateField2_Click(object sender, EventArgs e)
        {
            if (ShowTablesForm(tbTemplateFieldTable2))
            {
                tbDisplayLabelField2.Text = String.Empty;
                AddTableFields(cbFieldName2, tbTemplateFieldTable2);
                SetDirty();
            }
        }

        private void btnTemplateField3_Click(object sender, EventArgs e)
        {
            if (ShowTablesForm(tbTemplateFieldTable3))
            {
                tbDisplayLabelField3.Text = String.Empty;
                AddTableFields(cbFieldName3, tbTemplateFieldTable3);
                SetDirty();
            }
        }

        private void tbDisplayLabelPopup1_TextChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        private void tbDisplayLabelPopup2_TextChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        private void tbDisplayLabelPopup3_TextChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        private void tbDisplayLabelField1_TextChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        private void tbDisplayLabelField2_TextChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        private void tbDisplayLabelField3_TextChanged(object sender, EventArgs e)
        {
            SetDirty();
        }

        /// <summary>
        /// The IsLoading guard keeps LoadPreferences from replacing the saved label. After load,
        /// each user selection replaces the label with the formatted field name, discarding any
        /// label the user typed.
        /// </summary>
        private void cbFieldName1_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (!IsLoading)
            {
                tbDisplayLabelField1.Text = PatientInfoDataAccess.FormatTemplateName(cbFieldName1.Text);
                SetDirty();
            }
        }

        private void cbFieldName2_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (!IsLoading)
            {
                tbDisplayLabelField2.Text = PatientInfoDataAccess.FormatTemplateName(cbFieldName2.Text);
                SetDirty();
            }
        }

        private void cbFieldName3_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (!IsLoading)
            {
                tbDisplayLabelField3.Text = PatientInfoDataAccess.FormatTemplateName(cbFieldName3.Text);
                SetDirty();
            }
        }

        /// <summary>
        /// This handler does not call SetDirty itself. The control becomes dirty only through the
        /// label box's TextChanged handler, which runs only if that box's text actually changes.
        /// </summary>
        private void btnClearPopupTemplate1_Click(object sender, EventArgs e)
        {
            tbPopupTemplate1.Text = string.Empty;
            tbDisplayLabelPopup1.Text = string.Empty;
        }

        private void btnClearPopupTemplate2_Click(object sender, EventArgs e)
        {
            tbPopupTemplate2.Text = string.Empty;
            tbDisplayLabelPopup2.Text = string.Empty;
        }

        private void btnClearPopupTemplate3_Click(object sender, EventArgs e)
        {
            tbPopupTemplate3.Text = string.Empty;
            tbDisplayLabelPopup3.Text = string.Empty;
        }

        /// <summary>
        /// Clearing the items along with both boxes leaves the row empty, so every ValidateData
        /// rule for that row is skipped and empty names are saved.
        /// </summary>
        private void btnClearTemplateField1_Click(object sender, EventArgs e)
        {
            tbTemplateFieldTable1.Text = string.Empty;
            cbFieldName1.Items.Clear();
            tbDisplayLabelField1.Text = string.Empty;
        }

        private void btnClearTemplateField2_Click(object sender, EventArgs e)
        {
            tbTemplateFieldTable2.Text = string.Empty;
            cbFieldName2.Items.Clear();
            tbDisplayLabelField2.Text = string.Empty;
        }

        private void btnClearTemplateField3_Click(object sender, EventArgs e)
        {
            tbTemplateFieldTable3.Text = string.Empty;
            cbFieldName3.Items.Clear();
            tbDisplayLabelField3.Text = string.Empty;
        }

        #endregion
    }
}
