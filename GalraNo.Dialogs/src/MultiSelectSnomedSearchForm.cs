/*
 * Implements a multi-select SNOMED search dialog on top of SnomedSearchForm by adding a second
 * grid, selectedResults, that works as a cart. Rows reach the cart from the search results (Add to
 * Cart, Enter or double-click), from the hierarchy control, or through the synonym dialog, and
 * they leave it through Remove from Cart, Enter or double-click. On Ok, the dialog result is OK
 * only when the cart holds rows. When the form was built with sendToModule, each cart row is also
 * turned into an ISnomedData record and written through SnomedDataAccess, after a permission check
 * and an id check. Callers read the cart through SelectedSnomedConcepts, and the position of
 * splitContainer2's splitter is kept as a user preference of its own.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Controls.MacControls;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Security;
using GalraNo.Shared.UserSecurity;

namespace GalraNo.Dialogs
{
    public class MultiSelectSnomedSearchForm : SnomedSearchForm
    {
        #region PrivateMembers

        /// <summary>
        /// Stays Guid.Empty unless the constructor's locationId parses as a Guid;
        /// CanAddSnomedConcepts refuses to write while it is empty.
        /// </summary>
        private Guid m_LocationId = Guid.Empty;
        /// <summary>
        /// Splitter distance of splitContainer2 as last loaded; SaveUserPreferences writes a
        /// preference only when the live distance differs from it. LoadUserPreferences replaces the
        /// 195 default, with -1 when no int preference comes back.
        /// </summary>
        private int m_OriginalMultiSelectSplitterLocation = 195;
        /// <summary>
        /// When true, btnSelect_Click writes every cart row to the data layer itself instead of
        /// only handing the list back to the caller.
        /// </summary>
        private bool mSendToModule;

        #endregion PrivateMembers


        #region PublicProperties

        /// <summary>
        /// Replaced by SelectedSnomedConcepts in this form, so any caller that reads the
        /// single-select value gets a NotSupportedException.
        /// </summary>
        public SelectedSnomedInfo SelectedSnomedConcept
        {
            get { throw new NotSupportedException("Single select property not supported in Multi-select form"); }
        }

        /// <summary>
        /// Builds a new list on every read, in the cart's current row order. Each of the three
        /// cells is converted with ToString, so every cart row must carry a ConceptId, Description
        /// and FullySpecifiedName value.
        /// </summary>
        public List<SelectedSnomedInfo> SelectedSnomedConcepts
        {
            get
            {
                List<SelectedSnomedInfo> snomedConcepts = new List<SelectedSnomedInfo>();
                SelectedSnomedInfo snomedConcept;
                foreach (DataGridViewRow row in selectedResults.Rows)
                {
                    snomedConcept = new SelectedSnomedInfo();
                    snomedConcept.ConceptId = row.Cells["ConceptId"].Value.ToString();
                    snomedConcept.Description = row.Cells["Description"].Value.ToString();
                    snomedConcept.FullySpecifiedName = row.Cells["FullySpecifiedName"].Value.ToString();
                    snomedConcepts.Add(snomedConcept);
                }
                return snomedConcepts;
            }
        }


        /// <summary>
        /// True only when the caller allowed tracking and the multi-select checkbox is ticked; that
        /// checkbox starts out checked.
        /// </summary>
        public override bool AddToTrackedProblems
        {
            get { return m_AllowAddToTrackingList && chkMultiSelectAddToTrackedProblems.Checked; }
        }

        #endregion PublicProperties

        #region Constructor

        /// <summary>
        /// Optional ids arrive as strings. A locationId that is empty or not a Guid leaves
        /// m_LocationId empty rather than throwing.
        /// </summary>
        public MultiSelectSnomedSearchForm(DateTime? encounterDate, int userId, string enterpriseId, string practiceId, string patientId = "", string searchText = "", bool allowAddToTrackedProblems = false, IUserAccessToken userAccessToken = null, string locationId = "", bool sendToModule = false)
            : base(encounterDate, userId, enterpriseId, practiceId, patientId, searchText, allowAddToTrackedProblems, userAccessToken, false)
        {
            this.InitializeComponent();
            // SplitterDistance is the size of Panel1, so Height - 35 leaves about 35 pixels, less
            // the splitter width, for Panel2, which holds btnAddFromHierarchy.
            this.hierarchyPanel.SplitterDistance = this.hierarchyPanel.Height - 35;

            // Same sizing for the search results panel, whose Panel2 holds btnAddToCart.
            this.searchResultsPanel.SplitterDistance = this.searchResultsPanel.Height - 35;

            this.mSendToModule = sendToModule;

            Guid locId;
            if (Guid.TryParse(locationId, out locId))
                m_LocationId = locId;
        }

        #endregion Constructor

        #region OverriddenMethods
        /// <summary>
        /// Enter in the search grid adds the selected rows to the cart; suppressing the key press
        /// keeps the grid from also moving to the next row.
        /// </summary>
        protected override void searchResults_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                e.SuppressKeyPress = true;
                this.btnAddToCart.PerformClick();
            }
        }

        /// <summary>
        /// Header double-clicks have RowIndex -1 and are ignored, so only left double-clicks on
        /// data rows add to the cart.
        /// </summary>
        protected override void searchResults_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex >= 0 && e.Button == MouseButtons.Left)
                this.btnAddToCart.PerformClick();
        }

        /// <summary>
        /// Adding and showing in the hierarchy both need at least one selected search row, so both
        /// buttons follow the selection.
        /// </summary>
        protected override void searchResults_SelectionChanged(object sender, EventArgs e)
        {
            var hasRowsSelected = searchResults.SelectedRows.Count > 0;
            btnAddToCart.Enabled = hasRowsSelected;
            btnShowInHierarchy.Enabled = hasRowsSelected;
        }

        /// <summary>
        /// Suppresses the context menu when the grid it belongs to has no selected rows.
        /// </summary>
        protected override void contextMenuStrip1_Opening(object sender, CancelEventArgs e)
        {
            DataGridView dataGridView = (DataGridView)sender;
            if (dataGridView != null)
            {
                if (dataGridView.SelectedRows.Count == 0)
                {
                    e.Cancel = true; //if no rows selected then no context menu
                }
            }
        }

        protected override void SnomedBaseForm_Load(object sender, EventArgs e)
        {
            // The base load runs first; the lines below then override the visibility and selection
            // settings it may have applied.
            base.SnomedBaseForm_Load(sender, e);

            // The base form's checkbox is swapped for the multi-select one, which is shown only
            // when tracking is allowed.
            chkAddToTrackedProblems.Visible = false;
            chkMultiSelectAddToTrackedProblems.Visible = m_AllowAddToTrackingList;

            this.searchResults.MultiSelect = true;

            // btnSelect is hidden by InitializeComponent; btnOk is the visible button wired to
            // btnSelect_Click.
            this.btnSelect.Enabled = true;
        }

        /// <summary>
        /// The dialog result comes only from the cart's row count: an empty cart closes with
        /// Cancel.
        /// </summary>
        protected override void btnSelect_Click(object sender, EventArgs e)
        {
            // return the dialog result to know if we have something or not
            if (selectedResults.Rows.Count > 0)
                DialogResult = DialogResult.OK;
            else
                DialogResult = DialogResult.Cancel;
                
            // Rows are written only if the access token grants add access to the problem list and
            // CanAddSnomedConcepts passes; otherwise nothing is stored, but the dialog still
            // closes. If a write throws, the cursor is reset, while the preference save and Close
            // below do not run.
            if (mSendToModule)
            {
                try
                {                    
                    Cursor = Cursors.WaitCursor;

                    if (m_UserAccessToken.AddAccess("S", SecurityHelper.IDDMR_PROBLIST) && CanAddSnomedConcepts())
                    {
                        foreach (DataGridViewRow row in selectedResults.Rows)
                        {
                            // Every row gets a new record id, and each write opens and disposes
                            // its own SnomedDataAccess.
                            ISnomedData data = CreateSnomedDataObject(row);
                            using (SnomedDataAccess dataAccess = new SnomedDataAccess())
                                dataAccess.AddSnomedConcept(data);
                        }
                    }
                }
                finally
                {
                    Cursor = Cursors.Default;
                }
            }
            SaveUserPreferences();
            Close();
        }

        /// <summary>
        /// Besides the base preferences, saves the splitContainer2 position under its own key, and
        /// only when it has moved since loading.
        /// </summary>
        protected override void SaveUserPreferences()
        {
            base.SaveUserPreferences();
            if (m_OriginalMultiSelectSplitterLocation != this.splitContainer2.SplitterDistance)
            {
                var preference = new UIPreference(m_UserId, m_EnterpriseId, m_PracticeId);
                var splitter2Position = this.splitContainer2.SplitterDistance;

                if (m_OriginalMultiSelectSplitterLocation != this.splitContainer2.SplitterDistance)
                    preference.AddComponent(this.Name, "MultiSelectSnomedSearchSplitterPosition", splitter2Position);

                preference.Save();
            }
        }

        /// <summary>
        /// Reads the saved splitContainer2 position; a missing or non-int value leaves -1. If
        /// loading throws, the error goes to Trace and both the splitter and the remembered value
        /// stay unchanged.
        /// </summary>
        protected override void LoadUserPreferences()
        {
            base.LoadUserPreferences();
            var userPrefComponent = new UserPreferenceComponent();
            int splitter2Position = -1;
            try
            {
                var pref = UIPreference.LoadValueTypeObjectSetting("MultiSelectSnomedSearchSplitterPosition", splitter2Position.GetType(), m_UserId, m_EnterpriseId, m_PracticeId, userPrefComponent);
                if (pref is int)
                    splitter2Position = Convert.ToInt32(pref);
                m_OriginalMultiSelectSplitterLocation = splitter2Position;
            }
            catch (Exception ex)
            {
                Trace.WriteLine("Splitter2 Position: " + ex.ToString());
            }
            // Only values above 1 are applied: for example, a saved 280 moves the splitter, while
            // -1 keeps the designer's distance of 323.
            if (splitter2Position > 1)
                this.splitContainer2.SplitterDistance = splitter2Position;
        }

        /// <summary>
        /// Clears the designer's cart columns and adds columns under the names that the rest of
        /// this class looks up, such as "ConceptId" and "Description".
        /// </summary>
        protected override void SetupColumns()
        {
            base.SetupColumns();
            selectedResults.Columns.Clear();
            int displayIndex = 0;
            AddColumn(this.selectedResults, "Rank", "Rank", false, displayIndex++, 0);
			AddColumn(this.selectedResults, "Description", "Description", true, displayIndex++, 255);
            AddColumn(selectedResults, "DescriptionAndConceptId", "Description and Concept Id", false, displayIndex++, 255);
            AddColumn(this.selectedResults, "FullySpecifiedName", "Fully Specified Name", true, displayIndex++, 255);
            AddColumn(selectedResults, "ConceptId", "Concept Id", true, displayIndex++, 100);
            AddColumn(selectedResults, "EffectiveDate", "Effective Date", false, displayIndex++, 0);
            AddColumn(selectedResults, "ExpiredDate", "Expired Date", false, displayIndex++, 0);

			// This sort goes through selectedResults_SortCompare, so Rank is compared as text.
			this.selectedResults.Sort(selectedResults.Columns["Rank"], ListSortDirection.Ascending);
			this.selectedResults.Columns["Description"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
        }

        /// <summary>
        /// Puts the cart's columns back to a fixed layout: only Description is visible, and it
        /// fills the spare width.
        /// </summary>
        protected override void ResetColumns()
		{
			base.ResetColumns();

			selectedResults.Columns["DescriptionAndConceptId"].Visible = false;
			selectedResults.Columns["DescriptionAndConceptId"].DisplayIndex = 0;
			selectedResults.Columns["DescriptionAndConceptId"].Width = 255;
            
            selectedResults.Columns["FullySpecifiedName"].Visible = false;
            selectedResults.Columns["FullySpecifiedName"].DisplayIndex = 1;
            selectedResults.Columns["FullySpecifiedName"].Width = 125;

			selectedResults.Columns["Rank"].Visible = false;
			selectedResults.Columns["Rank"].DisplayIndex = 2;

            selectedResults.Columns["ConceptId"].Visible = false;
            selectedResults.Columns["ConceptId"].DisplayIndex = 3;
            selectedResults.Columns["ConceptId"].Width = 100;

            selectedResults.Columns["Description"].Visible = true;
			selectedResults.Columns["Description"].DisplayIndex = 4;
			selectedResults.Columns["Description"].Width = 255;

			selectedResults.Columns["EffectiveDate"].Visible = false;
			selectedResults.Columns["EffectiveDate"].DisplayIndex = 5;

			selectedResults.Columns["ExpiredDate"].Visible = false;
			selectedResults.Columns["ExpiredDate"].DisplayIndex = 6;

			selectedResults.Columns["Description"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
		}

        /// <summary>
        /// Compares the cells' string forms, with null treated as empty, so numbers sort as text:
        /// "10" comes before "2", and an empty cell comes before both.
        /// </summary>
        protected void selectedResults_SortCompare(object sender, DataGridViewSortCompareEventArgs e)
        {
            string firstValue = e.CellValue1 != null ? e.CellValue1.ToString() : string.Empty;
            string secondValue = e.CellValue2 != null ? e.CellValue2.ToString() : string.Empty;
            e.SortResult = string.Compare(firstValue, secondValue);
            e.Handled = true; //simple string comparison
        }

        /// <summary>
        /// A right click on a data row makes that row the only selected one before the menu opens,
        /// so the menu action works on the clicked row; clicks outside rows (RowIndex -1) do
        /// nothing.
        /// </summary>
        protected void selectedResults_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                DataGridView.HitTestInfo hit = selectedResults.HitTest(e.X, e.Y);
                if (hit.RowIndex >= 0)
                {
                    Point point = selectedResults.PointToScreen(e.Location);
                    selectedResults.ClearSelection();
                    selectedResults.Rows[hit.RowIndex].Selected = true;
                    ShowGridRowContextMenu(point, true, false);
                }
            }
        }
        #endregion OverriddenMethods


        #region Events

        /// <summary>
        /// Enter in the cart removes the selected rows, mirroring Enter in the search grid adding
        /// them.
        /// </summary>
        private void selectedResults_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                e.SuppressKeyPress = true;
                this.btnRemoveFromCart.PerformClick();
            }
        }

        private void selectedResults_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex >= 0 && e.Button == MouseButtons.Left)
                this.btnRemoveFromCart.PerformClick();
        }

        /// <summary>
        /// Remove from Cart is enabled only while a cart row is selected.
        /// </summary>
        private void selectedResults_SelectionChanged(object sender, EventArgs e)
        {
            this.btnRemoveFromCart.Enabled = selectedResults.SelectedRows.Count > 0;
        }

        /// <summary>
        /// A search row is skipped when the cart already has a row with the same ConceptId and
        /// Description. For example, concept 123 with description "A" is added once, but 123 with
        /// description "B" becomes a second row.
        /// </summary>
        private void btnAddToCart_Click(object sender, EventArgs e)
        {
            foreach (DataGridViewRow currentRow in this.searchResults.SelectedRows)
            {
                bool allow = true;
                foreach (DataGridViewRow row in this.selectedResults.Rows)
                {
                    if (Equals(row.Cells["ConceptId"].Value, currentRow.Cells["ConceptId"].Value)
                        && Equals(row.Cells["Description"].Value, currentRow.Cells["Description"].Value))
                    {
                        allow = false;
                        break;
                    }
                }
                if (allow)
                {
                    // Cell values are copied by ColumnIndex, so this relies on the search grid and
                    // the cart having their columns in the same order.
                    int newRow = this.selectedResults.Rows.Add(currentRow.Clone() as DataGridViewRow);
                    foreach (DataGridViewCell currentCell in currentRow.Cells)
                    {   //setting the values manually since clone doesnt copies value
                        this.selectedResults.Rows[newRow].Cells[currentCell.ColumnIndex].Value = currentCell.Value;
                    }
                }
            }
        }

        /// <summary>
        /// Rows are first gathered into a list, because removing them while enumerating
        /// SelectedRows would change the collection being iterated.
        /// </summary>
        private void btnRemoveFromCart_Click(object sender, EventArgs e)
        {
            List<DataGridViewRow> removeRows = new List<DataGridViewRow>();
            foreach (DataGridViewRow row in this.selectedResults.SelectedRows)
            {
                removeRows.Add(row);
            }
            foreach (DataGridViewRow removeRow in removeRows)
            {
                this.selectedResults.Rows.Remove(removeRow);
            }
        }

        /// <summary>
        /// Uses the same ConceptId plus Description duplicate rule as Add to Cart, checked against
        /// the hierarchy control's current concept. A row is added only when the control exposes a
        /// SnomedDataRow, and its values are copied by column index.
        /// </summary>
        protected override void btnSelectFromHierarchy_Click(object sender, EventArgs e)
        {
            bool allow = true;
            foreach (DataGridViewRow row in this.selectedResults.Rows)
            {
                if (Equals(row.Cells["ConceptId"].Value, snomedHierarchyControl1.ConceptId)
                    && Equals(row.Cells["Description"].Value, snomedHierarchyControl1.Description))
                {
                    allow = false;
                    break;
                }
            }
            if (allow && this.snomedHierarchyControl1.SnomedDataRow != null)
            {
                int newRow = this.selectedResults.Rows.Add(this.snomedHierarchyControl1.SnomedDataRow.Clone() as DataGridViewRow);
                foreach (DataGridViewCell currentCell in this.snomedHierarchyControl1.SnomedDataRow.Cells)
                {   //setting the values manually since clone doesnt copies value
                    this.selectedResults.Rows[newRow].Cells[currentCell.ColumnIndex].Value = currentCell.Value;
                }
            }
        }


        /// <summary>
        /// When searchResults is true, the base form's menu for the search grid is shown instead.
        /// Otherwise a menu with a single synonym item for the cart is built; its label depends on
        /// m_AllowedToAddSynonym.
        /// </summary>
        protected void ShowGridRowContextMenu(Point screenPosition, bool showFavorites, bool searchResults)
        {
            if (searchResults)
            {
                this.ShowGridRowContextMenu(screenPosition, showFavorites);
                return;
            }

            ContextMenuStrip menu = new ContextMenuStrip();

            var addString = m_AllowedToAddSynonym ? "View/Add Synonyms" : "View Synonyms";
            ToolStripMenuItem addSynonymMenuItem = new ToolStripMenuItem(addString, null, this.addSynonymToolStripMenuItemSelectedResults_Click);
            menu.Items.Add(addSynonymMenuItem);

            if (menu.Items.Count > 0)
                menu.Show(screenPosition);
        }

        /// <summary>
        /// Opens the synonym dialog for the first selected search row. If the user picks a synonym
        /// to select on close, a copy of the row goes into the cart with the synonym as its
        /// Description; this path runs no duplicate check. After any OK result the search is rerun
        /// so the results show the change.
        /// </summary>
        protected override void addSynonymToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (searchResults.SelectedRows.Count > 0)
            {
                var row = searchResults.SelectedRows[0];
                AddSnomedSynonymForm addSynonymForm = new AddSnomedSynonymForm(m_UserId, m_PracticeId, row, m_UserAccessToken);
                addSynonymForm.LoadTree();
                if (addSynonymForm.ShowDialog(this) == DialogResult.OK)
                {
                    if (addSynonymForm.SelectOnClose && (!string.IsNullOrEmpty(addSynonymForm.SelectedSynonym)))
                    {
                        try
                        {
                            Cursor = Cursors.WaitCursor;

                            // Uses the same copy-by-column-index step as btnAddToCart_Click, then
                            // overwrites Description.
                            var newRow = selectedResults.Rows.Add(row.Clone() as DataGridViewRow);
                            foreach (DataGridViewCell currentCell in row.Cells)
                            {   //setting the values manually since clone doesnt copies value
                                selectedResults.Rows[newRow].Cells[currentCell.ColumnIndex].Value = currentCell.Value;
                            }

                            selectedResults.Rows[newRow].Cells["Description"].Value = addSynonymForm.SelectedSynonym;
                        }
                        finally
                        {
                            Cursor = Cursors.Default;
                        }
                    }
                    // Refresh the "Search Results"
                    this.btnSearch.PerformClick();
                }
            }
        }

        /// <summary>
        /// Same flow as addSynonymToolStripMenuItem_Click, but it starts from a cart row. The
        /// chosen synonym is added as a new cart row, and the original row is left in place.
        /// </summary>
        private void addSynonymToolStripMenuItemSelectedResults_Click(object sender, EventArgs e)
        {
            if (selectedResults.SelectedRows.Count > 0)
            {
                var row = selectedResults.SelectedRows[0];
                AddSnomedSynonymForm addSynonymForm = new AddSnomedSynonymForm(m_UserId, m_PracticeId, row, m_UserAccessToken);
                addSynonymForm.LoadTree();
                if (addSynonymForm.ShowDialog(this) == DialogResult.OK)
                {
                    if (addSynonymForm.SelectOnClose && (!string.IsNullOrEmpty(addSynonymForm.SelectedSynonym)))
                    {
                        try
                        {
                            Cursor = Cursors.WaitCursor;

                            var newRow = this.selectedResults.Rows.Add(row.Clone() as DataGridViewRow);
                            foreach (DataGridViewCell currentCell in row.Cells)
                            {   //setting the values manually since clone doesnt copies value
                                this.selectedResults.Rows[newRow].Cells[currentCell.ColumnIndex].Value = currentCell.Value;
                            }

                            selectedResults.Rows[newRow].Cells["Description"].Value = addSynonymForm.SelectedSynonym;
                        }
                        finally
                        {
                            Cursor = Cursors.Default;
                        }
                    }

                    // Refresh the "Search Results"
                    this.btnSearch.PerformClick();
                }
            }
        }

        /// <summary>
        /// Checks the ids in a fixed order: enterprise, practice, patient, location, provider. It
        /// stops at the first empty one, so the user sees at most one error box per attempt.
        /// </summary>
        private bool CanAddSnomedConcepts()
        {
            if (String.IsNullOrEmpty(m_EnterpriseId))
            {
                MessageBox.Show(@"Enterprise Id must be valid to add Snomed concept", @"Error adding from MultiSelect Snomed Search",
                    MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            if (String.IsNullOrEmpty(m_PracticeId))
            {
                MessageBox.Show(@"Practice Id must be valid to add Snomed concept", @"Error adding from MultiSelect Snomed Search",
                    MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            if (String.IsNullOrEmpty(m_PatientId))
            {
                MessageBox.Show(@"Patient Id must be valid to add Snomed concept", @"Error adding from MultiSelect Snomed Search",
                    MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            if (m_LocationId == Guid.Empty)
            {
                MessageBox.Show(@"Location Id must be valid to add Snomed concept", @"Error adding from MultiSelect Snomed Search",
                    MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            if (m_ProviderId == Guid.Empty)
            {
                MessageBox.Show(@"Provider Id must be valid to add Snomed concept", @"Error adding from MultiSelect Snomed Search",
                    MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Builds one problem record from a cart row. The row's text cells supply the description,
        /// name and concept, and the form's fields supply the ids. The remaining fields get fixed
        /// values, including the status code and the "N" indicators.
        /// </summary>
        private ISnomedData CreateSnomedDataObject(DataGridViewRow row)
        {
            ISnomedData data = new SnomedData();
            // Two separate DateTime.Now reads, so the create and modify timestamps can differ
            // slightly.
            ServerDateTime Serverdate = ServerDateTime.FromWallTime(DateTime.Now);
            ServerDateTime Serverdate1 = ServerDateTime.FromWallTime(DateTime.Now);

            data.Id = Guid.NewGuid();
            data.EnterpriseId = m_EnterpriseId;
            data.PracticeId = m_PracticeId;
            data.PersonId = m_PatientId;

            data.Description = row.Cells["Description"].Value.ToString();
            data.FullySpecifiedName = row.Cells["FullySpecifiedName"].Value.ToString();
            data.ConceptId = row.Cells["ConceptId"].Value.ToString();
            data.SideId = string.Empty;
            data.Site = string.Empty;
            data.LastAddressed = string.Empty;
            data.ProblemStatusId = "55561003";
            data.ClinicalStatusId = System.Guid.Empty;
            data.ChronicIndicator = "N";
            data.SecondaryConditionIndicator = "N";

            // The onset date is the encounter date when one was given and today otherwise,
            // formatted by NGValue as yyyyMMdd.
            if (m_EncounterDate != null)
                data.DateOnset = new NGValue(m_EncounterDate.Value).GetDateInyyyyMMdd();
            else
                data.DateOnset = new NGValue(DateTime.Today).GetDateInyyyyMMdd();

            data.DateResolved = string.Empty;
            data.ResolvedReason = string.Empty;
            data.ResolvedBy = null;
            data.ProviderId = m_ProviderId;
            data.LocationId = m_LocationId;

            data.CreatedBy = m_UserId;
            data.CreateTimestamp = Serverdate.ServerTime;
            data.CreateTimestampTimeZone = Serverdate.ReferenceId;
            data.ModifiedBy = m_UserId;
            data.ModifyTimestamp = Serverdate1.ServerTime;
            data.ModifyTimestampTimeZone = Serverdate1.ReferenceId;

            return data;
        }

        /// <summary>
        /// Cancel clears m_SelectedSnomedInfo and still saves preferences, so a moved splitter is
        /// kept even when the dialog is dismissed.
        /// </summary>
        private void btnMultiSelectCancel_Click(object sender, EventArgs e)
        {
            try
            {
                Cursor = Cursors.WaitCursor;
                DialogResult = DialogResult.Cancel;
                m_SelectedSnomedInfo = null;
                SaveUserPreferences();
		        Close();
	        }
	        finally
	        {
		        Cursor = Cursors.Default;
	        }
        }

        /// <summary>
        /// Gives every cell in a cart row the same tooltip, "conceptId: fully specified name".
        /// Header cells (RowIndex below 0) are skipped.
        /// </summary>
        private void selectedResults_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            if (e.RowIndex < 0)
                return;

            var row = this.selectedResults.Rows[e.RowIndex];
            var conceptId = row.Cells["ConceptId"].Value.ToString();
            var fullySpecifiedName = row.Cells["FullySpecifiedName"].Value.ToString();


            // Formulate the tool tip
            var currentCell = row.Cells[e.ColumnIndex];
            currentCell.ToolTipText = conceptId + ": " + fullySpecifiedName;
        }
        #endregion Events


        #region Dispose

        /// <summary>
        /// Disposes the components container before the base form's own cleanup.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
                components.Dispose();
            base.Dispose(disposing);
        }

        #endregion

        /// <summary>
        /// Lays the cart out in splitContainer2.Panel2 through splitContainer4: the grid sits on
        /// the left, and the buttons sit in a fixed right panel. btnOk is wired to btnSelect_Click,
        /// and both btnSelectFromHierarchy and btnAddFromHierarchy route to
        /// btnSelectFromHierarchy_Click.
        /// </summary>
        private void InitializeComponent()
        {
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            this.selectedResults = new System.Windows.Forms.DataGridView();
            this.btnRemoveFromCart = new GalraNo.Controls.MacControls.Button();
            this.SelectedDescriptionAndConceptId = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedFullySpecifiedNameCol = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedRank = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedConceptIdCol = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedDescriptionCol = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedEffectiveDate = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedExpiredDate = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.splitContainer4 = new System.Windows.Forms.SplitContainer();
            this.chkMultiSelectAddToTrackedProblems = new System.Windows.Forms.CheckBox();
            this.btnOk = new GalraNo.Controls.MacControls.Button();
            this.btnMultiSelectCancel = new GalraNo.Controls.MacControls.Button();
            this.btnAddToCart = new GalraNo.Controls.MacControls.Button();
            this.btnAddFromHierarchy = new GalraNo.Controls.MacControls.Button();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer3)).BeginInit();
            this.splitContainer3.Panel1.SuspendLayout();
            this.splitContainer3.Panel2.SuspendLayout();
            this.splitContainer3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.hierarchyPanel)).BeginInit();
            this.hierarchyPanel.Panel1.SuspendLayout();
            this.hierarchyPanel.Panel2.SuspendLayout();
            this.hierarchyPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).BeginInit();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.searchResultsPanel)).BeginInit();
            this.searchResultsPanel.Panel2.SuspendLayout();
            this.searchResultsPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.selectedResults)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer4)).BeginInit();
            this.splitContainer4.Panel1.SuspendLayout();
            this.splitContainer4.Panel2.SuspendLayout();
            this.splitContainer4.SuspendLayout();
            this.SuspendLayout();
            // 
            // snomedHierarchyControl1
            // 
            this.snomedHierarchyControl1.Size = new System.Drawing.Size(96, 32);
            // 
            // hierarchyPanel
            // 
            this.hierarchyPanel.IsSplitterFixed = true;
            this.hierarchyPanel.Panel2.Controls.Add(this.btnAddFromHierarchy);
            this.hierarchyPanel.Panel2Collapsed = false;
            this.hierarchyPanel.SplitterDistance = 32;
            // 
            // splitContainer1
            // 
            this.splitContainer1.Size = new System.Drawing.Size(803, 323);
            // 
            // btnSelect
            // 
            this.btnSelect.Enabled = false;
            this.btnSelect.Location = new System.Drawing.Point(560, 544);
            this.btnSelect.Text = "Ok";
            this.btnSelect.Visible = false;
            // 
            // btnCancel
            // 
            this.btnCancel.Enabled = false;
            this.btnCancel.Location = new System.Drawing.Point(691, 544);
            this.btnCancel.Visible = false;
            // 
            // lblRowsReturned
            // 
            this.lblRowsReturned.Location = new System.Drawing.Point(2, 561);
            this.lblRowsReturned.Size = new System.Drawing.Size(803, 14);
            this.lblRowsReturned.Visible = true;
            // 
            // splitContainer2
            // 
            this.splitContainer2.Panel2.Controls.Add(this.splitContainer4);
            this.splitContainer2.Panel2Collapsed = false;
            this.splitContainer2.Size = new System.Drawing.Size(803, 498);
            this.splitContainer2.SplitterDistance = 323;
            // 
            // btnSelectFromHierarchy
            // 
            this.btnSelectFromHierarchy.Enabled = false;
            this.btnSelectFromHierarchy.Location = new System.Drawing.Point(560, 516);
            this.btnSelectFromHierarchy.Text = "Add from Hierarchy";
            this.btnSelectFromHierarchy.Click += new System.EventHandler(this.btnSelectFromHierarchy_Click);
            // 
            // searchResultsPanel
            // 
            this.searchResultsPanel.Panel2.Controls.Add(this.btnAddToCart);
            this.searchResultsPanel.Panel2Collapsed = false;
            this.searchResultsPanel.Size = new System.Drawing.Size(803, 323);
            this.searchResultsPanel.SplitterDistance = 294;
            // 
            // labelResize
            // 
            this.labelResize.Location = new System.Drawing.Point(811, 564);
            // 
            // selectedResults
            // 
            this.selectedResults.AllowUserToAddRows = false;
            this.selectedResults.AllowUserToDeleteRows = false;
            this.selectedResults.AllowUserToOrderColumns = true;
            dataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(222, 233, 241);
            this.selectedResults.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle5;
            this.selectedResults.BackgroundColor = System.Drawing.Color.White;
            this.selectedResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.selectedResults.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.SelectedDescriptionAndConceptId,
            this.SelectedFullySpecifiedNameCol,
            this.SelectedRank,
            this.SelectedConceptIdCol,
            this.SelectedDescriptionCol,
            this.SelectedEffectiveDate,
            this.SelectedExpiredDate});
            this.selectedResults.Dock = System.Windows.Forms.DockStyle.Fill;
            this.selectedResults.GridColor = System.Drawing.SystemColors.Control;
            this.selectedResults.Location = new System.Drawing.Point(0, 0);
            this.selectedResults.Name = "selectedResults";
            this.selectedResults.ReadOnly = true;
            this.selectedResults.RowHeadersVisible = false;
            this.selectedResults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.selectedResults.Size = new System.Drawing.Size(666, 171);
            this.selectedResults.TabIndex = 0;
            this.selectedResults.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.selectedResults_CellFormatting);
            this.selectedResults.CellMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.selectedResults_CellMouseDoubleClick);
            this.selectedResults.SelectionChanged += new System.EventHandler(this.selectedResults_SelectionChanged);
            this.selectedResults.SortCompare += new System.Windows.Forms.DataGridViewSortCompareEventHandler(this.selectedResults_SortCompare);
            this.selectedResults.KeyDown += new System.Windows.Forms.KeyEventHandler(this.selectedResults_KeyDown);
            this.selectedResults.MouseClick += new System.Windows.Forms.MouseEventHandler(this.selectedResults_MouseClick);
            // 
            // btnRemoveFromCart
            // 
            this.btnRemoveFromCart.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnRemoveFromCart.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnRemoveFromCart.BackColor = System.Drawing.Color.Transparent;
            this.btnRemoveFromCart.BorderColor = System.Drawing.Color.DarkGray;
            this.btnRemoveFromCart.BorderColorHighlight = System.Drawing.SystemColors.GradientActiveCaption;
            this.btnRemoveFromCart.BorderWidth = 1;
            this.btnRemoveFromCart.BorderWidthHighlight = 1;
            this.btnRemoveFromCart.CornerRadius = 20;
            this.btnRemoveFromCart.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnRemoveFromCart.Enabled = false;
            this.btnRemoveFromCart.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnRemoveFromCart.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnRemoveFromCart.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnRemoveFromCart.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnRemoveFromCart.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnRemoveFromCart.Location = new System.Drawing.Point(5, 146);
            this.btnRemoveFromCart.Name = "btnRemoveFromCart";
            this.btnRemoveFromCart.Size = new System.Drawing.Size(125, 22);
            this.btnRemoveFromCart.TabIndex = 18;
            this.btnRemoveFromCart.Text = "Remove from Cart";
            this.btnRemoveFromCart.Click += new System.EventHandler(this.btnRemoveFromCart_Click);
            // 
            // SelectedDescriptionAndConceptId
            // 
            this.SelectedDescriptionAndConceptId.HeaderText = "Description and Concept Id";
            this.SelectedDescriptionAndConceptId.Name = "SelectedDescriptionAndConceptId";
            this.SelectedDescriptionAndConceptId.ReadOnly = true;
            this.SelectedDescriptionAndConceptId.Visible = false;
            this.SelectedDescriptionAndConceptId.Width = 191;
            // 
            // SelectedFullySpecifiedNameCol
            // 
            this.SelectedFullySpecifiedNameCol.HeaderText = "Fully Specified Name";
            this.SelectedFullySpecifiedNameCol.Name = "SelectedFullySpecifiedNameCol";
            this.SelectedFullySpecifiedNameCol.ReadOnly = true;
            this.SelectedFullySpecifiedNameCol.Visible = false;
            // 
            // SelectedRank
            // 
            this.SelectedRank.HeaderText = "SelectedRank";
            this.SelectedRank.Name = "SelectedRank";
            this.SelectedRank.ReadOnly = true;
            this.SelectedRank.Visible = false;
            // 
            // SelectedConceptIdCol
            // 
            this.SelectedConceptIdCol.HeaderText = "Concept Id";
            this.SelectedConceptIdCol.Name = "SelectedConceptIdCol";
            this.SelectedConceptIdCol.ReadOnly = true;
            this.SelectedConceptIdCol.Visible = false;
            // 
            // SelectedDescriptionCol
            // 
            this.SelectedDescriptionCol.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.SelectedDescriptionCol.HeaderText = "Description";
            this.SelectedDescriptionCol.Name = "SelectedDescriptionCol";
            this.SelectedDescriptionCol.ReadOnly = true;
            // 
            // SelectedEffectiveDate
            // 
            this.SelectedEffectiveDate.HeaderText = "Effective Date";
            this.SelectedEffectiveDate.Name = "SelectedEffectiveDate";
            this.SelectedEffectiveDate.ReadOnly = true;
            this.SelectedEffectiveDate.Visible = false;
            // 
            // SelectedExpiredDate
            // 
            this.SelectedExpiredDate.HeaderText = "Expired Date";
            this.SelectedExpiredDate.Name = "SelectedExpiredDate";
            this.SelectedExpiredDate.ReadOnly = true;
            this.SelectedExpiredDate.Visible = false;
            // 
            // splitContainer4
            // 
            this.splitContainer4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer4.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.splitContainer4.IsSplitterFixed = true;
            this.splitContainer4.Location = new System.Drawing.Point(0, 0);
            this.splitContainer4.Name = "splitContainer4";
            // 
            // splitContainer4.Panel1
            // 
            this.splitContainer4.Panel1.Controls.Add(this.selectedResults);
            // 
            // splitContainer4.Panel2
            // 
            this.splitContainer4.Panel2.Controls.Add(this.chkMultiSelectAddToTrackedProblems);
            this.splitContainer4.Panel2.Controls.Add(this.btnOk);
            this.splitContainer4.Panel2.Controls.Add(this.btnMultiSelectCancel);
            this.splitContainer4.Panel2.Controls.Add(this.btnRemoveFromCart);
            this.splitContainer4.Size = new System.Drawing.Size(803, 171);
            this.splitContainer4.SplitterDistance = 666;
            this.splitContainer4.TabIndex = 1;
            // 
            // chkMultiSelectAddToTrackedProblems
            // 
            this.chkMultiSelectAddToTrackedProblems.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.chkMultiSelectAddToTrackedProblems.Checked = true;
            this.chkMultiSelectAddToTrackedProblems.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkMultiSelectAddToTrackedProblems.Location = new System.Drawing.Point(8, 51);
            this.chkMultiSelectAddToTrackedProblems.Name = "chkMultiSelectAddToTrackedProblems";
            this.chkMultiSelectAddToTrackedProblems.Size = new System.Drawing.Size(122, 33);
            this.chkMultiSelectAddToTrackedProblems.TabIndex = 21;
            this.chkMultiSelectAddToTrackedProblems.Text = "Add to My Tracked Problems";
            this.chkMultiSelectAddToTrackedProblems.UseVisualStyleBackColor = true;
            // 
            // btnOk
            // 
            this.btnOk.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOk.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnOk.BackColor = System.Drawing.Color.Transparent;
            this.btnOk.BorderColor = System.Drawing.Color.DarkGray;
            this.btnOk.BorderColorHighlight = System.Drawing.SystemColors.GradientActiveCaption;
            this.btnOk.BorderWidth = 1;
            this.btnOk.BorderWidthHighlight = 1;
            this.btnOk.CornerRadius = 20;
            this.btnOk.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnOk.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnOk.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnOk.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnOk.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnOk.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnOk.Location = new System.Drawing.Point(5, 90);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(125, 22);
            this.btnOk.TabIndex = 20;
            this.btnOk.Text = "Ok";
            this.btnOk.Click += new System.EventHandler(this.btnSelect_Click);
            // 
            // btnMultiSelectCancel
            // 
            this.btnMultiSelectCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnMultiSelectCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnMultiSelectCancel.BackColor = System.Drawing.Color.Transparent;
            this.btnMultiSelectCancel.BorderColor = System.Drawing.Color.DarkGray;
            this.btnMultiSelectCancel.BorderColorHighlight = System.Drawing.SystemColors.GradientActiveCaption;
            this.btnMultiSelectCancel.BorderWidth = 1;
            this.btnMultiSelectCancel.BorderWidthHighlight = 1;
            this.btnMultiSelectCancel.CornerRadius = 20;
            this.btnMultiSelectCancel.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnMultiSelectCancel.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnMultiSelectCancel.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnMultiSelectCancel.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnMultiSelectCancel.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnMultiSelectCancel.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnMultiSelectCancel.Location = new System.Drawing.Point(5, 118);
            this.btnMultiSelectCancel.Name = "btnMultiSelectCancel";
            this.btnMultiSelectCancel.Size = new System.Drawing.Size(125, 22);
            this.btnMultiSelectCancel.TabIndex = 19;
            this.btnMultiSelectCancel.Text = "Cancel";
            this.btnMultiSelectCancel.Click += new System.EventHandler(this.btnMultiSelectCancel_Click);
            // 
            // btnAddToCart
            // 
            this.btnAddToCart.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnAddToCart.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnAddToCart.BackColor = System.Drawing.Color.Transparent;
            this.btnAddToCart.BorderColor = System.Drawing.Color.DarkGray;
            this.btnAddToCart.BorderColorHighlight = System.Drawing.SystemColors.GradientActiveCaption;
            this.btnAddToCart.BorderWidth = 1;
            this.btnAddToCart.BorderWidthHighlight = 1;
            this.btnAddToCart.CornerRadius = 20;
            this.btnAddToCart.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnAddToCart.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnAddToCart.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnAddToCart.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnAddToCart.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnAddToCart.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnAddToCart.Location = new System.Drawing.Point(2, 0);
            this.btnAddToCart.Name = "btnAddToCart";
            this.btnAddToCart.Size = new System.Drawing.Size(125, 22);
            this.btnAddToCart.TabIndex = 18;
            this.btnAddToCart.Text = "Add to Cart";
            this.btnAddToCart.Click += new System.EventHandler(this.btnAddToCart_Click);
            // 
            // btnAddFromHierarchy
            // 
            this.btnAddFromHierarchy.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnAddFromHierarchy.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnAddFromHierarchy.BackColor = System.Drawing.Color.Transparent;
            this.btnAddFromHierarchy.BorderColor = System.Drawing.Color.DarkGray;
            this.btnAddFromHierarchy.BorderColorHighlight = System.Drawing.SystemColors.GradientActiveCaption;
            this.btnAddFromHierarchy.BorderWidth = 1;
            this.btnAddFromHierarchy.BorderWidthHighlight = 1;
            this.btnAddFromHierarchy.CornerRadius = 20;
            this.btnAddFromHierarchy.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnAddFromHierarchy.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnAddFromHierarchy.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnAddFromHierarchy.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnAddFromHierarchy.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnAddFromHierarchy.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnAddFromHierarchy.Location = new System.Drawing.Point(327, 0);
            this.btnAddFromHierarchy.Name = "btnAddFromHierarchy";
            this.btnAddFromHierarchy.Size = new System.Drawing.Size(125, 22);
            this.btnAddFromHierarchy.TabIndex = 21;
            this.btnAddFromHierarchy.Text = "Add from Hierarchy";
            this.btnAddFromHierarchy.Click += new System.EventHandler(this.btnSelectFromHierarchy_Click);
            // 
            // MultiSelectSnomedSearchForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(828, 578);
            this.Name = "MultiSelectSnomedSearchForm";
            this.Text = "MultiSelectSnomedSearchForm";
            this.splitContainer3.Panel1.ResumeLayout(false);
            this.splitContainer3.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer3)).EndInit();
            this.splitContainer3.ResumeLayout(false);
            this.hierarchyPanel.Panel1.ResumeLayout(false);
            this.hierarchyPanel.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.hierarchyPanel)).EndInit();
            this.hierarchyPanel.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).EndInit();
            this.splitContainer2.ResumeLayout(false);
            this.searchResultsPanel.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.searchResultsPanel)).EndInit();
            this.searchResultsPanel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.selectedResults)).EndInit();
            this.splitContainer4.Panel1.ResumeLayout(false);
            this.splitContainer4.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer4)).EndInit();
            this.splitContainer4.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.ComponentModel.IContainer components;
        /// <summary>
        /// The cart grid. Its rows are what SelectedSnomedConcepts returns and what btnSelect_Click
        /// writes when sending to the module.
        /// </summary>
        private System.Windows.Forms.DataGridView selectedResults;
        protected GalraNo.Controls.MacControls.Button btnRemoveFromCart;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedDescriptionAndConceptId;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedFullySpecifiedNameCol;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedRank;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedConceptIdCol;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedDescriptionCol;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedEffectiveDate;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedExpiredDate;
        private System.Windows.Forms.SplitContainer splitContainer4;
        protected GalraNo.Controls.MacControls.Button btnOk;
        protected GalraNo.Controls.MacControls.Button btnMultiSelectCancel;
        /// <summary>
        /// Replaces the base form's chkAddToTrackedProblems in this form and feeds
        /// AddToTrackedProblems.
        /// </summary>
        private System.Windows.Forms.CheckBox chkMultiSelectAddToTrackedProblems;
        protected GalraNo.Controls.MacControls.Button btnAddToCart;
        protected GalraNo.Controls.MacControls.Button btnAddFromHierarchy;
    }
}
