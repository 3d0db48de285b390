/*
 * Copies one chosen preference from a source user to a list of target users within one enterprise
 * and practice. On load it fills the preference and copy-option lists, then queries security
 * groups to build a tree of groups and their member users, plus a combo of unique users in which
 * the current user is preselected as the source. Targets are gathered into the list view by
 * buttons, double-click or drag and drop, and m_usersAdded keeps them free of duplicates and of
 * the source user. Copy dispatches on the selected preference text to a generic user-preference
 * copy, a universal-preference copy, or table-level copies of PAQ rules, PAQ comments and
 * diagnosis favorites. Each of these asks a ShouldCopy method, driven by the copy option, whether
 * to overwrite a target that already has data, and shows load or copy errors in a message box.
 */
namespace GalraNo.EMR.Dialogs.Popups
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Text;
    using System.Windows.Forms;

    using GalraNo.Core;
    using GalraNo.Controls.Grids;
    using GalraNo.Data;
    using GalraNo.DataAccess;
    using GalraNo.EMR.BusinessLogic;
    using GalraNo.EMR.Cache;
    using GalraNo.EMR.Data;
    using GalraNo.EMR.Security;
    using GalraNo.Util;

    public partial class CopyUserPreferencesForm : Form
    {
        #region Constants

        /// <summary>
        /// Used as the window text and as the caption of every message box this form shows, both
        /// error messages and overwrite prompts.
        /// </summary>
        private const string FormTitle = "Copy User Preferences";

        // Drag and Drop delegates
        private const string DragDropDelegate = "DragDropDelegates";

        // User Preferences
        private const string DiagnosisFavorites = "Diagnosis: Favorites";
        /// <summary>
        /// Each preference string is both the text shown in cboPreferences and a case label in
        /// btnCopy_Click, so the two stay matched through the constant. Adding a preference needs
        /// an Items.Add in the Load handler and a case in btnCopy_Click.
        /// </summary>
        private const string GeneralLockWorkStation = "General: Lock WorkStation";
        private const string GeneralLogoutXMinutes = "General: Logout X Minutes";
        private const string GeneralShowEncountersThisPractice = "General: Show Encounters for Current Practice Only";
        private const string GeneralSuspendPatientSync = "General: Suspend Patient Synchronization";
        private const string MainTbCustomEncounterDisplay = "Main Toolbar: Custom Encounter Display";
        private const string MainTbDefaultView = "Main Toolbar: Default View";
        private const string MainTbDisplayBillableDate = "Main Toolbar: Display Billable Date";
        private const string MainTbShowModules = "Main Toolbar: Show Module Buttons";
        private const string MainTbUseDefaultXMLStyleSheet = "Main Toolbar: Use Default XML Style Sheet";
        private const string MainTbXMLStyleSheetPath = "Main Toolbar: XML Style Sheet Path";
        private const string MedRecUseProviderLocationLink = "Medical Records: Use Link Between Location / Provider";
        private const string PAQCustomRules = "PAQ: Custom Rules";
        private const string PAQGeneralOptions = "PAQ: General Options";
        private const string PAQQuickComments = "PAQ: Quick Comments";
        private const string WorkFlowCompletedTaskColors = "Work Flow: Completed Task Colors";
        private const string WorkFlowDeletedTaskColors = "Work Flow: Deleted Task Colors";
        private const string WorkFlowNormalTaskColors = "Work Flow: Normal Task Colors";
        private const string WorkFlowOverdueTaskColors = "Work Flow: Overdue Task Colors";
        private const string WorkFlowTaskRefresh = "Work Flow: Task Refresh";
        private const string WorkFlowViewApptsByResource = "Work Flow: View Appointments By Resource";

        // Copy Options
        private const string CopyOptionLeaveAlways = "Leave Always";
        /// <summary>
        /// ShouldCopyUserPreference and ShouldCopyDiagnosisFavorite compare the selected copy
        /// option against these three strings; any other selection makes them return false, so
        /// nothing is copied.
        /// </summary>
        private const string CopyOptionOverwriteAlways = "Overwrite Always";
        private const string CopyOptionPrompt = "Prompt";

        // Image list indexes
        private const int UserImageNormal = 0;
        /// <summary>
        /// Indexes into ilsImages. User nodes use 0 or 1 and group nodes use 2 or 3, and IsFolder
        /// tells the two kinds apart only by this split.
        /// </summary>
        private const int UserImageGray = 1;
        private const int FolderClosedImage = 2;
        private const int FolderOpenImage = 3;

        // Scrolling
        private const int WM_HSCROLL = 0x0114;
        /// <summary>
        /// Win32 horizontal-scroll message and its scroll-to-left-edge code, sent through
        /// SendMessage in SelectFirstTreeNode.
        /// </summary>
        private const int SB_LEFT = 6;

        #endregion
        #region Data Elements

        /// <summary>
        /// Id of the user running the form. LoadUsers preselects it as the source, and the PAQ
        /// copies record it as created_by and modified_by.
        /// </summary>
        private int m_userId;
        /// <summary>
        /// Enterprise filter for the security groups in LoadUsers, and the enterprise passed to
        /// UserPref when a preference is practice-scoped.
        /// </summary>
        private string m_enterpriseId;
        /// <summary>
        /// Practice filter for the security groups and for every PAQ table query and delete, and
        /// the practice passed to UserPref when includePractice is true.
        /// </summary>
        private string m_practiceId;

        /// <summary>
        /// Keys are the ids currently listed in lvwUsersAdded. AddUser and RemoveUser keep them in
        /// step with the list, the values are always true, and only the keys are ever checked.
        /// </summary>
        private Dictionary<int, bool> m_usersAdded = new Dictionary<int, bool>();
        /// <summary>
        /// Holds components such as the image list so that Dispose can release them together.
        /// </summary>
        private IContainer components;
        private GroupBox grpCopyFrom;
        private Label lblUsers;
        private ComboBox cboUsers;
        private Label lblPreferences;
        private ComboBox cboPreferences;
        private GroupBox grpCopyTo;
        private Button btnRemoveUser;
        private Button btnClearUsers;
        private Button btnAddUser;
        /// <summary>
        /// Target users. Each item's Name holds the user id as a string and its Text holds the
        /// display name, and every copy loop reads both back from there.
        /// </summary>
        private NGListView lvwUsersAdded;
        private ColumnHeader chUserName;
        /// <summary>
        /// Top-level nodes are groups named by group id, and their children are users named by user
        /// id. A user in several groups appears once under each of them.
        /// </summary>
        private TreeView tvUsersAvailable;
        private ImageList ilsImages;
        private Button btnClose;
        private Button btnCopy;
        private ComboBox cboCopyOptions;
        private Label lblUserHasPref;
        private Button btnAddAllUsers;

        #endregion
        #region Constructors and Destructors

        /// <summary>
        /// Only stores the ids. Controls are filled and the database is first read in the Load
        /// handler.
        /// </summary>
        public CopyUserPreferencesForm(int userId, string enterpriseId, string practiceId)
        {
            InitializeComponent();

            m_userId = userId;
            m_enterpriseId = enterpriseId;
            m_practiceId = practiceId;
        }

        #endregion
        #region Event Handlers

        private void CopyUserPreferencesForm_Load(object sender, EventArgs e)
        {
            // Both Enter and Esc resolve to Close, so neither key can start a copy by accident.
            this.AcceptButton = btnClose;
            this.CancelButton = btnClose;
            this.lvwUsersAdded.SortedColumn = 0;

            // cboPreferences has Sorted set, so the order of these adds does not decide the order
            // shown.
            cboPreferences.Items.Add(DiagnosisFavorites);
            cboPreferences.Items.Add(GeneralLockWorkStation);
            cboPreferences.Items.Add(GeneralLogoutXMinutes);
            cboPreferences.Items.Add(GeneralShowEncountersThisPractice);
            cboPreferences.Items.Add(GeneralSuspendPatientSync);
            cboPreferences.Items.Add(MainTbCustomEncounterDisplay);
            cboPreferences.Items.Add(MainTbDefaultView);
            cboPreferences.Items.Add(MainTbDisplayBillableDate);
            cboPreferences.Items.Add(MainTbShowModules);
            cboPreferences.Items.Add(MainTbUseDefaultXMLStyleSheet);
            cboPreferences.Items.Add(MainTbXMLStyleSheetPath);
            cboPreferences.Items.Add(MedRecUseProviderLocationLink);
            cboPreferences.Items.Add(PAQCustomRules);
            cboPreferences.Items.Add(PAQGeneralOptions);
            cboPreferences.Items.Add(PAQQuickComments);
            cboPreferences.Items.Add(WorkFlowCompletedTaskColors);
            cboPreferences.Items.Add(WorkFlowDeletedTaskColors);
            cboPreferences.Items.Add(WorkFlowNormalTaskColors);
            cboPreferences.Items.Add(WorkFlowOverdueTaskColors);
            cboPreferences.Items.Add(WorkFlowTaskRefresh);
            cboPreferences.Items.Add(WorkFlowViewApptsByResource);

            cboCopyOptions.Items.Add(CopyOptionLeaveAlways);
            cboCopyOptions.Items.Add(CopyOptionOverwriteAlways);
            cboCopyOptions.Items.Add(CopyOptionPrompt);

            // Picks the first preference in sorted order as the default.
            cboPreferences.SelectedIndex = 0;
            // Prompt is the default, so an existing value is not overwritten without asking.
            cboCopyOptions.SelectedItem = CopyOptionPrompt;

            // Runs after both combos are filled, because loading users selects a source user,
            // which triggers the selection handler and the status refresh.
            LoadUsers();
        }

        /// <summary>
        /// Fires when a new source user is chosen, including the selection LoadUsers makes. It
        /// drops that user from the targets so nobody is copied onto themselves, then regrays the
        /// tree for the new source.
        /// </summary>
        private void cboUsers_SelectedIndexChanged(object sender, EventArgs e)
        {
            // remove this user if already in the list of target users
            try
            {
                lvwUsersAdded.BeginUpdate();

                foreach (ListViewItem lvi in lvwUsersAdded.Items)
                {
                    // cboUsers only ever holds User objects, added in LoadUsers, so the cast
                    // holds.
                    User user = (User) cboUsers.SelectedItem;
                    int id = Convert.ToInt32(lvi.Name);

                    if (user.Id == id)
                    {
                        // The item is removed from the list and its id from m_usersAdded together,
                        // so a later AddUser for this id is not blocked.
                        lvwUsersAdded.Items.Remove(lvi);
                        RemoveUser(lvi);
                    }
                }
            }
            finally
            {
                lvwUsersAdded.EndUpdate();
            }

            // Grays every tree node of the new source user and restores the color of the previous
            // one.
            UpdateUserStatus();
        }

        /// <summary>
        /// Refreshes button state; Add Selected depends on which node is selected.
        /// </summary>
        private void tvUsersAvailable_AfterSelect(object sender, TreeViewEventArgs e)
        {
            UpdateButtons();
        }

        /// <summary>
        /// Double-clicking a group node is ignored here, so it does not add the whole group; only a
        /// user node is added, through the same path as the Add Selected button.
        /// </summary>
        private void tvUsersAvailable_DoubleClick(object sender, EventArgs e)
        {
            if (IsFolder(tvUsersAvailable.SelectedNode))
            {
                return;
            }

            // add user
            btnAddUser_Click(sender, e);
        }

        /// <summary>
        /// Both indexes are set so the node keeps the closed-folder image whether or not it is
        /// selected; IsFolder still recognizes it by index 2.
        /// </summary>
        private void tvUsersAvailable_AfterCollapse(object sender, TreeViewEventArgs e)
        {
            e.Node.ImageIndex = FolderClosedImage;
            e.Node.SelectedImageIndex = FolderClosedImage;
        }

        /// <summary>
        /// Open-folder image, index 3, which IsFolder also treats as a group.
        /// </summary>
        private void tvUsersAvailable_AfterExpand(object sender, TreeViewEventArgs e)
        {
            e.Node.ImageIndex = FolderOpenImage;
            e.Node.SelectedImageIndex = FolderOpenImage;
        }

        /// <summary>
        /// Starts a left-button drag of either one user or every member of a group. The dragged
        /// node is selected first so the rest of the handler and the button state follow it.
        /// </summary>
        private void tvUsersAvailable_ItemDrag(object sender, ItemDragEventArgs e)
        {
            if (e.Button != MouseButtons.Left)
            {
                return;
            }

            // navigate to the selected node
            tvUsersAvailable.SelectedNode = (TreeNode) e.Item;

            // get the users for the drag/drop operation
            List<User> usersToDrag = new List<User>();

            // is a user node?
            if (tvUsersAvailable.SelectedNode.Nodes.Count == 0)
            {
                // A node without children is a user. Group nodes are only created when a row for
                // one of their users arrives, so every group has at least one child and is never
                // mistaken for a user.
                TreeNode node = tvUsersAvailable.SelectedNode;
                int id = Convert.ToInt32(node.Name);
                User user = new User(id, node.Text);
                usersToDrag.Add(user);
            }
            else
            {
                // folder node
                foreach (TreeNode node in tvUsersAvailable.SelectedNode.Nodes)
                {
                    int id = Convert.ToInt32(node.Name);
                    User user = new User(id, node.Text);
                    usersToDrag.Add(user);
                }
            }

            // start the drag/drop action
            DataObject dataObj = new DataObject(DragDropDelegate, usersToDrag);
            // The list of User objects travels under the DragDropDelegate format, which is the
            // only format the list view's drag handlers accept.
            tvUsersAvailable.DoDragDrop(dataObj, DragDropEffects.Copy);
        }

        /// <summary>
        /// Shows the copy cursor only for data in this form's own format that carries at least one
        /// user; anything else is refused.
        /// </summary>
        private void lvwUsersAdded_DragEnter(object sender, DragEventArgs e)
        {
            if (e.Data.GetDataPresent(DragDropDelegate))
            {
                List<User> users = (List<User>) e.Data.GetData(DragDropDelegate);
                e.Effect = users.Count > 0 ? DragDropEffects.Copy : DragDropEffects.None;
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }
        }

        /// <summary>
        /// Each dropped user goes through AddUser, which skips ids already listed and the source
        /// user, so dropping a group that contains the source adds everyone else.
        /// </summary>
        private void lvwUsersAdded_DragDrop(object sender, DragEventArgs e)
        {
            // add the users
            if (e.Data.GetDataPresent(DragDropDelegate))
            {
                List<User> users = (List<User>) e.Data.GetData(DragDropDelegate);

                foreach (User user in users)
                {
                    AddUser(user.Id, user.Name);
                }
            }

            UpdateButtons();
        }

        private void lvwUsersAdded_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
        {
            UpdateButtons();
        }

        /// <summary>
        /// Double-clicking a target removes the selected targets, the same as the Remove button.
        /// </summary>
        private void lvwUsersAdded_DoubleClick(object sender, EventArgs e)
        {
            btnRemoveUser_Click(sender, e);
        }

        /// <summary>
        /// Adds the selected tree node: a single user, or every child when a group is selected. The
        /// button is only enabled when a node is selected, see UpdateButtons.
        /// </summary>
        private void btnAddUser_Click(object sender, EventArgs e)
        {
            if (tvUsersAvailable.SelectedNode.Nodes.Count == 0)
            {
                TreeNode node = tvUsersAvailable.SelectedNode;
                int id = Convert.ToInt32(node.Name);
                AddUser(id, node.Text);
            }
            else
            {
                try
                {
                    // Suspends repainting while a whole group is added, and the finally block
                    // resumes it even if an id fails to convert.
                    lvwUsersAdded.BeginUpdate();

                    // folder node
                    foreach (TreeNode node in tvUsersAvailable.SelectedNode.Nodes)
                    {
                        int id = Convert.ToInt32(node.Name);
                        AddUser(id, node.Text);
                    }
                }
                finally
                {
                    lvwUsersAdded.EndUpdate();
                }
            }

            UpdateButtons();
        }

        /// <summary>
        /// Walks cboUsers rather than the tree because the combo holds each user once; AddUser
        /// still leaves out the source user.
        /// </summary>
        private void btnAddAllUsers_Click(object sender, EventArgs e)
        {
            try
            {
                lvwUsersAdded.BeginUpdate();

                // add all users
                for (int index = 0; index < cboUsers.Items.Count; ++index)
                {
                    User user = (User) cboUsers.Items[index];
                    AddUser(user.Id, user.Name);
                }
            }
            finally
            {
                lvwUsersAdded.EndUpdate();
            }

            UpdateButtons();
        }

        private void btnRemoveUser_Click(object sender, EventArgs e)
        {
            try
            {
                lvwUsersAdded.BeginUpdate();
                // RemoveUser is handed over as the callback that drops each removed item's id from
                // m_usersAdded.
                lvwUsersAdded.RemoveSelectedItems(RemoveUser);
            }
            finally
            {
                lvwUsersAdded.EndUpdate();
            }

            UpdateButtons();
        }

        private void btnClearUsers_Click(object sender, EventArgs e)
        {
            // clear all copy to users
            try
            {
                lvwUsersAdded.BeginUpdate();

                // Keeps taking item 0 until the list is empty. RemoveUser runs before the item is
                // removed from the list, which keeps m_usersAdded empty once the list is.
                while (lvwUsersAdded.Items.Count > 0)
                {
                    ListViewItem lvi = lvwUsersAdded.Items[0];
                    RemoveUser(lvi);
                    lvwUsersAdded.Items.Remove(lvi);
                }
            }
            finally
            {
                lvwUsersAdded.EndUpdate();
            }

            UpdateButtons();
        }

        /// <summary>
        /// skipUsers lives for one click and is shared by every copy call in that click. For PAQ
        /// General Options with targets A and B under Prompt, if A declines PAQ Settings then A is
        /// put in skipUsers, so the later two copies only reach B.
        /// </summary>
        private void btnCopy_Click(object sender, EventArgs e)
        {
            Dictionary<int, bool> skipUsers = new Dictionary<int, bool>();

            // The selected text is matched against the same constants that filled the combo.
            string prefDesc = (string) cboPreferences.SelectedItem;

            switch (prefDesc)
            {
                // Diagnosis
                case DiagnosisFavorites:
                    // skipUsers is still empty at this point, so every target is considered.
                    CopyDiagnosisFavorites(skipUsers);
                    break;
                // General
                case GeneralLockWorkStation:
                    // The third argument is includePractice: false stores and reads the value with
                    // empty enterprise and practice, true scopes it to this form's enterprise and
                    // practice.
                    CopyUserPreferences("lock_for_current_user_ind", prefDesc, false, skipUsers);
                    break;
                case GeneralLogoutXMinutes:
                    CopyUserPreferences("logout_timeout", prefDesc, false, skipUsers);
                    break;
                case GeneralShowEncountersThisPractice:
                    // These strings are the preference keys handed to UserPref and differ from the
                    // descriptions shown to the user.
                    CopyUserPreferences("This Practice", prefDesc, false, skipUsers);
                    break;
                case GeneralSuspendPatientSync:
                    CopyUserPreferences("Suspend EPM Patient Sync.", prefDesc, false, skipUsers);
                    break;
                // Main Toolbar
                case MainTbCustomEncounterDisplay:
                    CopyUserPreferences("ENCOUNTER_CUSTOM_DISPLAY", prefDesc, false, skipUsers);
                    break;
                case MainTbDefaultView:
                    CopyUserPreferences("MainTB Default View", prefDesc, false, skipUsers);
                    break;
                case MainTbDisplayBillableDate:
                    CopyUserPreferences("Display Billable Date", prefDesc, false, skipUsers);
                    break;
                case MainTbShowModules:
                    // Practice-scoped, so the value is read from and written to this enterprise
                    // and practice.
                    CopyUserPreferences("Show Module Buttons", prefDesc, true, skipUsers);
                    break;
                case MainTbUseDefaultXMLStyleSheet:
                    CopyUserPreferences("XML Use Default Style Sheet", prefDesc, false, skipUsers);
                    break;
                case MainTbXMLStyleSheetPath:
                    CopyUserPreferences("XML Style Sheet Path", prefDesc, false, skipUsers);
                    break;
                // Medical Records
                case MedRecUseProviderLocationLink:
                    CopyUserPreferences("Use Provider Location XRef", prefDesc, true, skipUsers);
                    break;
                // Patient Quick Chart
                case PAQCustomRules:
                    // The PAQ table copies take no skipUsers; they decide for each target through
                    // ShouldCopyUserPreference.
                    CopyPAQCustomRules();
                    break;
                case PAQGeneralOptions:
                    CopyUserPreferences("PAQ Settings", prefDesc, false, skipUsers);
                    // A second preference under the same option. The description suffix tells the
                    // user which part of the option a prompt or error refers to.
                    CopyUserPreferences("PAQ_SYS_OPTIONS", prefDesc + " (Patient History Display)", true, skipUsers);
                    // A universal preference addressed by its numeric id rather than by name.
                    CopyUniversalPreferences(1729, prefDesc + " (View Items Across Practices)", skipUsers);
                    break;
                case PAQQuickComments:
                    CopyPAQQuickComments();
                    break;
                // Work Flow
                case WorkFlowCompletedTaskColors:
                    CopyUserPreferences("Completed Task Color", prefDesc, false, skipUsers);
                    break;
                case WorkFlowDeletedTaskColors:
                    CopyUserPreferences("Deleted Task Color", prefDesc, false, skipUsers);
                    break;
                case WorkFlowNormalTaskColors:
                    CopyUserPreferences("Normal Task Color", prefDesc, false, skipUsers);
                    break;
                case WorkFlowOverdueTaskColors:
                    CopyUserPreferences("Overdue Task Color", prefDesc, false, skipUsers);
                    break;
                case WorkFlowTaskRefresh:
                    CopyUserPreferences("ToDo Auto Refresh", prefDesc, false, skipUsers);
                    break;
                case WorkFlowViewApptsByResource:
                    CopyUserPreferences("View Appts By Resource", prefDesc, true, skipUsers);
                    break;
            }
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            // Closing always reports OK. The copies are already written by then, so the caller has
            // nothing to accept or discard.
            DialogResult = DialogResult.OK;
            this.Close();
        }

        #endregion
        #region Methods

        /// <summary>
        /// Static so it can be called without a form instance; it shows an OK-only box with the
        /// error icon and the form title.
        /// </summary>
        public static void DisplayError(string errorMsg)
        {
            MessageBox.Show(errorMsg, FormTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>
        /// Fills both the tree and the source combo from one query. Rows come ordered by group name
        /// and then by user name, and a new group node starts whenever the group id differs from
        /// the previous row's, so rows of one group are expected to be adjacent.
        /// </summary>
        private void LoadUsers()
        {
            DatabaseClient dc = null;

            try
            {
                cboUsers.Items.Clear();

                // dictionary to prevent duplicate users from being added
                Dictionary<int, bool> userIds = new Dictionary<int, bool>();

                // secured users
                string sql = @"SELECT u.user_id, g.group_id, g.group_name, g.description, u.last_name, u.first_name, u.mi
                                 FROM security_groups g INNER JOIN user_group_xref x ON g.group_id = x.group_id
                                 INNER JOIN user_mstr u ON u.user_id = x.user_id                                 
                                 WHERE u.user_id >= 0
                                   AND g.enterprise_id = @enterprise_id AND g.practice_id = @practice_id
                                   AND u.delete_ind = 'N'
                                 ORDER BY g.group_name, u.last_name, u.first_name, u.mi";
                
                // start the update
                cboUsers.BeginUpdate();
                // Both controls are suspended before filling; the finally block ends both updates
                // whether or not the query fails.
                tvUsersAvailable.BeginUpdate();

                // Disposed in the finally block below rather than by a using, so it is released
                // even when the error path is taken.
                dc = new DatabaseClient(InstanceMgr.ProcessInstance);
                // Binds the enterprise and practice ids as query parameters; the using disposes
                // the result set once the loop ends.
                using (var smartTable = new SmartDataTable(sql,
                                                           dc,
                                                           new SmartParam("@enterprise_id", this.m_enterpriseId),
                                                           new SmartParam("@practice_id", this.m_practiceId)))
                {

                    // -1 makes the first row always open a new group node, which sets nodeGroup
                    // before any user is attached to it.
                    int lastGroupId = -1;
                    TreeNode nodeGroup = null;

                    // user
                    int groupDisplay = -1;
                    int groupId = -1;

                    foreach (SmartRow row in smartTable)
                    {
                        // Columns are read by position in the SELECT order: 0 user id, 1 group id,
                        // 2 group name, 3 description, and 4 to 6 last name, first name and middle
                        // initial.
                        int userId = row[0].GetInt32();
                        int groupLoopId = row[1].GetInt32();

                        // Add group node if different
                        if (groupLoopId != lastGroupId)
                        {
                            string groupName = row[2].GetString();
                            string groupDesc = row[3].GetString();
                            string groupDisplayText = groupName;
                            // The description is appended only when non-empty and not the literal
                            // "< none >". A group named Nurses with the description Day Shift
                            // shows as "Nurses (Day Shift)".
                            if (groupDesc.Length > 0 && groupDesc != "< none >")
                            {
                                groupDisplayText += " (" + groupDesc + ")";
                            }

                            // The key argument sets the node's Name to the group id string, and
                            // both image indexes start on the closed folder.
                            nodeGroup = tvUsersAvailable.Nodes.Add(groupLoopId.ToString(), groupDisplayText, FolderClosedImage, FolderClosedImage);
                            groupDisplay = 0;
                            groupId++;
                        }

                        // user details
                        string lastName = row[4].GetString();
                        string firstName = row[5].GetString();
                        string mi = row[6].GetString();
                        
                        // build user display text
                        string userDisplayText = Misc.BuildUserName(lastName, firstName, mi);

                        // user tree node
                        TreeNode nodeUser = new TreeNode(userDisplayText, UserImageNormal, UserImageNormal);
                        // The id is kept in Name so that every handler can recover it with
                        // Convert.ToInt32.
                        nodeUser.Name = userId.ToString();
                        nodeGroup.Nodes.Add(nodeUser);

                        // prevent duplicate users
                        if (!userIds.ContainsKey(userId))
                        {
                            // Records the id so that a user who belongs to two groups gets two
                            // tree nodes but only one combo entry.
                            userIds.Add(userId, true);

                            // user combo item
                            User user = new User(userId, userDisplayText);
                            cboUsers.Items.Add(user);
                        }

                        // save group being loaded
                        lastGroupId = groupLoopId;
                        groupDisplay++;
                    }
                }

                // select current user
                if (cboUsers.Items.Count > 0)
                {
                    // Falls back to the first user in sorted order when the current user is not in
                    // any group of this practice.
                    int selectedIndex = 0;

                    for (int i = 0; i < cboUsers.Items.Count; ++i)
                    {
                        User user = (User) cboUsers.Items[i];

                        if (user.Id == m_userId)
                        {
                            selectedIndex = i;
                            break;
                        }
                    }

                    // Setting the index raises SelectedIndexChanged, so
                    // cboUsers_SelectedIndexChanged runs here and removes the new source from the
                    // targets.
                    cboUsers.SelectedIndex = selectedIndex;
                }
            }
            catch (Exception ex)
            {
                // The error is reported and the finally block still ends the updates and selects
                // the first node.
                DisplayError("Error while loading users:\n\n" + ex.Message);
            }
            finally
            {
                // dc is still null if the failure came before it was created.
                if (dc != null)
                {
                    dc.Dispose();
                }

                // end the update
                cboUsers.EndUpdate();
                tvUsersAvailable.EndUpdate();

                // select the first node and reset scroll
                SelectFirstTreeNode();

                // Runs even after a load error so the tree colors match the selected source.
                UpdateUserStatus();
            }
        }

        /// <summary>
        /// Add Selected is enabled only when a tree node is selected and its id is not the source
        /// user's. Remove needs a selected target, and Clear All and Copy need at least one target.
        /// </summary>
        private void UpdateButtons()
        {
            User user = (User) cboUsers.SelectedItem;

            // select node is not the current user
            this.btnAddUser.Enabled = (tvUsersAvailable.SelectedNode != null && Convert.ToInt32(tvUsersAvailable.SelectedNode.Name) != user.Id);

            // copy to users selection
            btnRemoveUser.Enabled = (lvwUsersAdded.SelectedItems.Count > 0);

            bool haveCopyToUsers = (lvwUsersAdded.Items.Count > 0);
            this.btnClearUsers.Enabled = haveCopyToUsers;
            this.btnCopy.Enabled = haveCopyToUsers;
        }

        /// <summary>
        /// Walks the two tree levels. Every node of the source user, one per group it belongs to,
        /// gets gray text and the gray image, and every other user node gets the normal look.
        /// </summary>
        private void UpdateUserStatus()
        {
            try
            {
                // begin update
                lvwUsersAdded.BeginUpdate();

                // folder
                foreach (TreeNode nodeFolder in this.tvUsersAvailable.Nodes)
                {
                    // users
                    foreach (TreeNode nodeUser in nodeFolder.Nodes)
                    {
                        int userId = Convert.ToInt32(nodeUser.Name);
                        User user = (User) cboUsers.SelectedItem;

                        // set forecolor and imageindex
                        if (userId != user.Id)
                        {
                            nodeUser.ForeColor = SystemColors.WindowText;
                            nodeUser.ImageIndex = UserImageNormal;
                            nodeUser.SelectedImageIndex = UserImageNormal;
                        }
                        else
                        {
                            nodeUser.ForeColor = Color.Gray;
                            nodeUser.ImageIndex = UserImageGray;
                            nodeUser.SelectedImageIndex = UserImageGray;
                        }
                    }
                }
            }
            finally
            {
                // end update
                lvwUsersAdded.EndUpdate();
            }
        }

        /// <summary>
        /// Relies on group nodes only ever holding index 2 or 3, which LoadUsers and the expand and
        /// collapse handlers keep, while user nodes hold 0 or 1.
        /// </summary>
        private bool IsFolder(TreeNode node)
        {
            return (node.ImageIndex == FolderClosedImage || node.ImageIndex == FolderOpenImage);
        }

        /// <summary>
        /// Selects the first group after loading. When it is not visible, EnsureVisible scrolls to
        /// it and the horizontal-scroll message then moves the view back to the left edge.
        /// </summary>
        private void SelectFirstTreeNode()
        {
            if (tvUsersAvailable.Nodes.Count > 0)
            {
                tvUsersAvailable.SelectedNode = tvUsersAvailable.Nodes[0];

                // ScrollToLeft
                if (!tvUsersAvailable.SelectedNode.IsVisible)
                {
                    tvUsersAvailable.SelectedNode.EnsureVisible();
                    SendMessage(tvUsersAvailable.Handle, WM_HSCROLL, SB_LEFT, 0);
                }
            }
        }

        /// <summary>
        /// Ignores ids already listed and the current source user; otherwise it records the id and
        /// adds an item whose key, and so its Name, is the id string.
        /// </summary>
        private void AddUser(int id, string name)
        {
            if (!m_usersAdded.ContainsKey(id))
            {
                User user = (User)cboUsers.SelectedItem;

                if (user.Id == id)
                {
                    return;
                }

                m_usersAdded.Add(id, true);
                lvwUsersAdded.Items.Add(id.ToString(), name, UserImageNormal);
            }
        }

        /// <summary>
        /// Only updates m_usersAdded; the caller removes the item from the list view. Removing an
        /// id that is not present leaves the dictionary unchanged.
        /// </summary>
        private void RemoveUser(ListViewItem lvi)
        {
            int id = Convert.ToInt32(lvi.Name);
            m_usersAdded.Remove(id);
        }

        #endregion
        #region PAQ

        /// <summary>
        /// Replaces each approved target's PAQ custom rules in this practice with the source's
        /// rules. With Overwrite Always, a source with 3 rules and a target with 5 leaves the
        /// target with exactly the 3 copied rows, each stamped with m_userId as creator and
        /// modifier.
        /// </summary>
        private void CopyPAQCustomRules()
        {
            DatabaseClient dc = null;

            try
            {
                User userFrom = (User)cboUsers.SelectedItem;

                // Stops before any target is touched when the source has nothing to copy.
                if (!UserHasPAQCustomRules(userFrom.Id))
                {
                    DisplayError(String.Format("{0} does not have a '{1}' preference to copy", userFrom.Name, PAQCustomRules));
                    return;
                }

                foreach (ListViewItem lvi in lvwUsersAdded.Items)
                {
                    int userTo = Convert.ToInt32(lvi.Name);
                    string userToName = lvi.Text;

                    // Whether the target has rules decides whether the copy option is consulted at
                    // all; a target with no rules is copied under every option.
                    bool userHaveCustomRules = UserHasPAQCustomRules(userTo);

                    if (ShouldCopyUserPreference(userTo, userToName, userHaveCustomRules, PAQCustomRules))
                    {
                        // delete existing rules
                        string removeSql = @"DELETE FROM paq_custom_rules WHERE practice_id = @practice_id AND user_id = @user_id";
                        // One client is created on the first approved target and reused for all
                        // later ones, and the finally block disposes it.
                        dc = dc ?? new DatabaseClient(InstanceMgr.ProcessInstance);
                        dc.ExecuteNonQuery(removeSql,
                                           new SmartParam("@practice_id", this.m_practiceId),
                                           new SmartParam("@user_id", userTo));

                        // copy rules
                        string copyFromSql = @"SELECT event_type, item_type, item_desc, action_type, action_desc, encounter_type" +
                                             "  FROM paq_custom_rules" +
                                             " WHERE practice_id = @practice_id AND user_id = @user_id ";

                        string copyToSql = @"INSERT INTO paq_custom_rules (practice_id, user_id, event_type, item_type, item_desc, action_type, action_desc, encounter_type, created_by, modified_by)" +
                                            " VALUES (@practice_id, @user_id, @event_type, @item_type, @item_desc, @action_type, @action_desc, @encounter_type, @created_by, @modified_by)";

                        // The source rows are read again for each target, and each row becomes one
                        // INSERT for that target.
                        using (var smartTable = new SmartDataTable(copyFromSql,
                                                                   dc,
                                                                   new SmartParam("@practice_id", this.m_practiceId),
                                                                   new SmartParam("@user_id", userFrom.Id)))
                        {

                            foreach (SmartRow row in smartTable)
                            {
                                string eventType = row[0].GetString();
                                string itemType = row[1].GetString();
                                string itemDesc = row[2].GetString();
                                string actionType = row[3].GetString();
                                string actionDesc = row[4].GetString();
                                string encounterType = row[5].GetString();

                                dc.ExecuteNonQuery(copyToSql,
                                                   new SmartParam("@practice_id", this.m_practiceId),
                                                   new SmartParam("@user_id", userTo),
                                                   new SmartParam("@event_type", eventType),
                                                   new SmartParam("@item_type", itemType),
                                                   new SmartParam("@item_desc", itemDesc),
                                                   new SmartParam("@action_type", actionType),
                                                   new SmartParam("@action_desc", actionDesc),
                                                   new SmartParam("@encounter_type", encounterType),
                                                   new SmartParam("@created_by", this.m_userId),
                                                   new SmartParam("@modified_by", this.m_userId));
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // An exception ends the loop, so targets processed earlier keep their copies and
                // later targets are left untouched.
                DisplayError(String.Format("Error while copying {0}:\n\n" + ex.Message, PAQCustomRules));
            }
            finally
            {
                if (dc != null)
                {
                    dc.Dispose();
                }
            }
        }

        /// <summary>
        /// True when the user has at least one PAQ custom rule row in this form's practice.
        /// </summary>
        private bool UserHasPAQCustomRules(int userId)
        {
            string sqlText = @"SELECT COUNT(*) FROM paq_custom_rules WHERE practice_id = @practice_id AND user_id = @user_id ";

            using (DatabaseClient dc = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue value = dc.ExecuteSmartValue(sqlText,
                                                        new SmartParam("@practice_id", this.m_practiceId),
                                                        new SmartParam("@user_id", userId));

                return (value.GetInt32() > 0);
            }
        }

        /// <summary>
        /// Same replace pattern as the custom rules: ask for each target, delete all of its quick
        /// comments in this practice, then insert every source comment with the target's id.
        /// </summary>
        private void CopyPAQQuickComments()
        {
            DatabaseClient dc = null;

            try
            {
                User userFrom = (User)cboUsers.SelectedItem;

                if (!UserHasPAQQuickComments(userFrom.Id))
                {
                    DisplayError(String.Format("{0} does not have a '{1}' preference to copy", userFrom.Name, PAQQuickComments));
                    return;
                }

                foreach (ListViewItem lvi in lvwUsersAdded.Items)
                {
                    int userTo = Convert.ToInt32(lvi.Name);
                    string userToName = lvi.Text;

                    // Decides only whether the copy option must be consulted for this target.
                    bool userHaveQuickComments = UserHasPAQQuickComments(userTo);

                    if (ShouldCopyUserPreference(userTo, userToName, userHaveQuickComments, PAQQuickComments))
                    {
                        // delete existing comments
                        string removeSql = @"DELETE FROM paq_quick_comments WHERE practice_id = @practice_id AND user_id = @user_id";
                        // Created on the first approved target and shared afterwards, then
                        // disposed in the finally block.
                        dc = dc ?? new DatabaseClient(InstanceMgr.ProcessInstance);
                        dc.ExecuteNonQuery(removeSql,
                                           new SmartParam("@practice_id", this.m_practiceId),
                                           new SmartParam("@user_id", userTo));

                        // copy comments
                        string copyFromSql = @"SELECT event_type, item_type, comment_text" +
                                             "  FROM paq_quick_comments" +
                                             " WHERE practice_id = @practice_id AND user_id = @user_id ";

                        string copyToSql = @"INSERT INTO paq_quick_comments (practice_id, user_id, event_type, item_type, comment_text, created_by, modified_by)" +
                                            " VALUES (@practice_id, @user_id, @event_type, @item_type, @comment_text, @created_by, @modified_by)";

                        // Reads the source's comments again for each target.
                        using (var smartTable = new SmartDataTable(copyFromSql,
                                                                   dc,
                                                                   new SmartParam("@practice_id", this.m_practiceId),
                                                                   new SmartParam("@user_id", userFrom.Id)))
                        {

                            foreach (SmartRow row in smartTable)
                            {
                                string eventType = row[0].GetString();
                                string itemType = row[1].GetString();
                                string commentText = row[2].GetString();

                                dc.ExecuteNonQuery(copyToSql,
                                                   new SmartParam("@practice_id", this.m_practiceId),
                                                   new SmartParam("@user_id", userTo),
                                                   new SmartParam("@event_type", eventType),
                                                   new SmartParam("@item_type", itemType),
                                                   new SmartParam("@comment_text", commentText),
                                                   new SmartParam("@created_by", this.m_userId),
                                                   new SmartParam("@modified_by", this.m_userId));
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Targets handled before the failure keep their new comments.
                DisplayError(String.Format("Error while copying {0}:\n\n" + ex.Message, PAQQuickComments));
            }
            finally
            {
                if (dc != null)
                {
                    dc.Dispose();
                }
            }
        }

        /// <summary>
        /// True when the user has at least one quick comment row in this form's practice.
        /// </summary>
        private bool UserHasPAQQuickComments(int userId)
        {
            string sqlText = @"SELECT COUNT(*) FROM paq_quick_comments WHERE practice_id = @practice_id AND user_id = @user_id ";

            using (DatabaseClient dc = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue value = dc.ExecuteSmartValue(sqlText,
                                                        new SmartParam("@practice_id", this.m_practiceId),
                                                        new SmartParam("@user_id", userId));

                return (value.GetInt32() > 0);
            }
        }

        #endregion
        #region Diagnosis

        /// <summary>
        /// Counts favorites by user only; this table is not filtered by practice, unlike the PAQ
        /// tables.
        /// </summary>
        private bool UserHasDiagnosisFavorites(int userId)
        {
            string sqlText = @"SELECT COUNT(*) FROM diagnosis_favorite_mstr WHERE user_id = @user_id ";

            using (DatabaseClient dc = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                SmartValue value = dc.ExecuteSmartValue(sqlText,
                                                        new SmartParam("@user_id", userId));

                return (value.GetInt32() > 0);
            }
        }

        /// <summary>
        /// Checks once that the source has favorites, then copies to every target not in skipUsers.
        /// Any exception from a target ends the whole run and is shown once.
        /// </summary>
        private void CopyDiagnosisFavorites(Dictionary<int, bool> skipUsers)
        {
            try
            {
                User userFrom = (User)cboUsers.SelectedItem;

                if (!UserHasDiagnosisFavorites(userFrom.Id))
                {
                    DisplayError(String.Format("{0} does not have a '{1}' preference to copy", userFrom.Name, DiagnosisFavorites));
                    return;
                }

                foreach (ListViewItem lvi in lvwUsersAdded.Items)
                {
                    int userTo = Convert.ToInt32(lvi.Name);
                    string userToName = lvi.Text;

                    if (!skipUsers.ContainsKey(userTo))
                    {
                        CopyDiagnosisFavorites(userFrom.Id, userTo, userToName);
                    }
                }
            }
            catch (Exception ex)
            {
                DisplayError(String.Format("Error while copying {0}:\n\n" + ex.Message, "Diagnosis Favorites"));
            }
        }

        /// <summary>
        /// Copies every favorite group of the source to one target, deciding group by group by
        /// name. With a source holding Cardio (5 codes) and Derm, and a target holding Cardio (2
        /// codes), Overwrite Always replaces the target's Cardio with the 5 codes and adds Derm;
        /// target groups with other names are left alone.
        /// </summary>
        private void CopyDiagnosisFavorites(int userFrom, int userTo, String userToName)
        {
            // These statements name their parameters with a p_ prefix and no '@', and the SQL text
            // uses the same names.
            const string copyFromSql = @"SELECT diag_favorite_id, diag_favorite_name, user_id, seq_no" +
                                       "  FROM diagnosis_favorite_mstr" +
                                       " WHERE user_id = p_user_id";

            // One list is reused for every statement and cleared before each one, so no parameter
            // from an earlier query leaks into the next.
            List<SmartParam> parameters = new List<SmartParam>();
            parameters.Add(new SmartParam("p_user_id", userFrom));

            using (DatabaseClient dc = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (var smartTable = new SmartDataTable(copyFromSql,
                                                       dc,
                                                       parameters.ToArray()))
            {

                foreach (SmartRow row in smartTable)
                {
                    bool userToHaveFavorite = false;
                    string name = row["diag_favorite_name"].GetString();
                    int seqno = row["seq_no"].GetInt32();

                    const string checkForUserSql = @"SELECT 1"
                                                 + @"  FROM diagnosis_favorite_mstr"
                                                 + @" WHERE user_id = p_user_id"
                                                 + @" AND diag_favorite_name = p_diag_favorite_name";

                    parameters.Clear();
                    parameters.Add(new SmartParam("p_user_id", userTo));
                    parameters.Add(new SmartParam("p_diag_favorite_name", name));

                    // The target counts as having the group when any of its rows carries the same
                    // name.
                    using (
                        SmartDataTable tmpST = new SmartDataTable(checkForUserSql,
                                                                  dc,
                                                                  parameters.ToArray()))
                    {
                        userToHaveFavorite = tmpST.Count > 0;
                    }

                    // copy?
                    if (ShouldCopyDiagnosisFavorite(userTo, userToName, userToHaveFavorite, name))
                    {
                        // The code rows are deleted before the group row because the subquery
                        // finds their ids through the target's group row of that name; reversing
                        // the order would leave the code rows behind.
                        const String deleteFromMstrSql = @"DELETE FROM diagnosis_favorite_xref"
                                                         + @" WHERE diag_favorite_id "
                                                         + @"       IN (SELECT diag_favorite_id"
                                                         + @"             FROM diagnosis_favorite_mstr"
                                                         + @"            WHERE user_id = p_to_user_id AND diag_favorite_name = p_favorite_name)";

                        parameters.Clear();
                        parameters.Add(new SmartParam("p_to_user_id", userTo));
                        parameters.Add(new SmartParam("p_favorite_name", name));

                        // Deletes only when the target has the group, so a brand-new group goes
                        // straight to the inserts.
                        if (userToHaveFavorite)
                        {
                            dc.ExecuteNonQuery(deleteFromMstrSql, parameters.ToArray());

                            const String deleteFromXrefSql = @"DELETE FROM diagnosis_favorite_mstr"
                                                             + @" WHERE user_id = p_to_user_id AND diag_favorite_name = p_favorite_name";

                            dc.ExecuteNonQuery(deleteFromXrefSql, parameters.ToArray());
                        }

                        const String insertMstrSql = @"INSERT INTO diagnosis_favorite_mstr"
                                                     + @" (diag_favorite_id, diag_favorite_name, user_id, seq_no, created_by, modified_by, create_timestamp, modify_timestamp)"
                                                     + @" VALUES"
                                                     + @" (p_favorite_id, p_favorite_name, p_user_id, p_seq_no, p_created_by, p_modified_by, p_create_timestamp, p_modify_timestamp)";

                        // A fresh id keeps the copy separate from the source's group, so later
                        // edits to one do not touch the other.
                        Guid newFavoriteId = Guid.NewGuid();

                        parameters.Clear();
                        parameters.Add(new SmartParam("p_favorite_id", newFavoriteId));
                        parameters.Add(new SmartParam("p_favorite_name", name));
                        parameters.Add(new SmartParam("p_user_id", userTo));
                        parameters.Add(new SmartParam("p_seq_no", seqno));
                        // Created and modified by are the target user here, unlike the PAQ copies,
                        // which record m_userId.
                        parameters.Add(new SmartParam("p_created_by", userTo));
                        parameters.Add(new SmartParam("p_modified_by", userTo));
                        parameters.Add(new SmartParam("p_create_timestamp", DateTime.Now));
                        parameters.Add(new SmartParam("p_modify_timestamp", DateTime.Now));

                        dc.ExecuteNonQuery(insertMstrSql, parameters.ToArray());

                        // INSERT ... SELECT copies every code row of the source group in one
                        // statement, rewriting its group id to the new one.
                        const String insertXrefSql = @"INSERT INTO diagnosis_favorite_xref"
                                                     + @" (diag_favorite_id, diag_description, created_by, modified_by, create_timestamp, modify_timestamp, diagnosis_code_id, diag_description_id)"
                                                     + @" (SELECT p_favorite_id, diag_description, p_created_by, p_modified_by, p_create_timestamp, p_modify_timestamp, diagnosis_code_id, diag_description_id"
                                                     + @"    FROM diagnosis_favorite_xref"
                                                     + @"   WHERE diag_favorite_id = p_old_favorite_id)";

                        parameters.Clear();
                        parameters.Add(new SmartParam("p_favorite_id", newFavoriteId));
                        // The source group's id, read from the outer row, selects which code rows
                        // to copy.
                        parameters.Add(new SmartParam("p_old_favorite_id", row["diag_favorite_id"].GetSysGuid()));
                        parameters.Add(new SmartParam("p_created_by", userTo));
                        parameters.Add(new SmartParam("p_modified_by", userTo));
                        parameters.Add(new SmartParam("p_create_timestamp", DateTime.Now));
                        parameters.Add(new SmartParam("p_modify_timestamp", DateTime.Now));

                        dc.ExecuteNonQuery(insertXrefSql, parameters.ToArray());
                    }
                }
            }
        }

        #endregion
        #region User Preferences

        /// <summary>
        /// Copies one named preference value from the source to each target not in skipUsers. The
        /// source must have a non-empty value; a target that declines is added to skipUsers so
        /// later copies in the same click pass it by.
        /// </summary>
        private void CopyUserPreferences(string prefName, string prefDesc, bool includePractice, Dictionary<int, bool> skipUsers)
        {
            try
            {
                User userFrom = (User)cboUsers.SelectedItem;
                // When includePractice is false both are empty, so the value is read and written
                // outside any enterprise or practice.
                string ent = includePractice ? m_enterpriseId : String.Empty;
                string prac = includePractice ? m_practiceId : String.Empty;
                string value = String.Empty;

                // A missing or empty source value stops the copy with a message, before any target
                // is touched.
                if (!UserPref.GetUserPrefValue(prefName, prac, userFrom.Id.ToString(), ref value) || String.IsNullOrEmpty(value))
                {
                    DisplayError(String.Format("{0} does not have a '{1}' preference to copy", userFrom.Name, prefDesc));
                    return;
                }

                foreach (ListViewItem lvi in lvwUsersAdded.Items)
                {
                    int userTo = Convert.ToInt32(lvi.Name);
                    string userToName = lvi.Text;

                    if (!skipUsers.ContainsKey(userTo))
                    {
                        string userToValue = String.Empty;
                        // The target counts as having the preference from the return value alone,
                        // so a stored empty value still triggers a prompt.
                        bool userToHasPref = UserPref.GetUserPrefValue(prefName, prac, userTo.ToString(), ref userToValue);

                        if (!ShouldCopyUserPreference(userTo, userToName, userToHasPref, prefDesc))
                        {
                            // Cannot be a duplicate: the check above already showed this id is not
                            // in skipUsers.
                            skipUsers.Add(userTo, true);
                            continue;
                        }

                        // Writes the source value with the enterprise and practice chosen above,
                        // replacing any value the target had.
                        UserPref.SetUserPrefValue(prefName, ent, prac, userTo.ToString(), value);
                    }
                }
            }
            catch (Exception ex)
            {
                // Targets written before the failure keep their new value.
                DisplayError(String.Format("Error while copying {0}:\n\n" + ex.Message, prefDesc));
            }
        }

        /// <summary>
        /// Leave Always copies only when the target has no value, Overwrite Always always copies,
        /// and Prompt asks only when the target has a value and copies on Yes; a target without a
        /// value is copied under Prompt with no question.
        /// </summary>
        private bool ShouldCopyUserPreference(int userId, string userName, bool userHasPrefValue, string prefDesc)
        {
            string copyOption = (string) cboCopyOptions.SelectedItem;

            switch (copyOption)
            {
                case CopyOptionLeaveAlways:
                    return !userHasPrefValue;
                case CopyOptionOverwriteAlways:
                    return true;
                case CopyOptionPrompt:
                    if (userHasPrefValue)
                    {
                        DialogResult res = MessageBox.Show(String.Format("{0} has a value for the '{1}' user preference already.\n\nOverwrite?", userName, prefDesc),
                                                           FormTitle,
                                                           MessageBoxButtons.YesNo,
                                                           MessageBoxIcon.Question);

                        // No, or closing the box, counts as do not copy.
                        return (res == DialogResult.Yes);
                    }

                    return true;
            }

            // Reached only when the copy option is none of the three known strings.
            return false;
        }

        /// <summary>
        /// Same decision table as ShouldCopyUserPreference, but the prompt names the favorite group
        /// that already exists.
        /// </summary>
        private bool ShouldCopyDiagnosisFavorite(int userId, string userName, bool userHasFavorite, String favoriteName)
        {
            string copyOption = (string)cboCopyOptions.SelectedItem;

            switch (copyOption)
            {
                case CopyOptionLeaveAlways:
                    return !userHasFavorite;
                case CopyOptionOverwriteAlways:
                    return true;
                case CopyOptionPrompt:
                    if (userHasFavorite)
                    {
                        DialogResult res = MessageBox.Show(String.Format("{0} already has a favorite group '{1}' .\n\nOverwrite?", userName, favoriteName),
                                                           FormTitle,
                                                           MessageBoxButtons.YesNo,
                                                           MessageBoxIcon.Question);

                        return (res == DialogResult.Yes);
                    }

                    return true;
            }

            return false;
        }

        /// <summary>
        /// Same flow as CopyUserPreferences, but the preference is addressed by numeric id and user
        /// id through UniversalPreferencesDAL, with no enterprise or practice.
        /// </summary>
        private void CopyUniversalPreferences(int preferenceId, string prefDesc, Dictionary<int, bool> skipUsers)
        {
            try
            {
                User userFrom = (User) cboUsers.SelectedItem;
                string value = String.Empty;

                // Source check: a failed read or an empty value stops the copy before any target.
                if (!UniversalPreferencesDAL.GetPreferenceValue(preferenceId, userFrom.Id, out value) ||
                    String.IsNullOrEmpty(value))
                {
                    DisplayError(String.Format("{0} does not have a '{1}' preference to copy", userFrom.Name, prefDesc));
                    return;
                }

                foreach (ListViewItem lvi in lvwUsersAdded.Items)
                {
                    int userTo = Convert.ToInt32(lvi.Name);
                    string userToName = lvi.Text;

                    if (!skipUsers.ContainsKey(userTo))
                    {
                        string userToValue = String.Empty;
                        // As with the user preferences, the return value alone decides whether the
                        // target already has the preference.
                        bool userToHasPref = UniversalPreferencesDAL.GetPreferenceValue(preferenceId, userTo, out userToValue);

                        if (!ShouldCopyUserPreference(userTo, userToName, userToHasPref, prefDesc))
                        {
                            skipUsers.Add(userTo, true);
                            continue;
                        }

                        // Writes the source value for the target, replacing any value it had.
                        UniversalPreferencesDAL.SetPreferenceValue(preferenceId, value, userTo);
                    }
                }
            }
            catch (Exception ex)
            {
                DisplayError(String.Format("Error while copying {0}:\n\n" + ex.Message, prefDesc));
            }
        }

        #endregion
        #region Import

        /// <summary>
        /// Win32 SendMessage, used only to scroll the tree back to its left edge.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("user32.dll")]
        private static extern int SendMessage(IntPtr hWnd, int wMsg, int wParam, int lParam);

        /// <summary>
        /// Releases the component container, and with it the image list, before the base form
        /// cleans up.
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
        /// Builds the controls and wires every handler, including the Load handler that fills the
        /// lists. Both combos are Sorted, and Add Selected, Remove, Clear All and Copy start
        /// disabled until UpdateButtons enables them. The target list has AllowDrop set so the tree
        /// can drag users onto it, and the tree and list share ilsImages, whose image order must
        /// match the image index constants.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(CopyUserPreferencesForm));
            this.grpCopyFrom = new System.Windows.Forms.GroupBox();
            this.lblPreferences = new System.Windows.Forms.Label();
            this.cboPreferences = new System.Windows.Forms.ComboBox();
            this.lblUsers = new System.Windows.Forms.Label();
            this.cboUsers = new System.Windows.Forms.ComboBox();
            this.grpCopyTo = new System.Windows.Forms.GroupBox();
            this.btnAddAllUsers = new System.Windows.Forms.Button();
            this.lblUserHasPref = new System.Windows.Forms.Label();
            this.cboCopyOptions = new System.Windows.Forms.ComboBox();
            this.btnCopy = new System.Windows.Forms.Button();
            this.tvUsersAvailable = new System.Windows.Forms.TreeView();
            this.ilsImages = new System.Windows.Forms.ImageList(this.components);
            this.lvwUsersAdded = new GalraNo.Controls.Grids.NGListView();
            this.chUserName = new System.Windows.Forms.ColumnHeader();
            this.btnRemoveUser = new System.Windows.Forms.Button();
            this.btnClearUsers = new System.Windows.Forms.Button();
            this.btnAddUser = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.grpCopyFrom.SuspendLayout();
            this.grpCopyTo.SuspendLayout();
            this.SuspendLayout();
            // 
            // grpCopyFrom
            // 
            this.grpCopyFrom.Controls.Add(this.lblPreferences);
            this.grpCopyFrom.Controls.Add(this.cboPreferences);
            this.grpCopyFrom.Controls.Add(this.lblUsers);
            this.grpCopyFrom.Controls.Add(this.cboUsers);
            this.grpCopyFrom.Location = new System.Drawing.Point(12, 12);
            this.grpCopyFrom.Name = "grpCopyFrom";
            this.grpCopyFrom.Size = new System.Drawing.Size(736, 59);
            this.grpCopyFrom.TabIndex = 0;
            this.grpCopyFrom.TabStop = false;
            this.grpCopyFrom.Text = "Copy &From";
            // 
            // lblPreferences
            // 
            this.lblPreferences.AutoSize = true;
            this.lblPreferences.Location = new System.Drawing.Point(350, 24);
            this.lblPreferences.Name = "lblPreferences";
            this.lblPreferences.Size = new System.Drawing.Size(62, 13);
            this.lblPreferences.TabIndex = 2;
            this.lblPreferences.Text = "&Preference:";
            // 
            // cboPreferences
            // 
            this.cboPreferences.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboPreferences.FormattingEnabled = true;
            this.cboPreferences.Location = new System.Drawing.Point(418, 21);
            this.cboPreferences.MaxDropDownItems = 30;
            this.cboPreferences.Name = "cboPreferences";
            this.cboPreferences.Size = new System.Drawing.Size(302, 21);
            this.cboPreferences.Sorted = true;
            this.cboPreferences.TabIndex = 3;
            // 
            // lblUsers
            // 
            this.lblUsers.AutoSize = true;
            this.lblUsers.Location = new System.Drawing.Point(12, 24);
            this.lblUsers.Name = "lblUsers";
            this.lblUsers.Size = new System.Drawing.Size(32, 13);
            this.lblUsers.TabIndex = 0;
            this.lblUsers.Text = "&User:";
            // 
            // cboUsers
            // 
            this.cboUsers.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboUsers.FormattingEnabled = true;
            this.cboUsers.Location = new System.Drawing.Point(48, 21);
            this.cboUsers.MaxDropDownItems = 30;
            this.cboUsers.Name = "cboUsers";
            this.cboUsers.Size = new System.Drawing.Size(269, 21);
            this.cboUsers.Sorted = true;
            this.cboUsers.TabIndex = 1;
            this.cboUsers.SelectedIndexChanged += new System.EventHandler(this.cboUsers_SelectedIndexChanged);
            // 
            // grpCopyTo
            // 
            this.grpCopyTo.Controls.Add(this.btnAddAllUsers);
            this.grpCopyTo.Controls.Add(this.lblUserHasPref);
            this.grpCopyTo.Controls.Add(this.cboCopyOptions);
            this.grpCopyTo.Controls.Add(this.btnCopy);
            this.grpCopyTo.Controls.Add(this.tvUsersAvailable);
            this.grpCopyTo.Controls.Add(this.lvwUsersAdded);
            this.grpCopyTo.Controls.Add(this.btnRemoveUser);
            this.grpCopyTo.Controls.Add(this.btnClearUsers);
            this.grpCopyTo.Controls.Add(this.btnAddUser);
            this.grpCopyTo.Location = new System.Drawing.Point(12, 86);
            this.grpCopyTo.Name = "grpCopyTo";
            this.grpCopyTo.Size = new System.Drawing.Size(736, 374);
            this.grpCopyTo.TabIndex = 1;
            this.grpCopyTo.TabStop = false;
            this.grpCopyTo.Text = "Copy &To";
            // 
            // btnAddAllUsers
            // 
            this.btnAddAllUsers.Location = new System.Drawing.Point(328, 139);
            this.btnAddAllUsers.Name = "btnAddAllUsers";
            this.btnAddAllUsers.Size = new System.Drawing.Size(79, 23);
            this.btnAddAllUsers.TabIndex = 2;
            this.btnAddAllUsers.Text = "&Add All";
            this.btnAddAllUsers.UseVisualStyleBackColor = true;
            this.btnAddAllUsers.Click += new System.EventHandler(this.btnAddAllUsers_Click);
            // 
            // lblUserHasPref
            // 
            this.lblUserHasPref.AutoSize = true;
            this.lblUserHasPref.Location = new System.Drawing.Point(415, 338);
            this.lblUserHasPref.Name = "lblUserHasPref";
            this.lblUserHasPref.Size = new System.Drawing.Size(113, 13);
            this.lblUserHasPref.TabIndex = 6;
            this.lblUserHasPref.Text = "If user has preference:";
            // 
            // cboCopyOptions
            // 
            this.cboCopyOptions.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cboCopyOptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboCopyOptions.FormattingEnabled = true;
            this.cboCopyOptions.Location = new System.Drawing.Point(533, 335);
            this.cboCopyOptions.Name = "cboCopyOptions";
            this.cboCopyOptions.Size = new System.Drawing.Size(105, 21);
            this.cboCopyOptions.TabIndex = 7;
            // 
            // btnCopy
            // 
            this.btnCopy.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCopy.Enabled = false;
            this.btnCopy.Location = new System.Drawing.Point(648, 335);
            this.btnCopy.Name = "btnCopy";
            this.btnCopy.Size = new System.Drawing.Size(72, 23);
            this.btnCopy.TabIndex = 8;
            this.btnCopy.Text = "C&opy";
            this.btnCopy.UseVisualStyleBackColor = true;
            this.btnCopy.Click += new System.EventHandler(this.btnCopy_Click);
            // 
            // tvUsersAvailable
            // 
            this.tvUsersAvailable.HideSelection = false;
            this.tvUsersAvailable.ImageIndex = 0;
            this.tvUsersAvailable.ImageList = this.ilsImages;
            this.tvUsersAvailable.Location = new System.Drawing.Point(15, 21);
            this.tvUsersAvailable.Name = "tvUsersAvailable";
            this.tvUsersAvailable.SelectedImageIndex = 0;
            this.tvUsersAvailable.Size = new System.Drawing.Size(302, 335);
            this.tvUsersAvailable.TabIndex = 0;
            this.tvUsersAvailable.AfterCollapse += new System.Windows.Forms.TreeViewEventHandler(this.tvUsersAvailable_AfterCollapse);
            this.tvUsersAvailable.DoubleClick += new System.EventHandler(this.tvUsersAvailable_DoubleClick);
            this.tvUsersAvailable.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.tvUsersAvailable_AfterSelect);
            this.tvUsersAvailable.AfterExpand += new System.Windows.Forms.TreeViewEventHandler(this.tvUsersAvailable_AfterExpand);
            this.tvUsersAvailable.ItemDrag += new System.Windows.Forms.ItemDragEventHandler(this.tvUsersAvailable_ItemDrag);
            // 
            // ilsImages
            // 
            this.ilsImages.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ilsImages.ImageStream")));
            this.ilsImages.TransparentColor = System.Drawing.Color.Fuchsia;
            this.ilsImages.Images.SetKeyName(0, "");
            this.ilsImages.Images.SetKeyName(1, "");
            this.ilsImages.Images.SetKeyName(2, "");
            this.ilsImages.Images.SetKeyName(3, "");
            // 
            // lvwUsersAdded
            // 
            this.lvwUsersAdded.AllowDrop = true;
            this.lvwUsersAdded.AlternatingBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(245)))), ((int)(((byte)(245)))), ((int)(((byte)(254)))));
            this.lvwUsersAdded.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.chUserName});
            this.lvwUsersAdded.FullRowSelect = true;
            this.lvwUsersAdded.GridLines = true;
            this.lvwUsersAdded.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this.lvwUsersAdded.HideSelection = false;
            this.lvwUsersAdded.Location = new System.Drawing.Point(418, 21);
            this.lvwUsersAdded.LockColumnSize = true;
            this.lvwUsersAdded.Name = "lvwUsersAdded";
            this.lvwUsersAdded.OwnerDraw = true;
            this.lvwUsersAdded.ShowColumnToolTips = false;
            this.lvwUsersAdded.ShowGroups = false;
            this.lvwUsersAdded.Size = new System.Drawing.Size(302, 302);
            this.lvwUsersAdded.SmallImageList = this.ilsImages;
            this.lvwUsersAdded.SortedColumn = 0;
            this.lvwUsersAdded.Sorting = System.Windows.Forms.SortOrder.Ascending;
            this.lvwUsersAdded.TabIndex = 3;
            this.lvwUsersAdded.UseCompatibleStateImageBehavior = false;
            this.lvwUsersAdded.View = System.Windows.Forms.View.Details;
            this.lvwUsersAdded.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.lvwUsersAdded_ItemSelectionChanged);
            this.lvwUsersAdded.DragDrop += new System.Windows.Forms.DragEventHandler(this.lvwUsersAdded_DragDrop);
            this.lvwUsersAdded.DoubleClick += new System.EventHandler(this.lvwUsersAdded_DoubleClick);
            this.lvwUsersAdded.DragEnter += new System.Windows.Forms.DragEventHandler(this.lvwUsersAdded_DragEnter);
            // 
            // chUserName
            // 
            this.chUserName.Width = 280;
            // 
            // btnRemoveUser
            // 
            this.btnRemoveUser.Enabled = false;
            this.btnRemoveUser.Location = new System.Drawing.Point(328, 198);
            this.btnRemoveUser.Name = "btnRemoveUser";
            this.btnRemoveUser.Size = new System.Drawing.Size(79, 23);
            this.btnRemoveUser.TabIndex = 4;
            this.btnRemoveUser.Text = "&Remove";
            this.btnRemoveUser.UseVisualStyleBackColor = true;
            this.btnRemoveUser.Click += new System.EventHandler(this.btnRemoveUser_Click);
            // 
            // btnClearUsers
            // 
            this.btnClearUsers.Enabled = false;
            this.btnClearUsers.Location = new System.Drawing.Point(328, 227);
            this.btnClearUsers.Name = "btnClearUsers";
            this.btnClearUsers.Size = new System.Drawing.Size(79, 23);
            this.btnClearUsers.TabIndex = 5;
            this.btnClearUsers.Text = "&Clear All";
            this.btnClearUsers.UseVisualStyleBackColor = true;
            this.btnClearUsers.Click += new System.EventHandler(this.btnClearUsers_Click);
            // 
            // btnAddUser
            // 
            this.btnAddUser.Enabled = false;
            this.btnAddUser.Location = new System.Drawing.Point(328, 110);
            this.btnAddUser.Name = "btnAddUser";
            this.btnAddUser.Size = new System.Drawing.Size(79, 23);
            this.btnAddUser.TabIndex = 1;
            this.btnAddUser.Text = "Add &Selected";
            this.btnAddUser.UseVisualStyleBackColor = true;
            this.btnAddUser.Click += new System.EventHandler(this.btnAddUser_Click);
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnClose.Location = new System.Drawing.Point(673, 475);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 2;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // CopyUserPreferencesForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(762, 510);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.grpCopyTo);
            this.Controls.Add(this.grpCopyFrom);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "CopyUserPreferencesForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = FormTitle;
            this.Load += new System.EventHandler(this.CopyUserPreferencesForm_Load);
            this.grpCopyFrom.ResumeLayout(false);
            this.grpCopyFrom.PerformLayout();
            this.grpCopyTo.ResumeLayout(false);
            this.grpCopyTo.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion
    }
}
