/*
 * Adds a diagnosis-groups tree beside the base diagnosis search grid, in the left panel of a split
 * container. Picking a category, favorite group, patient, chronic or legacy-mapping node in the
 * tree goes through ChangeSearchMode, which stores the new mode and ids and then reruns the
 * search. Splitter position, tree expansion states and the billing-description flag are read when
 * preferences load. The values in effect after loading are kept as originals, and on save only the
 * settings that differ from them are written. Grid rows can be dragged onto the tree, and a
 * right-click menu adds a row to a favorite group, removes it from one, or opens synonym editing.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication.Preference;
using GalraNo.EMR.Security;

using GalraNo.Shared.UserSecurity;

namespace GalraNo.Dialogs
{
    public partial class IcdSearchForm : DiagnosisBaseForm, IDiagnosisSearchForm
    {
        /// <summary>
        /// Drag-start box of SystemInformation.DragSize centred on the mouse-down point; Empty
        /// means no drag is armed. With a 4x4 drag size and a press at (100,50) the box spans
        /// (98,48) to (102,52).
        /// </summary>
        private Rectangle m_dragBoxFromMouseDown = Rectangle.Empty;
        /// <summary>
        /// Grid row under the last mouse-down, or -1 when the press missed every row; MouseMove
        /// drags this row.
        /// </summary>
        private Int32 m_rowIndexFromMouseDown = -1;
        /// <summary>
        /// Recomputed on load from the access token; it only decides whether the synonym menu item
        /// reads "View/Add" or "View".
        /// </summary>
        protected Boolean m_AllowedToAddSynonym = true;
        /// <summary>
        /// When true, the groups tree is disabled after loading, so the caller's category cannot be
        /// changed from the tree.
        /// </summary>
        private bool m_LockCategory;
        /// <summary>
        /// Baseline for the splitter save check. If loading preferences finds no stored integer, it
        /// becomes -1, so the next save writes the current position.
        /// </summary>
        private int m_OriginalSplitterLocation = 195;
        /// <summary>
        /// Baselines captured at load; SaveUserPreferences writes an expansion setting only when
        /// the control's current value differs from these.
        /// </summary>
        private bool m_OriginalFavoriteExpanded;
        private bool m_OriginalCategoryExpanded;




        /// <summary>
        /// Private, so only this class can use it; it builds the controls but sets none of the
        /// search context.
        /// </summary>
        private IcdSearchForm()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// The provider id is not handed to the base constructor; it is parsed here instead.
        /// Setting icdLegacyMapping starts the form in legacy-mapping mode.
        /// </summary>
        public IcdSearchForm(DateTime? encounterDate, String providerId, Int32 userId, String enterpriseId, String practiceId, 
                        Boolean enterpriseChart, String diagnosisCodeLibId, string patientId = "", string searchText = "", 
                        bool icdLegacyMapping = false, IUserAccessToken userAccessToken = null) 
            : base(encounterDate, userId, enterpriseId, practiceId, enterpriseChart, diagnosisCodeLibId, patientId, searchText, userAccessToken)
        {
            this.InitializeComponent();

            if (icdLegacyMapping)
            {
                m_SearchMode = IcdSearchMode.Icd_Mapping;
            }

            Guid result = Guid.Empty;
            
            // An id that does not parse as a Guid leaves m_ProviderId at whatever value it already
            // had.
            if (Guid.TryParse(providerId, out result))
            {
                this.m_ProviderId = result;
            }
        }

         /// <summary>
         /// This overload always starts in Category mode with the given category; lockCategory
         /// later disables the tree in the load handler.
         /// </summary>
         public IcdSearchForm(String categoryId, DateTime? encounterDate, String providerId, Int32 userId, String enterpriseId, String practiceId, 
                        Boolean enterpriseChart, String diagnosisCodeLibId, string patientId = "", bool lockCategory = false, string searchText = "",
                        IUserAccessToken userAccessToken = null)
             : base(encounterDate, userId, enterpriseId, practiceId, enterpriseChart, diagnosisCodeLibId, patientId, searchText, userAccessToken)
        {
            this.InitializeComponent();

            Guid result = Guid.Empty;

            if (Guid.TryParse(providerId, out result))
            {
                this.m_ProviderId = result;
            }

            this.m_CategoryId = categoryId;
            this.m_LockCategory = lockCategory;

            this.m_SearchMode = IcdSearchMode.Category;
        }

        protected override void DiagnosisBaseForm_Load(Object sender, EventArgs e)
        {
            if (!DesignMode)
            {
                // Either the user-level or the practice-level synonym operation is enough to allow
                // adding synonyms.
                this.m_AllowedToAddSynonym = m_UserAccessToken.OperationAllowed(SecurityHelper.IDDMR_ADD_USER_SYNONYM);
                this.m_AllowedToAddSynonym = this.m_AllowedToAddSynonym || m_UserAccessToken.OperationAllowed(SecurityHelper.IDDMR_ADD_PRACTICE_SYNONYM);

                // The search text is held across LoadTree and put back afterwards, so the box
                // shows the same text after the tree has loaded.
                String hold = this.txtSearch.Text;

                this.diagnosisGroupsControl.LoadTree(this.m_ProviderId, this.m_PracticeId, this.m_UserId, this.m_CategoryId, this.m_ShowEpmCategories,
                    (this.m_SearchMode == IcdSearchMode.Icd_Mapping), this.m_PersonId);

                this.txtSearch.Text = hold;

                // Baselines are taken after the tree has loaded, so they match what the user sees
                // when the form opens.
                this.m_OriginalFavoriteExpanded = diagnosisGroupsControl.FavoriteExpanded;
                this.m_OriginalCategoryExpanded = diagnosisGroupsControl.CategoryExpanded;

                if (m_LockCategory)
                {
                    this.diagnosisGroupsControl.Enabled = false;
                }
            }

            // The base load runs after the tree is ready. Column 2's visibility is applied again
            // after it returns, so it matches the search mode whatever the base did to the
            // columns.
            base.DiagnosisBaseForm_Load(sender, e);

            if (!DesignMode)
            {
                this.searchResults.Columns[2].Visible = this.m_SearchMode == IcdSearchMode.Icd_Mapping;
            }
        }

        #region Setup & Reset

        /// <summary>
        /// Each time the base rebuilds columns, column 2 is shown only in legacy-mapping mode.
        /// </summary>
        protected override void SetupColumns()
        {
            base.SetupColumns();
            this.searchResults.Columns[2].Visible = this.m_SearchMode == IcdSearchMode.Icd_Mapping;
        }

        protected override void ResetColumns()
        {
            base.ResetColumns();
            this.searchResults.Columns[2].Visible = this.m_SearchMode == IcdSearchMode.Icd_Mapping;
        }

        /// <summary>
        /// Nothing is written unless at least one tracked setting changed. For example, if
        /// FavoriteExpanded went from true to false and nothing else changed, the preference holds
        /// only that one component.
        /// </summary>
        protected override void SaveUserPreferences()
        {
            base.SaveUserPreferences();

            var currentPosition = this.splitContainer1.SplitterDistance;

            if (this.m_OriginalFavoriteExpanded != this.diagnosisGroupsControl.FavoriteExpanded ||
                this.m_OriginalCategoryExpanded != this.diagnosisGroupsControl.CategoryExpanded || 
                this.m_OriginalSplitterLocation != currentPosition ||
                this.m_OriginalShowBilling != m_ShowBillingDescriptionOnly)
            {
                using (DatabaseClient client = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance))
                {

                    UIPreference preference = new UIPreference(m_UserId, m_EnterpriseId, m_PracticeId);

                    if (this.m_OriginalShowBilling != m_ShowBillingDescriptionOnly)
                    {
                        preference.AddComponent("IcdSearchForm", "Show Billing Description Only", this.m_ShowBillingDescriptionOnly);
                    }

                    if (this.m_OriginalFavoriteExpanded != this.diagnosisGroupsControl.FavoriteExpanded)
                    {
                        preference.AddComponent("IcdSearchForm", "FavoriteExpanded", this.diagnosisGroupsControl.FavoriteExpanded);
                    }

                    if (this.m_OriginalCategoryExpanded != this.diagnosisGroupsControl.CategoryExpanded)
                    {
                        preference.AddComponent("IcdSearchForm", "CategoryExpanded", this.diagnosisGroupsControl.CategoryExpanded);
                    }

                    if (this.m_OriginalSplitterLocation != currentPosition)
                    {
                        // The splitter key is filed under the form's Name, which the designer sets
                        // to "IcdSearchForm". The other keys use that string as a literal.
                        preference.AddComponent(this.Name, "IcdSearchSplitterPosition", currentPosition);
                    }

                    preference.Save();
                }
            }
        }

        /// <summary>
        /// Each setting is loaded in its own try block, so a failure on one is traced and the rest
        /// still load. A stored value is applied only when it comes back with the expected type.
        /// Otherwise the current value stays and is still recorded as the baseline.
        /// </summary>
        protected override void LoadUserPreferences()
        {
            base.LoadUserPreferences();

            UserPreferenceComponent userPreferenceComponent = new UserPreferenceComponent();

            try
            {
                object showBilling = UIPreference.LoadValueTypeObjectSetting("Show Billing Description Only", this.m_ShowBillingDescriptionOnly.GetType(),
                    this.m_UserId, this.m_EnterpriseId, this.m_PracticeId, userPreferenceComponent);

                if (showBilling is Boolean)
                {
                    this.m_ShowBillingDescriptionOnly = Convert.ToBoolean(showBilling);
                }

                this.m_OriginalShowBilling = this.m_ShowBillingDescriptionOnly;
            }
            catch (Exception ex)
            {
                Trace.WriteLine("Show Billing Description Only: " + ex.ToString());
            }

            try
            {
                object favoriteExp = UIPreference.LoadValueTypeObjectSetting("FavoriteExpanded", typeof(bool),
                   this.m_UserId, this.m_EnterpriseId, this.m_PracticeId, userPreferenceComponent);

                if (favoriteExp is Boolean)
                {
                    this.diagnosisGroupsControl.FavoriteExpanded = Convert.ToBoolean(favoriteExp);
                }

                this.m_OriginalFavoriteExpanded = this.diagnosisGroupsControl.FavoriteExpanded;
            }
            catch (Exception ex)
            {
                Trace.WriteLine("FavoriteExpanded: " + ex.ToString());
            }

            try
            {
                object categoryExp = UIPreference.LoadValueTypeObjectSetting("CategoryExpanded", typeof(bool),
                   this.m_UserId, this.m_EnterpriseId, this.m_PracticeId, userPreferenceComponent);

                if (categoryExp is Boolean)
                {
                    this.diagnosisGroupsControl.CategoryExpanded = Convert.ToBoolean(categoryExp);
                }

                this.m_OriginalCategoryExpanded = this.diagnosisGroupsControl.CategoryExpanded;
            }
            catch (Exception ex)
            {
                Trace.WriteLine("CategoryExpanded: " + ex.ToString());
            }

            // -1 means no usable position was found.
            Int32 splitterPosition = -1;

            try
            {
                object position = UIPreference.LoadValueTypeObjectSetting("IcdSearchSplitterPosition", splitterPosition.GetType(),
                   this.m_UserId, this.m_EnterpriseId, this.m_PracticeId, userPreferenceComponent);

                if (position is Int32)
                {
                    splitterPosition = Convert.ToInt32(position);
                }

                this.m_OriginalSplitterLocation = splitterPosition;
            }
            catch (Exception ex)
            {
                Trace.WriteLine("Splitter Position: " + ex.ToString());
            }

            // Values of 1 or below, including the -1 default, leave the designer's splitter
            // distance in place.
            if (splitterPosition > 1)
            {
                this.splitContainer1.SplitterDistance = splitterPosition;
            }
        }
        #endregion Setup & Reset

        #region Column Selector

        /// <summary>
        /// The menu lists the base's column choices, then a separator and a checked toggle named
        /// "_showBillingDesc". That toggle goes to OnColumnMenuItemClicked, which here passes it on
        /// to the base.
        /// </summary>
        protected override void ShowConfigMenu(Control ctrl)
        {
            ContextMenuStrip contextMenuStrip = new ContextMenuStrip();

            this.SetupAvailableColumnsMenu(ref contextMenuStrip);

            contextMenuStrip.Items.Add(new ToolStripSeparator());

            ToolStripMenuItem menuItem = new ToolStripMenuItem("Show Billing Description Only", null, OnColumnMenuItemClicked, "_showBillingDesc");
            menuItem.Checked = this.m_ShowBillingDescriptionOnly;
            contextMenuStrip.Items.Add(menuItem);

            // The cursor's screen position is turned into ctrl's coordinates, so the menu opens
            // where the user clicked.
            Point ctrlPoint = ctrl.PointToClient(Cursor.Position);

            contextMenuStrip.Show(ctrl, ctrlPoint);
        }
        #endregion Column Selector

        #region Grid Context Menu

        /// <summary>
        /// The favorites dictionary maps group id (stored in each item's Tag) to display name. "Add
        /// to Favorite Group" appears only when favorites are requested and at least one group
        /// exists. "Delete" also needs a favorite group to be shown in the grid at that moment.
        /// </summary>
        protected void ShowGridRowContextMenu(Point screenPosition, Boolean showFavorites)
        {
            ContextMenuStrip cms = new ContextMenuStrip();
            Dictionary<String, String> favorites = this.diagnosisGroupsControl.GetFavorites();

            if (showFavorites && favorites.Count > 0)
            {
                ToolStripMenuItem add = new ToolStripMenuItem("Add to Favorite Group");

                foreach (KeyValuePair<String, String> kvp in favorites)
                {
                    ToolStripMenuItem tsmi = new ToolStripMenuItem(kvp.Value, null, OnAddFavoriteClicked);
                    tsmi.Tag = kvp.Key;
                    add.DropDownItems.Add(tsmi);
                }

                cms.Items.Add(add);

                if (!String.IsNullOrEmpty(this.m_FavoriteId))
                {
                    ToolStripMenuItem del = new ToolStripMenuItem("Delete from Favorite Group", null, OnDeleteFavoriteClicked);
                    del.Tag = this.m_FavoriteId;
                    cms.Items.Add(del);
                }
            }

            String viewAdd = (this.m_AllowedToAddSynonym) ? "View/Add Synonyms" : "View Synonyms";
            cms.Items.Add(new ToolStripSeparator());
            ToolStripMenuItem addSynonym = new ToolStripMenuItem(viewAdd, null, this.addSynonymToolStripMenuItem_Click);
            cms.Items.Add(addSynonym);

            if (cms.Items.Count > 0)
            {
                cms.Show(screenPosition);
            }
        }
        /// <summary>
        /// It acts only when exactly one grid row is selected and the clicked item carries a group
        /// id. Failures are logged with the exception message only.
        /// </summary>
        private void OnAddFavoriteClicked(Object sender, EventArgs e)
        {
            try
            {
                ToolStripMenuItem tsmi = sender as ToolStripMenuItem;

                if ((tsmi.Tag != null) && (this.searchResults.SelectedRows.Count == 1))
                {
                    this.diagnosisGroupsControl.AddToFavoriteGroup(tsmi.Tag.ToString(), this.searchResults.SelectedRows[0]);
                }
            }
            catch (Exception ex)
            {
                Logger.Error("Error adding diagnosis to favorite group", ex.Message);
            }
        }
        /// <summary>
        /// In legacy-mapping mode the "_custom" entry opens the column selector for the legacy code
        /// column at its current display position. Every other entry is handled by the base.
        /// </summary>
        protected override void OnColumnMenuItemClicked(object sender, EventArgs e)
        {
            try
            {
                ToolStripMenuItem tsmi = sender as ToolStripMenuItem;

                if (tsmi.Name == "_custom" && this.m_SearchMode == IcdSearchMode.Icd_Mapping)
                {
                    this.ShowColumnSelector("Legacy Icd Code", this.searchResults.Columns[2].DisplayIndex);
                }
                else
                {
                    base.OnColumnMenuItemClicked(sender, e);
                }
            }
            catch (Exception ex)
            {
                Logger.Error("Error handling configuration menu click", ex.Message);
            }
        }

        /// <summary>
        /// It only runs when the grid is listing a favorite group, because the Delete item exists
        /// only when m_FavoriteId is set.
        /// </summary>
        private void OnDeleteFavoriteClicked(Object sender, EventArgs e)
        {
            try
            {
                ToolStripMenuItem tsmi = sender as ToolStripMenuItem;

                if ((tsmi.Tag != null) && (this.searchResults.SelectedRows.Count == 1))
                {
                    this.diagnosisGroupsControl.DeleteFromFavoriteGroup(tsmi.Tag.ToString(), this.searchResults.SelectedRows[0]);
                    // The row is taken out of the grid right after deletion from the group. This
                    // is needed because the grid is showing that favorite group's contents. It is
                    // taken out of the list the grid is bound to, which the grid then follows.
                    this.m_BindingList.Remove((DiagnosisSearchResult)this.searchResults.SelectedRows[0].DataBoundItem);
                }
            }
            catch (Exception ex)
            {
                Logger.Error("Error deleting diagnosis from favorite group", ex.Message);
            }
        }

        /// <summary>
        /// The synonym dialog works on the first selected row. On OK with a synonym chosen for
        /// selection, the synonym is written into cell 11 and the Select button fires. On OK
        /// without one, the search reruns so newly added synonyms can appear.
        /// </summary>
        protected virtual void addSynonymToolStripMenuItem_Click(Object sender, EventArgs e)
        {
            if (this.searchResults.SelectedRows.Count > 0)
            {
                DataGridViewRow selectedRow = this.searchResults.SelectedRows[0];

                AddSynonymForm addSynonymForm = new AddSynonymForm(m_UserId, m_PracticeId, selectedRow, m_UserAccessToken);
                addSynonymForm.LoadTree();

                if (addSynonymForm.ShowDialog(this) == DialogResult.OK)
                {
                    if (addSynonymForm.SelectOnClose && !String.IsNullOrEmpty(addSynonymForm.SelectedSynonym))
                    {
                        try
                        {
                            // The finally block restores the default cursor even if the triggered
                            // select throws.
                            this.Cursor = Cursors.WaitCursor;
                            selectedRow.Cells[11].Value = addSynonymForm.SelectedSynonym;
                            this.btnSelect.PerformClick();
                        }
                        finally
                        {
                            this.Cursor = Cursors.Default;
                        }
                    }
                    else
                    {
                        this.btnSearch.PerformClick();
                    }

                }
            }
        }
        #endregion

        #region Drag/Drop
        /// <summary>
        /// A press on a row arms a drag box around the press point. A press elsewhere clears it, so
        /// MouseMove cannot start a drag.
        /// </summary>
        protected override void searchResults_MouseDown(Object sender, MouseEventArgs e)
        {
            this.m_rowIndexFromMouseDown = searchResults.HitTest(e.X, e.Y).RowIndex;

            if (this.m_rowIndexFromMouseDown != -1)
            {
                Size dragSize = SystemInformation.DragSize;
                this.m_dragBoxFromMouseDown = new Rectangle(new Point(e.X - (dragSize.Width / 2), e.Y - (dragSize.Height / 2)), dragSize);
            }
            else
            {
                this.m_dragBoxFromMouseDown = Rectangle.Empty;
            }
        }
        /// <summary>
        /// A drag starts only while the left button is held and the pointer has left the armed box.
        /// The grid row itself is the drag data, offered with the Move effect.
        /// </summary>
        protected override void searchResults_MouseMove(Object sender, MouseEventArgs e)
        {
            if ((e.Button & MouseButtons.Left) == MouseButtons.Left)
            {
                if ((this.m_dragBoxFromMouseDown != Rectangle.Empty) && !this.m_dragBoxFromMouseDown.Contains(e.X, e.Y))
                {
                    searchResults.DoDragDrop(searchResults.Rows[this.m_rowIndexFromMouseDown], DragDropEffects.Move);
                }
            }
        }
        /// <summary>
        /// A right-click on a row makes it the only selected row before the menu opens, so the menu
        /// handlers that need exactly one selection act on that row.
        /// </summary>
        protected override void searchResults_MouseClick(Object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                DataGridView.HitTestInfo hitTestInfo = searchResults.HitTest(e.X, e.Y);

                if (hitTestInfo.RowIndex >= 0)
                {
                    Point screenPosition = searchResults.PointToScreen(e.Location);
                    searchResults.ClearSelection();
                    searchResults.Rows[hitTestInfo.RowIndex].Selected = true;
                    this.ShowGridRowContextMenu(screenPosition, true);
                }
            }
        }
        #endregion Drag/Drop

        #region diagnosisGroupsControl
        /// <summary>
        /// Drag state is cleared first so a row index from the old results cannot be dragged after
        /// the grid refreshes. Then the mode and ids are stored and the search reruns. Entering
        /// legacy-mapping mode also empties the search text.
        /// </summary>
        private void ChangeSearchMode(IcdSearchMode searchMode, String favoriteId, String categoryId)
        {
            this.m_dragBoxFromMouseDown = Rectangle.Empty;
            this.m_rowIndexFromMouseDown = -1;

            this.m_SearchMode = searchMode;
            this.m_FavoriteId = favoriteId;
            this.m_CategoryId = categoryId;

            if (searchMode == IcdSearchMode.Icd_Mapping)
            {
                this.txtSearch.Text = String.Empty;
            }

            this.searchResults.Columns[2].Visible = (searchMode == IcdSearchMode.Icd_Mapping);
            this.SetCueText();
            this.btnSearch.PerformClick();
            this.txtSearch.Focus();
        }

        private void diagnosisGroupsControl_DiagnosisCategorySelected(object sender, IcdSearch.CategorySelectedEventArgs e)
        {
            // An empty category id means the "all diagnoses" node, not a specific category.
            IcdSearchMode searchMode = (String.IsNullOrEmpty(e.CategoryId)) ? IcdSearchMode.All_Diagnoses : IcdSearchMode.Category;
            this.ChangeSearchMode(searchMode, String.Empty, e.CategoryId);
        }
        private void diagnosisGroupsControl_DiagnosisFavoriteSelected(object sender, IcdSearch.FavoriteSelectedEventArgs e)
        {
            this.ChangeSearchMode(IcdSearchMode.Favorite, e.FavoriteId, String.Empty);
        }
        private void diagnosisGroupsControl_PatientDiagnosisSelected(object sender, EventArgs e)
        {
            this.ChangeSearchMode(IcdSearchMode.Patient_Diagnoses, String.Empty, String.Empty);
        }
        private void diagnosisGroupsControl_ChronicDiagnosisSelected(object sender, EventArgs e)
        {
            this.ChangeSearchMode(IcdSearchMode.Chronic_Diagnoses, String.Empty, String.Empty);
        }
        private void diagnosisGroupsControl_OnIcdLegacyMappingSelected(object sender, EventArgs e)
        {
            this.ChangeSearchMode(IcdSearchMode.Icd_Mapping, String.Empty, String.Empty);
        }
        /// <summary>
        /// A newly created favorite group has no entries, so the grid is emptied to match.
        /// </summary>
        private void diagnosisGroupsControl_OnNewFavoriteGroup(object sender, EventArgs e)
        {
            this.searchResults.Rows.Clear();
        }
        /// <summary>
        /// Clearing the drag state after a drop keeps the next mouse move from starting another
        /// drag with the old row.
        /// </summary>
        private void diagnosisGroupsControl_OnFavoriteDropped(object sender, EventArgs e)
        {
            this.m_dragBoxFromMouseDown = Rectangle.Empty;
            this.m_rowIndexFromMouseDown = -1;
        }

        #endregion diagnosisGroupsControl       
    }
}
