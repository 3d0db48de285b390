/*
 * Provides a Windows Forms control that lists users, task groups and security groups in a tree,
 * lets the operator check or select entries, and writes each choice back into the matching data
 * object's IsSelected flag. On load it raises DataNeeded; if no handler supplies data,
 * OnDataNeeded queries the database itself, or flags a large dataset so the tree stays empty until
 * a search is run. PopulateChildren rebuilds the tree from three cached collections and marks
 * read-only and deactivated entries using two upper-cased id lists that callers fill through the
 * Add methods. Check and select handlers are attached and detached through two private properties;
 * they pass changes down to children and up to parents, refresh the summary pane and raise
 * SelectionChange. Search keeps checked items, drops the rest and merges in fresh results before
 * rebuilding.
 */
using System;
using System.Text;
using System.Drawing;
using System.Resources;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.Win;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Data;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Control that displays users, task groups and security groups
	/// in a tree with checkboxes to allow the user to select the ones
	/// they are interested in
	/// </summary>
	[System.ComponentModel.DesignerCategory("Form"), System.ComponentModel.DefaultEvent("DataNeeded")]
	internal class ocxSelectUsers: ocxUserControlBase 
	{
        /// <summary>
        /// The order of these values must match the order in which OnLoad adds images to TreeIcons,
        /// because each value is cast to int and used as an image index: User is 0 and
        /// UsersInvalidated is 5.
        /// </summary>
        private enum IconIDs { User, Users, UserReadOnly, UsersReadOnly, UserInvalidated, UsersInvalidated };
        
        /// <summary>
        /// Backing delegates for the public events below; each accessor swaps these with
        /// Interlocked.CompareExchange rather than taking a lock.
        /// </summary>
        private SelectUsersDataNeededEventHandler DataNeededEvent = null;
        private EventHandler FetchCompleteEvent = null;
        private EventHandler SelectionChangeEvent = null;
        private EventHandler SearchBoxGotFocusEvent = null;
        private EventHandler SearchBoxLostFocusEvent = null;

        /// <summary>
        /// Expansion flags that PopulateChildren reads when it attaches each root; every matching
        /// setter rebuilds the tree.
        /// </summary>
        private bool m_TaskGroupsExpanded = true;
        private bool m_UsersExpanded = true;
        /// <summary>
        /// Root captions, filled from the localizable strings in LoadResStrings and used as root
        /// node text by PopulateChildren and by the design-mode preview.
        /// </summary>
        private string m_TaskGroupsRootText = null;
        private string m_UsersRootText = null;
        private string m_SecurityGroupsRootText = null;
        /// <summary>
        /// Backs ShowSummaryPane; the setter also collapses or shows the splitter's lower panel.
        /// </summary>
        private bool m_ShowSummaryPane = true;
        /// <summary>
        /// Cached data shown by the tree. OnLoad and Search fill these, LmitCollsToCurrentPractice
        /// may prune them, and the public properties create empty collections on first read when
        /// they are still null.
        /// </summary>
        private EmrUsersCollection m_Users = null;
        private EmrGroupsCollection m_TaskGroups = null;
        private EmrGroupsCollection m_SecurityGroups = null;

        /// <summary>
        /// When true, Tree_AfterCheck bolds child nodes that become checked.
        /// </summary>
        private bool m_HighlightSelections = true;
        /// <summary>
        /// Default threshold only; OnLoad replaces it with the LargeDatasetThreshold configuration
        /// setting before any data is fetched. OnDataNeeded treats a user count at or above it as a
        /// large dataset.
        /// </summary>
        private int m_LargeDatasetThreshold = 100;
        /// <summary>
        /// Tracks whether Tree.BeginUpdate is in effect, so Redraw calls BeginUpdate or EndUpdate
        /// only on a real change.
        /// </summary>
        private bool m_Redraw = true;
        private bool m_SecurityGroupsExpanded = true;
        /// <summary>
        /// Read only by the fallback query in OnDataNeeded; a false flag sets the matching result
        /// to null, so that section is left out of the tree.
        /// </summary>
        private bool m_ShowUsers = true;
        private bool m_ShowTaskGroups = true;
        private bool m_ShowSecurityGroups = true;

        /// <summary>
        /// Record whether Tree_AfterSelect and Tree_AfterCheck are currently subscribed; they
        /// change only through the AfterSelectEventEnabled and AfterCheckEventEnabled properties.
        /// </summary>
        private bool m_AfterSelectEventEnabled;
        private bool m_AfterCheckEventEnabled;
        /// <summary>
        /// When true, PopulateChildren first removes entries that fall outside the session's
        /// current enterprise and practice.
        /// </summary>
        private bool m_LimitToCurrentPractice = false;
       
		/// <summary>
		/// Set for the duration of PopulateChildren; it blocks re-entry and makes Tree_AfterSelect
		/// ignore the selection change the rebuild itself causes.
		/// </summary>
		private bool m_IsLoading = false;    
        /// <summary>
        /// Upper-cased ids to mark as read-only or deactivated (the deactivated list also takes
        /// group ids). Each list stays null until its first Add call, and every lookup treats null
        /// as an empty list.
        /// </summary>
        List<String> m_NonSelectableUsers = null;
        List<String> m_DeactivatedUsers = null;

		#region "Windows Form Designer generated variables"
		/// <summary>
		/// Owns the image list, context menu and tooltips created with it, so Dispose can release
		/// them together.
		/// </summary>
		private System.ComponentModel.IContainer components;
		#endregion
		/// <summary>
		/// Starts empty; OnLoad adds the six icons in IconIDs order.
		/// </summary>
		private System.Windows.Forms.ImageList TreeIcons;
        /// <summary>
        /// Panel1 holds the tree and the search-hint label, Panel2 the two summary labels;
        /// ShowSummaryPane collapses Panel2.
        /// </summary>
        private System.Windows.Forms.SplitContainer m_Splitter;
        private System.Windows.Forms.TreeView Tree;
        private Label m_lblGroupsSummary;
        private Label m_lblUsersSummary;
        private ContextMenuStrip m_TreeContextMenu;
        private ToolStripMenuItem m_SelectAllToolStripMenuItem;
        private ToolStripMenuItem m_SelectNoneToolStripMenuItem;
        /// <summary>
        /// Shown instead of data when the dataset is too large; its back color follows the tree's.
        /// </summary>
        private Label m_lblTooMuchData;
        private Panel m_pnlTop;
        private Label m_lblSearch;
        private TextBox m_txtSearchString;
        /// <summary>
        /// Configuration reader set to the Users schema; OnLoad reads the large-dataset threshold
        /// from it.
        /// </summary>
        private GaldaRelConfig m_Config;
        private Button m_btnSearch;
        private ToolTip m_ToolTips;
        /// <summary>
        /// Localizable texts for the summary pane and root captions; their default values are set
        /// in InitializeComponent.
        /// </summary>
        LocalizableString m_sSummaryAllGroups;
        LocalizableString m_sSummaryAllUsers;
        LocalizableString m_sSummaryNoGroups;
        LocalizableString m_sSummaryNoUsers;
        LocalizableString m_sSummaryOneGroup;
        LocalizableString m_sSummaryOneUser;
        LocalizableString m_sSummarySomeGroups;
        LocalizableString m_sSomeUsers;
        LocalizableString m_sSummarySomeUsers;
        LocalizableString m_sTaskGroups;
        LocalizableString m_sUsers;
        LocalizableString m_sSecurityGroups;

		#region "Methods"

        /// <summary>
        /// Raised by OnDataNeeded before the control falls back to its own database query. A
        /// handler supplies data by filling the event args' Users, TaskGroups or SecurityGroups, or
        /// by setting IsLargeDataset.
        /// </summary>
        public event SelectUsersDataNeededEventHandler DataNeeded
        {
            // Lock-free subscribe: build the combined delegate from a snapshot, then install it
            // only if the field still holds that snapshot. If another thread changed the field in
            // between, CompareExchange returns the newer value and the loop retries from it.
            add
            {
                Delegate curDelegate = DataNeededEvent;
                Delegate assumedDelegate;
                do
                {
                    assumedDelegate = curDelegate;
                    Delegate newDelegate = Delegate.Combine(
                        assumedDelegate, value);
                    curDelegate = System.Threading.Interlocked
                        .CompareExchange(ref DataNeededEvent,
                        (SelectUsersDataNeededEventHandler)newDelegate,
                        (SelectUsersDataNeededEventHandler)assumedDelegate);
                }
                while ((object)curDelegate != (object)assumedDelegate);
            }
            // Same retry loop as add, using Delegate.Remove; removing a handler that is not
            // subscribed leaves the list unchanged.
            remove
            {
                Delegate curDelegate = DataNeededEvent;
                Delegate assumedDelegate;
                do
                {
                    assumedDelegate = curDelegate;
                    Delegate newDelegate = Delegate.Remove(
                        assumedDelegate, value);
                    curDelegate = System.Threading.Interlocked
                        .CompareExchange(ref DataNeededEvent,
                        (SelectUsersDataNeededEventHandler)newDelegate,
                        (SelectUsersDataNeededEventHandler)assumedDelegate);
                }
                while ((object)curDelegate != (object)assumedDelegate);
            }
        }

        /// <summary>
        /// Raised once OnLoad has populated the tree; not raised when OnLoad takes the
        /// large-dataset path. The accessors use the same compare-and-swap loop as DataNeeded.
        /// </summary>
        public event EventHandler FetchComplete
        {
            add{
                Delegate curDelegate = FetchCompleteEvent;
                Delegate assumedDelegate;
                do
                {
                    assumedDelegate = curDelegate;
                    Delegate newDelegate = Delegate.Combine(
                        assumedDelegate, value);
                    curDelegate = System.Threading.Interlocked
                        .CompareExchange(ref FetchCompleteEvent,
                        (EventHandler)newDelegate,
                        (EventHandler)assumedDelegate);
                }
                while ((object)curDelegate != (object)assumedDelegate);
            }
            remove{
                Delegate curDelegate = FetchCompleteEvent;
                Delegate assumedDelegate;
                do
                {
                    assumedDelegate = curDelegate;
                    Delegate newDelegate = Delegate.Remove(
                        assumedDelegate, value);
                    curDelegate = System.Threading.Interlocked
                        .CompareExchange(ref FetchCompleteEvent,
                        (EventHandler)newDelegate,
                        (EventHandler)assumedDelegate);
                }
                while ((object)curDelegate != (object)assumedDelegate);
            }
        }

        /// <summary>
        /// Raised after Tree_AfterCheck or Tree_AfterSelect has updated the data objects and the
        /// summary; OnSelectionChange swallows exceptions thrown by handlers.
        /// </summary>
        public event EventHandler SelectionChange
        {
            add
            {
                Delegate curDelegate = SelectionChangeEvent;
                Delegate assumedDelegate;
                do
                {
                    assumedDelegate = curDelegate;
                    Delegate newDelegate = Delegate.Combine(
                        assumedDelegate, value);
                    curDelegate = System.Threading.Interlocked
                        .CompareExchange(ref SelectionChangeEvent,
                        (EventHandler)newDelegate,
                        (EventHandler)assumedDelegate);
                }
                while ((object)curDelegate != (object)assumedDelegate);
            }
            remove
            {
                Delegate curDelegate = SelectionChangeEvent;
                Delegate assumedDelegate;
                do
                {
                    assumedDelegate = curDelegate;
                    Delegate newDelegate = Delegate.Remove(
                        assumedDelegate, value);
                    curDelegate = System.Threading.Interlocked
                        .CompareExchange(ref SelectionChangeEvent,
                        (EventHandler)newDelegate,
                        (EventHandler)assumedDelegate);
                }
                while ((object)curDelegate != (object)assumedDelegate);
            }
        }

        /// <summary>
        /// Raised from the search box's Enter event, through OnSearchBoxGotFocus.
        /// </summary>
        public event EventHandler SearchBoxGotFocus
        {
            add
            {
                Delegate curDelegate = SearchBoxGotFocusEvent;
                Delegate assumedDelegate;
                do
                {
                    assumedDelegate = curDelegate;
                    Delegate newDelegate = Delegate.Combine(
                        assumedDelegate, value);
                    curDelegate = System.Threading.Interlocked
                        .CompareExchange(ref SearchBoxGotFocusEvent,
                        (EventHandler)newDelegate,
                        (EventHandler)assumedDelegate);
                }
                while ((object)curDelegate != (object)assumedDelegate);
            }
            remove
            {
                Delegate curDelegate = SearchBoxGotFocusEvent;
                Delegate assumedDelegate;
                do
                {
                    assumedDelegate = curDelegate;
                    Delegate newDelegate = Delegate.Remove(
                        assumedDelegate, value);
                    curDelegate = System.Threading.Interlocked
                        .CompareExchange(ref SearchBoxGotFocusEvent,
                        (EventHandler)newDelegate,
                        (EventHandler)assumedDelegate);
                }
                while ((object)curDelegate != (object)assumedDelegate);
            }
        }

        /// <summary>
        /// Raised from the search box's Leave event, through OnSearchBoxLostFocus.
        /// </summary>
        public event EventHandler SearchBoxLostFocus
        {
            add
            {
                Delegate curDelegate = SearchBoxLostFocusEvent;
                Delegate assumedDelegate;
                do
                {
                    assumedDelegate = curDelegate;
                    Delegate newDelegate = Delegate.Combine(
                        assumedDelegate, value);
                    curDelegate = System.Threading.Interlocked
                        .CompareExchange(ref SearchBoxLostFocusEvent,
                        (EventHandler)newDelegate,
                        (EventHandler)assumedDelegate);
                }
                while ((object)curDelegate != (object)assumedDelegate);
            }
            remove
            {
                Delegate curDelegate = SearchBoxLostFocusEvent;
                Delegate assumedDelegate;
                do
                {
                    assumedDelegate = curDelegate;
                    Delegate newDelegate = Delegate.Remove(
                        assumedDelegate, value);
                    curDelegate = System.Threading.Interlocked
                        .CompareExchange(ref SearchBoxLostFocusEvent,
                        (EventHandler)newDelegate,
                        (EventHandler)assumedDelegate);
                }
                while ((object)curDelegate != (object)assumedDelegate);
            }
        }

        /// <summary>
        /// Constructor function for the class
        /// </summary>
        public ocxSelectUsers()
        {
            // Builds the child controls first, because the lines below read Tree and
            // m_lblTooMuchData.
            InitializeComponent();
            this.m_HighlightSelections = true;
            this.m_LargeDatasetThreshold = 100;
            this.m_ShowUsers = true;
            this.m_ShowTaskGroups = true;
            this.m_ShowSecurityGroups = true;
            // Matches the hint label to the tree's background; Tree_BackColorChanged keeps the two
            // in step later.
            this.m_lblTooMuchData.BackColor = this.Tree.BackColor;
            m_Redraw = true;
            Tree.CheckBoxes = true;

            // Clearing the backing flag first makes the property setter see a change, so it
            // subscribes Tree_AfterCheck exactly once. AfterSelect stays unsubscribed until
            // Multiselect turns check boxes off.
            this.m_AfterCheckEventEnabled = false;
            this.AfterCheckEventEnabled = true;

            m_NonSelectableUsers = null;
            m_DeactivatedUsers = null;
            m_LimitToCurrentPractice = false;
        }

        /// <summary>
        /// Loads the icons, then either builds a design-time preview or asks for data and fills the
        /// tree.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Images must be added in IconIDs order because nodes refer to them by enum value cast
            // to int.
            this.TreeIcons.Images.Add(Properties.Resources.imgUser_16x16);//IconIDs.User
            this.TreeIcons.Images.Add(Properties.Resources.imgUsers_16x16);//IconIDs.Users
            this.TreeIcons.Images.Add(Properties.Resources.imgUser_bw_16x16);//IconIDs.UserReadOnly
            this.TreeIcons.Images.Add(Properties.Resources.imgUsers_bw_16x16);//IconIDs.UsersReadOnly
            this.TreeIcons.Images.Add(Properties.Resources.icoUserBW);//IconIDs.UserInvalidated
            this.TreeIcons.Images.Add(Properties.Resources.icoUsersBW);//IconIDs.UsersInvalidated

            // In the designer no data is fetched; two sample roots with two children each are
            // built so the layout can be seen.
            if(this.DesignMode) 
            {					
                // Add two fake nodes so that we can see what we look like in design mode
                TreeNode UserRoot = new System.Windows.Forms.TreeNode(this.m_UsersRootText);
                UserRoot.ImageIndex = (int)IconIDs.User;
                TreeNode User = new System.Windows.Forms.TreeNode("John");
                User.ImageIndex = (int)IconIDs.User;
                UserRoot.Nodes.Add(User);
                User = new System.Windows.Forms.TreeNode("Peter");
                User.ImageIndex = (int)IconIDs.User;
                UserRoot.Nodes.Add(User);

                TreeNode GroupRoot = new System.Windows.Forms.TreeNode(m_TaskGroupsRootText);
                GroupRoot.ImageIndex = (int)IconIDs.Users;
                TreeNode TaskGroup = new System.Windows.Forms.TreeNode("Administrators");
                TaskGroup.ImageIndex = (int)IconIDs.Users;
                GroupRoot.Nodes.Add(TaskGroup);
                TaskGroup = new System.Windows.Forms.TreeNode("Developers");
                TaskGroup.ImageIndex = (int)IconIDs.Users;
                GroupRoot.Nodes.Add(TaskGroup);

                Tree.Nodes.Add(UserRoot);
                Tree.Nodes.Add(GroupRoot);
                if(this.m_UsersExpanded) UserRoot.Expand();
                if(this.m_TaskGroupsExpanded) GroupRoot.Expand();

                this.Tree.BackColor = Color.FromName("Window");
                return;
            }

            // The search handlers are attached only outside design mode, so pressing Enter or
            // clearing the box runs Search.
            this.m_txtSearchString.KeyPress += new KeyPressEventHandler(m_txtSearchString_KeyPress);
            this.m_txtSearchString.TextChanged += new EventHandler(m_txtSearchString_TextChanged);
            // Reads the threshold from configuration, passing "100" as the default; Int32.Parse
            // throws if the stored text is not an integer.
            this.m_LargeDatasetThreshold = Int32.Parse(this.m_Config.GetSetting("LargeDatasetThreshold", "100"));
            // Arguments with no search string, so OnDataNeeded takes its full-load branch or
            // reports a large dataset.
            SelectUsersDataNeededEventArgs eventArgs = new SelectUsersDataNeededEventArgs();
            this.OnDataNeeded(eventArgs);
            // With too many users the tree stays empty and the hint label asks for a search; data
            // arrives only later through Search. On this path FetchComplete is not raised and the
            // focus and click handlers below are not attached.
            if(eventArgs.IsLargeDataset == true) 
            {
                this.m_lblTooMuchData.Visible = true;
                this.Tree.BeforeCheck += new TreeViewCancelEventHandler(Tree_BeforeCheck);
                return;
            }

            // Takes whatever the handlers or the fallback query returned; any of the three may be
            // null.
            this.m_Users = eventArgs.Users;
            this.m_TaskGroups = eventArgs.TaskGroups;
            this.m_SecurityGroups = eventArgs.SecurityGroups;
            this.RefreshData();
            this.OnFetchComplete();

            this.Tree.Enabled = true;
            this.m_lblTooMuchData.Visible = false;
            this.m_txtSearchString.GotFocus += new EventHandler(m_txtSearchString_GotFocus);
            this.m_txtSearchString.Click += new EventHandler(m_txtSearchString_Click);
            // BeforeCheck is attached on both paths, so nodes with a read-only icon cannot be
            // checked.
            this.Tree.BeforeCheck += new TreeViewCancelEventHandler(Tree_BeforeCheck);
        }

        /// <summary>
        /// Cancels any check-box change on a node showing a read-only icon. It keys off ImageIndex,
        /// which is why PopulateChildren never replaces a read-only icon with the deactivated one.
        /// Setting Checked in code also raises BeforeCheck, so CheckAll and the parent/child
        /// propagation skip these nodes too.
        /// </summary>
        void Tree_BeforeCheck(object sender, TreeViewCancelEventArgs e)
        {
            if (e.Node.ImageIndex == (int)IconIDs.UserReadOnly
                || e.Node.ImageIndex == (int)IconIDs.UsersReadOnly)
            {
                e.Cancel = true;
                return;
            }
        }
        /// <summary>
        /// Add the specified EMR User to the group of deactivated user.
        /// </summary>
        /// <param name="EMRUserId">New deactivated user EMRUserId to add.</param>
        public void AddDeactivatedUser(String EMRUserId)
        {
            // Ids are stored upper-cased and without duplicates, so later lookups ignore case; a
            // null id throws on ToUpper.
            String upperEMRUserId = EMRUserId.ToUpper();
            if (this.m_DeactivatedUsers == null)
            {
                this.m_DeactivatedUsers = new List<String>();
            }

            if (this.m_DeactivatedUsers.Contains(upperEMRUserId) == false)
            {
                this.m_DeactivatedUsers.Add(upperEMRUserId);
            }
        }

        /// <summary>
        /// Add the specified EMR User to the group of deactivated user.
        /// </summary>
        /// <param name="user">New deactivated user to add.</param>
        public void AddDeactivatedUser(EmrUser user)
        {
            // A null user is ignored rather than stored.
            if (user != null)
            {
                AddDeactivatedUser(user.Id);
            }
        }

        /// <summary>
        /// Add the specified EMR Group to the group of deactivated users.
        /// </summary>
        /// <param name="group">New deactivated Group to add.</param>
        public void AddDeactivatedGroup(EmrUserGroup group)
        {
            if (group != null)
            {
                // Group ids share the deactivated list with user ids; IsInvalidatedGroup checks a
                // group's own id against it before looking at members.
                AddDeactivatedUser(group.Id);
            }
        }

        /// <summary>
        /// Check whether specified user is deactivated.
        /// </summary>
        /// <param name="userId">Target user whose EMRUserId will be checked</param>
        /// <returns>status of specified user in invalidated user group.</returns>
        public bool IsDeactivatedUser(String userId)
        {
            // No list yet means nothing has been deactivated.
            if (this.m_DeactivatedUsers == null)
            {
                return false;
            }

            // Upper-cases the argument to match how Add stores ids, so "abc" finds a stored "ABC".
            userId = userId.ToUpper();
            return this.m_DeactivatedUsers.Contains(userId);
        }

        /// <summary>
        /// Check whether specified user is deactivated
        /// </summary>
        /// <param name="user">Target EMR User to check</param>
        /// <returns>status of specified user in deactivated user group.</returns>
        public bool IsDeactivatedUser(EmrUser user)
        {
            if (this.m_DeactivatedUsers == null || user == null)
            {
                return false;
            }

            // Same lookup as the string overload; a null user returns false instead of throwing.
            String upperEMRUserId = user.Id.ToUpper();
            return this.m_DeactivatedUsers.Contains(upperEMRUserId);
        }

        /// <summary>
        /// Check whether this group has invalidated (or deleted) user within
        /// all group members.
        /// </summary>
        /// <param name="group">The target EMR Group to check.</param>
        /// <returns>the status of whether this group has deactivated member or not.</returns>
        public bool IsInvalidatedGroup(EmrUserGroup group)
        {
            // A group counts as invalidated if its own id was added, or if every member is
            // deactivated.
            if (this.m_DeactivatedUsers == null)
            {
                return false;
            }

            //Check invalidated for username
            if (this.IsDeactivatedUser(group.Id))
                return true;

            //Check invalidated for group
            if (group == null || group.GroupMembers.Count == 0
                || group.GroupMembers.Count > this.m_DeactivatedUsers.Count)
            {
                // An empty group is never invalidated through its members. A group with more
                // members than there are listed ids, for example 4 members against 3 ids, is
                // rejected without scanning.
                return false;
            }

            // Any active member clears the group: with members A and B and only A listed, the loop
            // returns false at B.
            foreach (EmrUser user in group.GroupMembers)
            {
                if (!IsDeactivatedUser(user))
                {
                    return false;
                }
            }
            return true;
        }

#region Methods to access for "NonSelectableUserList"

        /// <summary>
        /// Add the specified EMR User to the group of non-selectable users.
        /// </summary>
        /// <param name="EMRUserId">New non-selectable user EMRUserId to add.</param>
        public void AddNonSelectableUser(String EMRUserId)
        {
            // Same storage rule as the deactivated list: upper-cased, no duplicates, created on
            // first add.
            String upperEMRUserId = EMRUserId.ToUpper();
            if (this.m_NonSelectableUsers == null)
            {
                this.m_NonSelectableUsers = new List<String>();
            }

            if (this.m_NonSelectableUsers.Contains(upperEMRUserId) == false)
            {
                this.m_NonSelectableUsers.Add(upperEMRUserId);
            }
        }

        /// <summary>
        /// Add the specified EMR User to the group of non-selectable users.
        /// </summary>
        /// <param name="user">New non-selectable user to add.</param>
        public void AddNonSelectableUser(EmrUser user)
        {
            // A null user is ignored.
            if (user != null)
            {
                AddNonSelectableUser(user.Id);
            }
        }

        /// <summary>
        /// Case-insensitive test by id; PopulateChildren uses it to choose the read-only user icon.
        /// </summary>
        private bool IsNonSelectableUser(String userId)
        {
            if (this.m_NonSelectableUsers == null)
            {
                return false;
            }

            userId = userId.ToUpper();
            return this.m_NonSelectableUsers.Contains(userId);
        }

        /// <summary>
        /// Object overload used by IsNonSelectableNode and IsNonSelectableGroup; a null user is
        /// selectable.
        /// </summary>
        private bool IsNonSelectableUser(EmrUser user)
        {
            if (this.m_NonSelectableUsers == null || user == null)
            {
                return false;
            }

            String upperEMRUserId = user.Id.ToUpper();
            return this.m_NonSelectableUsers.Contains(upperEMRUserId);
        }

        /// <summary>
        /// Dispatches on the node's Tag: user nodes test their user, group nodes test whether all
        /// members are non-selectable. Root nodes and untagged nodes count as selectable.
        /// </summary>
        private bool IsNonSelectableNode(TreeNode node)
        {
            if (this.m_NonSelectableUsers == null
                || node == null || node.Tag == null)
            {
                return false;
            }

            if (node.Tag is UserTreeNodeData)
            {
                return IsNonSelectableUser(((UserTreeNodeData)node.Tag).DataObject);
            }else if (node.Tag is GroupTreeNodeData)
            {
                return IsNonSelectableGroup(((GroupTreeNodeData)node.Tag).DataObject);
            }
            return false;
        }

        /// <summary>
        /// A group is read-only only when it has members and each of them is non-selectable; it
        /// uses the same member-count shortcut as IsInvalidatedGroup.
        /// </summary>
        private bool IsNonSelectableGroup(EmrUserGroup group)
        {
            if (this.m_NonSelectableUsers == null
                || group == null || group.GroupMembers.Count == 0
                || group.GroupMembers.Count > this.m_NonSelectableUsers.Count)
            {
                return false;
            }

            foreach (EmrUser user in group.GroupMembers)
            {
                if (!IsNonSelectableUser(user))
                    return false;
            }
            return true;
        }
#endregion

        /// <summary>
        /// Set Focus to the text box in which the user
        /// is expected to enter the search string
        /// </summary>
        public void SetSearchFocus()
        {
            // Only moves focus; no search runs until Enter is pressed or the button is clicked.
            this.m_txtSearchString.Focus();
        }

        /// <summary>
        /// Emptying the box reruns Search with an empty string. OnDataNeeded then either loads
        /// everything or, for a large dataset, returns nothing, so only checked entries stay in the
        /// tree.
        /// </summary>
        private void m_txtSearchString_TextChanged(object sender, EventArgs e)
        {
            if (this.m_txtSearchString.TextLength == 0)
            {
                this.Search(string.Empty);
            }
        }

        private void m_txtSearchString_Click(object sender, EventArgs e) 
        {
            // Selects the whole text so the next keystroke replaces it, including the initial
            // prompt text.
            this.m_txtSearchString.SelectAll();
        }
        
        /// <summary>
        /// Select all the text in the search text box when it receives the focus, allowing the user
        /// to start typing at once, and replace the contents of the text box
        /// </summary>
        /// <param name="sender">The object that caused the event</param>
        /// <param name="e">Event parameter (not used)</param>
        private void m_txtSearchString_GotFocus(object sender, EventArgs e)
        {
            this.m_txtSearchString.SelectAll();
        }

        /// <summary>
        /// Check every node in the tree
        /// </summary>
        public void CheckAll()
        {
            // Skipped for an empty tree. Each Checked assignment raises AfterCheck when that
            // handler is subscribed, so data objects and the summary follow; the try/finally makes
            // sure EndUpdate runs and drawing resumes even if a handler throws.
            if (this.Tree.Nodes.Count > 0)
            {
                Tree.BeginUpdate();
                try
                {
                    foreach (TreeNode node in WinFormsUtility.TvGetFlatNodeList(this.Tree))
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
        /// Uncheck every node in the tree
        /// </summary>
        public void ClearAll()
        {
            // Mirror of CheckAll, clearing every check instead of setting it.
            if (this.Tree.Nodes.Count > 0)
            {
                Tree.BeginUpdate();
                try
                {
                    foreach (TreeNode node in WinFormsUtility.TvGetFlatNodeList(this.Tree))
                    {
                        node.Checked = false;
                    }
                }
                finally
                {
                    Tree.EndUpdate();
                }
            }
        }

        /// <summary>
        /// Gets/sets whether the task groups node is expanded
        /// </summary>
        public bool TaskGroupsExpanded
        {
            get
            {
                return this.m_TaskGroupsExpanded;
            }
            set
            {
                // Each setter rebuilds the whole tree outside design mode so the new expansion
                // state takes effect.
                this.m_TaskGroupsExpanded = value;
                if(!this.DesignMode) this.RefreshData();
            }
        }

        /// <summary>
        /// Gets/sets whether the security groups node is expanded.
        /// </summary>
        public bool SecurityGroupsExpanded
        {
            get
            {
                return this.m_SecurityGroupsExpanded;
            }
            set
            {
                this.m_SecurityGroupsExpanded = value;
                if (!this.DesignMode)
                    this.RefreshData();
            }
        }

        /// <summary>
        /// Flag indicating that all selected users or groups should have their
        /// text bolded in the tree
        /// </summary>
        public bool HighlightSelections
        {
            get
            {
                return this.m_HighlightSelections;
            }
            set
            {
                // Rebuilds the tree so the setting takes effect right away.
                this.m_HighlightSelections = value;
                if(!this.DesignMode) this.RefreshData();
            }
        }

        /// <summary>
        /// Helper method for converting an EmrUser object to our preferred
        /// syntax of Lastname, Firstname or Firstname if the user
        /// has no lastname
        /// </summary>
        /// <param name="User">The EMR user to get the name from</param>
        /// <returns>String of user's first and last name or Username if 
        /// firstname and lastname are not set</returns>
        private string GetNameForUser(EmrUser User)
        {
            // Picks the display text from the person's names: both present gives "Lee, Sam", only
            // one present gives that one, and neither gives the account name. User and User.Person
            // must not be null.
            StringBuilder retVal = new StringBuilder();
            if(string.IsNullOrEmpty(User.Person.LastName) && string.IsNullOrEmpty(User.Person.FirstName)) 
            { 
                retVal.Append(User.Name); 
            }
            else if(string.IsNullOrEmpty(User.Person.LastName)) 
            { 
                retVal.Append(User.Person.FirstName); 
            }
            else if(string.IsNullOrEmpty(User.Person.FirstName)) 
            { 
                retVal.Append(User.Person.LastName); 
            }
            else
            {
                retVal.Append(User.Person.LastName);
                retVal.Append(", ");
                retVal.Append(User.Person.FirstName);                
            }
            return retVal.ToString();
        }

        /// <summary>
        /// Sets both the normal and the selected image so the icon stays the same when the node is
        /// selected; any exception is swallowed.
        /// </summary>
        private void SetImageIcon(ref TreeNode node, IconIDs icon)
        {
            try
            {
                node.SelectedImageIndex = (int)icon;
                node.ImageIndex = (int)icon;
            }
            catch (Exception)
            {
            }
        }
        /// <summary>
        /// Helper method for populating the tree with data
        /// </summary>
        private void PopulateChildren() 
        {
            // Re-entry guard: a setter or handler triggered during the rebuild returns here
            // instead of starting a second rebuild.
            if(this.m_IsLoading) return;
            TreeNode UserRoot=null;
            TreeNode TaskGroupsRoot=null;
            TreeNode SecurityGroupsRoot = null;
            TreeNode ChildNode=null;

            this.m_IsLoading = true;
            // Restores the image list, which an earlier empty result may have cleared.
            this.Tree.ImageList = this.TreeIcons;

            try 
            {
                // Pruning works on the cached collections themselves, so removed entries stay gone
                // until new data is loaded.
                if (this.m_LimitToCurrentPractice) this.LmitCollsToCurrentPractice();
                //Populate the Users
                if(this.m_Users != null && this.m_Users.Count > 0) 
                {
                    // The users root is created only when there is at least one user; its Tag
                    // holds the whole collection so LoadResStrings can find this root.
                    this.m_Users.SortByName();
                    UserRoot = new System.Windows.Forms.TreeNode(this.m_UsersRootText);
                    SetImageIcon(ref UserRoot, IconIDs.User);
                    UserRoot.Tag = new UsersRootTreeNodeData();
                    ((UsersRootTreeNodeData)UserRoot.Tag).DataObject = this.Users;

                    foreach(EmrUser User in this.m_Users) 
                    {
                        try 
                        {
                            // Each user is built inside its own try, so one bad record is logged
                            // without a dialog and the rest still load.
                            ChildNode = new System.Windows.Forms.TreeNode(this.GetNameForUser(User));
                            ChildNode.Tag = new UserTreeNodeData();
                            // Read-only is decided first. A deactivated user that is also
                            // read-only keeps the read-only icon, so Tree_BeforeCheck still blocks
                            // it, but still gets the struck-out text.
                            if (this.IsNonSelectableUser(User.Id))
                                SetImageIcon(ref ChildNode, IconIDs.UserReadOnly);
                            else
                                SetImageIcon(ref ChildNode, IconIDs.User);

                            if (this.IsDeactivatedUser(User.Id))
                            {
                                if (ChildNode.ImageIndex != (int)IconIDs.UserReadOnly)
                                {
                                    SetImageIcon(ref ChildNode, IconIDs.UserInvalidated);
                                }
                                //Strikeout the user name and add description
                                ChildNode.Text = ChildNode.Text + " - Deactivated";
                                // Struck-out font derived from the tree font, plus gray text and
                                // the suffix, giving for example "Lee, Sam - Deactivated".
                                ChildNode.NodeFont = new Font(this.Tree.Font, FontStyle.Strikeout);
                                ChildNode.ForeColor = Color.Gray;
                            }

                            ((UserTreeNodeData)ChildNode.Tag).DataObject = User; 
                            // The check state comes from the data object. The node is not in the
                            // tree yet, so no check events fire.
                            ChildNode.Checked = User.IsSelected;
                            UserRoot.Nodes.Add(ChildNode);
                        } 
                        catch(System.Exception exp) 
                        {
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(exp
                                ,string.Empty,"Users");
                        }
                    }
                }
                //Populate the Task Groups
                if(this.m_TaskGroups != null) 
                {
                    // The task groups root is created whenever the collection exists, even if it
                    // is empty; the attach step below drops roots that have no children. Unlike
                    // the users root it carries no Tag.
                    this.m_TaskGroups.SortByName();
                    TaskGroupsRoot = new System.Windows.Forms.TreeNode(this.m_TaskGroupsRootText);
                    SetImageIcon(ref TaskGroupsRoot, IconIDs.Users);

                    foreach(EmrUserGroup Group in this.m_TaskGroups) 
                    {
                        try 
                        {
                            // Group nodes follow the user pattern, each inside its own try so one
                            // failure is logged and skipped.
                            ChildNode = new System.Windows.Forms.TreeNode(Group.Name);
                            ChildNode.Tag = new GroupTreeNodeData();
                            if (this.IsNonSelectableGroup(Group))
                                SetImageIcon(ref ChildNode, IconIDs.UsersReadOnly);
                            else
                                SetImageIcon(ref ChildNode, IconIDs.Users);

                            // Same marking as for users, through the group checks: read-only when
                            // all members are non-selectable, deactivated when the group's id or
                            // all of its members are listed.
                            if (this.IsInvalidatedGroup(Group))
                            {
                                if (ChildNode.ImageIndex != (int)IconIDs.UsersReadOnly)
                                {
                                    SetImageIcon(ref ChildNode, IconIDs.UsersInvalidated);
                                }
                                //Strikeout the group name and add description
                                ChildNode.Text = ChildNode.Text + " - Deactivated";
                                ChildNode.NodeFont = new Font(this.Tree.Font, FontStyle.Strikeout);
                                ChildNode.ForeColor = Color.Gray;
                            }

                            ((GroupTreeNodeData)ChildNode.Tag).DataObject = Group;
                            ChildNode.Checked = Group.IsSelected;
                            TaskGroupsRoot.Nodes.Add(ChildNode);
                        } 
                        catch(System.Exception exp) 
                        {
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(exp
                                ,string.Empty,"Task Groups");
                        }
                    }
                }
                //Populate the Security Groups
                if (this.m_SecurityGroups != null)
                {
                    // Built the same way as the task groups, under its own root and with its own
                    // error label.
                    this.m_SecurityGroups.SortByName();
                    SecurityGroupsRoot = new System.Windows.Forms.TreeNode(this.m_SecurityGroupsRootText);
                    SetImageIcon(ref SecurityGroupsRoot, IconIDs.Users);

                    foreach (EmrUserGroup Group in this.m_SecurityGroups)
                    {
                        try
                        {
                            ChildNode = new System.Windows.Forms.TreeNode(Group.Name);
                            ChildNode.Tag = new GroupTreeNodeData();
                            if (this.IsNonSelectableGroup(Group))
                                SetImageIcon(ref ChildNode, IconIDs.UsersReadOnly);
                            else
                                SetImageIcon(ref ChildNode, IconIDs.Users);

                            if (this.IsInvalidatedGroup(Group))
                            {
                                if (ChildNode.ImageIndex != (int)IconIDs.UsersReadOnly)
                                {
                                    SetImageIcon(ref ChildNode, IconIDs.UsersInvalidated);
                                }
                                //Strikeout the group name and add description
                                ChildNode.Text = ChildNode.Text + " - Deactivated";
                                ChildNode.NodeFont = new Font(this.Tree.Font, FontStyle.Strikeout);
                                ChildNode.ForeColor = Color.Gray;
                            }
                            ((GroupTreeNodeData)ChildNode.Tag).DataObject = Group;
                            ChildNode.Checked = Group.IsSelected;
                            SecurityGroupsRoot.Nodes.Add(ChildNode);
                        }
                        catch (System.Exception exp)
                        {
                            ExceptionHandler.ShowGUI = false;
                            ExceptionHandler.HandleException(exp
                                , string.Empty, "EMR Groups");
                        }
                    }
                }

                //Add to the tree
                try 
                {
                    // The tree is cleared only after all three roots are built, and roots without
                    // children are left out. The order in the tree is users, task groups, security
                    // groups.
                    this.Tree.SuspendLayout();
                    this.Tree.Nodes.Clear();
                    if (UserRoot != null && UserRoot.Nodes.Count > 0)
                    {
                        this.Tree.Nodes.Add(UserRoot);
                        if (this.m_UsersExpanded) UserRoot.Expand();
                        else UserRoot.Collapse();
                    }
                    if (TaskGroupsRoot != null && TaskGroupsRoot.Nodes.Count > 0)
                    {
                        this.Tree.Nodes.Add(TaskGroupsRoot);
                        if (this.m_TaskGroupsExpanded) TaskGroupsRoot.Expand();
                        else TaskGroupsRoot.Collapse();
                    }
                    if (SecurityGroupsRoot != null && SecurityGroupsRoot.Nodes.Count > 0)
                    {
                        this.Tree.Nodes.Add(SecurityGroupsRoot);
                        if (this.m_SecurityGroupsExpanded) SecurityGroupsRoot.Expand();
                        else SecurityGroupsRoot.Collapse();
                    }
                    // With nothing to show, the roots are replaced by a single disabled "(No
                    // results)" node without icons.
                    if (this.Tree.Nodes.Count == 0)
                    {
                        TreeNode dummyNode = new TreeNode();
                        dummyNode.Text = "(No results)";
                        this.Tree.Nodes.Add(dummyNode);
                        this.Tree.ImageList = null;
                        this.Tree.Enabled = false;
                    }
                    else
                    {
                        // Selecting the first root raises AfterSelect when that handler is
                        // subscribed; m_IsLoading makes the handler return at once.
                        this.Tree.SelectedNode = this.Tree.Nodes[0];
                        this.Tree.Enabled = true;
                    }
                    this.Tree.ResumeLayout();
                    this.m_lblTooMuchData.Visible = (this.Tree.Nodes.Count == 0);
                } 
                catch(System.Exception exp) 
                {
                    ExceptionHandler.ShowGUI = false;
                    ExceptionHandler.HandleException(exp);
                }
            } 
            catch(System.Exception exp) 
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exp
                    ,string.Empty,"EMR Groups");
            }
            finally
            {
                this.m_IsLoading = false;
            }
        }
        
        /// <summary>
        /// Load resource strings for the current set of translations
        /// </summary>
        protected override void LoadResStrings() 
        {
			// Copies the localized captions into the root text fields, then retitles the roots
			// already in the tree according to their Tag type.
			this.m_TaskGroupsRootText = this.m_sTaskGroups.Value;
			this.m_UsersRootText = this.m_sUsers.Value;
            this.m_SecurityGroupsRootText = this.m_sSecurityGroups.Value;

            if(this.Tree != null && this.Tree.Nodes.Count > 0) 
            {
                foreach(TreeNode node in this.Tree.Nodes) 
                {
                    if(node.Tag is UsersRootTreeNodeData)
                    {
                        node.Text = this.m_UsersRootText;
                    } 
                    else if(node.Tag is GroupsRootTreeNodeData)
                    {
                        node.Text = this.m_TaskGroupsRootText;
                    }
                }
            }
        }

        /// <summary>
        /// Allow user to select multiple users and groups
        /// </summary>
        public bool Multiselect
        {
            get { return Tree.CheckBoxes; }
            set 
            {                
                // Exactly one of the two handlers is attached: with check boxes, selection is
                // driven by AfterCheck, and without them by AfterSelect.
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
        /// Helper method for raising the OnDataNeeded event. If the event
        /// handlers did not fill in any data, then we use this method to get our
        /// data directly and fill in the data
        /// </summary>
        /// <param name="e">Event Args</param>
        private void OnDataNeeded(SelectUsersDataNeededEventArgs e) 
        {
            // Nothing is fetched in the designer.
            if(this.DesignMode) return;
            if(this.DataNeededEvent != null) 
            {
                // Handlers run first and may fill the arguments themselves.
                this.DataNeededEvent(this, e);
            }

            try 
            {
                // The event did not fill in any data, so get our own
                if((e.TaskGroups == null || e.TaskGroups.Count == 0)
                    && (e.Users == null || e.Users.Count == 0)
                    && (e.SecurityGroups == null || e.SecurityGroups.Count == 0))
                {
                    // Fallback query, used only when the handlers left all three results empty;
                    // the connection is disposed when the block ends.
                    using(ClientDatabaseConnection cn = new ClientDatabaseConnection()) 
                    {
                        // Three branches: no search string loads everything unless the user count
                        // reaches the threshold, "*" loads everything without that check, and any
                        // other text runs a search.
                        if(string.IsNullOrEmpty(e.SearchString)) 
                        {
                            // No search string, so see if we have the big dataset
                            if(EmrUsersCollection.CountAll(cn) >= this.m_LargeDatasetThreshold) 
                            {
                                // Only the flag is set and all three results stay empty; for
                                // example 150 users against a threshold of 100 lands here.
                                e.IsLargeDataset = true;
                            } 
                            else 
                            {
                                // The session globals come from the control's service provider and
                                // supply the current practice id used by every query.
                                GaldaRelSessionGlobals sessionGlobals = (GaldaRelSessionGlobals)this.GetService(
                                    typeof(GaldaRelSessionGlobals));
                                if(this.m_ShowUsers)
                                {
                                    e.Users = EmrUsersCollection.LoadAll(cn, sessionGlobals.CurrentPracticeEmrId);
                                }
                                else
                                {
                                    e.Users = null;
                                }
                                if(this.m_ShowTaskGroups)
                                {
                                    e.TaskGroups = EmrUserGroupsCollection.LoadAll(cn, sessionGlobals.CurrentPracticeEmrId);
                                }
                                else
                                {
                                    e.TaskGroups = null;
                                }
                                if (this.m_ShowSecurityGroups)
                                {
                                    e.SecurityGroups = EmrSecurityGroupsCollection.LoadAll(cn, sessionGlobals.CurrentPracticeEmrId);
                                }
                                else
                                {
                                    e.SecurityGroups = null;
                                }
                            }
                        } 
                        else if(e.SearchString == "*") 
                        {
                            // An explicit "*" skips the large-dataset count, so everything is
                            // loaded even when it is over the threshold.
                            GaldaRelSessionGlobals sessionGlobals = (GaldaRelSessionGlobals)this.GetService(
                                typeof(GaldaRelSessionGlobals));
                            if(this.m_ShowUsers)
                            {
                                e.Users = EmrUsersCollection.LoadAll(cn, sessionGlobals.CurrentPracticeEmrId);
                            }
                            else
                            {
                                e.Users = null;
                            }
                            if(this.m_ShowTaskGroups)
                            {
                                e.TaskGroups = EmrUserGroupsCollection.LoadAll(cn, sessionGlobals.CurrentPracticeEmrId);
                            }
                            else
                            {
                                e.TaskGroups = null;
                            }
                            if (this.m_ShowSecurityGroups)
                            {
                                e.SecurityGroups = EmrSecurityGroupsCollection.LoadAll(cn, sessionGlobals.CurrentPracticeEmrId);
                            }
                            else
                            {
                                e.SecurityGroups = null;
                            }
                        }
                        else 
                        {
                            // Do a search
                            GaldaRelSessionGlobals sessionGlobals = (GaldaRelSessionGlobals)this.GetService(
                                typeof(GaldaRelSessionGlobals));
                            // Any other text, in which Search has already replaced * with %, goes
                            // to Find for users and to Search for both group kinds.
                            if(this.m_ShowUsers)
                            {
                                e.Users = EmrUsersCollection.Find(cn, sessionGlobals.CurrentPracticeEmrId
                                    , e.SearchString);
                            }
                            else
                            {
                                e.Users = null;
                            }
                            if(this.m_ShowTaskGroups)
                            {
                                e.TaskGroups = EmrUserGroupsCollection.Search(cn, sessionGlobals.CurrentPracticeEmrId
                                    , e.SearchString);
                            }
                            else
                            {
                                e.TaskGroups = null;
                            }
                            if (this.m_ShowSecurityGroups)
                            {
                                e.SecurityGroups = EmrSecurityGroupsCollection.Search(cn, sessionGlobals.CurrentPracticeEmrId
                                    , e.SearchString);
                            }
                            else
                            {
                                e.SecurityGroups = null;
                            }
                            
                        }
                    }
                }
            } 
            catch(System.Exception exp) 
            {
                // Failures in the fallback are shown in a dialog; the arguments keep whatever was
                // filled in before the error.
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exp);
            }
        }

        /// <summary>
        /// Keep the enabled state and back color of the child controls in step
        /// with the control's own enabled state
        /// </summary>
        /// <param name="e">Event Args</param>
        protected override void OnEnabledChanged(System.EventArgs e) 
        {
            // The children follow the control's Enabled state; the tree uses the system colors
            // Window or ButtonFace, looked up by name, to look editable or greyed out.
            this.Tree.Enabled = this.Enabled;
            if(this.Tree.Enabled) 
            {
                this.Tree.BackColor = Color.FromName("Window");
            }
            else
            {
                this.Tree.BackColor = Color.FromName("ButtonFace");
            }
            this.m_lblGroupsSummary.Enabled = this.Enabled;
            this.m_lblUsersSummary.Enabled = this.Enabled;

            base.OnEnabledChanged(e);
            // Repaints so the new colors show at once.
            this.Refresh();
        }

        /// <summary>
        /// Raise the OnFetchComplete event
        /// </summary>
        private void OnFetchComplete() 
        {
            // Unlike the other raisers, exceptions from FetchComplete handlers are not caught here
            // and reach the caller.
            if(this.FetchCompleteEvent != null) 
            {
                this.FetchCompleteEvent(this, System.EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raise the SearchBoxGotFocus event
        /// </summary>
        private void OnSearchBoxGotFocus() 
        {
            // Exceptions from handlers are swallowed so a subscriber cannot break focus handling.
            if(this.SearchBoxGotFocusEvent != null) 
            {
                try 
                {
                    this.SearchBoxGotFocusEvent(this, System.EventArgs.Empty);
                } 
                catch {}
            }
        }

        /// <summary>
        /// Raise the SearchBoxLostFocus event
        /// </summary>
        private void OnSearchBoxLostFocus() 
        {
            if(this.SearchBoxLostFocusEvent != null) 
            {
                try 
                {
                    this.SearchBoxLostFocusEvent(this, System.EventArgs.Empty);
                } 
                catch {}
            }
        }

        /// <summary>
        /// Raise the SelectionChange event
        /// </summary>
        protected virtual void OnSelectionChange()
        {
            // Derived controls can override this to react to selection changes; exceptions from
            // handlers are swallowed.
            if (this.SelectionChangeEvent != null)
            {
                try 
                {
                    this.SelectionChangeEvent(this, System.EventArgs.Empty);
                } 
                catch {}
            }
        }
        
        /// <summary>
        /// When true, the ocx has two panes and at the bottom is the details pane which shows a count
        /// of the number of users and groups selected.
        /// </summary>
        public bool ShowSummaryPane
        {
            get 
            {
                return this.m_ShowSummaryPane;
            }
            set 
            {
                m_ShowSummaryPane = value;
                // Hiding the pane collapses the splitter's lower panel so the tree takes the
                // space.
                m_Splitter.Panel2Collapsed = !value;
            }
        }

        /// <summary>
        /// Stops and restarts redraw. Specifically, Tree.BeginUpdate() and Tree.EndUpdate()
        /// will be called.
        /// </summary>
        public bool Redraw
        {
            get { return m_Redraw; }
            set
            {
                // BeginUpdate and EndUpdate are called only on a real change, so every BeginUpdate
                // is matched by one EndUpdate.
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
        /// Re-fetch all data. Normally, there is no reason to call this method. It is, however,
        /// a handy method to use if the data changed in some way and you need to make sure the 
        /// data is refreshed
        /// </summary>
        public void RefreshData() 
        {
            // Rebuilds from the cached collections; PopulateChildren does no fetching of its own.
            if(!this.DesignMode) this.PopulateChildren();
        }

        /// <summary>
        /// Updates the summary pane with current selected user and group counts.
        /// </summary>
        private void RefreshSummaryPane()
        {
            List<TreeNode> Nodes;
            int SelectedCount = 0;
            int TotalCount = 0;

            // Counts only nodes tagged as users, so roots and the placeholder are ignored; groups
            // are counted in a second pass over the same list.
            Nodes = WinFormsUtility.TvGetFlatNodeList(this.Tree);
            for (int i = 0; i < Nodes.Count; i++)
            {
                if (Nodes[i].Tag is UserTreeNodeData)
                {
                    TotalCount++;
                    if (Nodes[i].Checked)
                    {
                        SelectedCount++;
                    }
                }
            }
            // Branch order matters: zero is tested first, then "all", so one checked user out of
            // one reads as all users, while 3 of 10 formats as "3 users are selected.".
            if (SelectedCount == 0)
            {
                this.m_lblUsersSummary.Text = this.m_sSummaryNoUsers.Value;
            }
            else if (SelectedCount == TotalCount)
            {
                this.m_lblUsersSummary.Text = this.m_sSummaryAllUsers.Value;
            }
            else if (SelectedCount == 1)
            {
                this.m_lblUsersSummary.Text = this.m_sSummaryOneUser.Value;
            }
            else if(SelectedCount > 0 && SelectedCount < TotalCount)
            {
                this.m_lblUsersSummary.Text = string.Format(this.m_sSummarySomeUsers.Value, SelectedCount);
            }

            //GROUPS
            SelectedCount = 0;
            TotalCount = 0;
            for (int i = 0; i < Nodes.Count; i++)
            {
                if (Nodes[i].Tag is GroupTreeNodeData)
                {
                    TotalCount++;
                    if (Nodes[i].Checked)
                    {
                        SelectedCount++;
                    }
                }
            }
            
            // Same choice for groups: 0 gives none, all gives all, 1 gives one, otherwise the
            // count is formatted into the text.
            if(SelectedCount == 0)
            {
                this.m_lblGroupsSummary.Text = this.m_sSummaryNoGroups.Value;
            } 
            else if (SelectedCount == TotalCount)
            {
                this.m_lblGroupsSummary.Text = this.m_sSummaryAllGroups.Value;
            } 
            else if(SelectedCount == 1) 
            {
                this.m_lblGroupsSummary.Text = this.m_sSummaryOneGroup.Value;
            } 
            else if(SelectedCount > 0 && SelectedCount < TotalCount)
            {
                this.m_lblGroupsSummary.Text = string.Format(this.m_sSummarySomeGroups.Value, SelectedCount);
            }
        }

        /// <summary>
        /// Runs when a check box changes. Both handlers are detached while it runs, because setting
        /// Checked on the children and the parent would otherwise re-enter this method; the finally
        /// block puts back their previous state.
        /// </summary>
        private void Tree_AfterCheck(object sender, TreeViewEventArgs e)
        {
            bool ParentChecked;
            TreeView TreeObj;
            bool TempEvent;
            bool TempSelectEvent;

            TempEvent = this.AfterCheckEventEnabled;
            TempSelectEvent = this.AfterSelectEventEnabled;            
            TreeObj = (TreeView)sender;
            this.AfterCheckEventEnabled = false;
            this.AfterSelectEventEnabled = false;
            
            try
            {
                //Set the state
                this.SetNodeObjectSelected(e.Node, e.Node.Checked);
                // Moves the selection to the toggled node; AfterSelect is detached, so this does
                // not clear other selections.
                TreeObj.SelectedNode = e.Node;

                if (e.Node.Checked)
                {
                    // Checking a node checks each child. A read-only child can be refused by
                    // Tree_BeforeCheck and is neither bolded nor marked selected.
                    foreach (TreeNode childNode in e.Node.Nodes)
                    {
                        childNode.Checked = true;
                        if (this.IsNonSelectableNode(childNode) == false)
                        {
                            if (this.m_HighlightSelections)
                            {
                                //BOLD
                                WinFormsUtility.TvBoldNode(childNode);
                                // Bolding happens only while HighlightSelections is on.
                                this.Tree.Invalidate(e.Node.Bounds);
                            }
                            //Set State
                            this.SetNodeObjectSelected(childNode, true);
                        }
                    }
                }
                else
                {
                    // Unchecking clears every child and its data object.
                    foreach (TreeNode childNode in e.Node.Nodes)
                    {
                        childNode.Checked = false;
                        this.SetNodeObjectSelected(childNode, false);
                    }
                }

                // The parent ends up checked only if every sibling, the toggled node included, is
                // checked.
                if (e.Node.Parent != null)
                {
                    //Make sure all siblings are checked in order to check their parent.
                    ParentChecked = true;
                    // The AND runs in the loop's iterator, and the loop stops after the first
                    // unchecked sibling: with siblings checked, unchecked, checked, ParentChecked
                    // turns false at the second and the parent is unchecked. Setting the parent
                    // does not recurse, because the handler is detached.
                    for (int i = 0; i < e.Node.Parent.Nodes.Count && ParentChecked != false; ParentChecked &= e.Node.Parent.Nodes[i].Checked, i++)
                    {
                    }
                    e.Node.Parent.Checked = ParentChecked;
                }

                // The summary and the SelectionChange event come last, after all data objects are
                // updated.
                this.RefreshSummaryPane();
                this.OnSelectionChange();
            }
            finally
            {
                this.AfterCheckEventEnabled = TempEvent;
                this.AfterSelectEventEnabled = TempSelectEvent;
            }
        }
              
        /// <summary>
        /// Selects every user and group.
        /// </summary>
        private void m_SelectAllToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Each node is checked in turn, so the AfterCheck logic runs per node.
            this.CheckAll();
        }

        /// <summary>
        /// Clears selection of every user and group.
        /// </summary>
        private void m_SelectNoneToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Each node is unchecked in turn through ClearAll.
            this.ClearAll();
        }

        /// <summary>
        /// Selects the user that matches the given Id
        /// </summary>
        /// <param name="Id">The EmrUser id to go select</param>
        public void SelectUser(string Id)
        {
            UserTreeNodeData NodeData;

            // Finds the first user node whose Id is exactly equal (case-sensitive, unlike the
            // deactivated lists). In check-box mode it checks the node, which runs
            // Tree_AfterCheck; otherwise it selects the node. Only nodes in the tree are searched,
            // so a user dropped by a search cannot be selected.
            foreach (TreeNode Node in WinFormsUtility.TvGetFlatNodeList(this.Tree))
            {
                if (Node.Tag is UserTreeNodeData)
                {
                    NodeData = (UserTreeNodeData)Node.Tag;
                    if (NodeData.DataObject.Id == Id)
                    {
                        if (this.Tree.CheckBoxes)
                        {
                            Node.Checked = true;
                            break;
                        }
                        else
                        {
                            this.Tree.SelectedNode = Node;
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Selects the task group that matches the given Id
        /// </summary>
        /// <param name="Id">The EmrGroup id to go select</param>
        public void SelectTaskGroup(string Id)
        {
            // Task and security groups share GroupTreeNodeData, so the group type tells them
            // apart.
            this.SelectGroup(Id, EmrUserGroupTypes.TaskGroup);
        }

        /// <summary>
        /// Selects the security group that matches the given Id
        /// </summary>
        /// <param name="id">The EmrGroup id to go select</param>
        public void SelectSecurityGroup(string id)
        {
            // Same lookup as SelectTaskGroup, restricted to security groups.
            this.SelectGroup(id, EmrUserGroupTypes.SecurityGroup);
        }

        /// <summary>
        /// Matches on both id and group type. In check-box mode the loop keeps going and checks
        /// every match; in selection mode it stops at the first match.
        /// </summary>
        private void SelectGroup(string id, EmrUserGroupTypes type)
        {
            GroupTreeNodeData NodeData;

            foreach (TreeNode Node in WinFormsUtility.TvGetFlatNodeList(this.Tree))
            {
                if (Node.Tag is GroupTreeNodeData)
                {
                    NodeData = (GroupTreeNodeData)Node.Tag;
                    if (NodeData.DataObject.Id == id &&
                        NodeData.DataObject.GroupType == type)
                    {
                        if (this.Tree.CheckBoxes)
                        {
                            Node.Checked = true;
                        }
                        else
                        {
                            this.Tree.SelectedNode = Node;
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Sets the selected state the object associated with the item
        /// </summary>
        private void SetNodeObjectSelected(TreeNode Node, bool Selected)
        {
            // Copies a node's state into its data object. Root nodes and the placeholder carry no
            // user or group tag and are left alone; errors are shown in a dialog.
            UserTreeNodeData UserNodeData;
            GroupTreeNodeData GroupNodeData;

            try
            {
                if (Node == null)
                {
                    return;
                }
                if (Node.Tag is UserTreeNodeData)
                {
                    UserNodeData = (UserTreeNodeData)Node.Tag;
                    UserNodeData.DataObject.IsSelected = Selected;
                }
                if (Node.Tag is GroupTreeNodeData)
                {
                    GroupNodeData = (GroupTreeNodeData)Node.Tag;
                    GroupNodeData.DataObject.IsSelected = Selected;
                }
            }
            catch (System.Exception exp)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exp);
            }
        }


		#endregion

		#region "Properties"
        
        /// <summary>
        /// A collection of groups that are to appear in the tree
        ///   Use <see cref="SelectUsersDataNeededEventArgs"/>
        /// </summary>
        [Browsable(false)]
        public EmrGroupsCollection TaskGroups
        {
            // Created empty on first read, as an EmrUserGroupsCollection, so callers never get
            // null.
            get { 
                if(m_TaskGroups == null) {
                    m_TaskGroups = new EmrUserGroupsCollection();
                }
                return this.m_TaskGroups; 
            }
        }

        /// <summary>
        /// A collection of users that are to appear in the tree.
        ///   Use <see cref="SelectUsersDataNeededEventArgs"/>
        /// </summary>
        [Browsable(false)]
        public EmrUsersCollection Users
        {
            // Created empty on first read so callers never get null.
            get { 
                if(m_Users == null) {
                    m_Users = new EmrUsersCollection();
                }
                return this.m_Users; 
            }
        }

        /// <summary>
        /// A collection of security groups that are to appear in the tree
        ///   Use <see cref="SelectUsersDataNeededEventArgs"/>
        /// </summary>
        [Browsable(false)]
        public EmrGroupsCollection SecurityGroups
        {
            // Created empty on first read, as an EmrSecurityGroupsCollection, so callers never get
            // null.
            get {
                if (m_SecurityGroups == null)
                {
                    m_SecurityGroups = new EmrSecurityGroupsCollection();
                }
                return this.m_SecurityGroups;
            }
        }

        /// <summary>
        /// Gets/sets whether the users node is expanded
        /// </summary>
        public bool UsersExpanded
        {
            get
            {
                return this.m_UsersExpanded;
            }
            set
            {
                // Rebuilds the tree outside design mode so the new expansion state takes effect.
                this.m_UsersExpanded = value;
                if(!this.DesignMode) this.RefreshData();
            }
        }

        /// <summary>
        /// The number of checked nodes in the tree
        /// </summary>
        [Browsable(false)]
        public int SelectionCount
        {
            // Counts every checked node from TvGetFlatNodeList without filtering by tag, unlike
            // RefreshSummaryPane.
            get 
            {
                int SelectedCount = 0;

                foreach (TreeNode Node in WinFormsUtility.TvGetFlatNodeList(this.Tree))
                {
                    if (Node.Checked)
                    {
                        SelectedCount++;
                    }
                }
                return SelectedCount;
            }
        }

        /// <summary>
        /// Takes effect at the next PopulateChildren; setting it does not refresh the tree.
        /// </summary>
        [Browsable(false)]
        public bool LimitToCurrentPractice
        {
            set { this.m_LimitToCurrentPractice = value; }
            get { return this.m_LimitToCurrentPractice; }
        }
		#endregion

		#region "Methods"        

        /// <summary>
        /// Select a user or group that matches the search criteria
        /// </summary>
        /// <param name="sender">The object that sent the event</param>
        /// <param name="e">Event arguments (not used)</param>
        private void m_btnSearch_Click(object sender, System.EventArgs e)
        {
            // Searches with the box's text as typed; Search handles the wildcard translation.
            this.Search(this.m_txtSearchString.Text);
        }

        /// <summary>
        /// Runs a search and merges the results into the cached collections, keeping whatever the
        /// operator has already checked.
        /// </summary>
        private void Search(string searchString) 
        {
            try 
			{
				SelectUsersDataNeededEventArgs eventArgs;
				// A lone "*" is passed through so OnDataNeeded loads everything; in any other text
				// * becomes the SQL-style % wildcard, so "smi*" becomes "smi%".
				if(searchString == "*") 
				{
					eventArgs = new SelectUsersDataNeededEventArgs("*");
				}
				else 
				{
					//translate the wildcard for the database search
					string newSearch = searchString.Replace("*","%");
					eventArgs = new SelectUsersDataNeededEventArgs(newSearch);
				}
                this.OnDataNeeded(eventArgs);

                // The collections may still be null after a large-dataset load.
                if(this.m_Users == null) this.m_Users = new EmrUsersCollection();
                if(this.m_TaskGroups == null) this.m_TaskGroups = new EmrUserGroupsCollection();
                if(this.m_SecurityGroups == null) this.m_SecurityGroups = new EmrSecurityGroupsCollection();

                //Remove currently unchecked items, preserving the checked ones
                for(int i = 0;i < this.m_Users.Count;) 
                {
                    // The index advances only past kept items because RemoveAt shifts the rest
                    // down. For selected, unselected, selected: the first is kept, the second is
                    // removed at index 1, and the old third, now at index 1, is kept.
                    if(this.m_Users[i].IsSelected)
                    {
                        i += 1;
                    } 
                    else
                    {
                        this.m_Users.RemoveAt(i);
                    }
                }
                for(int i = 0;i < this.m_TaskGroups.Count;) 
                {
                    if(this.m_TaskGroups[i].IsSelected) 
                    {
                        i += 1;
                    } 
                    else
                    {
                        this.m_TaskGroups.RemoveAt(i);
                    }
                }
                for (int i = 0; i < this.m_SecurityGroups.Count; )
                {
                    if (this.m_SecurityGroups[i].IsSelected)
                    {
                        i += 1;
                    }
                    else
                    {
                        this.m_SecurityGroups.RemoveAt(i);
                    }
                }
                // New results are added unless the collection's Contains already finds them, so
                // checked items are not listed twice.
                if(eventArgs.Users != null) 
                {
                    foreach(EmrUser User in eventArgs.Users) 
                    {
                        if(!this.m_Users.Contains(User)) this.m_Users.Add(User);
                    }
                }
                if(eventArgs.TaskGroups != null) 
                {
                    foreach(EmrUserGroup Group in eventArgs.TaskGroups) 
                    {
                        if(!this.m_TaskGroups.Contains(Group)) this.m_TaskGroups.Add(Group);
                    }
                }
                if (eventArgs.SecurityGroups != null)
                {
                    foreach (EmrUserGroup Group in eventArgs.SecurityGroups)
                    {
                        if (!this.m_SecurityGroups.Contains(Group)) this.m_SecurityGroups.Add(Group);
                    }
                }
                // Rebuilds the tree and hides the large-dataset hint even if the search found
                // nothing.
                this.RefreshData();
                this.m_lblTooMuchData.Visible = false;
            } 
            catch(Exception exp) 
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(exp);
            }
        }

        /// <summary>
        /// Keep the "too much data" label's backcolor synchronized with the tree
        /// </summary>
        /// <param name="sender">The object that sent the event</param>
        /// <param name="e">Event parameters (not used)</param>
        private void Tree_BackColorChanged(object sender, System.EventArgs e)
        {
            // Keeps the hint label from showing a different background over the tree.
            this.m_lblTooMuchData.BackColor = this.Tree.BackColor;
        }

        /// <summary>
        /// These flags are read only by the fallback query in OnDataNeeded; changing them does not
        /// refresh the tree.
        /// </summary>
        public bool ShowSecurityGroups
        {
            get { return m_ShowSecurityGroups; }
            set { m_ShowSecurityGroups = value; }
        }

        public bool ShowTaskGroups
        {
            get { return m_ShowTaskGroups; }
            set { m_ShowTaskGroups = value; }
        }

        public bool ShowUsers
        {
            get { return m_ShowUsers; }
            set { m_ShowUsers = value; }
        }
		#endregion

		#region "Windows Form Designer generated code "

        /// <summary>
        /// Carriage Return/Line Feed behavior for the search box is for pressing
        /// enter to do a search
        /// </summary>
        /// <param name="sender">The object that sent the search (not used)</param>
        /// <param name="e">Key press parameter</param>
        private void m_txtSearchString_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enter (13) or line feed (10) starts a search; the key is marked handled and blanked
            // so the text box does not insert a line break.
            if(e.KeyChar == (char)13 || e.KeyChar == 10) 
            {
                e.Handled = true;
                e.KeyChar = (char)0;
                this.Search(this.m_txtSearchString.Text);
            }
        }

        private void m_txtSearchString_Enter(object sender, EventArgs e)
        {
            // Raises SearchBoxGotFocus and selects the text so typing replaces it.
            this.OnSearchBoxGotFocus();
            this.m_txtSearchString.SelectAll();
        }

        private void m_txtSearchString_Leave(object sender, EventArgs e)
        {
            this.OnSearchBoxLostFocus();
        }

        private void m_TreeContextMenu_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Select All and Select None are enabled only when the tree has nodes.
            m_SelectAllToolStripMenuItem.Enabled = (Tree.Nodes.Count > 0);
            m_SelectNoneToolStripMenuItem.Enabled = (Tree.Nodes.Count > 0);
        }

        /// <summary>
        /// Single-selection mode: when a node is selected, it clears IsSelected on every previously
        /// selected user and group, then marks the new node's object. It does nothing while the
        /// tree is being rebuilt.
        /// </summary>
        private void Tree_AfterSelect(object sender, TreeViewEventArgs e)
        {
            if (m_IsLoading)
                return;

            try
            {
                Tree.SuspendLayout();

                // Reading the properties creates empty collections when needed, so
                // GetSelectedItems is never called on null.
                foreach (EmrUser TmpUser in this.Users.GetSelectedItems())
                {
                    TmpUser.IsSelected = false;
                }
                foreach (EmrUserGroup TmpTaskGroup in this.SecurityGroups.GetSelectedItems())
                {
                    TmpTaskGroup.IsSelected = false;
                }
                foreach (EmrUserGroup TmpSecurityGroup in this.TaskGroups.GetSelectedItems())
                {
                    TmpSecurityGroup.IsSelected = false;
                }

                // Root nodes carry no user or group tag, so selecting a root leaves nothing
                // marked.
                this.SetNodeObjectSelected(e.Node, e.Node.IsSelected);
                this.RefreshSummaryPane();
                this.OnSelectionChange();
            }
            finally
            {
                Tree.ResumeLayout();
            }
        }

        private bool AfterSelectEventEnabled
        {
            get { return m_AfterSelectEventEnabled; }
            set
            {
                // Subscribes or unsubscribes only on a real change, so the handler is never
                // attached twice. Removing through a new delegate works because delegates compare
                // equal by target and method.
                if (value != m_AfterSelectEventEnabled)
                {
                    m_AfterSelectEventEnabled = value;
                    if (m_AfterSelectEventEnabled)
                        Tree.AfterSelect += new TreeViewEventHandler(Tree_AfterSelect);
                    else
                        Tree.AfterSelect -= new TreeViewEventHandler(Tree_AfterSelect);
                }
            }
        }

        private bool AfterCheckEventEnabled
        {
            get { return m_AfterCheckEventEnabled; }
            set
            {
                // Same rule as AfterSelectEventEnabled, for the AfterCheck handler.
                if (value != m_AfterCheckEventEnabled)
                {
                    m_AfterCheckEventEnabled = value;
                    if (m_AfterCheckEventEnabled)
                        Tree.AfterCheck += new TreeViewEventHandler(Tree_AfterCheck);
                    else
                        Tree.AfterCheck -= new TreeViewEventHandler(Tree_AfterCheck);
                }
            }
        }

        /// <summary>
        /// Removes users and groups whose enterprise id or practice id differs from the session's
        /// current ones. It does nothing if the flag is off or either session id is empty.
        /// </summary>
        private void LmitCollsToCurrentPractice()
        {
            string currPractId = this.Session.CurrentPracticeEmrId;
            string currEnterpriseId = this.Session.CurrentEnterpriseEmrId;
            if (!m_LimitToCurrentPractice || String.IsNullOrEmpty(currPractId)
                 || String.IsNullOrEmpty(currEnterpriseId))
                return;
            // Returns true for entries to remove: a user in the current enterprise but in another
            // practice is removed.
            Predicate<EmrUser> _delUser = delegate(EmrUser cmpData)
            {
                return (cmpData.EnterpriseId != currEnterpriseId)
                    || (cmpData.PracticeId != currPractId);
            };

            // Same test for both kinds of group.
            Predicate<EmrUserGroup> _delGroup = delegate(EmrUserGroup cmpData)
            {
                return (cmpData.EnterpriseId != currEnterpriseId)
                    || (cmpData.PracticeId != currPractId);
            };
            if (this.m_Users != null && this.m_Users.Count > 0)
            {
                this.m_Users.RemoveAll(_delUser);
            }
            if (this.m_SecurityGroups != null && this.m_SecurityGroups.Count > 0)
            {
                this.m_SecurityGroups.RemoveAll(_delGroup);
            }
            if (this.m_TaskGroups != null && this.m_TaskGroups.Count > 0)
            {
                this.m_TaskGroups.RemoveAll(_delGroup);
            }
        }
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
		protected override void Dispose(bool disposing) 
        {
			// Disposes the component container, which releases the image list, context menu and
			// tooltips created with it.
			if(disposing) 
            {
				if(this.components != null) 
                {
					this.components.Dispose();
				}
			}
            base.Dispose(disposing);
		}

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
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
            this.m_Config = new GaldaRelConfig();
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
            ((System.ComponentModel.ISupportInitialize)(this.m_Splitter)).BeginInit();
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
            this.m_Splitter.Panel1.Controls.Add(this.m_lblTooMuchData);
            this.m_Splitter.Panel1.Controls.Add(this.Tree);
            this.m_Splitter.Panel2.Controls.Add(this.m_lblGroupsSummary);
            this.m_Splitter.Panel2.Controls.Add(this.m_lblUsersSummary);
            this.m_Splitter.Size = new System.Drawing.Size(349, 287);
            this.m_Splitter.SplitterDistance = 242;
            this.m_Splitter.TabIndex = 3;
            // 
            // m_lblTooMuchData
            // 
            this.m_lblTooMuchData.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right)));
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
            this.Tree.HideSelection = false;
            this.Tree.ImageIndex = 0;
            this.Tree.ImageList = this.TreeIcons;
            this.Tree.Location = new System.Drawing.Point(0, 0);
            this.Tree.Name = "Tree";
            this.Tree.SelectedImageIndex = 0;
            this.Tree.Size = new System.Drawing.Size(349, 242);
            this.Tree.TabIndex = 3;
            this.Tree.BackColorChanged += new System.EventHandler(this.Tree_BackColorChanged);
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
            this.m_txtSearchString.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
                | System.Windows.Forms.AnchorStyles.Right)));
            this.m_txtSearchString.Font = Properties.Settings.Default.Std_TextBox_Font;
            this.m_txtSearchString.Location = new System.Drawing.Point(1, 24);
            this.m_txtSearchString.Name = "m_txtSearchString";
            this.m_txtSearchString.Size = new System.Drawing.Size(286, 21);
            this.m_txtSearchString.TabIndex = 1;
            this.m_txtSearchString.Text = "< Enter search string here >";
            this.m_txtSearchString.Enter += new System.EventHandler(this.m_txtSearchString_Enter);
            this.m_txtSearchString.Leave += new System.EventHandler(this.m_txtSearchString_Leave);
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
            // ocxSelectUsers
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_Splitter);
            this.Controls.Add(this.m_pnlTop);
            this.Name = "ocxSelectUsers";
            this.Size = new System.Drawing.Size(349, 338);
            this.m_Splitter.Panel1.ResumeLayout(false);
            this.m_Splitter.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_Splitter)).EndInit();
            this.m_Splitter.ResumeLayout(false);
            this.m_TreeContextMenu.ResumeLayout(false);
            this.m_pnlTop.ResumeLayout(false);
            this.m_pnlTop.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);
        }
		#endregion

        #region "Node Data"

        /// <summary>
        /// Tree node data base class
        /// </summary>
        abstract private class TreeNodeData
        {
            /// <summary>
            /// Common base for the objects stored in TreeNode.Tag; handlers tell roots, users and
            /// groups apart by the Tag's type.
            /// </summary>
            protected TreeNodeData() { }
        }

        /// <summary>
        /// User root tree node data
        /// </summary>
        private class UsersRootTreeNodeData : TreeNodeData
        {
            /// <summary>
            /// The whole users collection, set on the users root by PopulateChildren.
            /// </summary>
            public EmrUsersCollection DataObject;

            public UsersRootTreeNodeData() { }
        }

        /// <summary>
        /// User tree node data
        /// </summary>
        private class UserTreeNodeData : TreeNodeData
        {
            /// <summary>
            /// The user this node shows; the check and select handlers write its IsSelected flag.
            /// </summary>
            public EmrUser DataObject;

            public UserTreeNodeData() { }
        }

        /// <summary>
        /// Groups root tree node data
        /// </summary>
        private class GroupsRootTreeNodeData : TreeNodeData
        {
            /// <summary>
            /// LoadResStrings retitles roots that carry this tag with the task groups caption.
            /// </summary>
            public EmrUserGroupsCollection DataObject; 

            public GroupsRootTreeNodeData() { }
        }

        /// <summary>
        /// Group tree node data
        /// </summary>
        private class GroupTreeNodeData : TreeNodeData
        {
            /// <summary>
            /// The task or security group this node shows; SelectGroup reads its Id and GroupType,
            /// and the handlers write its IsSelected flag.
            /// </summary>
            public EmrUserGroup DataObject;

            public GroupTreeNodeData() { }
        }
        #endregion

    }
}
