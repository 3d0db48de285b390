/*
 * Extends the base SNOMED search dialog with a concept hierarchy pane, a synonym context menu, a
 * tracked-problems checkbox and a remembered splitter position. On load it decides whether the
 * checkbox is visible and whether the user may add synonyms, then hands off to the base load.
 * Right-clicking a result row selects it and opens a menu that leads to the synonym dialog. After
 * that dialog, either the chosen synonym is written into the row and Select is triggered, or the
 * search runs again. The hierarchy buttons load or clear the tree for the selected row, and
 * selecting from the hierarchy builds the result from the tree control, saves preferences and
 * closes.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Diagnostics;
using System.Web.Services.Protocols;
using Infragistics.Win.UltraWinTree;
using System.Web.Services;
using System.Data.SqlClient;
using GalraNo.EMR.Security;
using GalraNo.Shared.UserSecurity;

using GalraNo.Dialogs.SnomedSearch;

namespace GalraNo.Dialogs
{
    public class SnomedSearchForm : SnomedBaseForm
    {
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// Only builds this form's controls; the public constructor below is the one that passes
        /// search and user context to the base.
        /// </summary>
        private SnomedSearchForm() { InitializeComponent(); }

        #region "Properties"
        /// <summary>
        /// Reads the checkbox only when adding to tracked problems is allowed; otherwise this is
        /// false, even though the designer checks the box by default.
        /// </summary>
        public virtual bool AddToTrackedProblems { get { return this.m_AllowAddToTrackingList && chkAddToTrackedProblems.Checked; } }
        #endregion "Properties"

        #region "Constructors"
        /// <summary>
        /// The base constructor always runs before this body, so base state is in place before
        /// InitializeComponent adds the hierarchy pane and checkbox into the base layout.
        /// </summary>
        public SnomedSearchForm(DateTime? encounterDate, int userId, string enterpriseId, string practiceId, string patientId = ""
                                , string searchText = "", bool allowAddToTrackedProblems = false, IUserAccessToken userAccessToken = null,
                                bool useBodyStructure = false)
            : base(encounterDate, userId, enterpriseId, practiceId, patientId, searchText, allowAddToTrackedProblems, userAccessToken,
            useBodyStructure)
        {

            InitializeComponent();
        }

        #endregion "constructors"

        #region "Methods"
        protected override void SnomedBaseForm_Load(object sender, EventArgs e)
        {
            // Hiding the checkbox when not allowed matches AddToTrackedProblems, which reports
            // false in that case even if the box is checked.
            chkAddToTrackedProblems.Visible = this.m_AllowAddToTrackingList;

            // Permission lookups run only at run time; when the designer hosts the form,
            // m_AllowedToAddSynonym keeps its default of true.
            if (!DesignMode)
            {
                // Check to see if the user has the right to add synonyms
                this.m_AllowedToAddSynonym =
                    m_UserAccessToken.OperationAllowed(GalraNo.EMR.Security.SecurityHelper.IDDMR_ADD_USER_SNOMED_SYNONYM);
                // Either the user-level or the practice-level synonym right is enough; the OR
                // keeps a true from the first check.
                this.m_AllowedToAddSynonym =
                    this.m_AllowedToAddSynonym ||
                    m_UserAccessToken.OperationAllowed(GalraNo.EMR.Security.SecurityHelper.IDDMR_ADD_PRACTICE_SNOMED_SYNONYM);
            }

            // The base load runs last, after both flags are set.
            base.SnomedBaseForm_Load(sender, e);
        }

        /// <summary>
        /// Acts on the first selected row only; with no selection nothing happens.
        /// </summary>
        protected virtual void addSynonymToolStripMenuItem_Click(object sender, System.EventArgs e)
        {
            if (this.searchResults.SelectedRows.Count > 0)
            {
                DataGridViewRow row = this.searchResults.SelectedRows[0];
                AddSnomedSynonymForm addSynonymForm = new AddSnomedSynonymForm(this.m_UserId, this.m_PracticeId, row, this.m_UserAccessToken);
                addSynonymForm.LoadTree();
                if (addSynonymForm.ShowDialog(this) == DialogResult.OK)
                {
                    // A non-empty synonym picked with SelectOnClose ends the search. For example,
                    // choosing "heart attack" replaces the row's Description and then fires
                    // Select. Otherwise the search is re-run so a newly added synonym appears in
                    // the results.
                    if (addSynonymForm.SelectOnClose && !string.IsNullOrEmpty(addSynonymForm.SelectedSynonym))
                    {
                        try
                        {
                            this.Cursor = Cursors.WaitCursor;
                            // The Description cell is overwritten before Select runs, so the row
                            // carries the synonym text at that point.
                            row.Cells["Description"].Value = addSynonymForm.SelectedSynonym;
                            btnSelect.PerformClick();
                        }
                        finally
                        {
                            // Restores the cursor even if the select action throws.
                            this.Cursor = Cursors.Default;
                        }
                    }
                    else
                    {
                        // It's okay to stay in this form and re-execute the search so that the new synonym shows up
                        btnSearch.PerformClick();
                    }
                }
            }
        }

        /// <summary>
        /// Writes the splitter position only when it differs from the value recorded at load. For
        /// example, if 345 was loaded and the user drags to 400, then 400 is saved; if it is left
        /// at 345, nothing is written.
        /// </summary>
        protected override void SaveUserPreferences()
        {
            base.SaveUserPreferences();

            // Save Splitter Position
            int SplitterPosition = this.splitContainer1.SplitterDistance;
            if (this.m_OriginalSplitterLocation != SplitterPosition)
            {
                GalraNo.EMR.Data.Medication.Preference.UIPreference uiPreference =
                    new GalraNo.EMR.Data.Medication.Preference.UIPreference(this.m_UserId, this.m_EnterpriseId, this.m_PracticeId);
                if (this.m_OriginalSplitterLocation != SplitterPosition)
                    uiPreference.AddComponent(this.Name, "SnomedSearchSplitterPosition", SplitterPosition);
                uiPreference.Save();
            }

        }

        /// <summary>
        /// Starts at -1, so a missing or non-integer setting leaves -1 as the recorded original.
        /// With -1 recorded, any real splitter position counts as changed and is saved on close.
        /// </summary>
        protected override void LoadUserPreferences()
        {
            base.LoadUserPreferences();

            // Load up Previous Splitter Position
            GalraNo.EMR.Data.Medication.Preference.UserPreferenceComponent component = new GalraNo.EMR.Data.Medication.Preference.UserPreferenceComponent();
            int SplitterPosition = -1;
            try
            {
                Object splitObj = GalraNo.EMR.Data.Medication.Preference.UIPreference.LoadValueTypeObjectSetting("SnomedSearchSplitterPosition"
                                                                                         , SplitterPosition.GetType(),
                                                                                        this.m_UserId, this.m_EnterpriseId,
                                                                                        this.m_PracticeId, component);
                if (splitObj is int)
                    SplitterPosition = Convert.ToInt32(splitObj);

                this.m_OriginalSplitterLocation = SplitterPosition;
            }
            catch (Exception exc)
            {
                // A load failure is only traced. The recorded original then keeps its field
                // default, and the layout keeps the designer distance.
                Trace.WriteLine("Splitter Position: " + exc.ToString());
            }

            // Only values above 1 are applied. For example, -1 keeps the designer distance of 344.
            if (SplitterPosition > 1)
                this.splitContainer1.SplitterDistance = SplitterPosition;
        }

        protected void ShowGridRowContextMenu(Point screenPosition, bool showFavorites)
        {
            ContextMenuStrip ctxMenu = new ContextMenuStrip();
            // The label reflects the synonym right, but the same handler runs in both cases.
            string menuText = (m_AllowedToAddSynonym) ? "View/Add Synonyms" : "View Synonyms";
            ToolStripMenuItem viewMenuItem = new ToolStripMenuItem(menuText);
            viewMenuItem.Click += new EventHandler(this.addSynonymToolStripMenuItem_Click);
            ctxMenu.Items.Add(viewMenuItem);
            if (ctxMenu.Items.Count > 0)
                ctxMenu.Show(screenPosition);
        }

        /// <summary>
        /// HitTest returns a negative RowIndex for headers and empty space, so those clicks show no
        /// menu.
        /// </summary>
        protected override void searchResults_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                DataGridView.HitTestInfo hitTestInfo = searchResults.HitTest(e.X, e.Y);
                if (hitTestInfo.RowIndex >= 0)
                {
                    Point p = searchResults.PointToScreen(e.Location);
                    // The clicked row is made the only selection first, because the menu handler
                    // reads SelectedRows[0].
                    searchResults.ClearSelection();
                    searchResults.Rows[hitTestInfo.RowIndex].Selected = true;
                    ShowGridRowContextMenu(p, true);
                }
            }

        }

        #region events
        /// <summary>
        /// Loads the tree from the first selected result row. The wait cursor is reset in finally
        /// even if loading throws.
        /// </summary>
        private void btnShowInHierarchy_Click(object sender, EventArgs e)
        {
            if (searchResults.SelectedRows.Count > 0)
            {
                try
                {
                    Cursor = Cursors.WaitCursor;
                    snomedHierarchyControl1.LoadTree(searchResults.SelectedRows[0]);
                }
                finally
                {
                    Cursor = Cursors.Default;
                }
            }
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            snomedHierarchyControl1.ClearTree();
        }

        /// <summary>
        /// The result values come from the hierarchy control, not the grid row; the grid selection
        /// only decides between OK and Cancel.
        /// </summary>
        protected virtual void btnSelectFromHierarchy_Click(object sender, EventArgs e)
        {
            try
            {
                this.Cursor = Cursors.WaitCursor;
                if (searchResults.SelectedRows.Count > 0)
                {
                    DialogResult = DialogResult.OK;
                    m_SelectedSnomedInfo = new SelectedSnomedInfo();
                    m_SelectedSnomedInfo.ConceptId = snomedHierarchyControl1.ConceptId;
                    m_SelectedSnomedInfo.Description = snomedHierarchyControl1.Description;
                    m_SelectedSnomedInfo.FullySpecifiedName = snomedHierarchyControl1.FullySpecifiedName;
                }
                else
                {
                    // With no selected row, callers get a null selection together with Cancel.
                    m_SelectedSnomedInfo = null;
                    DialogResult = DialogResult.Cancel;
                }

                // Preferences are saved before Close, so the splitter position is stored on this
                // exit path too.
                this.SaveUserPreferences();

                Close();
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }
        }

        private void snomedHierarchyControl1_OnHierarchySelectedChangedHandler(object sender, EventArgs e)
        {
            // Enabled only while the hierarchy control reports at least one selected item.
            btnSelectFromHierarchy.Enabled = (snomedHierarchyControl1.SelectedCount > 0);
        }


        #endregion events
        #endregion "Methods"

        /// <summary>
        /// Disposes the designer container, if one was created, before the base disposes the rest
        /// of the form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.snomedHierarchyControl1 = new GalraNo.Dialogs.SnomedSearch.SnomedHierarchyControl();
            this.btnShowInHierarchy = new GalraNo.Controls.MacControls.Button();
            this.btnClear = new GalraNo.Controls.MacControls.Button();
            this.splitContainer3 = new System.Windows.Forms.SplitContainer();
            this.hierarchyPanel = new System.Windows.Forms.SplitContainer();
            this.chkAddToTrackedProblems = new System.Windows.Forms.CheckBox();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).BeginInit();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.searchResultsPanel)).BeginInit();
            this.searchResultsPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer3)).BeginInit();
            this.splitContainer3.Panel1.SuspendLayout();
            this.splitContainer3.Panel2.SuspendLayout();
            this.splitContainer3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.hierarchyPanel)).BeginInit();
            this.hierarchyPanel.Panel1.SuspendLayout();
            this.hierarchyPanel.SuspendLayout();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            this.splitContainer1.Panel2.Controls.Add(this.splitContainer3);
            this.splitContainer1.SplitterDistance = 344;
            // 
            // btnSelectFromHierarchy
            // 
            this.btnSelectFromHierarchy.Click += new System.EventHandler(this.btnSelectFromHierarchy_Click);
            // 
            // snomedHierarchyControl1
            // 
            this.snomedHierarchyControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.snomedHierarchyControl1.Location = new System.Drawing.Point(0, 0);
            this.snomedHierarchyControl1.Name = "snomedHierarchyControl1";
            this.snomedHierarchyControl1.OnHierarchySelectedChangedHandler += new GalraNo.Dialogs.SnomedSearch.SnomedHierarchyControl.OnSelectedChangedHandler(this.snomedHierarchyControl1_OnHierarchySelectedChangedHandler);
            this.snomedHierarchyControl1.Size = new System.Drawing.Size(96, 61);
            this.snomedHierarchyControl1.TabIndex = 5;
            // 
            // btnShowInHierarchy
            // 
            this.btnShowInHierarchy.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnShowInHierarchy.BackColor = System.Drawing.Color.Transparent;
            this.btnShowInHierarchy.BorderColor = System.Drawing.Color.DarkGray;
            this.btnShowInHierarchy.BorderColorHighlight = System.Drawing.SystemColors.GradientActiveCaption;
            this.btnShowInHierarchy.BorderWidth = 1;
            this.btnShowInHierarchy.BorderWidthHighlight = 1;
            this.btnShowInHierarchy.CornerRadius = 20;
            this.btnShowInHierarchy.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnShowInHierarchy.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnShowInHierarchy.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnShowInHierarchy.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnShowInHierarchy.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnShowInHierarchy.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnShowInHierarchy.Location = new System.Drawing.Point(3, 7);
            this.btnShowInHierarchy.Name = "btnShowInHierarchy";
            this.btnShowInHierarchy.Size = new System.Drawing.Size(166, 22);
            this.btnShowInHierarchy.TabIndex = 19;
            this.btnShowInHierarchy.Text = "Show Selection in Hierarchy";
            this.btnShowInHierarchy.Click += new System.EventHandler(this.btnShowInHierarchy_Click);
            // 
            // btnClear
            // 
            this.btnClear.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnClear.BackColor = System.Drawing.Color.Transparent;
            this.btnClear.BorderColor = System.Drawing.Color.DarkGray;
            this.btnClear.BorderColorHighlight = System.Drawing.SystemColors.GradientActiveCaption;
            this.btnClear.BorderWidth = 1;
            this.btnClear.BorderWidthHighlight = 1;
            this.btnClear.CornerRadius = 20;
            this.btnClear.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnClear.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnClear.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnClear.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnClear.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnClear.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnClear.Location = new System.Drawing.Point(175, 7);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(101, 22);
            this.btnClear.TabIndex = 20;
            this.btnClear.Text = "Clear Hierarchy";
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // splitContainer3
            // 
            this.splitContainer3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1;
            this.splitContainer3.IsSplitterFixed = true;
            this.splitContainer3.Location = new System.Drawing.Point(0, 0);
            this.splitContainer3.Name = "splitContainer3";
            this.splitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer3.Panel1
            // 
            this.splitContainer3.Panel1.Controls.Add(this.btnClear);
            this.splitContainer3.Panel1.Controls.Add(this.btnShowInHierarchy);
            // 
            // splitContainer3.Panel2
            // 
            this.splitContainer3.Panel2.Controls.Add(this.hierarchyPanel);
            this.splitContainer3.Size = new System.Drawing.Size(96, 100);
            this.splitContainer3.SplitterDistance = 35;
            this.splitContainer3.TabIndex = 0;
            // 
            // hierarchyPanel
            // 
            this.hierarchyPanel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.hierarchyPanel.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.hierarchyPanel.Location = new System.Drawing.Point(0, 0);
            this.hierarchyPanel.Name = "hierarchyPanel";
            this.hierarchyPanel.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // hierarchyPanel.Panel1
            // 
            this.hierarchyPanel.Panel1.Controls.Add(this.snomedHierarchyControl1);
            this.hierarchyPanel.Panel2Collapsed = true;
            this.hierarchyPanel.Size = new System.Drawing.Size(96, 61);
            this.hierarchyPanel.SplitterDistance = 230;
            this.hierarchyPanel.TabIndex = 0;
            // 
            // chkAddToTrackedProblems
            // 
            this.chkAddToTrackedProblems.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.chkAddToTrackedProblems.AutoSize = true;
            this.chkAddToTrackedProblems.Checked = true;
            this.chkAddToTrackedProblems.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkAddToTrackedProblems.Location = new System.Drawing.Point(15, 397);
            this.chkAddToTrackedProblems.Name = "chkAddToTrackedProblems";
            this.chkAddToTrackedProblems.Size = new System.Drawing.Size(171, 17);
            this.chkAddToTrackedProblems.TabIndex = 22;
            this.chkAddToTrackedProblems.Text = "Add to My Tracked Problems";
            this.chkAddToTrackedProblems.UseVisualStyleBackColor = true;
            // 
            // SnomedSearchForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(828, 429);
            this.Controls.Add(this.chkAddToTrackedProblems);
            this.MinimumSize = new System.Drawing.Size(586, 250);
            this.Name = "SnomedSearchForm";
            this.Controls.SetChildIndex(this.btnSelect, 0);
            this.Controls.SetChildIndex(this.btnCancel, 0);
            this.Controls.SetChildIndex(this.lblRowsReturned, 0);
            this.Controls.SetChildIndex(this.splitContainer2, 0);
            this.Controls.SetChildIndex(this.btnClose, 0);
            this.Controls.SetChildIndex(this.labelResize, 0);
            this.Controls.SetChildIndex(this.btnSelectFromHierarchy, 0);
            this.Controls.SetChildIndex(this.chkAddToTrackedProblems, 0);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.splitContainer2.Panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).EndInit();
            this.splitContainer2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.searchResultsPanel)).EndInit();
            this.searchResultsPanel.ResumeLayout(false);
            this.splitContainer3.Panel1.ResumeLayout(false);
            this.splitContainer3.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer3)).EndInit();
            this.splitContainer3.ResumeLayout(false);
            this.hierarchyPanel.Panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.hierarchyPanel)).EndInit();
            this.hierarchyPanel.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        /// <summary>
        /// This value is kept only when loading the preference throws; a successful load overwrites
        /// it, even with -1.
        /// </summary>
        private int m_OriginalSplitterLocation = 345;

        protected GalraNo.Dialogs.SnomedSearch.SnomedHierarchyControl snomedHierarchyControl1;
        protected GalraNo.Controls.MacControls.Button btnClear;
        protected GalraNo.Controls.MacControls.Button btnShowInHierarchy;
        protected System.Windows.Forms.SplitContainer splitContainer3;
        protected System.Windows.Forms.SplitContainer hierarchyPanel;
        protected System.Windows.Forms.CheckBox chkAddToTrackedProblems;
        /// <summary>
        /// Defaults to true and is replaced at run time by the permission check during load.
        /// </summary>
        protected bool m_AllowedToAddSynonym = true;

    }
}
