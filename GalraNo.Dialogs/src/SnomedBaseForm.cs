using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Security;
using GalraNo.Shared.UserSecurity;

namespace GalraNo.Dialogs
{
    /// <summary>
    /// Search dialog for SNOMED concepts, the counterpart of DiagnosisBaseForm. The search text runs
    /// the procedure ng_search_snomed; its rows fill searchResults (columns Rank, Description,
    /// DescriptionAndConceptId, FullySpecifiedName, ConceptId, EffectiveDate, ExpiredDate). Select
    /// returns the chosen row as SelectedSnomedInfo. The grid layout is kept per user
    /// (UIPreference). Derived forms add the hierarchy (splitContainer1.Panel2), the cart
    /// (splitContainer2.Panel2) and buttons under the results (searchResultsPanel.Panel2).
    /// </summary>
    public class SnomedBaseForm : MacFormBase
    {
        protected string m_sSnomedSearch = "ng_search_snomed";

        protected int m_UserId = -1;
        protected string m_EnterpriseId = string.Empty;
        protected string m_PracticeId = string.Empty;
        protected string m_PatientId = string.Empty;
        protected DateTime? m_EncounterDate = DateTime.Today;
        protected Guid m_ProviderId = Guid.Empty;
        protected IUserAccessToken m_UserAccessToken = null;
        protected bool m_AllowAddToTrackingList = false;
        protected bool m_UseBodyStructure = false;
        protected SelectedSnomedInfo m_SelectedSnomedInfo = null;

        protected Panel searchPanel;
        protected GalraNo.Controls.MacControls.EditSearch txtSearch;
        protected GalraNo.Controls.MacControls.Button btnSearch;
        protected SplitContainer splitContainer2;
        protected SplitContainer splitContainer1;
        protected SplitContainer searchResultsPanel;
        protected DataGridView searchResults;
        protected ContextMenuStrip contextMenuStrip1;
        protected Label lblRowsReturned;
        protected GalraNo.Controls.MacControls.Button btnSelectFromHierarchy;
        protected GalraNo.Controls.MacControls.Button btnSelect;
        protected GalraNo.Controls.MacControls.Button btnCancel;

        /// <summary>For the designer.</summary>
        public SnomedBaseForm()
        {
            InitializeComponent();
        }

        public SnomedBaseForm(DateTime? encounterDate, int userId, string enterpriseId, string practiceId, string patientId = "",
            string searchText = "", bool allowAddToTrackedProblems = false, IUserAccessToken userAccessToken = null,
            bool useBodyStructure = false)
        {
            InitializeComponent();
            this.CancelButton = this.btnCancel;
            this.m_EncounterDate = encounterDate;
            this.m_UserId = userId;
            this.m_EnterpriseId = enterpriseId;
            this.m_PracticeId = practiceId;
            this.m_PatientId = patientId;
            this.m_AllowAddToTrackingList = allowAddToTrackedProblems;
            this.m_UseBodyStructure = useBodyStructure;
            this.txtSearch.Text = searchText;
            // Without a token the signed-in user's token (SecurityHelper) is used.
            this.m_UserAccessToken = userAccessToken == null ? SecurityHelper.Instance : userAccessToken;
        }

        /// <summary>The concept chosen with Select, or null.</summary>
        public SelectedSnomedInfo SelectedSnomedInfo
        {
            get { return m_SelectedSnomedInfo; }
        }

        protected virtual void SnomedBaseForm_Load(object sender, EventArgs e)
        {
            if (DesignMode)
                return;
            LoadUserPreferences();
            // A caller's search text is searched at once.
            if (!string.IsNullOrEmpty(this.txtSearch.Text))
                this.btnSearch.PerformClick();
            this.txtSearch.Focus();
        }

        /// <summary>
        /// Runs the search. A single character is refused; an empty box clears the results.
        /// </summary>
        protected virtual void btnSearch_Click(object sender, EventArgs e)
        {
            string text = this.txtSearch.Text == null ? string.Empty : this.txtSearch.Text.Trim();
            if (text.Length == 1)
            {
                MessageBox.Show("Please enter more than two characters to search.");
                return;
            }
            searchResults.Rows.Clear();
            lblRowsReturned.Text = string.Empty;
            if (text.Length == 0)
                return;

            try
            {
                Cursor.Current = Cursors.WaitCursor;
                List<SmartParam> parameters = new List<SmartParam>();
                parameters.Add(new SmartParam("pi_search", text));
                parameters.Add(new SmartParam("pi_user", this.m_UserId));
                parameters.Add(new SmartParam("pi_practice_id", this.m_PracticeId));
                parameters.Add(new SmartParam("pi_enterprise_id", this.m_EnterpriseId));
                parameters.Add(new SmartParam("pi_body_structure", this.m_UseBodyStructure ? "Y" : "N"));
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                using (SmartDataTable dt = new SmartDataTable(m_sSnomedSearch, client, parameters.ToArray()))
                {
                    int rank = 0;
                    foreach (DataRow row in dt.DataTable.Rows)
                    {
                        string conceptId = Convert.ToString(row["concept_id"]);
                        string description = Convert.ToString(row["description"]);
                        int index = searchResults.Rows.Add();
                        DataGridViewRow gridRow = searchResults.Rows[index];
                        gridRow.Cells["Rank"].Value = rank++;
                        gridRow.Cells["Description"].Value = description;
                        gridRow.Cells["DescriptionAndConceptId"].Value = description + " (" + conceptId + ")";
                        gridRow.Cells["FullySpecifiedName"].Value = Convert.ToString(row["fully_specified_name"]);
                        gridRow.Cells["ConceptId"].Value = conceptId;
                        gridRow.Cells["EffectiveDate"].Value = Convert.ToString(row["eff_date"]);
                        gridRow.Cells["ExpiredDate"].Value = Convert.ToString(row["exp_date"]);
                    }
                    lblRowsReturned.Text = rank.ToString() + " rows returned.";
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "SNOMED search", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        protected virtual void btnSelect_Click(object sender, EventArgs e)
        {
            if (searchResults.SelectedRows.Count > 0)
            {
                DataGridViewRow row = searchResults.SelectedRows[0];
                m_SelectedSnomedInfo = new SelectedSnomedInfo();
                m_SelectedSnomedInfo.ConceptId = Convert.ToString(row.Cells["ConceptId"].Value);
                m_SelectedSnomedInfo.Description = Convert.ToString(row.Cells["Description"].Value);
                m_SelectedSnomedInfo.FullySpecifiedName = Convert.ToString(row.Cells["FullySpecifiedName"].Value);
                DialogResult = DialogResult.OK;
            }
            else
            {
                m_SelectedSnomedInfo = null;
                DialogResult = DialogResult.Cancel;
            }
            SaveUserPreferences();
            Close();
        }

        protected virtual void btnCancel_Click(object sender, EventArgs e)
        {
            m_SelectedSnomedInfo = null;
            DialogResult = DialogResult.Cancel;
            Close();
        }

        protected virtual void btnClose_Click(object sender, EventArgs e)
        {
            btnCancel_Click(sender, e);
        }

        protected virtual void searchResults_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return)
            {
                e.SuppressKeyPress = true;
                this.btnSelect.PerformClick();
            }
        }

        protected virtual void searchResults_CellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex >= 0 && e.Button == MouseButtons.Left)
                this.btnSelect.PerformClick();
        }

        protected virtual void searchResults_SelectionChanged(object sender, EventArgs e)
        {
            this.btnSelect.Enabled = searchResults.SelectedRows.Count > 0;
        }

        protected virtual void searchResults_MouseClick(object sender, MouseEventArgs e)
        {
        }

        protected virtual void contextMenuStrip1_Opening(object sender, CancelEventArgs e)
        {
            if (searchResults.SelectedRows.Count == 0)
                e.Cancel = true;
        }

        /// <summary>The result grid's columns, in their default order and widths.</summary>
        protected virtual void SetupColumns()
        {
            searchResults.Columns.Clear();
            int displayIndex = 0;
            AddColumn(searchResults, "Rank", "Rank", false, displayIndex++, 0);
            AddColumn(searchResults, "Description", "Description", true, displayIndex++, 255);
            AddColumn(searchResults, "DescriptionAndConceptId", "Description and Concept Id", false, displayIndex++, 255);
            AddColumn(searchResults, "FullySpecifiedName", "Fully Specified Name", true, displayIndex++, 255);
            AddColumn(searchResults, "ConceptId", "Concept Id", true, displayIndex++, 100);
            AddColumn(searchResults, "EffectiveDate", "Effective Date", false, displayIndex++, 0);
            AddColumn(searchResults, "ExpiredDate", "Expired Date", false, displayIndex++, 0);
            searchResults.Columns["Description"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
        }

        /// <summary>Puts the columns back to their defaults and forgets the stored layout.</summary>
        protected virtual void ResetColumns()
        {
            string[] names = { "Rank", "Description", "DescriptionAndConceptId", "FullySpecifiedName", "ConceptId", "EffectiveDate", "ExpiredDate" };
            bool[] visible = { false, true, false, true, true, false, false };
            for (int i = 0; i < names.Length; i++)
            {
                searchResults.Columns[names[i]].DisplayIndex = i;
                searchResults.Columns[names[i]].Visible = visible[i];
            }
            new UserPreferenceComponent().RemoveControlSettings(searchResults, m_UserId, m_EnterpriseId, m_PracticeId);
        }

        protected virtual void SaveUserPreferences()
        {
            try
            {
                UIPreference pref = new UIPreference(m_UserId, m_EnterpriseId, m_PracticeId);
                pref.AddDataGridViewComponent(this.Name, searchResults);
                pref.Save();
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("SnomedBaseForm.SaveUserPreferences: " + ex);
            }
        }

        protected virtual void LoadUserPreferences()
        {
            SetupColumns();
            try
            {
                UIPreference.LoadAllControlSettings(searchResults, m_UserId, m_EnterpriseId, m_PracticeId, new UserPreferenceComponent());
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine("SnomedBaseForm.LoadUserPreferences: " + ex);
            }
        }

        protected void AddColumn(DataGridView grid, string columnName, string headerText, bool isVisible, int displayIndex, int width = 0)
        {
            grid.Columns.Add(columnName, headerText);
            grid.Columns[columnName].Visible = isVisible;
            grid.Columns[columnName].DisplayIndex = displayIndex;
            if (width > 0)
                grid.Columns[columnName].Width = width;
        }

        private void InitializeComponent()
        {
            this.searchPanel = new Panel();
            this.txtSearch = new GalraNo.Controls.MacControls.EditSearch();
            this.btnSearch = new GalraNo.Controls.MacControls.Button();
            this.splitContainer2 = new SplitContainer();
            this.splitContainer1 = new SplitContainer();
            this.searchResultsPanel = new SplitContainer();
            this.searchResults = new DataGridView();
            this.contextMenuStrip1 = new ContextMenuStrip();
            this.lblRowsReturned = new Label();
            this.btnSelectFromHierarchy = new GalraNo.Controls.MacControls.Button();
            this.btnSelect = new GalraNo.Controls.MacControls.Button();
            this.btnCancel = new GalraNo.Controls.MacControls.Button();
            ((ISupportInitialize)(this.splitContainer2)).BeginInit();
            ((ISupportInitialize)(this.splitContainer1)).BeginInit();
            ((ISupportInitialize)(this.searchResultsPanel)).BeginInit();
            ((ISupportInitialize)(this.searchResults)).BeginInit();
            this.SuspendLayout();

            this.txtSearch.Location = new Point(12, 8);
            this.txtSearch.Size = new Size(300, 22);
            this.txtSearch.Name = "txtSearch";
            this.btnSearch.Location = new Point(318, 8);
            this.btnSearch.Size = new Size(75, 22);
            this.btnSearch.Name = "btnSearch";
            this.btnSearch.Text = "Search";
            this.btnSearch.Click += new EventHandler(this.btnSearch_Click);
            this.searchPanel.Controls.Add(this.txtSearch);
            this.searchPanel.Controls.Add(this.btnSearch);
            this.searchPanel.Location = new Point(12, 40);
            this.searchPanel.Size = new Size(803, 36);
            this.searchPanel.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.searchPanel.Name = "searchPanel";

            this.searchResults.AllowUserToAddRows = false;
            this.searchResults.AllowUserToDeleteRows = false;
            this.searchResults.ReadOnly = true;
            this.searchResults.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.searchResults.MultiSelect = false;
            this.searchResults.RowHeadersVisible = false;
            this.searchResults.Dock = DockStyle.Fill;
            this.searchResults.Name = "searchResults";
            this.searchResults.ContextMenuStrip = this.contextMenuStrip1;
            this.searchResults.KeyDown += new KeyEventHandler(this.searchResults_KeyDown);
            this.searchResults.CellMouseDoubleClick += new DataGridViewCellMouseEventHandler(this.searchResults_CellMouseDoubleClick);
            this.searchResults.SelectionChanged += new EventHandler(this.searchResults_SelectionChanged);
            this.searchResults.MouseClick += new MouseEventHandler(this.searchResults_MouseClick);
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Opening += new CancelEventHandler(this.contextMenuStrip1_Opening);

            this.searchResultsPanel.Dock = DockStyle.Fill;
            this.searchResultsPanel.Orientation = Orientation.Horizontal;
            this.searchResultsPanel.Panel1.Controls.Add(this.searchResults);
            this.searchResultsPanel.Panel2Collapsed = true;
            this.searchResultsPanel.Name = "searchResultsPanel";

            this.splitContainer1.Dock = DockStyle.Fill;
            this.splitContainer1.Panel1.Controls.Add(this.searchResultsPanel);
            this.splitContainer1.Panel2Collapsed = true;
            this.splitContainer1.Name = "splitContainer1";

            this.splitContainer2.Location = new Point(12, 80);
            this.splitContainer2.Size = new Size(803, 310);
            this.splitContainer2.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.splitContainer2.Orientation = Orientation.Horizontal;
            this.splitContainer2.Panel1.Controls.Add(this.splitContainer1);
            this.splitContainer2.Panel2Collapsed = true;
            this.splitContainer2.Name = "splitContainer2";

            this.lblRowsReturned.Location = new Point(12, 399);
            this.lblRowsReturned.Size = new Size(300, 20);
            this.lblRowsReturned.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
            this.lblRowsReturned.Name = "lblRowsReturned";

            this.btnSelectFromHierarchy.Location = new Point(500, 395);
            this.btnSelectFromHierarchy.Size = new Size(150, 22);
            this.btnSelectFromHierarchy.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnSelectFromHierarchy.Text = "Select from Hierarchy";
            this.btnSelectFromHierarchy.Name = "btnSelectFromHierarchy";
            this.btnSelectFromHierarchy.Visible = false;
            this.btnSelect.Location = new Point(659, 395);
            this.btnSelect.Size = new Size(75, 22);
            this.btnSelect.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnSelect.Text = "Select";
            this.btnSelect.Name = "btnSelect";
            this.btnSelect.Click += new EventHandler(this.btnSelect_Click);
            this.btnCancel.Location = new Point(740, 395);
            this.btnCancel.Size = new Size(75, 22);
            this.btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);

            this.btnClose.Location = new Point(808, 8);
            this.btnClose.Click += new EventHandler(this.btnClose_Click);
            this.labelResize.Location = new Point(811, 415);

            this.ClientSize = new Size(828, 429);
            this.Controls.Add(this.searchPanel);
            this.Controls.Add(this.splitContainer2);
            this.Controls.Add(this.lblRowsReturned);
            this.Controls.Add(this.btnSelectFromHierarchy);
            this.Controls.Add(this.btnSelect);
            this.Controls.Add(this.btnCancel);
            this.CornerRadius = 15;
            this.TitleBarHeight = 35;
            this.MinimumSize = new Size(375, 250);
            this.Name = "SnomedBaseForm";
            this.Text = "SNOMED Search";
            this.Load += new EventHandler(this.SnomedBaseForm_Load);
            ((ISupportInitialize)(this.splitContainer2)).EndInit();
            ((ISupportInitialize)(this.splitContainer1)).EndInit();
            ((ISupportInitialize)(this.searchResultsPanel)).EndInit();
            ((ISupportInitialize)(this.searchResults)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
