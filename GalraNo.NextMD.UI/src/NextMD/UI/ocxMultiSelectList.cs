/*
 * A WinForms control that lists search results in a details list view, with optional checkboxes
 * and filters for hidden (deleted) entries, entries already chosen elsewhere, and rendering-only
 * providers. The search button, the Enter key, the show-hidden checkbox and the rendering-only
 * checkbox all raise OnSearch with the current search text. The Values setter is what fills the
 * list. It rebuilds the items while the list-view handlers are detached, and installs a
 * ListViewItemComparer on the first fill. MultiSearchType creates the search model that
 * SelectedItems later reads. ListEventsEnabled and ShowDeletedEventsEnabled attach and detach the
 * handlers, and OnLoad turns both on after the first search.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.Contracts;

namespace GalraNo.NextMD.UI
{
    internal sealed class ocxMultiSelectList : ocxUserControlBase,
    GalraNo.NextMD.Contracts.IPresenterMultiSelectList, GalraNo.NextMD.Contracts.IPresenterSelectList
    {
        /// <summary>
        /// Indexes into m_ilImages. They hold only because LoadResImages adds the flashlight image
        /// first and the hidden image second.
        /// </summary>
        const int IMG_FLASHLIGHT = 0;
        const int IMG_HIDDEN = 1;

        #region Public constructor(s)

        /// <summary>
        /// Fields are set directly rather than through the properties, so the show-hidden checkbox
        /// is neither hidden nor disabled here. Plain selection is the default mode, since
        /// checkboxes start off.
        /// </summary>
        public ocxMultiSelectList()
        {
            InitializeComponent();
            this.m_AllowShowHidden = true;
            this.m_Checkboxes = false;
            this.m_ColRowHeader.Text = string.Empty;
        }
        #endregion

        // Event implementation
        #region Data and definitions: public IPresenterMultiSelectList interface

        public event evtInvokeSearch OnSearch;
        public event evtListItemSelected OnListItemSelected;

        #endregion

        #region Private data members

    /// <summary>
    /// Created by the MultiSearchType setter and read by SelectedItems, so it is null until a
    /// search type has been assigned.
    /// </summary>
    private iModelMultiSelectList m_Model;
    private bool m_AllowShowHidden;
    private bool m_Checkboxes;
    /// <summary>
    /// Both flags record whether the matching handlers are currently attached. Their setters use
    /// them so a handler is never added twice or removed when absent.
    /// </summary>
    private bool m_ShowDeletedEventsEnabled;
    private bool m_ListEventsEnabled;
    /// <summary>
    /// Copy of the show-hidden checkbox state. Values reads it to decide whether deleted entries
    /// are listed.
    /// </summary>
    private bool m_ShowDeleted;
    private NextMDRoutingNodeTypes m_MultiSearchType;
    /// <summary>
    /// Items already chosen elsewhere. ProviderExisted walks this array for every candidate entry,
    /// so it must hold an array before Values receives any entry that passes the hidden filter.
    /// </summary>
    private NGWebNameValuePair[] m_UserSelectedItems;

        private System.ComponentModel.IContainer components;
        private ocxAsyncLoader m_DataLoader;
        private System.Windows.Forms.ImageList m_ilImages;
        private System.Windows.Forms.Panel m_pnlBottom;
        private System.Windows.Forms.Panel m_pnlFill;
        private System.Windows.Forms.ListView m_lvProviders;
        private System.Windows.Forms.ColumnHeader m_ColRowHeader;
        private System.Windows.Forms.ColumnHeader m_ColName;
        private System.Windows.Forms.CheckBox m_chkShowHidden;
        private System.Windows.Forms.Label m_lblEnterSearchString;
        private System.Windows.Forms.Panel m_pnlTop;
        private System.Windows.Forms.TextBox m_txtSearchString;
        private System.Windows.Forms.Label m_lblSearch;
        private NextMDConfig m_Config;
        private System.Windows.Forms.Button m_btnSearch;
        private ListViewPersistenceManager m_ListViewPersist;
        private System.Windows.Forms.CheckBox m_chkShowRenderingOnly;

        #endregion

        #region Private class helpers

        private class ListViewItemData
        {
            public ListViewItemData() { }
            public ListViewItemData(NGWebNameValuePair provider) { this.Provider = provider; }

            public NGWebNameValuePair Provider;
        }
        #endregion

        #region Private methods

        /// <summary>
        /// Detaches this handler while recording the checkbox state, then restores the previous
        /// wiring in finally. The search is then re-run so the list is refilled with or without
        /// deleted entries.
        /// </summary>
        private void m_chkShowHidden_CheckedChanged(object sender, EventArgs e)
        {
            bool fState = this.ShowDeletedEventsEnabled;
            this.ShowDeletedEventsEnabled = false; 
            try { m_ShowDeleted = m_chkShowHidden.Checked; }
            finally { this.ShowDeletedEventsEnabled = fState; }

            // Simulates pressing the Search button
            this.OnSearch(m_txtSearchString.Text);

        }
        /// <summary>
        /// Images are loaded even in the designer so the list can show its icons there. All runtime
        /// wiring and the initial search are skipped in design mode.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            LoadResImages();
            if (this.DesignMode) return;

            this.m_txtSearchString.KeyPress += new KeyPressEventHandler(m_txtSearchString_KeyPress);

            // Gives each of these four events a handler of its own. Raising them directly, as
            // m_lvProviders_ItemChecked does, therefore always has a target.
            this.OnListItemSelected += new evtListItemSelected(ocxProvidersList_OnListItemSelected);
            this.OnListItemsSelected += new evtListItemsSelected(ocxProvidersList_OnListItemsSelected);
            this.OnListItemsUnSelected += new evtListItemsUnSelected(ocxProvidersList_OnListItemsUnSelected);
            this.OnListItemUnSelected += new evtListItemUnSelected(ocxProvidersList_OnListItemUnSelected);
            
            // This handler is attached only here, so changes that MultiSearchType makes to Checked
            // before load raise no search.
            this.m_chkShowRenderingOnly.CheckedChanged += new System.EventHandler(this.m_chkShowRenderingOnly_CheckedChanged);

            // Simulates pressing the Search button
            this.OnSearch(m_txtSearchString.Text);

            // Send ListView Events
            this.ListEventsEnabled = true;
            this.ShowDeletedEventsEnabled = true;
        }

        private void ocxProvidersList_OnListItemUnSelected(NGWebNameValuePair itm)
        {
        }

        private void ocxProvidersList_OnListItemsUnSelected(NGWebNameValuePair[] itm)
        {
        }

        private void ocxProvidersList_OnListItemsSelected(NGWebNameValuePair[] itm)
        {
        }

        private void ocxProvidersList_OnListItemSelected(NGWebNameValuePair itm)
        {
        }

        private void m_txtSearchString_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enter arrives as '\r' and runs the same search as the button.
            if (e.KeyChar == '\r') this.OnSearch(m_txtSearchString.Text);
        }

        private void m_lvProviders_SelectedIndexChanged(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Clicking the sorted column flips its direction, and None becomes Ascending. Clicking
        /// another column sorts it ascending and moves the indicator image. Example: column 1 is
        /// ascending and column 0 is clicked, so column 1's image is cleared, column 0 gets image
        /// 0, and the items are re-sorted by checked state.
        /// </summary>
        private void m_lvProviders_ColumnClick(object sender, ColumnClickEventArgs e)
        {
            ListViewItemComparer sorter = (ListViewItemComparer)m_lvProviders.ListViewItemSorter;

            if (sorter.Column == e.Column)
            {
                // Reverse the current sort direction for this column.
                switch (sorter.Direction)
                {
                    case System.Windows.Forms.SortOrder.Ascending: sorter.Direction = System.Windows.Forms.SortOrder.Descending; break;
                    case System.Windows.Forms.SortOrder.Descending: sorter.Direction = System.Windows.Forms.SortOrder.Ascending; break;
                    case System.Windows.Forms.SortOrder.None: sorter.Direction = System.Windows.Forms.SortOrder.Ascending; break;
                }
            }
            else
            {
                sorter.Direction = System.Windows.Forms.SortOrder.Ascending;
                // Remove old one
                m_lvProviders.Columns[sorter.Column].ImageIndex = -1;
                // Set the image to point upwards in the new column
                m_lvProviders.Columns[e.Column].ImageIndex = 0;
            }
            // Set the column number that is to be sorted; default to ascending.
            sorter.Column = e.Column;
            // Perform the sort with these new sort options.

            m_lvProviders.Sort();
        }

        /// <summary>
        /// Tag holds the NGWebNameValuePair stored by Values. Checking an item raises
        /// OnListItemSelected and unchecking raises OnListItemUnSelected.
        /// </summary>
        private void m_lvProviders_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            if (e.Item.Checked)
                OnListItemSelected((NGWebNameValuePair)e.Item.Tag);
            else
                OnListItemUnSelected((NGWebNameValuePair)e.Item.Tag);
        }
        #endregion

        // Helper class
        #region Private helper class

        private class ListViewItemComparer : IComparer
        {

            SortOrder m_Direction;
            int m_Column;

            /// <summary>
            /// Defaults to column 1, the Name column, ascending. This is the order Values applies
            /// on the first fill.
            /// </summary>
            public ListViewItemComparer()
            {
                m_Column = 1;
                m_Direction = SortOrder.Ascending;
            }
            public SortOrder Direction { get { return m_Direction; } set { m_Direction = value; } }
            public int Column { get { return m_Column; } set { m_Column = value; } }

            /// <summary>
            /// Column 0 orders by checked state, placing unchecked items before checked ones when
            /// ascending. Any other column compares the subitem text with string.CompareTo.
            /// Descending negates the result. Example: X checked and Y unchecked gives 1, which
            /// becomes -1 when descending, so checked items come first.
            /// </summary>
            int IComparer.Compare(Object x, Object y)
            {
                int compareResult = 0;
                ListViewItem listviewItemX = (ListViewItem)x;
                ListViewItem listviewItemY = (ListViewItem)y;

                if (m_Column == 0)
                {
                    if (listviewItemX.Checked == true && listviewItemY.Checked == false)
                        compareResult = 1;
                    else if (listviewItemX.Checked == false && listviewItemY.Checked == true)
                        compareResult = -1;
                    else
                        compareResult = 0;

                }
                else
                {
                    compareResult = listviewItemX.SubItems[m_Column].Text.CompareTo(listviewItemY.SubItems[m_Column].Text);
                }

                if (m_Direction == System.Windows.Forms.SortOrder.Descending)
                    compareResult = compareResult * -1;
                return compareResult;
            }
        }
        #endregion

        #region Public properties
        /// <summary>
        /// In the designer the checkbox is only enabled or disabled so it stays editable. At run
        /// time it is shown or hidden. Hiding it does not reset m_ShowDeleted.
        /// </summary>
        public bool AllowShowHidden { 
            get 
            { 
                return m_AllowShowHidden; 
            } 
            set 
            { 
                m_AllowShowHidden = value; 
                
                if (this.DesignMode) 
                    this.m_chkShowHidden.Enabled = m_AllowShowHidden; 
                else 
                    this.m_chkShowHidden.Visible = m_AllowShowHidden; 
            } 
        }
        /// <summary>
        /// Takes effect on the list only when Values next rebuilds it.
        /// </summary>
        public bool Checkboxes { get { return m_Checkboxes; } set { m_Checkboxes = value; } }

        /// <summary>
        /// Attaches the three list-view handlers on a false-to-true change and detaches them on
        /// true-to-false. Assigning the current value changes nothing. Removal works with new
        /// delegates because delegates with the same target and method compare equal.
        /// </summary>
        bool ListEventsEnabled
        {
            get { return this.m_ListEventsEnabled; }
            set
            {
                if (value != this.m_ListEventsEnabled && value != false)
                {
                    m_lvProviders.SelectedIndexChanged += new EventHandler(m_lvProviders_SelectedIndexChanged);
                    m_lvProviders.ColumnClick += new ColumnClickEventHandler(m_lvProviders_ColumnClick);
                    m_lvProviders.ItemChecked += new ItemCheckedEventHandler(m_lvProviders_ItemChecked);
                }
                else if (value != this.m_ListEventsEnabled && value == false)
                {
                    m_lvProviders.SelectedIndexChanged -= new EventHandler(m_lvProviders_SelectedIndexChanged);
                    m_lvProviders.ColumnClick -= new ColumnClickEventHandler(m_lvProviders_ColumnClick);
                    m_lvProviders.ItemChecked -= new ItemCheckedEventHandler(m_lvProviders_ItemChecked);
                }
                this.m_ListEventsEnabled = value;
            }
        }

        /// <summary>
        /// Replaces m_Model with the search model for the type. Resource and Class clear and hide
        /// the rendering-only checkbox. CareProvider, CareProviderCategory and any other value use
        /// the provider model and show and check it. After load, a change to Checked fires the
        /// attached handler and runs a search.
        /// </summary>
        public NextMDRoutingNodeTypes MultiSearchType
        {
            get { return m_MultiSearchType; }
            set
            {
                m_MultiSearchType = value;
                // Copied to a local because a ref argument needs a variable, not a property.
                NextMDSessionGlobals g = this.Session;
                switch (m_MultiSearchType)
                {
                    case NextMDRoutingNodeTypes.Resource:                        
                            m_Model = new ModelSearchResources(ref g, this);
                            this.m_chkShowRenderingOnly.Checked = false;
                            this.m_chkShowRenderingOnly.Visible = false;
                        break;
                    case NextMDRoutingNodeTypes.Class:                        
                            m_Model = new ModelSearchProviderClasses(ref g, this);
                            this.m_chkShowRenderingOnly.Checked = false;
                            this.m_chkShowRenderingOnly.Visible = false;
                        break;
                    case NextMDRoutingNodeTypes.CareProvider:
                    case NextMDRoutingNodeTypes.CareProviderCategory:
                    default:
                            m_Model = new ModelSearchProviders(ref g, this);
                            this.m_chkShowRenderingOnly.Visible = true;
                            this.m_chkShowRenderingOnly.Checked = true;
                        break;
                }

            }
        }
        /// <summary>
        /// The order of these Add calls fixes the values of IMG_FLASHLIGHT and IMG_HIDDEN.
        /// </summary>
        private void LoadResImages()
        {

            m_ilImages.ImageSize = new System.Drawing.Size(16, 16);
            m_ilImages.Images.Add(Properties.Resources.icoFlashlight);
            m_ilImages.Images.Add(Properties.Resources.icoHidden);
        }

        /// <summary>
        /// The item's own text, shown in column 0 (the checkbox/icon column), stays empty. The
        /// initializer appends the name as subitem 1, which lands in the Name column that the
        /// comparer's default column reads.
        /// </summary>
        private ListViewItem NewListViewItem(string text)
        {
            ListViewItem itm = new ListViewItem
                {
                    SubItems = { text }
                };
            return itm;
        }
        
        /// <summary>
        /// Same attach/detach pattern as ListEventsEnabled, applied to the show-hidden checkbox.
        /// </summary>
        private bool ShowDeletedEventsEnabled
        {
            get { return this.m_ShowDeletedEventsEnabled; }
            set
            {
                if (value != this.m_ShowDeletedEventsEnabled && value != false)
                {
                    m_chkShowHidden.CheckedChanged += new EventHandler(m_chkShowHidden_CheckedChanged);
                }
                else if (value != this.m_ShowDeletedEventsEnabled && value == false)
                {
                    m_chkShowHidden.CheckedChanged -= new EventHandler(m_chkShowHidden_CheckedChanged);
                }
                this.m_ShowDeletedEventsEnabled = value;
            }
        }

        private void m_btnSearch_Click(object sender, EventArgs e)
        {
            // Simulates pressing the Search button
            this.OnSearch(m_txtSearchString.Text);

        }

        public NGWebNameValuePair[] UserSelectedItems
        {
            set
            {
                m_UserSelectedItems = value;
            }
        }

        #region Events defs: public IPresenterSelectList interface
        public event evtListItemUnSelected OnListItemUnSelected;

        public event evtListItemsSelected OnListItemsSelected;

        public event evtListItemsUnSelected OnListItemsUnSelected;
        #endregion

        #region Public properties: public IPresenterMultiSelectList interface

        /// <summary>
        /// Delegates to the model, so MultiSearchType must be set before this is read.
        /// </summary>
        public NGWebNameValuePair[] SelectedItems
        {
            get { return m_Model.SelectedItems; }
        }
        /// <summary>
        /// Compares prv.Id with each chosen item's NodeObjectId, ignoring case. Every element of
        /// m_UserSelectedItems is cast to NextMDRoutingNode, so any other type throws
        /// InvalidCastException.
        /// </summary>
        private bool ProviderExisted(NGWebNameValuePair prv)
        {
            foreach (NGWebNameValuePair item in m_UserSelectedItems)
            {
                if (String.Compare( prv.Id, ((NextMDRoutingNode)item).NodeObjectId, true) == 0)
                    return true;                    
            }

            return false;
        }
        /// <summary>
        /// Clears the list and refills it from the given entries. A null array just leaves the list
        /// empty.
        /// </summary>
        public NGWebNameValuePair[] Values
        {
            set
            {
                // Save current state
                NGWebNameValuePair[] t = value;
                // Remembers the current wiring so finally restores exactly that state. Handlers
                // are detached meanwhile, so setting Checked below raises no ItemChecked.
                bool f = this.ListEventsEnabled;
                // Shutdown events and visual update
                this.ListEventsEnabled = false;
                m_lvProviders.SuspendLayout();
                // The Checkboxes property reaches the list view only here.
                m_lvProviders.CheckBoxes = m_Checkboxes;
                try
                {
                    m_lvProviders.Items.Clear();

                    if (t != null)
                    {
                        foreach (NGWebNameValuePair p in value)
                        {
                            bool dmS;

                            // An entry is kept when it is not deleted, or when it is deleted and
                            // hidden items are shown. Example: a deleted entry with m_ShowDeleted
                            // false gives false, so it is skipped.
                            dmS = !p.IsDeleted;
                            dmS |= p.IsDeleted && this.m_ShowDeleted;


                            if (dmS && !ProviderExisted(p))
                            {
                                ListViewItem itm = NewListViewItem(p.Name);
                                if (p.IsDeleted)
                                {
                                    itm.ForeColor = System.Drawing.Color.Silver;
                                    // The hidden icon is used only without checkboxes. Deleted
                                    // entries are still greyed in checkbox mode.
                                    if (!m_lvProviders.CheckBoxes) itm.ImageIndex = IMG_HIDDEN;
                                }
                                // IsSelected maps to the check mark in checkbox mode, or to row
                                // selection otherwise.
                                if (m_Checkboxes)
                                    itm.Checked = p.IsSelected;
                                else
                                    itm.Selected = p.IsSelected;

                                itm.Tag = p;
                                // The rendering-only filter applies only to Provider entries.
                                // Entries of other types are always added.
                                if (this.m_chkShowRenderingOnly.Checked && p is Provider)
                                {
                                    if (((Provider)p).Rendering == true)
                                        m_lvProviders.Items.Add(itm);
                                }
                                else
                                {
                                    m_lvProviders.Items.Add(itm);
                                }
                            }
                        }
                    }

                    // The sorter is installed once, on the first fill. It sorts by column 1
                    // ascending and marks that column with the flashlight image, the same index
                    // that ColumnClick sets.
                    if (m_lvProviders.ListViewItemSorter == null)
                    {
                        m_lvProviders.ListViewItemSorter = new ListViewItemComparer();
                        m_lvProviders.Sort();                        
                        m_lvProviders.Columns[((ListViewItemComparer)m_lvProviders.ListViewItemSorter).Column].ImageIndex = IMG_FLASHLIGHT;
                    }
                }
                finally
                {
                    // Reenable events and update visual component
                    m_lvProviders.ResumeLayout(true);
                    // Restores the wiring recorded before the rebuild, so a fill done from OnLoad
                    // leaves the handlers detached until OnLoad enables them.
                    this.ListEventsEnabled = f;
                }
            }
        }

        #endregion

        /// <summary>
        /// Toggling rendering-only re-runs the search so the Provider filter in Values is applied
        /// again.
        /// </summary>
        private void m_chkShowRenderingOnly_CheckedChanged(object sender, EventArgs e)
        {
            this.OnSearch(m_txtSearchString.Text);
        }

        #endregion

        #region Component Designer generated code

        /// <summary>
        /// Disposes the designer container, which owns m_ilImages, before the base control disposes
        /// its child controls.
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
        /// Designer layout: a top panel for search, a filling list view, and a bottom panel for the
        /// show-hidden checkbox. Column 0 is kept narrow for the checkbox or icon.
        /// m_ListViewPersist keeps the list's column widths and positions. The rendering-only
        /// handler is deliberately not wired here.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.m_DataLoader = new ocxAsyncLoader();
            this.m_ilImages = new System.Windows.Forms.ImageList(this.components);
            this.m_pnlBottom = new System.Windows.Forms.Panel();
            this.m_chkShowHidden = new System.Windows.Forms.CheckBox();
            this.m_pnlFill = new System.Windows.Forms.Panel();
            this.m_lblEnterSearchString = new System.Windows.Forms.Label();
            this.m_lvProviders = new System.Windows.Forms.ListView();
            this.m_ColRowHeader = new System.Windows.Forms.ColumnHeader();
            this.m_ColName = new System.Windows.Forms.ColumnHeader();
            this.m_pnlTop = new System.Windows.Forms.Panel();
            this.m_chkShowRenderingOnly = new System.Windows.Forms.CheckBox();
            this.m_btnSearch = new System.Windows.Forms.Button();
            this.m_txtSearchString = new System.Windows.Forms.TextBox();
            this.m_lblSearch = new System.Windows.Forms.Label();
            this.m_Config = new NextMDConfig();
            this.m_ListViewPersist = new ListViewPersistenceManager();
            ((System.ComponentModel.ISupportInitialize)(this.m_DataLoader)).BeginInit();
            this.m_pnlBottom.SuspendLayout();
            this.m_pnlFill.SuspendLayout();
            this.m_pnlTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // m_DataLoader
            // 
            this.m_DataLoader.BackColor = System.Drawing.Color.Fuchsia;
            this.m_DataLoader.Location = new System.Drawing.Point(316, 181);
            this.m_DataLoader.Name = "m_DataLoader";
            this.m_DataLoader.Size = new System.Drawing.Size(89, 26);
            this.m_DataLoader.TabIndex = 0;
            this.m_DataLoader.Visible = false;
            // 
            // m_ilImages
            // 
            this.m_ilImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.m_ilImages.ImageSize = new System.Drawing.Size(16, 16);
            this.m_ilImages.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // m_pnlBottom
            // 
            this.m_pnlBottom.Controls.Add(this.m_chkShowHidden);
            this.m_pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.m_pnlBottom.Location = new System.Drawing.Point(0, 221);
            this.m_pnlBottom.Name = "m_pnlBottom";
            this.m_pnlBottom.Size = new System.Drawing.Size(408, 29);
            this.m_pnlBottom.TabIndex = 2;
            // 
            // m_chkShowHidden
            // 
            this.m_chkShowHidden.AutoSize = true;
            this.m_chkShowHidden.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.m_chkShowHidden.Font = Properties.Settings.Default.Std_Label_Font;
            this.m_chkShowHidden.Location = new System.Drawing.Point(4, 5);
            this.m_chkShowHidden.Name = "m_chkShowHidden";
            this.m_chkShowHidden.Size = new System.Drawing.Size(113, 17);
            this.m_chkShowHidden.TabIndex = 0;
            this.m_chkShowHidden.Text = "Show hidden items";
            this.m_chkShowHidden.UseVisualStyleBackColor = true;
            // 
            // m_pnlFill
            // 
            this.m_pnlFill.Controls.Add(this.m_lblEnterSearchString);
            this.m_pnlFill.Controls.Add(this.m_lvProviders);
            this.m_pnlFill.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlFill.Location = new System.Drawing.Point(0, 49);
            this.m_pnlFill.Name = "m_pnlFill";
            this.m_pnlFill.Size = new System.Drawing.Size(408, 172);
            this.m_pnlFill.TabIndex = 3;
            // 
            // m_lblEnterSearchString
            // 
            this.m_lblEnterSearchString.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblEnterSearchString.BackColor = System.Drawing.Color.Transparent;
            this.m_lblEnterSearchString.Font = Properties.Settings.Default.Std_Label_Font;
            this.m_lblEnterSearchString.ForeColor = System.Drawing.Color.Blue;
            this.m_lblEnterSearchString.Location = new System.Drawing.Point(1, 24);
            this.m_lblEnterSearchString.Name = "m_lblEnterSearchString";
            this.m_lblEnterSearchString.Size = new System.Drawing.Size(405, 23);
            this.m_lblEnterSearchString.TabIndex = 3;
            this.m_lblEnterSearchString.Text = "Enter a search string";
            this.m_lblEnterSearchString.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.m_lblEnterSearchString.Visible = false;
            // 
            // m_lvProviders
            // 
            this.m_lvProviders.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.m_lvProviders.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.m_ColRowHeader,
            this.m_ColName});
            this.m_lvProviders.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_lvProviders.Font = Properties.Settings.Default.Std_Label_Font;
            this.m_lvProviders.FullRowSelect = true;
            this.m_lvProviders.Location = new System.Drawing.Point(0, 0);
            this.m_lvProviders.Name = "m_lvProviders";
            this.m_lvProviders.Size = new System.Drawing.Size(408, 172);
            this.m_lvProviders.SmallImageList = this.m_ilImages;
            this.m_lvProviders.TabIndex = 2;
            this.m_lvProviders.UseCompatibleStateImageBehavior = false;
            this.m_lvProviders.View = System.Windows.Forms.View.Details;
            // 
            // m_ColRowHeader
            // 
            this.m_ColRowHeader.Text = "";
            this.m_ColRowHeader.Width = 30;
            // 
            // m_ColName
            // 
            this.m_ColName.Text = "Name";
            this.m_ColName.Width = 300;
            // 
            // m_pnlTop
            // 
            this.m_pnlTop.Controls.Add(this.m_chkShowRenderingOnly);
            this.m_pnlTop.Controls.Add(this.m_btnSearch);
            this.m_pnlTop.Controls.Add(this.m_txtSearchString);
            this.m_pnlTop.Controls.Add(this.m_lblSearch);
            this.m_pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.m_pnlTop.Location = new System.Drawing.Point(0, 0);
            this.m_pnlTop.Name = "m_pnlTop";
            this.m_pnlTop.Size = new System.Drawing.Size(408, 49);
            this.m_pnlTop.TabIndex = 4;
            // 
            // m_chkShowRenderingOnly
            // 
            this.m_chkShowRenderingOnly.AutoSize = true;
            this.m_chkShowRenderingOnly.Location = new System.Drawing.Point(94, 3);
            this.m_chkShowRenderingOnly.Name = "m_chkShowRenderingOnly";
            this.m_chkShowRenderingOnly.Size = new System.Drawing.Size(168, 17);
            this.m_chkShowRenderingOnly.TabIndex = 6;
            this.m_chkShowRenderingOnly.Text = "Show rendering providers only";
            this.m_chkShowRenderingOnly.UseVisualStyleBackColor = true;
            // 
            // m_btnSearch
            // 
            this.m_btnSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.m_btnSearch.Font = new System.Drawing.Font("Arial Black", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_btnSearch.Location = new System.Drawing.Point(265, 20);
            this.m_btnSearch.Name = "m_btnSearch";
            this.m_btnSearch.Size = new System.Drawing.Size(25, 20);
            this.m_btnSearch.TabIndex = 5;
            this.m_btnSearch.Text = "…";
            this.m_btnSearch.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.m_btnSearch.UseVisualStyleBackColor = true;
            this.m_btnSearch.Click += new System.EventHandler(this.m_btnSearch_Click);
            // 
            // m_txtSearchString
            // 
            this.m_txtSearchString.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.m_txtSearchString.Font = Properties.Settings.Default.Std_TextBox_Font;
            this.m_txtSearchString.Location = new System.Drawing.Point(3, 20);
            this.m_txtSearchString.Name = "m_txtSearchString";
            this.m_txtSearchString.Size = new System.Drawing.Size(259, 21);
            this.m_txtSearchString.TabIndex = 3;
            // 
            // m_lblSearch
            // 
            this.m_lblSearch.AutoSize = true;
            this.m_lblSearch.Font = Properties.Settings.Default.Std_Label_Font;
            this.m_lblSearch.Location = new System.Drawing.Point(3, 4);
            this.m_lblSearch.Name = "m_lblSearch";
            this.m_lblSearch.Size = new System.Drawing.Size(41, 13);
            this.m_lblSearch.TabIndex = 4;
            this.m_lblSearch.Text = "Search";
            // 
            // m_Config
            // 
            this.m_Config.Schema = "Providers";
            this.m_Config.UserId = null;
            // 
            // m_ListViewPersist
            // 
            this.m_ListViewPersist.Enabled = true;
            this.m_ListViewPersist.ListView = this.m_lvProviders;
            this.m_ListViewPersist.PersistColumnPositions = true;
            this.m_ListViewPersist.PersistColumnWidths = true;
            // 
            // ocxMultiSelectList
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_pnlFill);
            this.Controls.Add(this.m_pnlTop);
            this.Controls.Add(this.m_pnlBottom);
            this.Controls.Add(this.m_DataLoader);
            this.Name = "ocxMultiSelectList";
            this.Size = new System.Drawing.Size(408, 250);
            ((System.ComponentModel.ISupportInitialize)(this.m_DataLoader)).EndInit();
            this.m_pnlBottom.ResumeLayout(false);
            this.m_pnlBottom.PerformLayout();
            this.m_pnlFill.ResumeLayout(false);
            this.m_pnlTop.ResumeLayout(false);
            this.m_pnlTop.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

    }
}
