/*
 * Shows users, task workgroups and security groups as a searchable, checkable tree and reports the
 * user's choices through events. Searches from the button, the Enter key, an emptied search box or
 * the load-time "*" request go out through OnSearch. Item data comes back in through the Values
 * setter, which PopulateData turns into up to three root branches whose leaves carry the item
 * objects as Tag. Checking a node runs Tree_AfterCheck, which keeps each item's IsSelected flag,
 * child and parent check marks and the summary labels in step and raises the selection events.
 * Setting Selected re-checks matching items and moves them to the top of their branches, while the
 * non-selectable and deactivated id lists, filled before data arrives, fix each node's icon and so
 * whether Tree_BeforeCheck lets it be checked.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections;
using System.Collections.Generic;

using GalraNo.NextMD;
using GalraNo.NextMD.Client;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Contracts.Datasets;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Core.Enumerations;
using GalraNo.NextMD.Models;
using GalraNo.NextMD.UI.Properties;

namespace GalraNo.NextMD.UI
{

    /// <summary>
    /// Serves both the multi-select and single-select presenter interfaces from one tree:
    /// Multiselect switches between checkbox mode, driven by AfterCheck, and plain selection,
    /// driven by AfterSelect.
    /// </summary>
    [System.ComponentModel.DesignerCategory("Form")]
    [System.ComponentModel.DefaultEvent("DataNeeded")]
    internal class ocxSelectUsersGroups : ocxUserControlBase, IPresenterMultiSelectList, IPresenterSelectList
    {
        #region Controls

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ImageList TreeIcons;
        private System.Windows.Forms.SplitContainer m_Splitter;

        private System.Windows.Forms.TreeView Tree;
        private System.Windows.Forms.Label m_lblGroupsSummary;
        private System.Windows.Forms.Label m_lblUsersSummary;
        private System.Windows.Forms.ContextMenuStrip m_TreeContextMenu;
        private System.Windows.Forms.ToolStripMenuItem m_SelectAllToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem m_SelectNoneToolStripMenuItem;

        /// <summary>
        /// Placed in the same splitter panel as the docked tree; Tree_BackColorChanged keeps its
        /// background equal to the tree's so it blends in.
        /// </summary>
        private System.Windows.Forms.Label m_lblTooMuchData;
        private System.Windows.Forms.Panel m_pnlTop;

        private System.Windows.Forms.Label m_lblSearch;
        private System.Windows.Forms.TextBox m_txtSearchString;
        /// <summary>
        /// Created in InitializeComponent with the Users schema; OnLoad reads LargeDatasetThreshold
        /// from it.
        /// </summary>
        private NextMDConfig m_Config;
        private System.Windows.Forms.Button m_btnSearch;

        #endregion
        
        /// <summary>
        /// Values double as ImageList indexes: OnLoad adds the six images in this exact order, so
        /// reordering members or images changes which icon a node shows and changes what the
        /// read-only test in Tree_BeforeCheck matches.
        /// </summary>
        private enum IconIDs : int
        {
            User,
            Users,
            UserReadOnly,
            UsersReadOnly,
            UserInvalidated,
            UsersInvalidated
        }

        private class TreeViewNodeSorter : IComparer
        {
            // Compares node texts case-insensitively; the order is reversed for root nodes.
            public int Compare(Object x, Object y)
            {
                int value = 0;
                TreeNode node1 = (TreeNode)x;
                TreeNode node2 = (TreeNode)y;

                value = String.Compare(node1.Text, node2.Text, StringComparison.CurrentCultureIgnoreCase);
                // Example: root captions "Users" and "Task Workgroups" compare as positive, and
                // negating puts "Users" first, while child names such as "Alpha" and "Beta" stay
                // in ascending order.
                if (node1.Level == 0)
                {
                    value *= -1;
                }
                return value;
            }
        }

        /// <summary>
        /// Raised only through OnFetchComplete, with the control as sender.
        /// </summary>
        public event EventHandler FetchComplete;
        public event EventHandler SelectionChange;

        /// <summary>
        /// Raised from the Enter and Leave handlers of the search box; exceptions thrown by
        /// subscribers are swallowed.
        /// </summary>
        public event EventHandler SearchBoxGotFocus;
        public event EventHandler SearchBoxLostFocus;

        private ToolTip m_ToolTips;

        /// <summary>
        /// Summary captions with English defaults assigned in InitializeComponent;
        /// RefreshSummaryPane picks one by count, and the some-variants are format strings that
        /// take the selected count as {0}.
        /// </summary>
        private LocalizableString m_sSummaryAllGroups;
        private LocalizableString m_sSummaryAllUsers;
        private LocalizableString m_sSummaryNoGroups;
        private LocalizableString m_sSummaryNoUsers;
        private LocalizableString m_sSummaryOneGroup;
        private LocalizableString m_sSummaryOneUser;
        private LocalizableString m_sSummarySomeGroups;
        private LocalizableString m_sSomeUsers;
        private LocalizableString m_sSummarySomeUsers;
        /// <summary>
        /// LoadResStrings copies these three into the root caption fields that PopulateData uses
        /// for new root nodes.
        /// </summary>
        private LocalizableString m_sTaskGroups;
        private LocalizableString m_sUsers;
        private LocalizableString m_sSecurityGroups;

        /// <summary>
        /// Sets up the model, flags and tree event wiring; data is not loaded here but by the
        /// search raised in OnLoad.
        /// </summary>
        public ocxSelectUsersGroups()
        {
            NextMDSessionGlobals session = this.Session;
            // The model receives the session by reference along with this control as its view.
            m_Model = new ModelSelectUsers(ref session, this);



            // Backing fields are set directly so the property setters, which call RefreshData, do
            // not run on a control whose components do not exist yet.
            m_TaskGroupsExpanded = true;
            m_UsersExpanded = true;
            m_SecurityGroupsExpanded = true;
            m_ShowSummaryPane = true;

            InitializeComponent();

            // Also set through the field: no data exists yet, so a tree rebuild would have nothing
            // to show.
            m_HighlightSelections = false;
            // Placeholder until OnLoad replaces it with the configured value.
            m_LargeDatasetThreshold = 100;

            m_ShowUsers = true;
            m_ShowTaskGroups = true;
            m_ShowSecurityGroups = true;

            m_lblTooMuchData.BackColor = this.Tree.BackColor;

            m_Redraw = true;                // Set BEFORE Tree.CheckBoxes
            Tree.CheckBoxes = true;         // Set BEFORE AfterCheckEventEnabled

            m_AfterCheckEventEnabled = false; // Make sure that the event does not exist
            // Because the AfterCheckEventEnabled setter subscribes only when the value changes,
            // forcing the field to false first guarantees Tree_AfterCheck is attached exactly
            // once. AfterSelect stays detached since its field starts false, which matches what
            // Multiselect sets for checkbox mode.
            this.AfterCheckEventEnabled = true; // Set before setting Multiselect

            // Both id lists stay null until the first Add call; every lookup treats null as an
            // empty list.
            m_NonSelectableUsers = null;
            m_DeactivatedUsers = null;
        }

        /// <summary>
        /// Fills the icon list and then either builds a fixed sample tree for the designer or wires
        /// the search box and asks for the first data load.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // Added in IconIDs order, so index 0 is the plain user icon and index 5 the
            // invalidated group icon.
            TreeIcons.Images.Add(Resources.imgUser_16x16);
            TreeIcons.Images.Add(Resources.imgUsers_16x16);
            TreeIcons.Images.Add(Resources.imgUser_bw_16x16);
            TreeIcons.Images.Add(Resources.imgUsers_bw_16x16);
            TreeIcons.Images.Add(Resources.icoUserBW);
            TreeIcons.Images.Add(Resources.icoUsersBW);

            // Sample nodes have no Tag, so the selection code never treats them as items.
            if (this.DesignMode)
            {
                // Create a dummy structure for the designer
                TreeNode TempNode;
                TreeNode UsersNode = default(TreeNode);
                UsersNode = new TreeNode(m_UsersRootText);
                UsersNode.ImageIndex = (int)IconIDs.User;

                TempNode = new TreeNode("John");
                TempNode.ImageIndex = (int)IconIDs.User;
                UsersNode.Nodes.Add(TempNode);

                TempNode = new TreeNode("Peter");
                TempNode.ImageIndex = (int)IconIDs.User;
                UsersNode.Nodes.Add(TempNode);

                TreeNode GroupsNode = default(TreeNode);
                GroupsNode = new TreeNode(m_TaskGroupsRootText);
                GroupsNode.ImageIndex = (int)IconIDs.Users;

                TempNode = new TreeNode("Administrators");
                TempNode.ImageIndex = (int)IconIDs.Users;
                GroupsNode.Nodes.Add(TempNode);

                TempNode = new TreeNode("Developers");
                TempNode.ImageIndex = (int)IconIDs.Users;
                GroupsNode.Nodes.Add(TempNode);

                Tree.Nodes.Add(UsersNode);
                Tree.Nodes.Add(GroupsNode);

                if (m_UsersExpanded)
                {
                    UsersNode.Expand();
                }

                if (m_TaskGroupsExpanded)
                {
                    GroupsNode.Expand();
                }

                Tree.BackColor = Color.FromName("Window");
            }
            else
            {
                // Wired here rather than in InitializeComponent so the designer never triggers
                // searches.
                m_txtSearchString.KeyPress += m_txtSearchString_KeyPress;
                m_txtSearchString.TextChanged += m_txtSearchString_TextChanged;

                // int.Parse throws if the stored setting is not a whole number; with no setting
                // the default "100" is used. The OnSearch call below invokes the event directly,
                // so a presenter must have subscribed before the control loads or a
                // NullReferenceException follows.
                m_LargeDatasetThreshold = int.Parse(m_Config.GetSetting("LargeDatasetThreshold", "100"));

                // Load root items no matter what
                OnSearch("*");
            }
        }

        /// <summary>
        /// The icon, not the Tag, marks a node as read-only: PopulateData gives non-selectable
        /// users and groups the read-only icons, so this cancel applies whenever the tree raises
        /// BeforeCheck for them. Deactivated but selectable nodes carry the invalidated icons and
        /// stay checkable.
        /// </summary>
        private void Tree_BeforeCheck(object sender, TreeViewCancelEventArgs e)
        {
            if(e.Node.ImageIndex == (int)IconIDs.UserReadOnly || e.Node.ImageIndex == (int)IconIDs.UsersReadOnly)
            {
                // Never check read only users.
                e.Cancel = true;
            }
        }
#region --- Add/Check NonSelectable Users ---

        /// <summary>
        /// Stores the id upper-cased so later lookups ignore case, e.g. "ab12" and "AB12" become
        /// one entry; the list is created on first use and holds no duplicates. EMRUserId must not
        /// be null, since ToUpper is called on it.
        /// </summary>
        public void AddDeactivatedUser(string EMRUserId)
        {
            string userIdString = EMRUserId.ToUpper();
            if (m_DeactivatedUsers == null)
            {
                m_DeactivatedUsers = new List<string>();
            }
            if (!m_DeactivatedUsers.Contains(userIdString))
            {
                m_DeactivatedUsers.Add(userIdString);
            }
        }
        /// <summary>
        /// A null user is ignored rather than added.
        /// </summary>
        public void AddDeactivatedUser(EMRUser user)
        {
            if (user != null)
            {
                AddDeactivatedUser(user.Id);
            }
        }

        /// <summary>
        /// Group ids go into the same list as user ids, so IsDeactivatedUser and IsInvalidatedGroup
        /// answer from one shared set.
        /// </summary>
        public void AddDeactivatedGroup(NGWebNameValuePair group)
        {
            if (group != null)
            {
                AddDeactivatedUser(group.Id);
            }
        }

        /// <summary>
        /// Returns false while no id has been added; otherwise matches the upper-cased id against
        /// the stored upper-cased ids.
        /// </summary>
        public bool IsDeactivatedUser(string userId)
        {

            if (m_DeactivatedUsers == null)
            {
                return false;
            }
            userId = userId.ToUpper();

            return  m_DeactivatedUsers.Contains(userId);
            
        }

        /// <summary>
        /// Same lookup as the string overload, but a null item also gives false.
        /// </summary>
        public bool IsDeactivatedUser(NGWebNameValuePair user)
        {
            string userIdString;
            if (m_DeactivatedUsers == null || user == null) { return false; }

            userIdString = user.Id.ToUpper();

            if (m_DeactivatedUsers.Contains(userIdString))
            {
                return true;
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        /// The answer comes from IsDeactivatedUser on the group's id; group must not be null
        /// because its Id is read.
        /// </summary>
        public bool IsInvalidatedGroup(NGWebNameValuePair group)
        {
            bool returnvalue = false;
            if(m_DeactivatedUsers == null)
            {
                returnvalue = false;
            }
            if(IsDeactivatedUser(group.Id))
            {
                returnvalue = true;
            }
            return returnvalue;
        }
        /// <summary>
        /// Mirrors AddDeactivatedUser for the non-selectable list: upper-cased, created on first
        /// use, no duplicates.
        /// </summary>
        public void AddNonSelectableUser(string EMRUserId)
        {
            string userIdString = EMRUserId.ToUpper();
            if (m_NonSelectableUsers == null)
            {
                m_NonSelectableUsers = new List<string>();
            }
            if (!m_NonSelectableUsers.Contains(userIdString))
            {
                m_NonSelectableUsers.Add(userIdString);
            }
        }

        public void AddNonSelectableUser(EMRUser user)
        {
            if (user != null)
            {
                AddNonSelectableUser(user.Id);
            }
        }

        /// <summary>
        /// Case-insensitive through upper-casing; false while the list is null.
        /// </summary>
        private bool IsNonSelectableUser(string userId)
        {
            
            if (m_NonSelectableUsers == null)
            {
                return false;
            }
            userId = userId.ToUpper();
            return m_NonSelectableUsers.Contains(userId);
        }

        private bool IsNonSelectableUser(NGWebNameValuePair user)
        {
            string userIdString;
            if (m_NonSelectableUsers == null || user == null) {  return false; }

            userIdString = user.Id.ToUpper();

            if (m_NonSelectableUsers.Contains(userIdString))
            {
                return true;
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        /// Looks through the node's Tag, which must be an NGWebNameValuePair when set; untagged
        /// nodes such as the roots count as selectable.
        /// </summary>
        private bool IsNonSelectableNode(TreeNode node)
        {
            if (m_NonSelectableUsers == null || node == null || node.Tag == null)
            {
                return false;
            }

            return IsNonSelectableUser(((NGWebNameValuePair)node.Tag).Id);
        }

        /// <summary>
        /// Groups share the non-selectable list with users, so a group is non-selectable exactly
        /// when its id is in that list.
        /// </summary>
        private bool IsNonSelectableGroup(NGWebNameValuePair group)
        {
            if (!IsNonSelectableUser(group))
            {
                return false;
            }
            return true;
        }
#endregion

        public void SetSearchFocus()
        {
            m_txtSearchString.Focus();
        }

        /// <summary>
        /// Emptying the box runs a search with an empty string straight away, without waiting for
        /// Enter or the button.
        /// </summary>
        private void m_txtSearchString_TextChanged(object sender, EventArgs e)
        {
            if(this.m_txtSearchString.TextLength == 0)
            {
                OnSearch(string.Empty);
            }
        }
        private void m_txtSearchString_Click(object sender, EventArgs e)
        {
            m_txtSearchString.SelectAll();
        }

        /// <summary>
        /// Selecting all on focus lets typing replace the previous search text, including the
        /// placeholder text set in InitializeComponent.
        /// </summary>
        private void m_txtSearchString_GotFocus(object sender, EventArgs e)
        {
            m_txtSearchString.SelectAll();
        }

        /// <summary>
        /// Checks every node while painting is suspended. The check handler stays attached, so each
        /// change runs Tree_AfterCheck and raises the per-item selection events; read-only nodes
        /// are still refused by Tree_BeforeCheck.
        /// </summary>
        public void CheckAll()
        {
            if (Tree.Nodes.Count > 0)
            {
                Tree.BeginUpdate();
                try
                {
                    var nodeList = WinFormsUtility.TvGetFlatNodeList(Tree);

                    foreach (TreeNode node in nodeList)
                    {
                        node.Checked = true;
                    }
                }
                finally
                {
                    Tree.EndUpdate();
                }
            }
        }

        /// <summary>
        /// Unchecks everything with both tree handlers detached, so no per-node events fire;
        /// instead one bulk unselect event covers the whole item set. The previous handler states
        /// are restored in finally even if a step throws.
        /// </summary>
        public void ClearAll()
        {
            if (Tree.Nodes.Count > 0)
            {
                bool aceEnabled = this.AfterCheckEventEnabled;
                bool aseEnabled = this.AfterSelectEventEnabled;
                this.AfterCheckEventEnabled = false;
                this.AfterSelectEventEnabled = false;
                Tree.BeginUpdate();
                try
                {
                    var nodeList = WinFormsUtility.TvGetFlatNodeList(Tree);

                    // For each tree node, set the node to unchecked.
                    // For each node with a tag, set the tag's selected state to false.
                    foreach (TreeNode node in nodeList)
                    {
                        // Clearing IsSelected on the tags matters because PopulateData below
                        // rebuilds the nodes and sets each Checked from IsSelected.
                        node.Checked = false;
                        if (node.Tag != null)
                        {
                            ((NGWebNameValuePair)node.Tag).IsSelected = false;
                        }
                    }

                    // Raised with the full item array, not just the items that were checked.
                    OnListItemsUnSelected(m_AllUsersGroups);

                    // Rebuilding gives fresh nodes with no bold or leftover state; it does nothing
                    // while m_AllUsersGroups is null.
                    PopulateData();

                    RefreshSummaryPane();
                }
                finally
                {
                    Tree.EndUpdate();
                    this.AfterCheckEventEnabled = aceEnabled;
                    this.AfterSelectEventEnabled = aseEnabled;
                }
            }
        }

        /// <summary>
        /// Changing any expansion flag rebuilds the whole tree, because expansion is applied only
        /// while PopulateData adds the roots.
        /// </summary>
        public bool TaskGroupsExpanded
        {
            get { return m_TaskGroupsExpanded; }
            set
            {
                m_TaskGroupsExpanded = value;
                if (!this.DesignMode) RefreshData();
            }
        }

        public bool SecurityGroupsExpanded
        {
            get { return m_SecurityGroupsExpanded; }
            set
            {
                m_SecurityGroupsExpanded = value;
                if (!this.DesignMode) RefreshData();
            }
        }

        /// <summary>
        /// Takes effect on the next check or select; the rebuild clears any existing bold since new
        /// nodes start plain.
        /// </summary>
        public bool HighlightSelections
        {
            get { return m_HighlightSelections; }
            set
            {
                m_HighlightSelections = value;
                if (!this.DesignMode) RefreshData();
            }
        }

        /// <summary>
        /// Applies the caption strings; new roots pick them up in PopulateData, and existing roots
        /// are retitled below.
        /// </summary>
        protected override void LoadResStrings()
        {
            m_TaskGroupsRootText = m_sTaskGroups.Value;
            m_UsersRootText = m_sUsers.Value;
            m_SecurityGroupsRootText = m_sSecurityGroups.Value;

            if (Tree != null && Tree.Nodes.Count > 0)
            {
                foreach (TreeNode root in Tree.Nodes)
                {
                    // Roots are told apart by Tag: a root carrying an NGWebNameValuePair gets the
                    // users caption, any other gets the task groups caption.
                    if (root.Tag is NGWebNameValuePair)
                        root.Text = m_UsersRootText;
                    else
                        root.Text = m_TaskGroupsRootText;
                }
            }
        }

        /// <summary>
        /// Exactly one of the two tree handlers is attached afterwards: AfterCheck in checkbox
        /// mode, AfterSelect otherwise.
        /// </summary>
        public bool Multiselect
        {
            get
            {
                return Tree.CheckBoxes;
            }
            set
            {
                Tree.CheckBoxes = value;
                if (value)
                {
                    this.AfterCheckEventEnabled = true;
                    this.AfterSelectEventEnabled = false;
                }
                else
                {
                    this.AfterCheckEventEnabled = false;
                    this.AfterSelectEventEnabled = true;
                }
            }
        }

        /// <summary>
        /// Mirrors the control's enabled state onto the tree and summary labels, using the system
        /// Window and ButtonFace colors so the disabled tree looks greyed out.
        /// </summary>
        protected override void OnEnabledChanged(EventArgs e)
        {
            Tree.Enabled = this.Enabled;

            if (Tree.Enabled)
                Tree.BackColor = Color.FromName("Window");
            else
                Tree.BackColor = Color.FromName("ButtonFace");

            m_lblGroupsSummary.Enabled = this.Enabled;
            m_lblUsersSummary.Enabled = this.Enabled;

            base.OnEnabledChanged(e);
            this.Refresh();
        }

        private void OnFetchComplete()
        {
            if (this.FetchComplete != null)
                FetchComplete(this, new EventArgs());
        }

        /// <summary>
        /// Any exception from a subscriber is caught and discarded so focus changes never fail.
        /// </summary>
        private void OnSearchBoxGotFocus()
        {
            if (this.SearchBoxGotFocus != null)
            {
                try
                {
                    this.SearchBoxGotFocus(this, new EventArgs());
                }
                catch
                { }
            }
        }

        private void OnSearchBoxLostFocus()
        {
            if (this.SearchBoxLostFocus != null)
            {
                try
                {
                    this.SearchBoxLostFocus(this, new EventArgs());
                }
                catch
                { }
            }
        }

        /// <summary>
        /// The sender is the changed item, or an array of items from Tree_AfterCheck, rather than
        /// the control; subscriber exceptions are swallowed.
        /// </summary>
        protected virtual void OnSelectionChange(object item)
        {
            if (this.SelectionChange != null)
            {
                try
                {
                    this.SelectionChange(item, new EventArgs());
                }
                catch (Exception e)
                { }
            }
        }

        /// <summary>
        /// Collapsing Panel2 hides both summary labels and gives the tree the space.
        /// </summary>
        public bool ShowSummaryPane
        {
            get { return m_ShowSummaryPane; }
            set
            {
                m_ShowSummaryPane = value;
                m_Splitter.Panel2Collapsed = !value;
            }
        }

        /// <summary>
        /// Maps to BeginUpdate/EndUpdate only when the value changes, so calls stay paired: setting
        /// false twice calls BeginUpdate once, and one true then resumes painting.
        /// </summary>
        public bool Redraw
        {
            get { return m_Redraw; }
            set
            {
                if (value != m_Redraw)
                {
                    if (value)
                        Tree.EndUpdate();
                    else
                        Tree.BeginUpdate();
                    m_Redraw = value;
                }
            }
        }

        /// <summary>
        /// Rebuilds from the current item array at run time only.
        /// </summary>
        public void RefreshData()
        {
            if(!this.DesignMode)
                PopulateData();
        }

        /// <summary>
        /// Counts leaf nodes by Tag type over the flattened tree; roots and the "(No results)"
        /// placeholder have no Tag, so neither is counted.
        /// </summary>
        private void RefreshSummaryPane()
        {
            List<TreeNode> allNodes;
            int selectedUsers = 0;
            int totalUsers = 0;
            allNodes = WinFormsUtility.TvGetFlatNodeList(Tree);
            for (int i = 0; i < allNodes.Count; i++)
            {
                if (allNodes[i].Tag is EMRUser)
                {
                    totalUsers += 1;
                    if (allNodes[i].Checked)
                        selectedUsers += 1;
                }
            }

            // The order of tests decides the text. Example: 3 of 10 users checked gives "3 users
            // are selected."; 1 of 1 gives the all-users text because the all test comes before
            // the one test; with no users at all, 0 selected gives the none text.
            if (selectedUsers == 0)
                m_lblUsersSummary.Text = m_sSummaryNoUsers.Value;
            else if (selectedUsers == totalUsers)
                m_lblUsersSummary.Text = m_sSummaryAllUsers.Value;
            else if (selectedUsers == 1)
                m_lblUsersSummary.Text = m_sSummaryOneUser.Value;
            else if (selectedUsers > 0 && selectedUsers < totalUsers)
                m_lblUsersSummary.Text = string.Format(m_sSummarySomeUsers.Value, selectedUsers);

            // Security and task groups are totalled together, so 2 checked out of 3 security
            // groups plus 4 task groups reads as 2 of 7.
            int selectedGroups = 0;
            int totalGroups = 0;
            for (int i = 0; i < allNodes.Count; i++)
            {
                // The users count above is taken from EMRUser tags only. Groups are counted
                // separately by their own types.
                if (allNodes[i].Tag is EMRSecurityGroup || allNodes[i].Tag is EMRTaskGroup)
                {
                    totalGroups += 1;
                    if (allNodes[i].Checked)
                        selectedGroups += 1;
                }
            }

            if (selectedGroups == 0)
                m_lblGroupsSummary.Text = m_sSummaryNoGroups.Value;
            else if (selectedGroups == totalGroups)
                m_lblGroupsSummary.Text = m_sSummaryAllGroups.Value;
            else if (selectedGroups == 1)
                m_lblGroupsSummary.Text = m_sSummaryOneGroup.Value;
            else if (selectedGroups > 0 && selectedGroups < totalGroups)
                m_lblGroupsSummary.Text = string.Format(m_sSummarySomeGroups.Value, selectedGroups);
        }

        /// <summary>
        /// Central checkbox logic. It runs with both tree handlers detached so the Checked changes
        /// it makes on children and the parent do not re-enter it, and it restores the saved states
        /// in finally.
        /// </summary>
        private void Tree_AfterCheck(object sender, TreeViewEventArgs e)
        {
            bool allChecked;
            TreeView objTree;

            bool aceEnabled = this.AfterCheckEventEnabled;
            bool aseEnabled = this.AfterSelectEventEnabled;

            var selected = new List<NGWebNameValuePair>();

            objTree = (TreeView)sender;
            this.AfterCheckEventEnabled = false;
            this.AfterSelectEventEnabled = false;

            try
            {
                // While m_IsLoading is set during UpdateSelectionsInMemberList, the item flags,
                // child cascade and events are skipped, but the parent check mark below is still
                // kept in step.
                if (!m_IsLoading)
                {
                    //  For each node, if it has an EMRUser or EMRGroup object as it's tag,
                    //  change it's isSelected status

                    if (e.Node.Tag != null)
                    {
                        if (e.Node.Checked)
                        {
                            OnListItemSelected((NGWebNameValuePair)e.Node.Tag);
                        }
                        else
                        {
                            OnListItemUnSelected((NGWebNameValuePair)e.Node.Tag);
                        }
                        ((NGWebNameValuePair)e.Node.Tag).IsSelected = e.Node.Checked;
                        // Every item whose state changed goes into selected, checked or unchecked
                        // alike, and the whole list is sent as one array through
                        // OnSelectionChange.
                        selected.Add((NGWebNameValuePair)e.Node.Tag);
                    }
                    // Makes the checked node the current one; with AfterSelect detached here this
                    // raises no selection event.
                    objTree.SelectedNode = e.Node;

                    if (e.Node.Checked)
                    {
                        if (m_HighlightSelections)
                            WinFormsUtility.TvBoldNode(e.Node);

                        // Each child is asked to check; only children outside the non-selectable
                        // list are then marked selected, reported and tracked.
                        foreach (TreeNode childNode in e.Node.Nodes)
                        {
                            childNode.Checked = true;
                            if (!IsNonSelectableNode(childNode))
                            {
                                if (m_HighlightSelections)
                                {
                                    WinFormsUtility.TvBoldNode(childNode);
                                    Tree.Invalidate(e.Node.Bounds);
                                }
                                ((NGWebNameValuePair)childNode.Tag).IsSelected = true;
                                OnListItemSelected((NGWebNameValuePair)childNode.Tag);
                                // Track all selected
                                selected.Add((NGWebNameValuePair)childNode.Tag);
                            }
                        }
                    }
                    else
                    {
                        if (m_HighlightSelections)
                            WinFormsUtility.TvUnboldNode(e.Node);

                        // Unchecking a parent unchecks and unselects every child, non-selectable
                        // ones included.
                        foreach (TreeNode childNode in e.Node.Nodes)
                        {
                            childNode.Checked = false;

                            if (m_HighlightSelections)
                            {
                                WinFormsUtility.TvUnboldNode(childNode);
                                Tree.Invalidate(e.Node.Bounds);
                            }

                            // Deselect all children without checking their status, as we always want them unselected when parent is unselected
                            ((NGWebNameValuePair)childNode.Tag).IsSelected = false;
                            OnListItemUnSelected((NGWebNameValuePair)childNode.Tag);
                            // Track all unselected
                            selected.Add((NGWebNameValuePair)childNode.Tag);
                        }
                    }


                    OnSelectionChange(selected.ToArray());
                }

                {
                    // For each node, if it has a parent, determine if all it's siblings
                    // are selected.  If they are, check the parent node.

                    int nodeIndex;
                    // Keeps the parent's mark equal to whether all its children are checked.
                    if (e.Node.Parent != null)
                    {
                        allChecked = true;
                        // The loop has an empty body: the increment ANDs each child's state into
                        // allChecked, and the condition stops once it is false. Example: children
                        // checked, unchecked, checked give true, then false after index 1, and the
                        // loop stops with the parent unchecked.
                        for (nodeIndex = 0; nodeIndex < e.Node.Parent.Nodes.Count && allChecked != false; allChecked &= e.Node.Parent.Nodes[nodeIndex].Checked, nodeIndex++) ;
                        e.Node.Parent.Checked = allChecked;
                    }

                    // While loading, the summary is left to UpdateSelectionsInMemberList, which
                    // refreshes it once at the end.
                    if (!m_IsLoading)
                    {
                        RefreshSummaryPane();
                    }
                }
            }
            finally
            {
                this.AfterCheckEventEnabled = aceEnabled;
                this.AfterSelectEventEnabled = aseEnabled;
            }
        }

        private void m_SelectAllToolStripMenuItem_Click(object sender, EventArgs e)
        {
            CheckAll();
        }

        private void m_SelectNoneToolStripMenuItem_Click(object sender, EventArgs e)
        {
            ClearAll();
        }

        public bool UsersExpanded
        {
            get { return m_UsersExpanded; }
            set
            {
                m_UsersExpanded = value;
                if (!this.DesignMode) RefreshData();
            }
        }

        /// <summary>
        /// Counted from the model's selected items, not from the tree's check marks.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public int SelectionCount
        {
            get
            {
                return this.SelectedItems.Length;
            }
        }

        private void m_btnSearch_Click(object sender, EventArgs e)
        {
            OnSearch(m_txtSearchString.Text);
        }

        private void Tree_BackColorChanged(object sender, EventArgs e)
        {
            m_lblTooMuchData.BackColor = Tree.BackColor;
        }

        /// <summary>
        /// Only stores the flag; no rebuild is triggered.
        /// </summary>
        public bool ShowSecurityGroups
        {
            get
            {
                return m_ShowSecurityGroups;
            }
            set
            {
                m_ShowSecurityGroups = value;
            }
        }

        public bool ShowTaskGroups
        {
            get
            {
                return m_ShowTaskGroups;
            }
            set
            {
                m_ShowTaskGroups = value;
            }
        }

        public bool ShowUsers
        {
            get
            {
                return m_ShowUsers;
            }
            set
            {
                m_ShowUsers = value;
            }
        }

        /// <summary>
        /// Enter in the search box runs the search with the current text.
        /// </summary>
        private void m_txtSearchString_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r' || e.KeyChar == '\n')
            {
                // Don't let the ding happen
                e.Handled = true;
                e.KeyChar = char.MinValue;

                OnSearch(m_txtSearchString.Text);
            }
        }

        /// <summary>
        /// Raised on focus entry, then the text is selected so typing replaces it.
        /// </summary>
        private void m_txtSearchString_Enter(object sender, EventArgs e)
        {
            OnSearchBoxGotFocus();
            m_txtSearchString.SelectAll();
        }

        private void m_txtSearchString_Leave(object sender, EventArgs e)
        {
            OnSearchBoxLostFocus();
        }

        /// <summary>
        /// Both menu items are enabled only while the tree has nodes; the "(No results)"
        /// placeholder counts as one.
        /// </summary>
        private void m_TreeContextMenu_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            m_SelectAllToolStripMenuItem.Enabled = Tree.Nodes.Count > 0;
            m_SelectNoneToolStripMenuItem.Enabled = Tree.Nodes.Count > 0;
        }

        /// <summary>
        /// Single-select path: clears bold from every node, bolds the new one if highlighting is
        /// on, then reports the node's Tag, which is null for a root.
        /// </summary>
        private void Tree_AfterSelect(object sender, TreeViewEventArgs e)
        {
            if (!m_IsLoading)
            {
                // Reset the bold on all other nodes
                foreach (TreeNode node in WinFormsUtility.TvGetFlatNodeList(Tree))
                {
                    WinFormsUtility.TvUnboldNode(node);
                }

                if (m_HighlightSelections)
                    WinFormsUtility.TvBoldNode(e.Node);

                RefreshSummaryPane();
                OnSelectionChange(e.Node.Tag);
            }
        }

        /// <summary>
        /// Attaches or detaches Tree_AfterSelect only when the value changes, so saving, disabling
        /// and restoring this flag never subscribes the handler twice.
        /// </summary>
        private bool AfterSelectEventEnabled
        {
            get { return m_AfterSelectEventEnabled; }
            set
            {
                if (value != m_AfterSelectEventEnabled)
                {
                    m_AfterSelectEventEnabled = value;

                    if (m_AfterSelectEventEnabled)
                    {
                        Tree.AfterSelect += Tree_AfterSelect;
                    }
                    else
                    {
                        Tree.AfterSelect -= Tree_AfterSelect;
                    }
                }
            }
        }

        /// <summary>
        /// Same change-only rule as AfterSelectEventEnabled, applied to Tree_AfterCheck.
        /// </summary>
        private bool AfterCheckEventEnabled
        {
            get { return m_AfterCheckEventEnabled; }
            set
            {
                if (value != m_AfterCheckEventEnabled)
                {
                    m_AfterCheckEventEnabled = value;

                    if (m_AfterCheckEventEnabled)
                    {
                        Tree.AfterCheck += Tree_AfterCheck;
                    }
                    else
                    {
                        Tree.AfterCheck -= Tree_AfterCheck;
                    }
                }
            }
        }

        #region Presenter Wiring

        /// <summary>
        /// Presenter events; the control invokes them directly without null checks, so each one it
        /// raises needs a subscriber.
        /// </summary>
        public event evtListItemUnSelected OnListItemUnSelected;
        public event evtListItemsSelected OnListItemsSelected;
        public event evtListItemsUnSelected OnListItemsUnSelected;

        /// <summary>
        /// Read from the model rather than from the tree.
        /// </summary>
        public NGWebNameValuePair[] SelectedItems
        {
            get { return this.m_Model.SelectedItems; }
        }

        public event evtInvokeSearch OnSearch;
        public event evtListItemSelected OnListItemSelected;

        #endregion

        private bool m_TaskGroupsExpanded;
        private bool m_UsersExpanded;
        private string m_TaskGroupsRootText;
        private string m_UsersRootText;
        private string m_SecurityGroupsRootText;

        private bool m_ShowSummaryPane;
        private bool m_HighlightSelections;
        private int m_LargeDatasetThreshold;
        private bool m_Redraw;
        private bool m_SecurityGroupsExpanded;
        private bool m_ShowUsers;
        private bool m_ShowTaskGroups;
        private bool m_ShowSecurityGroups;
        private bool m_AfterSelectEventEnabled;
        private bool m_AfterCheckEventEnabled;
        /// <summary>
        /// Set by UpdateSelectionsInMemberList while it re-checks nodes; Tree_AfterCheck and
        /// Tree_AfterSelect skip item updates and events while it is true.
        /// </summary>
        private bool m_IsLoading;

        /// <summary>
        /// Upper-cased ids; null until the first Add call.
        /// </summary>
        private List<string> m_NonSelectableUsers;
        private List<string> m_DeactivatedUsers;

        private ModelSelectUsers m_Model;
        /// <summary>
        /// The full item set from the Values setter; tree nodes hold these same objects as Tags, so
        /// IsSelected changes made through nodes show here too.
        /// </summary>
        private NGWebNameValuePair[] m_AllUsersGroups;
        /// <summary>
        /// Last routing nodes given to Selected; each entry is cast to NextMDRoutingNode when
        /// applied.
        /// </summary>
        private NGWebNameValuePair[] m_Selected;

        /// <summary>
        /// Write-only: storing the array rebuilds the tree at once.
        /// </summary>
        public NGWebNameValuePair[] Values
        {
            set
            {
                this.m_AllUsersGroups = value;
                PopulateData();
            }
        }
        /// <summary>
        /// Builds the three branches off-tree first, then swaps them into the tree in one step.
        /// Items are routed by runtime type, so an item that is none of EMRUser, EMRSecurityGroup
        /// or EMRTaskGroup is left out. Nothing happens while no item array has been set.
        /// </summary>
        private void PopulateData()
        {
            if (m_AllUsersGroups != null)
            {
                // Create the parent nodes for each branch
                TreeNode UsersNode = null;
                TreeNode TaskGroupsNode = null;
                TreeNode SecurityGroupsNode = null;

                UsersNode = new TreeNode(m_UsersRootText);
                UsersNode.ImageIndex = (int)IconIDs.User;
                UsersNode.SelectedImageIndex = (int)IconIDs.User;

                TaskGroupsNode = new TreeNode(m_TaskGroupsRootText);
                TaskGroupsNode.ImageIndex = (int)IconIDs.Users;
                TaskGroupsNode.SelectedImageIndex = (int)IconIDs.Users;


                SecurityGroupsNode = new TreeNode(m_SecurityGroupsRootText);
                SecurityGroupsNode.ImageIndex = (int)IconIDs.Users;
                SecurityGroupsNode.SelectedImageIndex = (int)IconIDs.Users;

                foreach (NGWebNameValuePair userGroup in m_AllUsersGroups)
                {
                    if (userGroup is EMRUser)
                    {
                        TreeNode NewNode = new TreeNode(userGroup.Name);
                        // Non-selectable users get the read-only icon, which Tree_BeforeCheck uses
                        // to refuse checks.
                        if (IsNonSelectableUser(userGroup.Id))
                        {
                            NewNode.SelectedImageIndex = NewNode.ImageIndex = (int)IconIDs.UserReadOnly;
                        }
                        else
                        {
                            NewNode.ImageIndex = (int)IconIDs.User;
                            NewNode.SelectedImageIndex = (int)IconIDs.User;
                        }
                        // Deactivation adds the suffix, strikeout and grey text, but replaces the
                        // icon only when the user is not read-only, so read-only wins: a user in
                        // both lists keeps the read-only icon and stays uncheckable.
                        if (IsDeactivatedUser(userGroup.Id))
                        {
                            if(NewNode.ImageIndex != (int)IconIDs.UserReadOnly)
                            {
                                NewNode.SelectedImageIndex = NewNode.ImageIndex = (int)IconIDs.UserInvalidated;
                            }
                            NewNode.Text += " - Deactivated";
                            NewNode.NodeFont = new Font(Tree.Font, FontStyle.Strikeout);
                            NewNode.ForeColor = Color.Gray;
                        }
                        NewNode.Tag = userGroup;
                        // The node is not yet in the tree, so setting Checked raises no tree
                        // events; pre-selected items are reported through OnListItemSelected
                        // instead.
                        NewNode.Checked = userGroup.IsSelected;
                        if (NewNode.Checked) OnListItemSelected((NGWebNameValuePair)userGroup);
                        UsersNode.Nodes.Add(NewNode);
                    }
                    else if (userGroup is EMRSecurityGroup)
                    {
                        TreeNode NewNode = new TreeNode(userGroup.Name);
                        // Groups follow the same icon and deactivation rules as users, using the
                        // group icons.
                        if (IsNonSelectableGroup(userGroup))
                        {
                            NewNode.ImageIndex = NewNode.SelectedImageIndex = (int)IconIDs.UsersReadOnly;
                        }
                        else
                        {
                            NewNode.ImageIndex = (int)IconIDs.Users;
                            NewNode.SelectedImageIndex = (int)IconIDs.Users;
                        }
                        if (IsInvalidatedGroup(userGroup))
                        {
                            if(NewNode.ImageIndex != (int)IconIDs.UsersReadOnly)
                            {
                                NewNode.ImageIndex = NewNode.SelectedImageIndex = (int)IconIDs.UsersInvalidated;
                            }
                            NewNode.Text += " - Deactivated";
                            NewNode.NodeFont = new Font(Tree.Font, FontStyle.Strikeout);
                            NewNode.ForeColor = Color.Gray;
                        }
                        NewNode.Tag = userGroup;
                        NewNode.Checked = userGroup.IsSelected;
                        if (NewNode.Checked) OnListItemSelected((NGWebNameValuePair)userGroup);
                        SecurityGroupsNode.Nodes.Add(NewNode);
                    }
                    else if (userGroup is EMRTaskGroup)
                    {
                        TreeNode NewNode = new TreeNode(userGroup.Name);
                        if (IsNonSelectableGroup(userGroup))
                        {
                            NewNode.ImageIndex = NewNode.SelectedImageIndex = (int)IconIDs.UsersReadOnly;
                        }
                        else
                        {
                            NewNode.ImageIndex = (int)IconIDs.Users;
                            NewNode.SelectedImageIndex = (int)IconIDs.Users;
                        }
                        if (IsInvalidatedGroup(userGroup))
                        {
                            if(NewNode.ImageIndex != (int)IconIDs.UsersReadOnly)
                            {
                                NewNode.ImageIndex = NewNode.SelectedImageIndex = (int)IconIDs.UsersInvalidated;
                            }
                            NewNode.Text += " - Deactivated";
                            NewNode.NodeFont = new Font(Tree.Font, FontStyle.Strikeout);
                            NewNode.ForeColor = Color.Gray;
                        }
                        NewNode.Tag = userGroup;
                        NewNode.Checked = userGroup.IsSelected;
                        if (NewNode.Checked) OnListItemSelected((NGWebNameValuePair)userGroup);
                        TaskGroupsNode.Nodes.Add(NewNode);
                    }
                }

                // Clears the tree and re-adds only branches that received children, in the order
                // users, task workgroups, security groups.
                Tree.SuspendLayout();
                Tree.Nodes.Clear();

                if (UsersNode != null && UsersNode.Nodes.Count > 0)
                {
                    Tree.Nodes.Add(UsersNode);
                    if (m_UsersExpanded)
                        UsersNode.Expand();
                    else
                        UsersNode.Collapse();
                }

                if (TaskGroupsNode != null && TaskGroupsNode.Nodes.Count > 0)
                {
                    Tree.Nodes.Add(TaskGroupsNode);
                    if (m_TaskGroupsExpanded)
                        TaskGroupsNode.Expand();
                    else
                        TaskGroupsNode.Collapse();
                }

                if (SecurityGroupsNode != null && SecurityGroupsNode.Nodes.Count > 0)
                {
                    Tree.Nodes.Add(SecurityGroupsNode);
                    if (m_SecurityGroupsExpanded)
                        SecurityGroupsNode.Expand();
                    else
                        SecurityGroupsNode.Collapse();
                }
                // With no branches a disabled placeholder node is shown without icons; otherwise
                // the icons are restored and the tree enabled.
                if (this.Tree.Nodes.Count == 0)
                {
                    var node = new System.Windows.Forms.TreeNode();
                    node.Text = "(No results)";
                    this.Tree.Nodes.Add(node);

                    this.Tree.ImageList = null;
                    this.Tree.Enabled = false;
                }
                else
                {
                    // In single-select mode this raises Tree_AfterSelect for the root, whose Tag
                    // is null, unless m_IsLoading is set.
                    Tree.SelectedNode = Tree.Nodes[0];
                    this.Tree.ImageList = this.TreeIcons;
                    this.Tree.Enabled = true;
                }

                Tree.ResumeLayout();

                m_lblTooMuchData.Visible = (this.Tree.Nodes.Count == 0);
            }

        }

        /// <summary>
        /// Setting applies the routing nodes to the tree right away; the getter returns the array
        /// as set, not the current check marks.
        /// </summary>
        public NGWebNameValuePair[] Selected
        {
            get
            {
                return m_Selected;
            }
            set
            {
                m_Selected = value;
                UpdateSelectionsInMemberList();
            }
        }

        /// <summary>
        /// Resets all checks, then for each routing node finds the first tree node with the same
        /// item type and id, checks it, marks it selected, reports it and moves it to the front of
        /// its branch.
        /// </summary>
        private void UpdateSelectionsInMemberList()
        {
            try
            {
                // Painting is suspended and m_IsLoading set so the check handler only syncs parent
                // marks; both are undone in finally.
                this.Redraw = false;
                this.m_IsLoading = true;
                // ClearAll still raises the bulk unselect event and rebuilds the tree, so the
                // nodes searched below are fresh ones.
                this.ClearAll();

                int NextUserNodeLocation = 0;
                int NextTaskGroupNodeLocation = 0;
                int NextSecurityGroupNodeLocation = 0;


                if (m_Selected != null)
                {
                    // Each entry must be a NextMDRoutingNode, or the cast in the foreach throws
                    // InvalidCastException.
                    foreach (NextMDRoutingNode selected in m_Selected)
                    {
                        foreach (TreeNode investigateNode in WinFormsUtility.TvGetFlatNodeList(Tree))
                        {
                            if (investigateNode.Tag != null)
                            {
                                // Matching needs both the node type and the id; a routing node
                                // with no matching tree node is skipped silently.
                                if (selected.NodeType == NextMDRoutingNodeTypes.User && investigateNode.Tag as EMRUser != null && ((EMRUser)investigateNode.Tag).Id == selected.NodeObjectId)
                                {
                                    ((EMRUser)investigateNode.Tag).IsSelected = true;
                                    investigateNode.Checked = true;
                                    OnListItemSelected((NGWebNameValuePair)investigateNode.Tag);
                                    // Moved nodes fill positions 0, 1, 2 of their branch in the
                                    // order they appear in m_Selected, each branch counting
                                    // separately; e.g. selecting users X then Y puts X first and Y
                                    // second.
                                    TreeNode oParentNode = investigateNode.Parent;
                                    oParentNode.Nodes.Remove(investigateNode);
                                    oParentNode.Nodes.Insert(NextUserNodeLocation, investigateNode);
                                    NextUserNodeLocation++;
                                    // Stops at the first match, so only one tree node per routing
                                    // node is checked.
                                    break;
                                }
                                else if (selected.NodeType == NextMDRoutingNodeTypes.SecurityGroup && investigateNode.Tag as EMRSecurityGroup != null && ((EMRSecurityGroup)investigateNode.Tag).Id == selected.NodeObjectId)
                                {
                                    ((EMRSecurityGroup)investigateNode.Tag).IsSelected = true;
                                    investigateNode.Checked = true;
                                    OnListItemSelected((NGWebNameValuePair)investigateNode.Tag);
                                    TreeNode oParentNode = investigateNode.Parent;
                                    oParentNode.Nodes.Remove(investigateNode);
                                    oParentNode.Nodes.Insert(NextSecurityGroupNodeLocation, investigateNode);
                                    NextSecurityGroupNodeLocation++;
                                    break;
                                }
                                else if (selected.NodeType == NextMDRoutingNodeTypes.TaskGroup && investigateNode.Tag as EMRTaskGroup != null && ((EMRTaskGroup)investigateNode.Tag).Id == selected.NodeObjectId)
                                {
                                    ((EMRTaskGroup)investigateNode.Tag).IsSelected = true;
                                    investigateNode.Checked = true;
                                    OnListItemSelected((NGWebNameValuePair)investigateNode.Tag);
                                    TreeNode oParentNode = investigateNode.Parent;
                                    oParentNode.Nodes.Remove(investigateNode);
                                    oParentNode.Nodes.Insert(NextTaskGroupNodeLocation, investigateNode);
                                    NextTaskGroupNodeLocation++;
                                    break;
                                }
                            }
                        }
                    }
                    // Only reached when m_Selected is non-null. ClearAll repopulates only a tree
                    // that already has nodes, so before any data is loaded the tree is still empty.
                    if (Tree.Nodes.Count > 0)
                        Tree.Nodes[0].EnsureVisible();
                    // One summary update covers every check made above.
                    this.RefreshSummaryPane();
                }

            }
            finally
            {
                // Restored even on failure so the handlers go back to normal event raising.
                m_IsLoading = false;
                this.Redraw = true;
            }
        }

        /// <summary>
        /// Disposes the designer container, which owns the icon list, context menu and tooltip.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout: a top panel with the search label, box and button, and a splitter whose
        /// bottom panel keeps its size, holding the tree and its overlay label above the summary
        /// labels. Tree BeforeCheck and BackColorChanged are wired here; AfterCheck and AfterSelect
        /// go through the enable properties, and the search box key and text handlers through
        /// OnLoad.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.TreeIcons = new System.Windows.Forms.ImageList(this.components);
            this.m_Splitter = new System.Windows.Forms.SplitContainer();
            this.m_lblTooMuchData = new System.Windows.Forms.Label();
            this.Tree = new System.Windows.Forms.TreeView();
            this.m_TreeContextMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_SelectAllToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.m_SelectNoneToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.m_lblGroupsSummary = new System.Windows.Forms.Label();
            this.m_lblUsersSummary = new System.Windows.Forms.Label();
            this.m_pnlTop = new System.Windows.Forms.Panel();
            this.m_btnSearch = new System.Windows.Forms.Button();
            this.m_txtSearchString = new System.Windows.Forms.TextBox();
            this.m_lblSearch = new System.Windows.Forms.Label();
            this.m_Config = new NextMDConfig();
            this.m_ToolTips = new System.Windows.Forms.ToolTip(this.components);
            this.m_sSummaryAllGroups = new LocalizableString();
            this.m_sSummaryAllUsers = new LocalizableString();
            this.m_sSummaryNoGroups = new LocalizableString();
            this.m_sSummaryNoUsers = new LocalizableString();
            this.m_sSummaryOneGroup = new LocalizableString();
            this.m_sSummaryOneUser = new LocalizableString();
            this.m_sSummarySomeGroups = new LocalizableString();
            this.m_sSomeUsers = new LocalizableString();
            this.m_sSummarySomeUsers = new LocalizableString();
            this.m_sTaskGroups = new LocalizableString();
            this.m_sUsers = new LocalizableString();
            this.m_sSecurityGroups = new LocalizableString();
            this.m_Splitter.Panel1.SuspendLayout();
            this.m_Splitter.Panel2.SuspendLayout();
            this.m_Splitter.SuspendLayout();
            this.m_TreeContextMenu.SuspendLayout();
            this.m_pnlTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // TreeIcons
            // 
            this.TreeIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.TreeIcons.ImageSize = new System.Drawing.Size(16, 16);
            this.TreeIcons.TransparentColor = System.Drawing.Color.Magenta;
            // 
            // m_Splitter
            // 
            this.m_Splitter.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_Splitter.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
            this.m_Splitter.IsSplitterFixed = true;
            this.m_Splitter.Location = new System.Drawing.Point(0, 51);
            this.m_Splitter.Name = "m_Splitter";
            this.m_Splitter.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // m_Splitter.Panel1
            // 
            this.m_Splitter.Panel1.Controls.Add(this.m_lblTooMuchData);
            this.m_Splitter.Panel1.Controls.Add(this.Tree);
            // 
            // m_Splitter.Panel2
            // 
            this.m_Splitter.Panel2.Controls.Add(this.m_lblGroupsSummary);
            this.m_Splitter.Panel2.Controls.Add(this.m_lblUsersSummary);
            this.m_Splitter.Size = new System.Drawing.Size(349, 287);
            this.m_Splitter.SplitterDistance = 242;
            this.m_Splitter.TabIndex = 3;
            // 
            // m_lblTooMuchData
            // 
            this.m_lblTooMuchData.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblTooMuchData.Font = Properties.Settings.Default.Std_Label_Font;
            this.m_lblTooMuchData.ForeColor = System.Drawing.Color.Blue;
            this.m_lblTooMuchData.Location = new System.Drawing.Point(3, 34);
            this.m_lblTooMuchData.Name = "m_lblTooMuchData";
            this.m_lblTooMuchData.Size = new System.Drawing.Size(343, 23);
            this.m_lblTooMuchData.TabIndex = 4;
            this.m_lblTooMuchData.Text = "Enter a search string to begin";
            this.m_lblTooMuchData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.m_lblTooMuchData.Visible = false;
            // 
            // Tree
            // 
            this.Tree.BackColor = System.Drawing.Color.White;
            this.Tree.CheckBoxes = true;
            this.Tree.ContextMenuStrip = this.m_TreeContextMenu;
            this.Tree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Tree.Font = Properties.Settings.Default.Std_Control_Font;
            this.Tree.ImageIndex = 0;
            this.Tree.ImageList = this.TreeIcons;
            this.Tree.Location = new System.Drawing.Point(0, 0);
            this.Tree.Name = "Tree";
            this.Tree.SelectedImageIndex = 0;
            this.Tree.Size = new System.Drawing.Size(349, 242);
            this.Tree.TabIndex = 3;
            this.Tree.BackColorChanged += new System.EventHandler(this.Tree_BackColorChanged);
            this.Tree.BeforeCheck += new System.Windows.Forms.TreeViewCancelEventHandler(this.Tree_BeforeCheck);
            // 
            // m_TreeContextMenu
            // 
            this.m_TreeContextMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_SelectAllToolStripMenuItem,
            this.m_SelectNoneToolStripMenuItem});
            this.m_TreeContextMenu.Name = "contextMenuStrip1";
            this.m_TreeContextMenu.Size = new System.Drawing.Size(132, 48);
            // 
            // m_SelectAllToolStripMenuItem
            // 
            this.m_SelectAllToolStripMenuItem.Name = "m_SelectAllToolStripMenuItem";
            this.m_SelectAllToolStripMenuItem.Size = new System.Drawing.Size(131, 22);
            this.m_SelectAllToolStripMenuItem.Text = "Select All";
            this.m_SelectAllToolStripMenuItem.Click += new System.EventHandler(this.m_SelectAllToolStripMenuItem_Click);
            // 
            // m_SelectNoneToolStripMenuItem
            // 
            this.m_SelectNoneToolStripMenuItem.Name = "m_SelectNoneToolStripMenuItem";
            this.m_SelectNoneToolStripMenuItem.Size = new System.Drawing.Size(131, 22);
            this.m_SelectNoneToolStripMenuItem.Text = "Select None";
            this.m_SelectNoneToolStripMenuItem.Click += new System.EventHandler(this.m_SelectNoneToolStripMenuItem_Click);
            // 
            // m_lblGroupsSummary
            // 
            this.m_lblGroupsSummary.Font = Properties.Settings.Default.Small_Label_Font;
            this.m_lblGroupsSummary.Location = new System.Drawing.Point(3, 21);
            this.m_lblGroupsSummary.Name = "m_lblGroupsSummary";
            this.m_lblGroupsSummary.Size = new System.Drawing.Size(343, 14);
            this.m_lblGroupsSummary.TabIndex = 1;
            this.m_lblGroupsSummary.Text = "No Groups are selected.";
            this.m_lblGroupsSummary.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // m_lblUsersSummary
            // 
            this.m_lblUsersSummary.Font = Properties.Settings.Default.Small_Label_Font;
            this.m_lblUsersSummary.Location = new System.Drawing.Point(3, 4);
            this.m_lblUsersSummary.Name = "m_lblUsersSummary";
            this.m_lblUsersSummary.Size = new System.Drawing.Size(343, 14);
            this.m_lblUsersSummary.TabIndex = 0;
            this.m_lblUsersSummary.Text = "No Users are selected.";
            this.m_lblUsersSummary.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // m_pnlTop
            // 
            this.m_pnlTop.Controls.Add(this.m_btnSearch);
            this.m_pnlTop.Controls.Add(this.m_txtSearchString);
            this.m_pnlTop.Controls.Add(this.m_lblSearch);
            this.m_pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.m_pnlTop.Location = new System.Drawing.Point(0, 0);
            this.m_pnlTop.Name = "m_pnlTop";
            this.m_pnlTop.Size = new System.Drawing.Size(349, 51);
            this.m_pnlTop.TabIndex = 4;
            // 
            // m_btnSearch
            // 
            this.m_btnSearch.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.m_btnSearch.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_btnSearch.Location = new System.Drawing.Point(290, 24);
            this.m_btnSearch.Name = "m_btnSearch";
            this.m_btnSearch.Size = new System.Drawing.Size(50, 20);
            this.m_btnSearch.TabIndex = 2;
            this.m_btnSearch.Text = "Search";
            this.m_btnSearch.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.m_ToolTips.SetToolTip(this.m_btnSearch, "Click here or press <Control + Enter> to search");
            this.m_btnSearch.UseVisualStyleBackColor = true;
            this.m_btnSearch.Click += new System.EventHandler(this.m_btnSearch_Click);
            // 
            // m_txtSearchString
            // 
            this.m_txtSearchString.AcceptsReturn = true;
            this.m_txtSearchString.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.m_txtSearchString.Font = Properties.Settings.Default.Std_TextBox_Font;
            this.m_txtSearchString.Location = new System.Drawing.Point(1, 24);
            this.m_txtSearchString.Name = "m_txtSearchString";
            this.m_txtSearchString.Size = new System.Drawing.Size(286, 21);
            this.m_txtSearchString.TabIndex = 1;
            this.m_txtSearchString.Text = "< Enter search string here >";
            this.m_txtSearchString.Leave += new System.EventHandler(this.m_txtSearchString_Leave);
            this.m_txtSearchString.Enter += new System.EventHandler(this.m_txtSearchString_Enter);
            // 
            // m_lblSearch
            // 
            this.m_lblSearch.AutoSize = true;
            this.m_lblSearch.Font = Properties.Settings.Default.Std_Label_Font;
            this.m_lblSearch.Location = new System.Drawing.Point(1, 6);
            this.m_lblSearch.Name = "m_lblSearch";
            this.m_lblSearch.Size = new System.Drawing.Size(125, 13);
            this.m_lblSearch.TabIndex = 0;
            this.m_lblSearch.Text = "Search users and groups";
            // 
            // m_Config
            // 
            this.m_Config.Schema = "Users";
            this.m_Config.UserId = null;
            // 
            // m_sSummaryAllGroups
            // 
            this.m_sSummaryAllGroups.Description = null;
            this.m_sSummaryAllGroups.Value = "All groups are selected.";
            // 
            // m_sSummaryAllUsers
            // 
            this.m_sSummaryAllUsers.Description = null;
            this.m_sSummaryAllUsers.Value = "All users are selected.";
            // 
            // m_sSummaryNoGroups
            // 
            this.m_sSummaryNoGroups.Description = null;
            this.m_sSummaryNoGroups.Value = "No groups are selected.";
            // 
            // m_sSummaryNoUsers
            // 
            this.m_sSummaryNoUsers.Description = null;
            this.m_sSummaryNoUsers.Value = "No users are selected.";
            // 
            // m_sSummaryOneGroup
            // 
            this.m_sSummaryOneGroup.Description = null;
            this.m_sSummaryOneGroup.Value = "1 group is selected.";
            // 
            // m_sSummaryOneUser
            // 
            this.m_sSummaryOneUser.Description = null;
            this.m_sSummaryOneUser.Value = "1 user is selected.";
            // 
            // m_sSummarySomeGroups
            // 
            this.m_sSummarySomeGroups.Description = null;
            this.m_sSummarySomeGroups.Value = "{0} groups are selected.";
            // 
            // m_sSomeUsers
            // 
            this.m_sSomeUsers.Description = null;
            this.m_sSomeUsers.Value = "{0} users are selected.";
            // 
            // m_sSummarySomeUsers
            // 
            this.m_sSummarySomeUsers.Description = null;
            this.m_sSummarySomeUsers.Value = "{0} users are selected.";
            // 
            // m_sTaskGroups
            // 
            this.m_sTaskGroups.Description = null;
            this.m_sTaskGroups.Value = "Task Workgroups";
            // 
            // m_sUsers
            // 
            this.m_sUsers.Description = null;
            this.m_sUsers.Value = "Users";
            // 
            // m_sSecurityGroups
            // 
            this.m_sSecurityGroups.Description = null;
            this.m_sSecurityGroups.Value = "Security Groups";
            // 
            // ocxSelectUsersGroups
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_Splitter);
            this.Controls.Add(this.m_pnlTop);
            this.Name = "ocxSelectUsers";
            this.Size = new System.Drawing.Size(349, 338);
            this.m_Splitter.Panel1.ResumeLayout(false);
            this.m_Splitter.Panel2.ResumeLayout(false);
            this.m_Splitter.ResumeLayout(false);
            this.m_TreeContextMenu.ResumeLayout(false);
            this.m_pnlTop.ResumeLayout(false);
            this.m_pnlTop.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
