/*
 * Collects the settings for a new clinical summary batch export and returns them to the caller as
 * a ClinicalSummaryInputResult. The two-argument constructor checks its dependencies. It then
 * calls LoadUI, which fills the read-only enterprise and practice boxes, the agent and behalf-of
 * combos, and a checkable locations grid from the repository. LoadUI ends by running the
 * provider-count handler once, so the layout matches the default Single choice. The radio-button
 * handlers keep batchNumberOfProviders, encounterRendering and patientsPCP in step with the UI,
 * and the provider-count handler also resizes the form and loads the providers grid for Multiple.
 * OK validates, builds Result from controls and fields, and closes with DialogResult.OK, while
 * Cancel clears Result.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Windows.Forms;

using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;


namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing.ClinicalSummary
{
    public partial class NewClinicalSummaryForm : Form
    {
        /// <summary>
        /// Both properties are set only by the two-argument constructor; the parameterless
        /// constructor leaves them null and skips LoadUI, so only the two-argument constructor
        /// yields a populated form.
        /// </summary>
        private IUser User { get; set; }
        private IBatchProcessingRepository Repository { get; set; }

        /// <summary>
        /// Tracks which provider-count radio button is checked; okButton_Click reads it to decide
        /// whether a behalf-of provider id is sent.
        /// </summary>
        private ProviderOptionTypeForBatch batchNumberOfProviders;
        /// <summary>
        /// These two mirror the Yes/No radio pairs and are updated by their CheckedChanged
        /// handlers; CheckValidUserInput reads them rather than the buttons.
        /// </summary>
        private bool encounterRendering;
        private bool patientsPCP;

        /// <summary>
        /// Stays null until OK passes validation, and Cancel resets it to null, so callers should
        /// read it only after a DialogResult.OK.
        /// </summary>
        public ClinicalSummaryInputResult Result { get; private set; }

        public NewClinicalSummaryForm()
        {
            this.InitializeComponent();
            // Matches the designer, where rbSingleProvider starts checked.
            this.batchNumberOfProviders = ProviderOptionTypeForBatch.Single;
        }

        public NewClinicalSummaryForm(IUser user, IBatchProcessingRepository batchProcessingRepository)
            : this()
        {
            // Both dependencies are checked before LoadUI, which dereferences each of them.
            if (user == null)
            {
                throw new ArgumentNullException("User");
            }

            if (batchProcessingRepository == null)
            {
                throw new ArgumentNullException("BatchProcessingRepository");
            }

            this.User = user;
            this.Repository = batchProcessingRepository;

            // These are overwritten at once by LoadUI from the Yes buttons, which the designer
            // marks as checked.
            this.encounterRendering = true;
            this.patientsPCP = true;

            this.LoadUI();
        }

        private void LoadUI()
        {
            // Shows name and id together, e.g. EnterpriseName "North" with EnterpriseId 12 gives
            // "North - [12]".
            this.enterpriseTextBox.Text = string.Format("{0} - [{1}]", this.User.EnterpriseName, this.User.EnterpriseId);
            this.practiceTextBox.Text = string.Format("{0} - [{1}]", this.User.PracticeName, this.User.PracticeId);

            // okButton_Click takes AgentName from the selected item's DisplayText, so this list
            // supplies the values sent back.
            this.agentComboBox.DataSource = this.Repository.GetAllBatchExportAgentNames();

            // The displayed text is FullNameText and the stored value is ProviderId;
            // okButton_Click casts that value to string, so ProviderId values must be strings.
            this.behalfOfProviderCombo.DataSource = this.Repository.GetAllProviders();
            this.behalfOfProviderCombo.DisplayMember = "FullNameText";
            this.behalfOfProviderCombo.ValueMember = "ProviderId";

            this.behalfOfProviderCombo.SortStyle = Infragistics.Win.ValueListSortStyle.Ascending;

            this.encounterRendering = this.rbEncounterRenderingYes.Checked;
            this.patientsPCP = this.rbPatientsPCPYes.Checked;

            var dsLocations = this.Repository.GetAllLocations();
            // The locations table must contain "Location Name" and "Location Id" columns, since
            // LoadToExportUltraCombo indexes both and okButton_Click parses "Location Id".
            this.LoadToExportUltraCombo(this.cbLocationsToExport, dsLocations, "Locations To Export", "Location Name", "Location Id");

            // The designer sets rbSingleProvider.Checked before wiring its CheckedChanged handler,
            // so the handler never ran; this direct call applies the Single layout and group title
            // at startup.
            this.rbNumOfProviders_CheckedChanged(this.rbSingleProvider, new EventArgs());
        }

        /// <summary>
        /// Binds the first table of dataSource under the name tableName and turns the combo into a
        /// checked list. It adds an unbound bool "Selected" column at position 0, so the editor
        /// value becomes the checked items joined by ", ". If the data set is null or has no
        /// tables, it still binds with tableName as the data member.
        /// </summary>
        private void LoadToExportUltraCombo(Infragistics.Win.UltraWinGrid.UltraCombo cb, System.Data.DataSet dataSource, string tableName, string displayMember, string valueMember)
        {
            if (dataSource != null && dataSource.Tables.Count > 0)
            {
                // Renaming the table makes the band's data member equal tableName, e.g. the
                // locations table becomes "Locations To Export".
                dataSource.Tables[0].TableName = tableName;

                cb.SetDataBinding(dataSource, dataSource.Tables[0].TableName);
            }
            else
            {
                cb.SetDataBinding(dataSource, tableName);
            }

            cb.DisplayMember = displayMember;
            cb.ValueMember = valueMember;

            // The guard adds the "Selected" column only when it is absent, so a repeated call on
            // the same combo does not create a second checkbox column.
            if (cb.DisplayLayout.Bands[0].Columns.Count == 0 || !cb.DisplayLayout.Bands[0].Columns.Exists("Selected"))
            {
                var checkBoxColumn = cb.DisplayLayout.Bands[0].Columns.Add();

                checkBoxColumn.Key = "Selected";
                checkBoxColumn.Header.Caption = string.Empty;
                checkBoxColumn.Header.CheckBoxVisibility = Infragistics.Win.UltraWinGrid.HeaderCheckBoxVisibility.Never;

                checkBoxColumn.DataType = typeof(bool);
                checkBoxColumn.Header.VisiblePosition = 0;

                var editor = new Infragistics.Win.CheckEditor { CheckAlign = System.Drawing.ContentAlignment.MiddleCenter };

                checkBoxColumn.Editor = editor;

                // Tying CheckStateMember to "Selected" is what makes CheckedRows reflect the
                // ticked rows read later by validation and okButton_Click.
                cb.CheckedListSettings.CheckStateMember = "Selected";
                cb.CheckedListSettings.EditorValueSource = Infragistics.Win.EditorWithComboValueSource.CheckedItems;
                cb.CheckedListSettings.ItemCheckArea = Infragistics.Win.ItemCheckArea.Item;
                cb.CheckedListSettings.ListSeparator = ", ";
            }

            // Only the display column can be filtered; the checkbox column, the id column and an
            // optional NPI column are excluded. These indexers require displayMember and
            // valueMember to exist as column keys.
            cb.DisplayLayout.Bands[0].Columns["Selected"].AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False;
            cb.DisplayLayout.Bands[0].Columns[displayMember].AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True;
            cb.DisplayLayout.Bands[0].Columns[valueMember].AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False;

            if (cb.DisplayLayout.Bands[0].Columns.Exists("NPI"))
            {
                cb.DisplayLayout.Bands[0].Columns["NPI"].AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False;
            }
        }

        /// <summary>
        /// Runs the checks in a fixed order, shows the message for the first failure and returns
        /// false; true means every check passed.
        /// </summary>
        private bool CheckValidUserInput()
        {
            // The Encounter Rendering / Patients PCP rule is skipped for All Providers, where
            // those panels are hidden.
            if (this.rbMultipleProviders.Checked || this.rbSingleProvider.Checked)
            {
                if (this.encounterRendering == false && this.patientsPCP == false)
                {
                    // The providers grid stays disabled until Multiple Providers is chosen again,
                    // which re-enables it.
                    this.cbProvidersToExport.Enabled = false;
                    MessageBox.Show("You must select 'Yes' to 1 or both options : 'Encounter Rendering' And/Or 'Patients PCP'", "Validation Warning", MessageBoxButtons.OK);
                    return false;
                }
            }

            if (this.agentComboBox.SelectedIndex < 0)
            {
                MessageBox.Show("No Agent Selected. Please select an Agent.", "Validation Error", MessageBoxButtons.OK);
                return false;
            }

            if (string.IsNullOrEmpty(this.reasonTextBox.Text.Trim()))
            {
                MessageBox.Show("No Reason Entered. Please Enter a Reason For Transfer.", "Validation Error", MessageBoxButtons.OK);
                return false;
            }

            // A behalf-of provider is required only for Single, which is the only case where
            // okButton_Click reads behalfOfProviderCombo.SelectedItem.
            if (this.rbSingleProvider.Checked && this.behalfOfProviderCombo.SelectedIndex < 0)
            {
                MessageBox.Show("No \"Behalf Of\" Provider Selected. Please Select A Provider.", "Validation Error", MessageBoxButtons.OK);
                return false;
            }

            if (string.IsNullOrEmpty(this.batchNameTextBox.Text.Trim()))
            {
                MessageBox.Show("No Batch Name Entered. Please Enter A Name.", "Validation Error", MessageBoxButtons.OK);
                return false;
            }
            else
            {
                // The designer also caps the box at 20 characters (MaxLength), and this check
                // measures the trimmed text against the same limit.
                if (this.batchNameTextBox.Text.Trim().Length > 20)
                {
                    MessageBox.Show("\"Batch Name\" Cannot Exceed 20 characters in Length.", "Validation Error", MessageBoxButtons.OK);
                    return false;
                }
            }

            // Multiple Providers needs at least one checked provider, while locations may be left
            // empty.
            if (this.rbMultipleProviders.Checked && this.cbProvidersToExport.CheckedRows.Count == 0)
            {
                MessageBox.Show("Please select at least 1 \"Provider To Export\" from the list.", "Validation Error", MessageBoxButtons.OK);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Builds Result only after validation passes; on failure the dialog stays open with its
        /// inputs unchanged.
        /// </summary>
        private void okButton_Click(object sender, EventArgs e)
        {
            if (!this.CheckValidUserInput())
            {
                return;
            }

            // Each checked row's "Location Id" cell is parsed as a Guid, so a value that is not a
            // Guid string throws FormatException; with nothing checked the list stays empty.
            List<Guid> locationsToExport = new List<Guid>();
            if (this.cbLocationsToExport.CheckedRows != null && this.cbLocationsToExport.CheckedRows.Count > 0)
            {
                locationsToExport.AddRange(this.cbLocationsToExport.CheckedRows.Select(x => Guid.Parse(x.GetCellValue("Location Id").ToString())).ToList());
            }

            List<Guid> providersToExport = new List<Guid>();
            // Providers are collected only under Multiple, so rows left checked from an earlier
            // Multiple choice are ignored once the user switches to Single or All.
            if (this.rbMultipleProviders.Checked && this.cbProvidersToExport.CheckedRows != null && this.cbProvidersToExport.CheckedRows.Count > 0)
            {
                providersToExport.AddRange(this.cbProvidersToExport.CheckedRows.Select(x => Guid.Parse(x.GetCellValue("Provider Id").ToString())).ToList());
            }

            // Reason is stored untrimmed while BatchName is trimmed. EncounterRendering and
            // PatientsPCP come straight from the Yes buttons, even under All Providers where they
            // are hidden.
            this.Result = new ClinicalSummaryInputResult
            {
                EnterpriseId = User.EnterpriseId,
                PracticeId = User.PracticeId,
                Reason = this.reasonTextBox.Text,
                OnBehalfOfProviderId = batchNumberOfProviders == ProviderOptionTypeForBatch.Single ? (string)this.behalfOfProviderCombo.SelectedItem.DataValue : string.Empty, //passing NULL causes the first provider to show up in the location control and other issues when passed back to the plugin.
                AgentName = this.agentComboBox.SelectedItem.DisplayText,
                BatchName = this.batchNameTextBox.Text.Trim(),
                LocationsToExport = locationsToExport,
                ProvidersToExport = providersToExport,
                EncounterRendering = this.rbEncounterRenderingYes.Checked,
                PatientsPCP = this.rbPatientsPCPYes.Checked,
                BatchNumberOfProviders = this.batchNumberOfProviders,
                UserId = this.User.UserId
            };

            // Setting DialogResult before Close lets a caller using ShowDialog see OK.
            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void cancelButton_Click(object sender, EventArgs e)
        {
            // Clearing Result means a caller that ignores DialogResult still gets null after a
            // cancel.
            this.Result = null;
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// Each Yes/No pair shares a panel, so one click raises CheckedChanged on both buttons.
        /// Only the button that became checked updates the field, and the buttons are told apart by
        /// their Name strings, so renaming the controls stops the field from updating.
        /// </summary>
        private void rbEncounterRendering_CheckedChanged(object sender, EventArgs e)
        {
            var rb = sender as RadioButton;

            if (rb == null)
            {
                return;
            }

            if (rb.Name == "rbEncounterRenderingYes" && rb.Checked)
            {
                this.encounterRendering = true;
            }

            if (rb.Name == "rbEncounterRenderingNo" && rb.Checked)
            {
                this.encounterRendering = false;
            }
        }

        private void rbPatientsPCP_CheckedChanged(object sender, EventArgs e)
        {
            var rb = sender as RadioButton;

            if (rb == null)
            {
                return;
            }

            if (rb.Name == "rbPatientsPCPYes" && rb.Checked)
            {
                this.patientsPCP = true;
            }

            if (rb.Name == "rbPatientsPCPNo" && rb.Checked)
            {
                this.patientsPCP = false;
            }
        }

        /// <summary>
        /// Fires for both the button losing its check and the one gaining it; only the checked one
        /// acts. The switch keys on the button's Text, so changing a caption breaks the mapping to
        /// ProviderOptionTypeForBatch.
        /// </summary>
        private void rbNumOfProviders_CheckedChanged(object sender, EventArgs e)
        {
            var rb = sender as RadioButton;

            if (rb == null)
            {
                return;
            }

            if (rb.Checked)
            {
                // Layout is suspended so the many visibility, size and position changes below
                // apply in a single pass at ResumeLayout/PerformLayout.
                this.SuspendLayout();

                // The group box title echoes the choice, e.g. " Multiple Providers ".
                this.gbProviderOptions.Text = " " + rb.Text + " ";

                switch (rb.Text)
                {
                    case "Single Provider":

                        this.behalfOfProviderCombo.Enabled = true;

                        this.batchNumberOfProviders = ProviderOptionTypeForBatch.Single;

                        this.cbLocationsToExport.Visible = true;
                        this.lblLocationsToExport.Visible = true;

                        this.cbProvidersToExport.Visible = false;
                        this.lblProvidersToExport.Visible = false;

                        this.pnlEncounterRenderingRadioButtons.Visible = true;
                        this.pnlPatientsPCPRadioButtons.Visible = true;

                        this.lblEncounterRendering.Visible = true;
                        this.rbEncounterRenderingYes.Visible = true;
                        this.rbEncounterRenderingNo.Visible = true;

                        this.lblPatientsPCP.Visible = true;
                        this.rbPatientsPCPYes.Visible = true;
                        this.rbPatientsPCPNo.Visible = true;

                        //layout view - without Providers To Export
                        this.Size = new System.Drawing.Size(511, 601);

                        // Without the providers row, the two panels move up by 32 (81 to 49, 113
                        // to 81), the group box shrinks from 213 to 180, and the buttons rise from
                        // 556 to 523.
                        this.lblLocationsToExport.Location = new System.Drawing.Point(3, 21);
                        this.cbLocationsToExport.Location = new System.Drawing.Point(120, 16);

                        this.pnlEncounterRenderingRadioButtons.Location = new System.Drawing.Point(3, 49);
                        this.pnlPatientsPCPRadioButtons.Location = new System.Drawing.Point(3, 81);

                        this.okButton.Location = new System.Drawing.Point(311, 523);
                        this.cancelButton.Location = new System.Drawing.Point(403, 523);

                        this.gbProviderOptions.Size = new System.Drawing.Size(471, 180);

                        break;

                    case "Multiple Providers":

                        this.behalfOfProviderCombo.Enabled = false;

                        this.batchNumberOfProviders = ProviderOptionTypeForBatch.Multiple;

                        this.cbLocationsToExport.Visible = true;
                        this.lblLocationsToExport.Visible = true;

                        this.cbProvidersToExport.Visible = true;
                        this.cbProvidersToExport.Enabled = true;
                        this.lblProvidersToExport.Visible = true;

                        this.pnlEncounterRenderingRadioButtons.Visible = true;
                        this.pnlPatientsPCPRadioButtons.Visible = true;

                        this.lblEncounterRendering.Visible = true;
                        this.rbEncounterRenderingYes.Visible = true;
                        this.rbEncounterRenderingNo.Visible = true;

                        this.lblPatientsPCP.Visible = true;
                        this.rbPatientsPCPYes.Visible = true;
                        this.rbPatientsPCPNo.Visible = true;

                        //layout view - with Providers To Export
                        this.Size = new System.Drawing.Size(511, 634);

                        this.lblLocationsToExport.Location = new System.Drawing.Point(3, 21);
                        this.cbLocationsToExport.Location = new System.Drawing.Point(120, 16);

                        this.lblProvidersToExport.Location = new System.Drawing.Point(3, 54);
                        this.cbProvidersToExport.Location = new System.Drawing.Point(120, 49);

                        // Multiple uses the same positions as the designer, with the panels placed
                        // below the providers row.
                        this.pnlEncounterRenderingRadioButtons.Location = new System.Drawing.Point(3, 81);
                        this.pnlPatientsPCPRadioButtons.Location = new System.Drawing.Point(3, 113);

                        this.okButton.Location = new System.Drawing.Point(311, 556);
                        this.cancelButton.Location = new System.Drawing.Point(403, 556);

                        this.gbProviderOptions.Size = new System.Drawing.Size(471, 213);

                        // The providers list is re-queried and rebound every time Multiple is
                        // chosen. The table must contain "Provider Name" and "Provider Id", which
                        // okButton_Click parses as Guids.
                        var dsProviders = this.Repository.GetProviders();
                        this.LoadToExportUltraCombo(this.cbProvidersToExport, dsProviders, "Providers To Export", "Provider Name", "Provider Id");

                        // Widens the drop-down past the control's 332 width and fixes the name
                        // column at 250, with the last column filling the remaining space.
                        this.cbProvidersToExport.DropDownWidth = 450;
                        this.cbProvidersToExport.DisplayLayout.Bands[0].Override.ColumnAutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.AllRowsInBand;
                        this.cbProvidersToExport.DisplayLayout.Bands[0].Columns["Provider Name"].Width = 250;
                        this.cbProvidersToExport.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn;

                        break;

                    // The locations grid is not touched here, so it stays visible as the earlier
                    // cases and the designer left it.
                    case "All Providers":

                        this.behalfOfProviderCombo.Enabled = false;

                        this.batchNumberOfProviders = ProviderOptionTypeForBatch.All;

                        this.cbProvidersToExport.Visible = false;
                        this.lblProvidersToExport.Visible = false;

                        // Hiding these panels matches CheckValidUserInput, which skips the
                        // Encounter Rendering / Patients PCP rule for All.
                        this.pnlEncounterRenderingRadioButtons.Visible = false;
                        this.pnlPatientsPCPRadioButtons.Visible = false;

                        this.lblEncounterRendering.Visible = false;
                        this.rbEncounterRenderingYes.Visible = false;
                        this.rbEncounterRenderingNo.Visible = false;

                        this.lblPatientsPCP.Visible = false;
                        this.rbPatientsPCPYes.Visible = false;
                        this.rbPatientsPCPNo.Visible = false;

                        //layout view - without Providers To Export
                        this.Size = new System.Drawing.Size(511, 534);

                        this.lblLocationsToExport.Location = new System.Drawing.Point(3, 21);
                        this.cbLocationsToExport.Location = new System.Drawing.Point(120, 16);

                        this.okButton.Location = new System.Drawing.Point(311, 459);
                        this.cancelButton.Location = new System.Drawing.Point(403, 459);

                        this.gbProviderOptions.Size = new System.Drawing.Size(471, 115);

                        break;
                }

                // ResumeLayout(false) defers the layout, which PerformLayout then runs once for
                // all the changes above.
                this.ResumeLayout(false);
                this.PerformLayout();
            }
        }
    }
}
