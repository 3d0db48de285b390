/*
 * Shows a collection of template sets in a ListView and lets the user pick some of them, either by
 * row selection when read-only or by checkboxes when editable. PopulateWithData sets the
 * collection and calls RefreshData, which rebuilds the list. The selection handlers then set each
 * set's IsSelected flag and load its child templates on first use, raising BeforeSelectionChange
 * and AfterSelectionChange around each change. The context menu adds new sets or marks selected
 * ones deleted. AssignSelected later turns the chosen or default sets into saved and exported
 * assignments. m_Templates starts null, so PopulateWithData must run before RefreshData, AddNew or
 * AssignSelected.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Audit;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Templates;
using GalraNo.GaldaRel.Contracts;


namespace GalraNo.GaldaRel.UI
{
    internal class ocxSelectTemplates : ocxUserControlBase
    {
        #region Events

        /// <summary>
        /// Raised by AddNew through OnNewItemAdded, right before ChangesMade; it is not wrapped in
        /// a try block, so a handler's exception reaches AddNew's catch.
        /// </summary>
        public event EventHandler NewItemAdded;
        /// <summary>
        /// Raised after a new set is added or after sets are marked deleted, so the host knows
        /// there is unsaved work.
        /// </summary>
        public event EventHandler ChangesMade;
        /// <summary>
        /// Raised after IsSelected flags have been updated; OnAfterSelectionChange swallows any
        /// exception thrown by its handlers.
        /// </summary>
        public event EventHandler AfterSelectionChange;
        public event EventHandler BeforeSelectionChange;

        #endregion // Events

        #region Member variables

        /// <summary>
        /// Set by the read-only selection handler and by AddNew, and cleared by RefreshData once
        /// the set is marked deleted; the checkbox path never changes it.
        /// </summary>
        private GaldaRelTemplateSet m_CurrentTemplate = null;
        private GaldaRelTemplateSetCollection m_Templates = null;
        /// <summary>
        /// Starts true, so the list has no checkboxes and plain row selection drives IsSelected
        /// until ReadOnly is set to false.
        /// </summary>
        private bool m_ReadOnly = true;
        /// <summary>
        /// Read only by RefreshData, so a change has no effect until the list is rebuilt.
        /// </summary>
        private bool m_ShowUnpublished;
        /// <summary>
        /// Records whether the three ListView handlers are attached, so the ListViewEventsEnabled
        /// setter subscribes or unsubscribes exactly once.
        /// </summary>
        private bool m_ListViewEventsEnabled;

        /// <summary>
        /// Keeps the designer's caption so mnuContext_Opening can restore it when nothing is
        /// selected, after it has shown a per-item caption.
        /// </summary>
        private string m_sDeleteMenuDefaultText;

        #endregion // Member variables

        #region Constructors

        public ocxSelectTemplates()
        {
            InitializeComponent();

            // When false, RefreshData also lists sets whose Uploaded flag is false.
            m_ShowUnpublished = true;
            // Forced to false first so the setter on the next line sees a change and attaches the
            // handlers.
            m_ListViewEventsEnabled = false;
            ListViewEventsEnabled = true;

            //
            // need to add the image to the Bitmaps object now
            // so that tooltips will work properly
            //
            m_Bitmaps.Images.Add(Properties.Resources.imgTemplate_16x16);

            // Captured after InitializeComponent has applied the resource text to the menu item.
            m_sDeleteMenuDefaultText = mnuContextDelete.Text;
        }

        #endregion // Constructors

        #region Control Events

        private void ocxSelectTemplates_Load(object sender, EventArgs e)
        {
            // Re-applies the checkbox mode on load, in case ReadOnly was set before the handle
            // existed.
            m_lvTemplates.CheckBoxes = !m_ReadOnly;
        }
        #endregion // Control Events

        #region Private methods


        /// <summary>
        /// Attaches the handlers only on a false-to-true change and detaches them only on
        /// true-to-false. Setting the same value again leaves the subscriptions as they are, and
        /// setting false keeps the handlers from running while items change.
        /// </summary>
        public bool ListViewEventsEnabled
        {
            get
            {
                return m_ListViewEventsEnabled;
            }
            set
            {
                if (value != m_ListViewEventsEnabled && value != false)
                {
                    m_lvTemplates.ItemCheck += new ItemCheckEventHandler(m_lvTemplates_ItemCheck);
                    m_lvTemplates.ItemChecked += new ItemCheckedEventHandler(m_lvTemplates_ItemChecked);
                    m_lvTemplates.SelectedIndexChanged += new EventHandler(m_lvTemplates_SelectedIndexChanged);
                }
                else if (value != m_ListViewEventsEnabled && value == false)
                {
                    m_lvTemplates.ItemCheck -= new ItemCheckEventHandler(m_lvTemplates_ItemCheck);
                    m_lvTemplates.ItemChecked -= new ItemCheckedEventHandler(m_lvTemplates_ItemChecked);
                    m_lvTemplates.SelectedIndexChanged -= new EventHandler(m_lvTemplates_SelectedIndexChanged);
                }
                m_ListViewEventsEnabled = value;
            }
        }

        /// <summary>
        /// Event handler for ItemCheck
        /// </summary>
        private void m_lvTemplates_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            // ItemCheck fires before the check state changes, so item.Checked still holds the old
            // value here. ItemChecked then calls the same method again with the new value, so the
            // final state is the one that sticks.
            ItemCheckOrChecked(m_lvTemplates.Items[e.Index]);
        }

        /// <summary>
        /// Event handler for ItemChecked
        /// </summary>
        private void m_lvTemplates_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            ItemCheckOrChecked(e.Item);
        }

        /// <summary>
        /// Makes the toggled row the only selected row, then copies its check state into the set's
        /// IsSelected. A checked set whose Templates list is null or empty gets its child records
        /// loaded over a fresh connection that is disposed at once.
        /// </summary>
        private void ItemCheckOrChecked(ListViewItem item)
        {
            GaldaRelTemplateSet set = null;

            // Changing the selection here raises SelectedIndexChanged, but that handler does
            // nothing unless m_ReadOnly is true, so in checkbox mode it has no effect.
            m_lvTemplates.SelectedItems.Clear();
            item.Selected = true;
            OnBeforeSelectionChange();
            set = (GaldaRelTemplateSet)item.Tag;
            if (set != null)
            {
                if (item.Checked == true)
                {
                    set.IsSelected = true;
                    if (set.Templates == null || set.Templates.Count == 0)
                    {
                        using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                        {
                            set.FetchChildRecords(cdb);
                        }
                    }
                }
                else
                {
                    set.IsSelected = false;
                }
            }
            OnAfterSelectionChange();
        }

        /// <summary>
        /// Acts only in read-only mode: each row's selection state is mirrored into its set's
        /// IsSelected, and selected sets with no loaded templates fetch them. Exceptions are
        /// reported through the shared handler with ShowGUI on.
        /// </summary>
        private void m_lvTemplates_SelectedIndexChanged(object sender, EventArgs e)
        {
            GaldaRelTemplateSet templateSet = null;


            try
            {
                if (m_ReadOnly == true)
                {
                    OnBeforeSelectionChange();
                    foreach (ListViewItem item in m_lvTemplates.Items)
                    {
                        templateSet = (GaldaRelTemplateSet)item.Tag;
                        if (templateSet != null)
                        {
                            templateSet.IsSelected = item.Selected;
                            if (templateSet.IsSelected)
                            {
                                // With several rows selected, the last selected row in list order
                                // becomes current. When none is selected, the previous current set
                                // is kept.
                                m_CurrentTemplate = templateSet;
                                if (m_CurrentTemplate.Templates == null || m_CurrentTemplate.Templates.Count == 0)
                                {
                                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                                    {
                                        m_CurrentTemplate.FetchChildRecords(cdb);
                                    }
                                }
                            }
                        }
                    }
                    OnAfterSelectionChange();
                }

            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Loads the collection for the practice over a connection that is closed before the list
        /// is rebuilt. It returns false if loading or refreshing throws; unlike the other overload,
        /// it does not set ShowGUI.
        /// </summary>
        public bool PopulateWithData(GaldaRelPractice pract)
        {
            bool bReturn = true;

            try
            {
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                {
                    m_Templates = new GaldaRelTemplateSetCollection(cdb, pract);
                }
                RefreshData();
            }
            catch (Exception ex)
            {
                bReturn = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }

            return bReturn;
        }

        /// <summary>
        /// Uses the caller's collection as it is, without copying it, so later edits such as AddNew
        /// or deletions change the caller's object.
        /// </summary>
        public bool PopulateWithData(GaldaRelTemplateSetCollection templateSets)
        {
            bool bReturn = true;

            try
            {
                m_Templates = templateSets;
                RefreshData();
            }
            catch (Exception ex)
            {
                bReturn = false;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
            }

            return bReturn;
        }

        /// <summary>
        /// Rebuilds the list, then reselects the row for selectedSet, which must not be null.
        /// FindItemWithText matches a prefix, so for a set named "Lab" an earlier row named "Lab
        /// Panel" would be chosen instead.
        /// </summary>
        public void RefreshData(GaldaRelTemplateSet selectedSet)
        {
            ListViewItem item = null;

            this.RefreshData();
            item = m_lvTemplates.FindItemWithText(selectedSet.Name);
            if (item != null)
            {
                m_lvTemplates.SelectedItems.Clear();
                item.Selected = true;
            }
        }

        /// <summary>
        /// Drops a deleted current set, then lists every non-deleted set that is uploaded, or every
        /// non-deleted set when ShowUnpublished is on. The first row is then selected, which in
        /// read-only mode with events enabled makes it the current set through the selection
        /// handler.
        /// </summary>
        public void RefreshData()
        {
            ListViewItem item = null;

            if (m_CurrentTemplate != null)
            {
                if (m_CurrentTemplate.IsDeleted == true)
                {
                    m_CurrentTemplate = null;
                }
            }

            m_lvTemplates.Items.Clear();
            foreach (GaldaRelTemplateSet set in m_Templates)
            {
                if (set.IsDeleted == false)
                {
                    if (m_ShowUnpublished || set.Uploaded)
                    {
                        item = new ListViewItem();
                        item.Text = set.Name;
                        item.Tag = set;
                        if (set.Uploaded)
                        {
                            // Index 0 is the template image the constructor added to m_Bitmaps; -1
                            // below leaves unpublished sets without an icon.
                            item.ImageIndex = 0;
                            // The format gets the name as {0} and the short update date as {1};
                            // UpdateTimeStamp must have a value for every uploaded set.
                            item.ToolTipText = string.Format(m_sTooltipPublished.Value,
                                set.Name,
                                set.UpdateTimeStamp.Value.ToShortDateString());
                        }
                        else
                        {
                            item.ImageIndex = -1;
                            item.ToolTipText = string.Format(m_sTooltipUnpublished.Value, set.Name);
                        }
                        m_lvTemplates.Items.Add(item);
                    }
                }
            }
            if (m_lvTemplates.Items.Count > 0)
            {
                m_lvTemplates.Items[0].Selected = true;
            }
        }

        /// <summary>
        /// Re-reads the name of the first selected set into its row, so a rename made elsewhere
        /// shows up without rebuilding the list.
        /// </summary>
        public override void Refresh()
        {
            base.Refresh();
            if (m_lvTemplates.SelectedItems.Count > 0)
            {
                GaldaRelTemplateSet set = (GaldaRelTemplateSet)m_lvTemplates.SelectedItems[0].Tag;
                if (set != null)
                {
                    m_lvTemplates.SelectedItems[0].Text = set.Name;
                }
            }
        }
        #endregion // Private methods

        #region Properties

        public GaldaRelTemplateSetCollection Templates
        {
            get
            {
                return m_Templates;
            }
        }

        public GaldaRelTemplateSet CurrentTemplate
        {
            get
            {
                return m_CurrentTemplate;
            }
        }

        /// <summary>
        /// Toggles checkboxes at once; existing IsSelected flags are left unchanged by the switch.
        /// </summary>
        public bool ReadOnly
        {
            get
            {
                return m_ReadOnly;
            }
            set
            {
                m_ReadOnly = value;
                m_lvTemplates.CheckBoxes = !m_ReadOnly;
            }
        }

        public bool ShowUnpublished
        {
            get
            {
                return m_ShowUnpublished;
            }
            set
            {
                m_ShowUnpublished = value;
            }
        }


        #endregion // Properties

        #region Public Methods

        private void mnuContextAdd_Click(object sender, EventArgs e)
        {
            AddNew();
        }

        /// <summary>
        /// Appends a set with the localized default name to both the collection and the list and
        /// makes it current, but does not set its IsSelected flag. If m_Templates is null, the
        /// exception is handled and false is returned.
        /// </summary>
        public bool AddNew()
        {
            bool bReturn = true;

            try
            {
                GaldaRelTemplateSet newSet = new GaldaRelTemplateSet();
                newSet.Name = m_sNewOnlineFormset.Value;

                m_Templates.Add(newSet);
                ListViewItem item = new ListViewItem();
                item.Tag = newSet;
                item.Text = newSet.Name;
                // The item is marked selected before it is added, and the old selection is cleared
                // before it is added, so only the new row ends up selected.
                item.Selected = true;
                m_lvTemplates.SelectedItems.Clear();
                m_lvTemplates.Items.Add(item);

                m_CurrentTemplate = newSet;

                OnNewItemAdded();
            }
            catch (Exception ex)
            {
                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex);
                bReturn = false;
            }

            return bReturn;
        }


        /// <summary>
        /// Exceptions from subscribers are discarded, so a failing handler cannot interrupt a
        /// selection update.
        /// </summary>
        private void OnAfterSelectionChange()
        {
            if (AfterSelectionChange != null)
            {
                try
                {
                    AfterSelectionChange(this, EventArgs.Empty);
                }
                catch
                {
                }
            }
        }

        private void OnBeforeSelectionChange()
        {
            if (BeforeSelectionChange != null)
            {
                try
                {
                    BeforeSelectionChange(this, EventArgs.Empty);
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// Runs only when there is a current set and the user confirms. The current set and every
        /// selected set are flagged IsDeleted but stay in the collection; RefreshData then hides
        /// them. Unlike the selection events, ChangesMade is raised here without a guard.
        /// </summary>
        private void mnuContextDelete_Click(object sender, EventArgs e)
        {
            if (m_CurrentTemplate != null)
            {
                if (MessageBox.Show("Are you sure you want to delete the selected formset?\n" +
                        "All changes will not be saved until 'Save' button is clicked.", "Confirmation",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    //
                    // mark this guy for deletion
                    //
                    m_CurrentTemplate.IsDeleted = true;
                    foreach (ListViewItem selItem in m_lvTemplates.SelectedItems)
                    {
                        GaldaRelTemplateSet selSet = (GaldaRelTemplateSet)selItem.Tag;
                        if (selSet != null)
                        {
                            selSet.IsDeleted = true;
                        }
                    }

                    RefreshData();
                    OnAfterSelectionChange();

                    if (ChangesMade != null)
                    {
                        ChangesMade(this, EventArgs.Empty);
                    }
                }
            }
        }

        /// <summary>
        /// Skips deleted sets. For each remaining set that is Default (when sendDefaultOnly is
        /// true) or IsSelected (otherwise), it builds an assignment for the patient and practice,
        /// then saves and exports it on the caller's connection. Exceptions are not caught here.
        /// </summary>
        public void AssignSelected(ClientDatabaseConnection cdb, GaldaRelPatient pat, GaldaRelPractice pract, NGWebObject currentUser, bool sendDefaultOnly)
        {
            //
            // loop thru each template set and assign the checked (or default) ones
            //
            GaldaRelTemplateAssignment newAssignment = null;
            foreach (GaldaRelTemplateSet set in m_Templates)
            {
                newAssignment = null;
                if (set.IsDeleted == true)
                {
                    continue;
                }
                if (sendDefaultOnly == true)
                {
                    if (set.Default == true)
                    {
                        newAssignment = new GaldaRelTemplateAssignment(set, pat, pract);
                    }
                }
                else
                {
                    if (set.IsSelected == true)
                    {
                        newAssignment = new GaldaRelTemplateAssignment(set, pat, pract);
                    }
                }

                if (newAssignment != null)
                {
                    newAssignment.Save(cdb, currentUser);
                    newAssignment.Export(cdb, currentUser);
                }
            }
        }

        /// <summary>
        /// Sets the delete caption by selection count: none restores the default text and disables
        /// it, one uses m_sDeleteSingle with the row text, and more, for example 3, uses m_sDeleteN
        /// with the count. Add always stays enabled.
        /// </summary>
        private void mnuContext_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            //
            // if no items, disable the delete
            //
            if (m_lvTemplates.SelectedItems.Count == 0)
            {
                mnuContextDelete.Text = m_sDeleteMenuDefaultText;
                mnuContextDelete.Enabled = false;
            }
            else if (m_lvTemplates.SelectedItems.Count == 1)
            {
                mnuContextDelete.Text = string.Format(m_sDeleteSingle.Value, m_lvTemplates.SelectedItems[0].Text);
                mnuContextDelete.Enabled = true;
            }
            else
            {
                mnuContextDelete.Text = string.Format(m_sDeleteN.Value, m_lvTemplates.SelectedItems.Count);
                mnuContextDelete.Enabled = true;
            }
        }

        /// <summary>
        /// Both events are raised without exception guards, unlike the selection events.
        /// </summary>
        private void OnNewItemAdded()
        {
            if (NewItemAdded != null)
            {
                NewItemAdded(this, EventArgs.Empty);
            }
            if (ChangesMade != null)
            {
                ChangesMade(this, EventArgs.Empty);
            }
        }

        #endregion // Public Methods

        #region Component Designer generated code

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.ContextMenuStrip mnuContext;
        private System.Windows.Forms.ToolStripMenuItem mnuContextAdd;
        private System.Windows.Forms.ToolStripMenuItem mnuContextDelete;
        private System.Windows.Forms.ListView m_lvTemplates;
        private System.Windows.Forms.ColumnHeader m_colName;
        private System.Windows.Forms.ImageList m_Bitmaps;
        private LocalizableString m_sTooltipPublished;
        private LocalizableString m_sTooltipUnpublished;
        private LocalizableString m_sNone;
        private LocalizableString m_sNewOnlineFormset;
        private LocalizableString m_sDeleteN;
        private LocalizableString m_sDeleteSingle;

        /// <summary>
        /// Disposes the container that owns the context menu and image list.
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
        /// Builds the single-column, headerless details ListView with the context menu attached.
        /// HideSelection is false, so the selection stays visible when the control loses focus.
        /// Captions, image data and the localized strings come from the control's resource file.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ocxSelectTemplates));
            this.mnuContext = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.mnuContextAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.mnuContextDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.m_lvTemplates = new System.Windows.Forms.ListView();
            this.m_colName = new System.Windows.Forms.ColumnHeader();
            this.m_Bitmaps = new System.Windows.Forms.ImageList(this.components);
            this.m_sTooltipPublished = new LocalizableString();
            this.m_sTooltipUnpublished = new LocalizableString();
            this.m_sNone = new LocalizableString();
            this.m_sNewOnlineFormset = new LocalizableString();
            this.m_sDeleteN = new LocalizableString();
            this.m_sDeleteSingle = new LocalizableString();
            this.mnuContext.SuspendLayout();
            this.SuspendLayout();
            //
            // mnuContext
            //
            this.mnuContext.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
                this.mnuContextAdd,
                this.mnuContextDelete});
            this.mnuContext.Name = "contextMenuStrip1";
            resources.ApplyResources(this.mnuContext, "mnuContext");
            this.mnuContext.Opening += new System.ComponentModel.CancelEventHandler(this.mnuContext_Opening);
            //
            // mnuContextAdd
            //
            this.mnuContextAdd.Name = "mnuContextAdd";
            resources.ApplyResources(this.mnuContextAdd, "mnuContextAdd");
            this.mnuContextAdd.Click += new System.EventHandler(this.mnuContextAdd_Click);
            //
            // mnuContextDelete
            //
            this.mnuContextDelete.Name = "mnuContextDelete";
            resources.ApplyResources(this.mnuContextDelete, "mnuContextDelete");
            this.mnuContextDelete.Click += new System.EventHandler(this.mnuContextDelete_Click);
            //
            // m_lvTemplates
            //
            this.m_lvTemplates.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                this.m_colName});
            this.m_lvTemplates.ContextMenuStrip = this.mnuContext;
            resources.ApplyResources(this.m_lvTemplates, "m_lvTemplates");
            this.m_lvTemplates.FullRowSelect = true;
            this.m_lvTemplates.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this.m_lvTemplates.HideSelection = false;
            this.m_lvTemplates.Name = "m_lvTemplates";
            this.m_lvTemplates.ShowItemToolTips = true;
            this.m_lvTemplates.SmallImageList = this.m_Bitmaps;
            this.m_lvTemplates.UseCompatibleStateImageBehavior = false;
            this.m_lvTemplates.View = System.Windows.Forms.View.Details;
            //
            // m_colName
            //
            resources.ApplyResources(this.m_colName, "m_colName");
            //
            // m_Bitmaps
            //
            this.m_Bitmaps.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            resources.ApplyResources(this.m_Bitmaps, "m_Bitmaps");
            this.m_Bitmaps.TransparentColor = System.Drawing.Color.Magenta;
            //
            // m_sTooltipPublished
            //
            this.m_sTooltipPublished.Description = null;
            resources.ApplyResources(this.m_sTooltipPublished, "m_sTooltipPublished");
            //
            // m_sTooltipUnpublished
            //
            this.m_sTooltipUnpublished.Description = null;
            resources.ApplyResources(this.m_sTooltipUnpublished, "m_sTooltipUnpublished");
            //
            // m_sNone
            //
            this.m_sNone.Description = null;
            resources.ApplyResources(this.m_sNone, "m_sNone");
            //
            // m_sNewOnlineFormset
            //
            this.m_sNewOnlineFormset.Description = null;
            resources.ApplyResources(this.m_sNewOnlineFormset, "m_sNewOnlineFormset");
            //
            // m_sDeleteN
            //
            this.m_sDeleteN.Description = null;
            resources.ApplyResources(this.m_sDeleteN, "m_sDeleteN");
            //
            // m_sDeleteSingle
            //
            this.m_sDeleteSingle.Description = null;
            resources.ApplyResources(this.m_sDeleteSingle, "m_sDeleteSingle");
            //
            // ocxSelectTemplates
            //
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_lvTemplates);
            this.Name = "ocxSelectTemplates";
            this.Load += new System.EventHandler(this.ocxSelectTemplates_Load);
            this.mnuContext.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion // Component Designer generated code
    }
}
