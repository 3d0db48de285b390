/*
 * Lets a user set a provider's office status and choose which providers and users act as that
 * provider's delegates, kept separately for a PAQ tab and a Work Flow tab and split into an
 * "always" list and an "only" list. All edits go to providersNew, a clone of providersOld;
 * cboProviders_SelectedIndexChanged loads each provider's delegates and schedule on first
 * selection, and btnOk_Click compares the two collections to save only what changed. Candidates
 * come from lvwProvidersAvailable, filled on load, and tvUsersAvailable, loaded from the database
 * on first use. Each candidate is tagged with a status, and its image index doubles as its "can be
 * added" flag. Buttons, double-clicks and drag-drop all go through AddSelectedDelegates and
 * AddDelegate, and most handlers need currentProvider to be set first.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using GalraNo.Controls;
using GalraNo.Controls.Grids;
using GalraNo.Data;
using GalraNo.Util;

namespace GalraNo.EMR.Dialogs.WorkFlow.Manager
{
    public partial class ProviderForm : Form
    {
        /// <summary>
        /// Foreground colours of the permission cells. DelegatesMouseUp swaps them together with
        /// the cell text.
        /// </summary>
        private readonly Color CheckedColor = Color.Blue;
        private readonly Color UncheckedColor = Color.DarkBlue;
        /// <summary>
        /// Font for the permission cells so that the two marker strings are drawn as glyphs.
        /// IsSubItemChecked compares only the text, so the font affects display only.
        /// </summary>
        private readonly Font CheckedFont = new Font("Wingdings", 11);
        /// <summary>
        /// Data format name. ItemDragDelegate stores a DelegateCollection under this name, and the
        /// drag handlers accept only data that carries it.
        /// </summary>
        private const string DragDropDelegate = "DragDropDelegates";
        /// <summary>
        /// Width given to the permission columns that are shown. HideDelegateColumns sets the
        /// others to zero width instead of removing them, so column indexes 1 to 6 stay stable.
        /// </summary>
        private const int DelegateColumnWidth = 30;

        /// <summary>
        /// A permission cell's text is the only record of its state in the view. DelegatesMouseUp
        /// toggles only cells whose text equals one of these two strings.
        /// </summary>
        private const string CheckedIdent = "þ";
        private const string UncheckedIdent = "q";
        /// <summary>
        /// Indexes into ilsImages that also act as state. A user node whose SelectedImageIndex is
        /// UserImageNormal counts as addable, a provider item with ProviderImageNormal counts as a
        /// valid delegate, and the two folder images mark group nodes.
        /// </summary>
        private const int UserImageNormal = 0;
        private const int UserImageGray = 1;
        private const int ProviderImageNormal = 2;
        private const int ProviderImageGray = 3;
        private const int FolderClosedImage = 10;
        private const int FolderOpenImage = 11;
        /// <summary>
        /// Win32 horizontal-scroll message and its scroll-to-left code, sent by
        /// SelectFirstTreeNode.
        /// </summary>
        private const int WM_HSCROLL = 0x0114;
        private const int SB_LEFT = 6;

        /// <summary>
        /// Passed through to the save calls, the schedule calls and the database query.
        /// </summary>
        private readonly string userId;
        private readonly string practiceId;
        /// <summary>
        /// Id of the provider being edited. It is rewritten whenever the combo box changes, and the
        /// status checks compare candidates against it so that the current provider can't become
        /// its own delegate.
        /// </summary>
        private string providerId;
        /// <summary>
        /// When isClientShared is true the client belongs to the caller, and
        /// ProviderForm_FormClosing leaves it open.
        /// </summary>
        private DatabaseClient dbClient;
        private bool isClientShared;
        /// <summary>
        /// In admin mode every provider is listed in cboProviders; otherwise only the one matching
        /// providerId is listed.
        /// </summary>
        private bool isAdmin;
        private string selfRelationshipId;
        /// <summary>
        /// providersOld is the baseline loaded from storage, and providersNew is the working copy
        /// that the form edits and that btnOk_Click compares against the baseline.
        /// </summary>
        private ProviderCollection providersOld;
        private ProviderCollection providersNew;
        /// <summary>
        /// An object taken from providersNew through the combo box, so changes made through it land
        /// in providersNew directly.
        /// </summary>
        private Provider currentProvider;
        /// <summary>
        /// Source control of the current drag. DelegatesDragEnter refuses a drop back onto it, and
        /// DelegatesDragDrop uses it to decide whether to remove from a delegate list first and
        /// whether to refresh candidate status.
        /// </summary>
        private Control draggingFrom;
        /// <summary>
        /// Number of candidates counted by AddSelectedDelegates when the current drag started.
        /// </summary>
        private int delegatesSelected;

        /// <summary>
        /// Records where an unlinked user node sat when loaded, as a group index and a position
        /// within that group, so RefreshUsers can remove and later reinsert the same TreeNode.
        /// </summary>
        private struct CachedNode
        {
            public int parentIndex;
            public int childIndex;
            public TreeNode childNode;

            public CachedNode(int parentIndex, int childIndex, TreeNode childNode)
            {
                this.parentIndex = parentIndex;
                this.childIndex = childIndex;
                this.childNode = childNode;
            }
        }
        /// <summary>
        /// Unlinked user nodes in load order. The handlers treat null as "users not loaded yet" and
        /// call LoadUsers.
        /// </summary>
        private List<CachedNode> nodesCached;
        /// <summary>
        /// Maps a user id to whether that user has a provider link row in this practice. Only the
        /// first query row for a user is recorded.
        /// </summary>
        private Dictionary<int, bool> allUsers;

        /// <summary>
        /// Stored in each provider item's Tag by UpdateProviderStatus. Any value other than Valid
        /// greys the item, and GetProviderStatusMessage turns the value into the reason shown to
        /// the user.
        /// </summary>
        private enum ProviderStatus
        {
            Valid, NoSelfLink, TooManySelfLinks, CurrentProvider, AlreadyAdded, PAQDisabled
        }

        /// <summary>
        /// Stored in each user node's Tag by UpdateUserStatus. AlreadyAdded is set to 4 explicitly,
        /// which makes PAQDisabled 5.
        /// </summary>
        private enum UserStatus
        {
            Valid, NoLink, Linked, AlreadyAdded = 4, PAQDisabled
        }

        /// <summary>
        /// Opens the form's own database client and loads the practice's providers. If the client
        /// can't be opened, the error is shown and dbClient stays null; the providers still load,
        /// but LoadUsers then returns early and the Users tab stays empty.
        /// </summary>
        public ProviderForm(string userId, string practiceId, string providerId, bool isProviderLicenseUnlimited)
        {
            InitializeComponent();

            this.userId = userId;
            this.practiceId = practiceId;
            this.providerId = providerId;
            this.isClientShared = false;
            this.isAdmin = false;

            try
            {
                dbClient = new DatabaseClient("Work Flow Manager");
            }
            catch (Exception ex)
            {
                dbClient = null;
                AdministratorForm.DisplayError("Unable to open database connection:\n" + ex.Message);
            }

            // The relationship id is loaded before LoadProviders, which needs it to resolve each
            // provider's self link.
            selfRelationshipId = AdministratorForm.LoadSelfRelationshipId();

            providersOld = new ProviderCollection();
            providersOld.LoadProviders(this.practiceId, selfRelationshipId, isProviderLicenseUnlimited);
            // The working copy is cloned from the baseline right away, so even a form that is
            // cancelled never touches providersOld.
            providersNew = (ProviderCollection)providersOld.Clone();
        }

        /// <summary>
        /// Admin entry point. It reuses the caller's database client and provider collection;
        /// isClientShared keeps the client open at close, and isAdmin lists every provider in the
        /// combo box.
        /// </summary>
        internal ProviderForm(string userId, string practiceId, string providerId, string selfRelationshipId, DatabaseClient dbClient, ProviderCollection providers)
        {
            InitializeComponent();

            this.userId = userId;
            this.practiceId = practiceId;
            this.providerId = providerId;
            this.dbClient = dbClient;
            this.isClientShared = true;
            this.isAdmin = true;

            this.selfRelationshipId = selfRelationshipId;

            // The caller's collection becomes the baseline. Delegates and schedules that the form
            // lazily loads are stored into it as well.
            providersOld = providers;
            providersNew = (ProviderCollection)providersOld.Clone();
        }

        /// <summary>
        /// The edited copy, which the caller can read after the dialog returns.
        /// </summary>
        internal ProviderCollection Providers
        {
            get { return providersNew; }
        }

        private void ProviderForm_Load(object sender, EventArgs e)
        {
            this.AcceptButton = btnOk;
            this.CancelButton = btnCancel;

            // The form title gets a mode suffix after the designer text "Work Flow Manager: ".
            this.Text += isAdmin ? "Administrator" : "Provider";
            lvwProvidersAvailable.SortedColumn = 0;
            lvwDelegatesAlways.SortedColumn = 0;
            lvwDelegatesOnly.SortedColumn = 0;

            lvwDelegatesAlways.FullRowSelect = false;
            lvwDelegatesOnly.FullRowSelect = false;

            bool atLeastOneInvalidProvider = false;
            // Each provider is listed under its SelfUserId as the item key. UpdateProviderStatus
            // and MakeDelegateKey parse that key back with Convert.ToInt32, and a value of -1 is
            // treated as "no linked user".
            foreach (KeyValuePair<string, Provider> entry in providersNew)
            {
                lvwProvidersAvailable.Items.Add(entry.Value.SelfUserId.ToString(), entry.Value.Name, ProviderImageNormal);

                if (!entry.Value.IsValid)
                    atLeastOneInvalidProvider = true;

                // Setting SelectedItem fires cboProviders_SelectedIndexChanged, which sets
                // currentProvider and loads that provider's delegates and schedule. Without a
                // provider matching providerId, currentProvider stays null and the add buttons
                // stay disabled.
                if (isAdmin)
                    cboProviders.Items.Add(entry.Value);

                if (entry.Value.Id == providerId)
                {
                    if (!isAdmin)
                        cboProviders.Items.Add(entry.Value);

                    cboProviders.SelectedItem = entry.Value;
                }
            }

            // Sets up the columns and note text for the initially selected tab and fills the
            // delegate lists.
            ChangeDelegatesTab();

            // Only lists the providers with more than one self link; the form stays usable, and
            // those providers are greyed by UpdateProviderStatus.
            if (atLeastOneInvalidProvider)
            {
                StringBuilder message = new StringBuilder("The following providers are linked to multiple users with relationship Self.\nPlease contact your GalraNo System Administrator to fix this problem.\n\n");
                foreach (Provider provider in providersNew.Values)
                {
                    if (!provider.IsValid)
                        message.Append(provider.Name + "\n");
                }
                MessageBox.Show(message.ToString(), "Invalid Providers", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }

        private void ProviderForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Only a client the form opened itself is disposed, and the field is nulled so later
            // LoadUsers calls return early.
            if (!isClientShared)
            {
                if (dbClient != null)
                {
                    dbClient.Dispose();
                    dbClient = null;
                }
            }
        }

        private void btnAddDelegateAlways_Click(object sender, EventArgs e)
        {
            if (currentProvider == null)
                return;

            // The source is whichever available tab is showing. Users is the default, and index 0
            // of tabDelegatesAvailable means Providers.
            Control ctlAddFrom = tvUsersAvailable;
            if (IsProviderSelected())
                ctlAddFrom = lvwProvidersAvailable;

            // With addToListView true the delegate is both recorded in the provider's collection
            // and shown, and a message explains any rejected single candidate.
            AddSelectedDelegates(ctlAddFrom, lvwDelegatesAlways, providersNew[currentProvider.Id].Delegates, true);
        }

        private void btnAddDelegateOnly_Click(object sender, EventArgs e)
        {
            if (currentProvider == null)
                return;

            Control ctlAddFrom = tvUsersAvailable;
            if (IsProviderSelected())
                ctlAddFrom = lvwProvidersAvailable;

            AddSelectedDelegates(ctlAddFrom, lvwDelegatesOnly, providersNew[currentProvider.Id].Delegates, true);
        }

        private void btnRemoveDelegateAlways_Click(object sender, EventArgs e)
        {
            // UpdateGUIStatus runs after removal so that the removed candidates lose their
            // AlreadyAdded status and stop being greyed.
            RemoveDelegates(lvwDelegatesAlways);
            UpdateGUIStatus();
        }

        private void btnRemoveDelegateOnly_Click(object sender, EventArgs e)
        {
            RemoveDelegates(lvwDelegatesOnly);
            UpdateGUIStatus();
        }

        private void btnClearDelegatesAlways_Click(object sender, EventArgs e)
        {
            // ClearDelegates refreshes status and buttons itself.
            ClearDelegates(lvwDelegatesAlways);
        }

        private void btnClearDelegatesOnly_Click(object sender, EventArgs e)
        {
            ClearDelegates(lvwDelegatesOnly);
        }

        private void tabDelegatesAvailable_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Users are loaded on the first visit to the Users tab; after that the cached tree is
            // reused.
            if (!IsProviderSelected() && nodesCached == null)
                LoadUsers();

            // The linked-only check box is shown only on the Users tab while the PAQ tab is
            // selected.
            ToggleLinkedUsersOnly();

            UpdateGUIStatus();

            UpdateButtons();
        }

        private void lvwProvidersAvailable_SelectedIndexChanged(object sender, EventArgs e)
        {
            UpdateButtons();
        }

        private void lvwDelegatesAlways_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
        {
            UpdateButtons();
        }

        private void lvwDelegatesOnly_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e)
        {
            UpdateButtons();
        }

        private void lvwDelegatesAlways_MouseUp(object sender, MouseEventArgs e)
        {
            // Clicking a permission cell toggles it and writes the change to the delegate.
            DelegatesMouseUp(lvwDelegatesAlways, e);
        }

        private void lvwDelegatesOnly_MouseUp(object sender, MouseEventArgs e)
        {
            DelegatesMouseUp(lvwDelegatesOnly, e);
        }

        private void tvUsersAvailable_AfterSelect(object sender, TreeViewEventArgs e)
        {
            UpdateButtons();
        }

        private void tvUsersAvailable_AfterCollapse(object sender, TreeViewEventArgs e)
        {
            // Group icons are swapped on collapse and expand. IsFolder accepts both images, so
            // group detection keeps working either way.
            e.Node.ImageIndex = FolderClosedImage;
            e.Node.SelectedImageIndex = FolderClosedImage;
        }

        private void tvUsersAvailable_AfterExpand(object sender, TreeViewEventArgs e)
        {
            e.Node.ImageIndex = FolderOpenImage;
            e.Node.SelectedImageIndex = FolderOpenImage;
        }

        private void cboProviders_SelectedIndexChanged(object sender, EventArgs e)
        {
            // SelectedItem is a Provider from providersNew, placed there by ProviderForm_Load.
            currentProvider = (Provider)cboProviders.SelectedItem;
            // providerId follows the selection so that the status checks grey the newly chosen
            // provider.
            providerId = currentProvider.Id;
            UpdateGUIStatus();

            // Delegates are loaded lazily into the baseline provider, and a clone is given to the
            // edited provider. The baseline copy then stays the reference that btnOk_Click
            // compares against, and a provider that was never selected keeps null delegates and is
            // skipped when saving.
            Provider provider = providersOld[currentProvider.Id];
            if (provider.Delegates == null)
            {
                if (provider.LoadDelegates(practiceId, selfRelationshipId))
                {
                    DelegateCollection dg = provider.Delegates;
                    currentProvider.Delegates = (DelegateCollection)dg.Clone();
                }
            }
            // Both schedule lists are created on the baseline provider before loading, so a failed
            // load still marks the schedule as attempted. The edited provider gets copies only
            // when the load succeeds.
            if (provider.RecurringDays == null || provider.ScheduledDates == null)
            {
                provider.RecurringDays = new List<DayOfWeek>();
                provider.ScheduledDates = new List<DateRange>();
                if (Provider.LoadSchedule(practiceId, provider.Id, provider.RecurringDays, provider.ScheduledDates))
                {
                    currentProvider.RecurringDays = new List<DayOfWeek>();
                    currentProvider.RecurringDays.AddRange(provider.RecurringDays);
                    currentProvider.ScheduledDates = new List<DateRange>();
                    currentProvider.ScheduledDates.AddRange(provider.ScheduledDates);
                }
            }
            
            // Out of office takes priority over scheduled. Setting Checked fires the radio
            // handlers, which write back to currentProvider; for example, a provider with both
            // flags set that arrives while Scheduled is checked ends with IsScheduled false,
            // because unchecking rbnScheduled runs rbnScheduled_CheckedChanged.
            if (currentProvider.IsOutOfOffice)
                rbnOutOffice.Checked = true;
            else if (currentProvider.IsScheduled)
                rbnScheduled.Checked = true;
            else
                rbnInOffice.Checked = true;

            // Set here because rbnScheduled_CheckedChanged doesn't fire when the previous provider
            // was also scheduled and the radio stays checked, which would leave the old provider's
            // text.
            if (rbnScheduled.Checked)
                lblVerboseStatus.Text = Provider.GetScheduledString(currentProvider.IsScheduled, currentProvider.RecurringDays, currentProvider.ScheduledDates);

            // Rebuilds both delegate lists for the new provider and the active tab.
            AddExistingDelegates();
        }

        private void rbnInOffice_CheckedChanged(object sender, EventArgs e)
        {
            // The In and Out handlers both set IsOutOfOffice from rbnOutOffice, so whichever fires
            // when the selection moves between them gives the same result.
            if (currentProvider != null)
                currentProvider.IsOutOfOffice = rbnOutOffice.Checked;

            if (rbnInOffice.Checked)
                lblVerboseStatus.Text = "In the Office.  Only delegates marked as 'Use Always' will have access to your PAQ and Work Flow items.";
        }

        private void rbnOutOffice_CheckedChanged(object sender, EventArgs e)
        {
            if (currentProvider != null)
                currentProvider.IsOutOfOffice = rbnOutOffice.Checked;

            if (rbnOutOffice.Checked)
                lblVerboseStatus.Text = "Out of the Office.  All delegates will have access to your PAQ and Work Flow items.";
        }

        private void rbnScheduled_CheckedChanged(object sender, EventArgs e)
        {
            if (currentProvider != null)
                currentProvider.IsScheduled = rbnScheduled.Checked;

            // The schedule button works only while Scheduled is chosen.
            btnSchedule.Enabled = rbnScheduled.Checked;

            if (rbnScheduled.Checked && currentProvider != null)
                lblVerboseStatus.Text = Provider.GetScheduledString(currentProvider.IsScheduled, currentProvider.RecurringDays, currentProvider.ScheduledDates);
        }

        private void btnSchedule_Click(object sender, EventArgs e)
        {
            if (currentProvider == null)
                return;

            // SchedulerForm edits currentProvider itself. After OK, only the status text is
            // refreshed from the edited schedule.
            using (SchedulerForm schedulerForm = new SchedulerForm(userId, practiceId, currentProvider, true))
            {
                if (schedulerForm.ShowDialog() == DialogResult.OK)
                    lblVerboseStatus.Text = Provider.GetScheduledString(currentProvider.IsScheduled, currentProvider.RecurringDays, currentProvider.ScheduledDates);
            }
        }

        private void lvwProvidersAvailable_DoubleClick(object sender, EventArgs e)
        {
            // Double-clicking a provider adds it to the "only" list of the active tab.
            btnAddDelegateOnly_Click(sender, e);
        }

        private void tvUsersAvailable_DoubleClick(object sender, EventArgs e)
        {
            // A double-click on a group node is ignored, so it only expands or collapses the group
            // instead of adding all its users.
            if (IsFolder(tvUsersAvailable.SelectedNode))
                return;

            btnAddDelegateOnly_Click(sender, e);
        }

        private void lvwDelegatesAlways_DoubleClick(object sender, EventArgs e)
        {
            // Double-clicking a delegate removes it from the active tab.
            btnRemoveDelegateAlways_Click(sender, e);
        }

        private void lvwDelegatesOnly_DoubleClick(object sender, EventArgs e)
        {
            btnRemoveDelegateOnly_Click(sender, e);
        }

        private void lvwProvidersAvailable_ItemDrag(object sender, ItemDragEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
                ItemDragDelegate(lvwProvidersAvailable);
        }

        private void tvUsersAvailable_ItemDrag(object sender, ItemDragEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
            {
                // AddSelectedDelegates reads SelectedNode, and a drag can start on a node that
                // isn't selected, so the dragged node is selected first.
                tvUsersAvailable.SelectedNode = (TreeNode)e.Item;
                ItemDragDelegate(tvUsersAvailable);
            }
        }

        private void lvwDelegatesAlways_ItemDrag(object sender, ItemDragEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
                ItemDragDelegate(lvwDelegatesAlways);
        }

        private void lvwDelegatesOnly_ItemDrag(object sender, ItemDragEventArgs e)
        {
            if (e.Button == MouseButtons.Left)
                ItemDragDelegate(lvwDelegatesOnly);
        }

        private void lvwDelegatesAlways_DragEnter(object sender, DragEventArgs e)
        {
            DelegatesDragEnter(sender, e);
        }

        private void lvwDelegatesOnly_DragEnter(object sender, DragEventArgs e)
        {
            DelegatesDragEnter(sender, e);
        }

        private void lvwDelegatesAlways_DragDrop(object sender, DragEventArgs e)
        {
            DelegatesDragDrop(lvwDelegatesAlways, e);
        }

        private void lvwDelegatesOnly_DragDrop(object sender, DragEventArgs e)
        {
            DelegatesDragDrop(lvwDelegatesOnly, e);
        }

        private void chkShowLinkedUsersOnly_CheckedChanged(object sender, EventArgs e)
        {
            // Hides the unlinked users when checked and shows them when unchecked.
            RefreshUsers(chkShowLinkedUsersOnly.Checked);
        }

        private void tabDelegatesSelected_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The check box is shown or hidden first, then columns and lists are switched to the
            // new tab.
            ToggleLinkedUsersOnly();
            ChangeDelegatesTab();

            // When only linked users are shown, the Work Flow tab still shows unlinked users,
            // because unlinked users can be Work Flow delegates, and the PAQ tab hides them again.
            // Users are loaded first if needed, so nodesCached exists before it is reinserted.
            if (chkShowLinkedUsersOnly.Checked)
            {
                if (!IsPAQDelegateSelected())
                {
                    if (nodesCached == null)
                        LoadUsers();

                    RefreshUsers(false);
                }
                else
                    RefreshUsers(true);
            }
        }

        private void btnMoveDelegateUp_Click(object sender, EventArgs e)
        {
            // "Up" moves the selected items from the "only" list to the "always" list, and "down"
            // moves them the other way.
            MoveDelegates(lvwDelegatesOnly, lvwDelegatesAlways);
        }

        private void btnMoveDelegateDown_Click(object sender, EventArgs e)
        {
            MoveDelegates(lvwDelegatesAlways, lvwDelegatesOnly);
        }

        private void btnOk_Click(object sender, EventArgs e)
        {
            try
            {
                Provider curProv;
                // Only providers present in both collections are compared. A status change is
                // saved before that provider's delegates are validated, and providers handled
                // earlier in the loop stay saved if a later one fails validation.
                foreach (KeyValuePair<string, Provider> prov in providersNew)
                {
                    curProv = null;
                    if (providersOld.TryGetValue(prov.Key, out curProv))
                    {
                        if (prov.Value.IsOutOfOffice != curProv.IsOutOfOffice || prov.Value.IsScheduled != curProv.IsScheduled)
                            prov.Value.SaveProvider(practiceId, userId);

                        // On failure CheckValidDelegates has already selected the offending
                        // provider and shown why, so returning keeps the dialog open for
                        // correction.
                        if (!CheckValidDelegates(prov.Value))
                            return;

                        // Null baseline delegates mean the provider was never selected, so there
                        // is nothing to save.
                        if (curProv.Delegates != null && !prov.Value.Delegates.Equals(curProv.Delegates))
                            prov.Value.SaveDelegates(practiceId, userId);
                    }
                }
            }
            catch (Exception ex)
            {
                AdministratorForm.DisplayError("Error while saving providers:\n" + ex.Message);
                return;
            }

            // Setting DialogResult closes the modal form with OK.
            this.DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Gathers the selected candidates from one of three sources. With addToListView false,
        /// nothing is shown, no message appears, and the delegates are only collected into the
        /// passed collection, which is used to build drag and move payloads. The return value is
        /// the number of items considered, including rejected ones.
        /// </summary>
        private int AddSelectedDelegates(Control ctlAddFrom, ListView lvwAddTo, DelegateCollection delegates, bool addToListView)
        {
            int delegatesAttempted = 0;
            if (ctlAddFrom == tvUsersAvailable)
            {
                // A node without children is a single user; a node with children is a group, and
                // each of its users is tried.
                if (tvUsersAvailable.SelectedNode.Nodes.Count == 0)
                {
                    TreeNode selectedUser = tvUsersAvailable.SelectedNode;
                    delegatesAttempted = 1;

                    // IsUserLinked reads the image set by UpdateUserStatus, so only users with
                    // Valid status pass.
                    if (IsUserLinked(selectedUser))
                    {
                        CheckAddDelegate(lvwAddTo, addToListView, delegates, selectedUser.Name, selectedUser.Text, false);
                        UpdateUserStatus();
                    }
                    else if (addToListView && selectedUser.Tag != null)
                    {
                        // A rejected user is explained only on an explicit add, and only once
                        // UpdateUserStatus has tagged the node.
                        bool isInvalidUser;
                        string message = GetUserLinkMessage((UserStatus)selectedUser.Tag, out isInvalidUser);
                        if (!String.IsNullOrEmpty(message))
                        {
                            string fullMessage = string.Format("User '{0}' cannot be designated as a delegate because\n{1}.", selectedUser.Text, message);
                            if (isInvalidUser)
                                fullMessage += "\n\nPlease contact your GalraNo System Administrator to fix this problem.";
                            MessageBox.Show(fullMessage, "Invalid User Delegate", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                    }
                }
                else
                {
                    // For a group, every child counts as attempted, but greyed users are skipped
                    // without a message.
                    delegatesAttempted = tvUsersAvailable.SelectedNode.Nodes.Count;
                    foreach (TreeNode node in tvUsersAvailable.SelectedNode.Nodes)
                    {
                        if (IsUserLinked(node))
                            CheckAddDelegate(lvwAddTo, addToListView, delegates, node.Name, node.Text, false);
                    }
                    UpdateUserStatus();
                }
            }
            else if (ctlAddFrom == lvwProvidersAvailable)
            {
                // Only a single invalid provider gets a message. In a multi-selection, invalid
                // providers are skipped silently by the loop below.
                if (lvwProvidersAvailable.SelectedItems.Count == 1 && !IsProviderValidDelegate(lvwProvidersAvailable.SelectedItems[0]))
                {
                    delegatesAttempted = 1;

                    if (addToListView)
                    {
                        ListViewItem selectedProvider = lvwProvidersAvailable.SelectedItems[0];
                        bool isInvalidProvider;
                        string message = GetProviderStatusMessage((ProviderStatus)selectedProvider.Tag, out isInvalidProvider);
                        if (!String.IsNullOrEmpty(message))
                        {
                            string fullMessage = string.Format("Provider '{0}' cannot be designated as a delegate because\n{1}.", selectedProvider.Text, message);
                            if (isInvalidProvider)
                                fullMessage += "\n\nPlease contact your GalraNo System Administrator to fix this problem.";
                            MessageBox.Show(fullMessage, "Invalid Provider Delegate", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                    }
                }
                else
                {
                    delegatesAttempted = lvwProvidersAvailable.SelectedItems.Count;

                    foreach (ListViewItem provider in lvwProvidersAvailable.SelectedItems)
                    {
                        if (IsProviderValidDelegate(provider))
                            CheckAddDelegate(lvwAddTo, addToListView, delegates, provider.Name, provider.Text, true);
                    }

                    // Refreshes greying so the providers just added show as AlreadyAdded.
                    UpdateProviderStatus();
                }
            }
            else if (ctlAddFrom is ListView)
            {
                // The delegate lists are the source when moving or dragging between "always" and
                // "only". Each entry is a clone with the active tab's display flag cleared, so
                // AddDelegates can tell whether the original will still exist after
                // RemoveDelegates runs on the source list.
                ListView lvwAddFrom = (ListView)ctlAddFrom;
                delegatesAttempted = lvwAddFrom.SelectedItems.Count;

                foreach (ListViewItem item in lvwAddFrom.SelectedItems)
                {
                    string key = MakeDelegateKey(item);
                    Delegate dgFrom = currentProvider.FindDelegate(key);
                    if (dgFrom == null)
                        continue;

                    Delegate dg = (Delegate)dgFrom.Clone();
                    if (IsPAQDelegateSelected())
                        dg.DisplayPAQ = false;
                    else
                        dg.DisplayWorkFlow = false;

                    delegates.Add(dg.Key, dg);
                }
            }
            
            UpdateButtons();

            return delegatesAttempted;
        }

        private void CheckAddDelegate(ListView lvwAddTo, bool addToListView, DelegateCollection delegates, string id, string name, bool isProvider)
        {
            if (currentProvider == null || delegates == null)
                return;

            // The candidate's Name holds a user id; for providers it is the SelfUserId. The key
            // also carries isProvider, so the same id as a provider and as a user gives two
            // different delegates.
            int userId = Convert.ToInt32(id);
            string key = Delegate.MakeKey(userId, isProvider);
            // The delegate may already exist from the other tab, in which case only this tab's
            // flag is added.
            Delegate dg = currentProvider.FindDelegate(key);
            if (dg == null)
            {
                dg = new Delegate(userId, name, isProvider);
                if (addToListView)
                    delegates.Add(key, dg);
            }
            else if (dg.DisplayPAQ && dg.DisplayWorkFlow)
                return;

            // On an explicit add an existing delegate just gains this tab's flag, and AddDelegate
            // shows it. When collecting a payload, the delegate goes into the temporary collection
            // and AddDelegates sets the flag at drop time. A delegate already shown on this tab is
            // neither added nor shown.
            if (IsPAQDelegateSelected())
            {
                if (dg.DisplayPAQ)
                    addToListView = false;
                else if (addToListView)
                    dg.DisplayPAQ = true;
                else
                    delegates.Add(key, dg);
            }
            else
            {
                if (dg.DisplayWorkFlow)
                    addToListView = false;
                else if (addToListView)
                    dg.DisplayWorkFlow = true;
                else
                    delegates.Add(key, dg);
            }

            if (addToListView)
                AddDelegate(lvwAddTo, dg);
        }

        /// <summary>
        /// Clears and refills both lists from currentProvider's delegates for the active tab. A
        /// delegate goes to the "always" or "only" list according to that tab's UseAlways flag and
        /// is left out when not displayed on that tab. The local names say PAQ but hold whichever
        /// tab's flags apply.
        /// </summary>
        private void AddExistingDelegates()
        {
            if (currentProvider == null || currentProvider.Delegates == null)
                return;

            lvwDelegatesAlways.Items.Clear();
            lvwDelegatesOnly.Items.Clear();

            foreach (Delegate dg in currentProvider.Delegates.Values)
            {
                bool displayPAQ = false;
                bool useAlways = false;
                if (IsPAQDelegateSelected())
                {
                    displayPAQ = dg.DisplayPAQ;
                    useAlways = dg.UseAlwaysPAQ;
                }
                else
                {
                    displayPAQ = dg.DisplayWorkFlow;
                    useAlways = dg.UseAlwaysWorkFlow;
                }

                if (displayPAQ)
                    AddDelegate(useAlways ? lvwDelegatesAlways : lvwDelegatesOnly, dg);
            }

            UpdateButtons();
        }

        private void AddDelegate(ListView lvwAddTo, Delegate dg)
        {
            // The item key is the delegate id and the image marks provider or user.
            // MakeDelegateKey reads both back to find the delegate again.
            ListViewItem lvi = lvwAddTo.Items.Add(dg.Id.ToString(), dg.Name, DelegateImage(dg));
            // Without this, the sub-items would take the row's font and colour, and the permission
            // glyphs would not render.
            lvi.UseItemStyleForSubItems = false;

            // The list a delegate lands in decides its UseAlways flag for the active tab, so
            // adding to the other list is how a move changes that flag.
            if (IsPAQDelegateSelected())
                dg.UseAlwaysPAQ = (lvwAddTo == lvwDelegatesAlways);
            else
                dg.UseAlwaysWorkFlow = (lvwAddTo == lvwDelegatesAlways);

            // Sub-item order 1 to 6 must match the column order and the index switch in
            // UpdateDelegateState.
            AddCheckedSubItem(lvi, dg.CanSignoffDocuments);
            AddCheckedSubItem(lvi, dg.CanSignoffImages);
            AddCheckedSubItem(lvi, dg.CanSignoffNotes);
            AddCheckedSubItem(lvi, dg.CanSignoffICS);
            AddCheckedSubItem(lvi, dg.CanSignoffLabs);
            AddCheckedSubItem(lvi, dg.CanCompleteTasks);
        }

        private void AddCheckedSubItem(ListViewItem lvi, bool isSubItemChecked)
        {
            string isCheckedIdent = isSubItemChecked ? CheckedIdent : UncheckedIdent;
            Color isCheckedColor = isSubItemChecked ? CheckedColor : UncheckedColor;

            lvi.SubItems.Add(isCheckedIdent, isCheckedColor, NGListView.OriginalBackColor, CheckedFont);
        }

        private void RemoveDelegates(NGListView lvwRemove)
        {
            // RemoveDelegate is the callback that updates the delegate collection for the selected
            // items.
            lvwRemove.RemoveSelectedItems(RemoveDelegate);
        }

        private void RemoveDelegate(ListViewItem lvi)
        {
            string key = MakeDelegateKey(lvi);
            Delegate dg = currentProvider.FindDelegate(key);
            if (dg == null)
                return;

            // Only the active tab's flag is cleared, and the delegate leaves the collection only
            // when it shows on neither tab, so its settings for the other tab survive.
            if (IsPAQDelegateSelected())
                dg.DisplayPAQ = false;
            else
                dg.DisplayWorkFlow = false;

            if (!dg.DisplayPAQ && !dg.DisplayWorkFlow)
                currentProvider.Delegates.Remove(key);
        }

        private void ClearDelegates(ListView lvwClear)
        {
            // Index 0 is always taken, because each removal shifts the remaining items up.
            while (lvwClear.Items.Count > 0)
            {
                ListViewItem lvi = lvwClear.Items[0];
                RemoveDelegate(lvi);
                lvwClear.Items.Remove(lvi);
            }

            UpdateGUIStatus();
            UpdateButtons();
        }

        private bool IsProviderSelected()
        {
            // Index 0 of each tab control is the first page added in the designer: Providers here
            // and Provider Approval Queue below.
            return (tabDelegatesAvailable.SelectedIndex == 0);
        }

        private bool IsPAQDelegateSelected()
        {
            return (tabDelegatesSelected.SelectedIndex == 0);
        }

        private bool IsUserLinked(TreeNode node)
        {
            // Group nodes carry folder images, so they fail this test as well.
            return node.SelectedImageIndex == UserImageNormal;
        }

        private bool IsFolder(TreeNode node)
        {
            return node.ImageIndex == FolderClosedImage || node.ImageIndex == FolderOpenImage;
        }

        private bool IsProvider(ListViewItem lvi)
        {
            // Delegate items for providers get ProviderImageNormal from DelegateImage, so this
            // test separates provider keys from user keys.
            return lvi.ImageIndex == ProviderImageNormal || lvi.ImageIndex == ProviderImageGray;
        }

        private bool IsProviderValidDelegate(ListViewItem lvi)
        {
            return lvi.ImageIndex == ProviderImageNormal;
        }

        private int DelegateImage(Delegate dg)
        {
            if (dg.IsProvider)
                return ProviderImageNormal;
             
            return UserImageNormal;
        }

        /// <summary>
        /// Returns the end of a "cannot be designated because ..." sentence. isInvalidProvider
        /// marks data problems that need an administrator, and Valid yields an empty string, which
        /// suppresses the message box.
        /// </summary>
        private string GetProviderStatusMessage(ProviderStatus status, out bool isInvalidProvider)
        {
            switch (status)
            {
                case ProviderStatus.NoSelfLink:
                    isInvalidProvider = true;
                    return "they are not linked to a user with relationship Self";
                case ProviderStatus.TooManySelfLinks:
                    isInvalidProvider = true;
                    return "they are linked to too many users with relationship Self";
                case ProviderStatus.CurrentProvider:
                    isInvalidProvider = false;
                    return "they are the current selected provider";
                case ProviderStatus.AlreadyAdded:
                    isInvalidProvider = false;
                    return "they are already added as a delegate";
                case ProviderStatus.PAQDisabled:
                    isInvalidProvider = true;
                    return "they are not allowed access to the PAQ";
                default:
                    isInvalidProvider = false;
                    return String.Empty;
            }
        }

        private string GetUserLinkMessage(UserStatus link, out bool isInvalidUser)
        {
            switch (link)
            {
                case UserStatus.NoLink:
                    isInvalidUser = true;
                    return "they are not linked to any providers";
                case UserStatus.Linked:
                    isInvalidUser = false;
                    // On the Work Flow tab only the current provider's self user is marked Linked,
                    // so the text adds "as self" there to match.
                    return "they are linked to the current provider" + (IsPAQDelegateSelected() ? "" : " as self");
                case UserStatus.AlreadyAdded:
                    isInvalidUser = false;
                    return "they are already added as a delegate";
                case UserStatus.PAQDisabled:
                    isInvalidUser = true;
                    return "the provider to which they are linked as self is not allowed access to the PAQ";
                default:
                    isInvalidUser = false;
                    return String.Empty;
            }
        }

        private void UpdateButtons()
        {
            // The add buttons need a current provider and a selection in the visible source. The
            // remove, move and clear buttons depend only on the delegate lists.
            bool enabled = (currentProvider != null);
            bool itemSelected = false;

            if (IsProviderSelected())
            {
                itemSelected = enabled && lvwProvidersAvailable.SelectedItems.Count > 0;
                btnAddDelegateAlways.Enabled = itemSelected;
                btnAddDelegateOnly.Enabled = itemSelected;
            }
            else
            {
                itemSelected = enabled && tvUsersAvailable.SelectedNode != null;
                btnAddDelegateAlways.Enabled = itemSelected;
                btnAddDelegateOnly.Enabled = itemSelected;
            }

            itemSelected = (lvwDelegatesAlways.SelectedItems.Count > 0);
            btnRemoveDelegateAlways.Enabled = itemSelected;
            // "Down" moves out of the "always" list, so it follows that list's selection; "up"
            // follows the "only" list's selection.
            btnMoveDelegateDown.Enabled = itemSelected;
            itemSelected = (lvwDelegatesOnly.SelectedItems.Count > 0);
            btnRemoveDelegateOnly.Enabled = itemSelected;
            btnMoveDelegateUp.Enabled = itemSelected;

            btnClearDelegatesAlways.Enabled = lvwDelegatesAlways.Items.Count > 0;
            btnClearDelegatesOnly.Enabled = lvwDelegatesOnly.Items.Count > 0;
        }

        private void ItemDragDelegate(Control control)
        {
            draggingFrom = control;

            DelegateCollection delegates = new DelegateCollection();
            // Collected with addToListView false, so the payload is built without changing the
            // lists or showing messages. A drag of only greyed or already-shown candidates gives
            // an empty payload.
            delegatesSelected = AddSelectedDelegates(control, null, delegates, false);

            DataObject data = new DataObject(DragDropDelegate, delegates);
            // DoDragDrop returns only when the drag ends, and draggingFrom stays set for the drop
            // handlers.
            control.DoDragDrop(data, DragDropEffects.Copy);
        }

        private void DelegatesDragEnter(object sender, DragEventArgs e)
        {
            // Refuses other data, drops onto the source list, and empty payloads.
            if (e.Data.GetDataPresent(DragDropDelegate) && sender != draggingFrom)
            {
                DelegateCollection delegates = (DelegateCollection)e.Data.GetData(DragDropDelegate);
                e.Effect = (delegates.Count > 0) ? DragDropEffects.Copy : DragDropEffects.None;
            }
            else
                e.Effect = DragDropEffects.None;
        }

        private void DelegatesDragDrop(ListView lvwDelegates, DragEventArgs e)
        {
            if (currentProvider == null || currentProvider.Delegates == null)
                return;

            if (e.Data.GetDataPresent(DragDropDelegate))
            {
                DelegateCollection delegates = (DelegateCollection)e.Data.GetData(DragDropDelegate);

                // Dragging between the two delegate lists is a move. The source is removed first,
                // which may drop the original delegate from the collection before AddDelegates
                // adds the clone back.
                if (draggingFrom == lvwDelegatesAlways || draggingFrom == lvwDelegatesOnly)
                    RemoveDelegates((NGListView)draggingFrom);

                AddDelegates(delegates, lvwDelegates);

                // Candidate status only changes when the drag came from the available lists.
                if (draggingFrom == lvwProvidersAvailable || draggingFrom == tvUsersAvailable)
                    UpdateGUIStatus();
            }

            UpdateButtons();
        }

        private void MoveDelegates(NGListView lvwFrom, NGListView lvwTo)
        {
            try
            {
                // Repainting is suspended during the move, and the finally block always resumes
                // it.
                lvwFrom.BeginUpdate();
                lvwTo.BeginUpdate();

                DelegateCollection delegates = new DelegateCollection();
                // The clones are collected before removal because RemoveDelegates clears flags on
                // the originals.
                AddSelectedDelegates(lvwFrom, null, delegates, false);

                RemoveDelegates(lvwFrom);
                AddDelegates(delegates, lvwTo);

                UpdateButtons();
            }
            finally
            {
                lvwFrom.EndUpdate();
                lvwTo.EndUpdate();
            }
        }

        private void AddDelegates(DelegateCollection delegates, ListView lvwAddTo)
        {
            // For example, moving a PAQ-only delegate from "always" to "only" on the PAQ tab: the
            // clone has both flags false, RemoveDelegate has dropped the original, so the clone is
            // added, regains DisplayPAQ, and AddDelegate sets UseAlwaysPAQ false. For a delegate
            // also on Work Flow, the clone keeps DisplayWorkFlow, the original is still stored,
            // and the original is reused.
            for (int i = 0; i < delegates.Values.Count; i++)
            {
                Delegate dg = (Delegate)delegates.Values[i];
                if (!dg.DisplayPAQ && !dg.DisplayWorkFlow)
                {
                    currentProvider.Delegates.Add(dg.Key, dg);
                }
                else
                    dg = currentProvider.FindDelegate(dg.Key);

                if (IsPAQDelegateSelected())
                    dg.DisplayPAQ = true;
                else
                    dg.DisplayWorkFlow = true;
                AddDelegate(lvwAddTo, dg);
            }
        }

        private void DelegatesMouseUp(ListView lvwDelegates, MouseEventArgs e)
        {
            // The hit test finds the clicked cell. Cells with any other text, such as the name,
            // are left unchanged.
            ListViewHitTestInfo hit = lvwDelegates.HitTest(e.X, e.Y);
            if (hit.SubItem == null)
                return;

            if (hit.SubItem.Text == CheckedIdent)
            {
                hit.SubItem.Text = UncheckedIdent;
                hit.SubItem.ForeColor = UncheckedColor;
            }
            else if (hit.SubItem.Text == UncheckedIdent)
            {
                hit.SubItem.Text = CheckedIdent;
                hit.SubItem.ForeColor = CheckedColor;
            }
            else
                return;

            // The delegate is found by key from the item's id and image, and the index of the
            // clicked cell picks which permission changes.
            Delegate dg = currentProvider.FindDelegate(MakeDelegateKey(hit.Item));
            if (dg != null)
                UpdateDelegateState(hit.Item, hit.Item.SubItems.IndexOf(hit.SubItem), dg);
        }

        private void UpdateDelegateState(ListViewItem lvi, int subItemIndex, Delegate dg)
        {
            // The index must point at an existing sub-item. Index 0, the name, falls to the
            // default case and changes nothing.
            if (subItemIndex < 0 || subItemIndex >= lvi.SubItems.Count)
                return;

            bool isSubItemChecked = IsSubItemChecked(lvi.SubItems[subItemIndex]);

            switch (subItemIndex)
            {
                // Indexes follow the sub-item order written by AddDelegate and the column order in
                // the designer.
                case 1:
                    dg.CanSignoffDocuments = isSubItemChecked;
                    break;
                case 2:
                    dg.CanSignoffImages = isSubItemChecked;
                    break;
                case 3:
                    dg.CanSignoffNotes = isSubItemChecked;
                    break;
                case 4:
                    dg.CanSignoffICS = isSubItemChecked;
                    break;
                case 5:
                    dg.CanSignoffLabs = isSubItemChecked;
                    break;
                case 6:
                    dg.CanCompleteTasks = isSubItemChecked;
                    break;
                default:
                    break;
            }
        }

        private void UpdateGUIStatus()
        {
            UpdateProviderStatus();
            UpdateUserStatus();
        }

        private void UpdateProviderStatus()
        {
            if (currentProvider == null)
                return;

            // The provider key is its SelfUserId, so the provider is found by that linked user.
            // The order of checks sets priority; for example, a provider without a self link
            // reports NoSelfLink even when it is also the current provider.
            foreach (ListViewItem node in lvwProvidersAvailable.Items)
            {
                object tag = node.Tag;
                ProviderStatus status = ProviderStatus.Valid;
                int provUserId = Convert.ToInt32(node.Name);
                Provider provider = (provUserId != -1) ? providersNew.FindProviderLinkedToUser(provUserId) : null;
                    
                bool isPAQ = IsPAQDelegateSelected();

                if (provider == null || !provider.IsLinkedAsSelf)
                    status = ProviderStatus.NoSelfLink;
                else if (!provider.IsValid)
                    status = ProviderStatus.TooManySelfLinks;
                else if (provider.Id == providerId)
                    status = ProviderStatus.CurrentProvider;
                else if (isPAQ && !provider.IsPAQEnabled)
                    status = ProviderStatus.PAQDisabled;
                else if (IsUserAlreadyAdded(provUserId, true, isPAQ))
                    status = ProviderStatus.AlreadyAdded;
                else if (IsUserAlreadyAdded(provUserId, false, isPAQ))
                    status = ProviderStatus.AlreadyAdded;

                // Tag is null before the first pass. Colours and images are rewritten only when
                // the status changes.
                if (tag == null || status != (ProviderStatus)tag)
                {
                    node.Tag = status;

                    if (status == ProviderStatus.Valid)
                    {
                        node.ForeColor = SystemColors.WindowText;
                        node.ImageIndex = ProviderImageNormal;
                    }
                    else
                    {
                        node.ForeColor = Color.Gray;
                        node.ImageIndex = ProviderImageGray;
                    }
                }
            }
        }

        private void UpdateUserStatus()
        {
            if (currentProvider == null)
                return;

            // allUsers is read only inside this loop, and the tree holds user nodes only after
            // LoadUsers has created allUsers.
            foreach (TreeNode groupNode in tvUsersAvailable.Nodes)
            {
                foreach (TreeNode userNode in groupNode.Nodes)
                {
                    object tag = userNode.Tag;
                    UserStatus status = UserStatus.Valid;
                    int userId = Convert.ToInt32(userNode.Name);
                    Provider provider = providersNew.FindProviderLinkedToUser(userId);

                    bool isPAQ = IsPAQDelegateSelected();
                    bool isCurrentProvider = (provider != null && provider.Id == providerId);
                    bool isUserProvider = (provider != null && provider.IsLinkedAsSelf && provider.SelfUserId == userId);
                    // A user counts as linked only when some provider is found for the user and
                    // allUsers shows a provider link row.
                    bool isProviderActive = (provider != null);
                    if (isProviderActive)
                        allUsers.TryGetValue(userId, out isProviderActive);

                    // On the PAQ tab only linked users may be added, and users linked to the
                    // current provider are refused. On the Work Flow tab unlinked users are
                    // allowed and only the current provider's self user is refused. The
                    // IsPAQEnabled check is reached only with a non-null provider, because the
                    // first branch catches a missing provider on the PAQ tab.
                    if (isPAQ && !isProviderActive)
                        status = UserStatus.NoLink;
                    else if (isPAQ && isCurrentProvider)
                        status = UserStatus.Linked;
                    else if (!isPAQ && isCurrentProvider && isUserProvider)
                        status = UserStatus.Linked;
                    else if (isPAQ && !provider.IsPAQEnabled && isUserProvider)
                        status = UserStatus.PAQDisabled;
                    else if (IsUserAlreadyAdded(userId, false, isPAQ))
                        status = UserStatus.AlreadyAdded;
                    else if (IsUserAlreadyAdded(userId, true, isPAQ))
                        status = UserStatus.AlreadyAdded;

                    if (tag == null || status != (UserStatus)tag)
                    {
                        userNode.Tag = status;

                        if (status == UserStatus.Valid)
                        {
                            userNode.ForeColor = SystemColors.WindowText;
                            userNode.ImageIndex = UserImageNormal;
                            userNode.SelectedImageIndex = UserImageNormal;
                        }
                        else
                        {
                            userNode.ForeColor = Color.Gray;
                            userNode.ImageIndex = UserImageGray;
                            userNode.SelectedImageIndex = UserImageGray;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// The third parameter selects the tab: true checks the PAQ flag and false checks the Work
        /// Flow flag. A delegate that exists but isn't shown on that tab doesn't count.
        /// </summary>
        private bool IsUserAlreadyAdded(int userId, bool isProvider, bool isDelegateSelected)
        {
            string key = Delegate.MakeKey(userId, isProvider);
            Delegate dg = currentProvider.FindDelegate(key);
            if (dg != null)
            {
                if (isDelegateSelected)
                {
                    if (dg.DisplayPAQ)
                        return true;
                }
                else if (dg.DisplayWorkFlow)
                    return true;
            }

            return false;
        }

        private bool IsSubItemChecked(ListViewItem.ListViewSubItem lvsi)
        {
            return (lvsi.Text == CheckedIdent);
        }

        private string MakeDelegateKey(ListViewItem lvi)
        {
            // The item Name is the delegate id and the image tells provider from user, matching
            // how AddDelegate built the item.
            return Delegate.MakeKey(Convert.ToInt32(lvi.Name), IsProvider(lvi));
        }

        private void ToggleLinkedUsersOnly()
        {
            if (!IsProviderSelected() && IsPAQDelegateSelected())
            {
                chkShowLinkedUsersOnly.Visible = true;
                // The tree shrinks so that it ends 5 pixels above the check box, and otherwise
                // fills the same height as the providers list.
                tvUsersAvailable.Height = chkShowLinkedUsersOnly.Top - 5;
            }
            else
            {
                chkShowLinkedUsersOnly.Visible = false;
                tvUsersAvailable.Height = lvwProvidersAvailable.Height;
            }
        }

        private void ChangeDelegatesTab()
        {
            // Needs the single note row and single column created in the designer.
            if (lvwDelegateNotes.Items.Count != 1 || lvwDelegateNotes.Columns.Count != 1)
                return;

            // The header list and both delegate lists get the same column widths so their columns
            // line up.
            NGListView[] listViews = new NGListView[] { lvwDelegatesAlwaysHdr, lvwDelegatesAlways, lvwDelegatesOnly };
            try
            {
                foreach (NGListView lv in listViews)
                    lv.BeginUpdate();

                HideDelegateColumns(listViews);
                if (IsPAQDelegateSelected())
                {
                    lvwDelegateNotes.Items[0].SubItems[0].Text = "Delegates are allowed to accept and reject PAQ item types on your behalf";
                    // PAQ shows columns 1 to 5, the sign-off permissions, and Work Flow shows only
                    // column 6, tasks.
                    ShowDelegateColumns(listViews, 1, 2, 3, 4, 5);
                }
                else
                {
                    lvwDelegateNotes.Items[0].SubItems[0].Text = "Delegates are allowed to accept and complete Work Flow tasks on your behalf";
                    ShowDelegateColumns(listViews, 6);
                }

                // The lists are rebuilt because each tab keeps its own display and UseAlways
                // flags.
                AddExistingDelegates();
            }
            finally
            {
                foreach (NGListView lv in listViews)
                    lv.EndUpdate();
            }
            
            // Runs after EndUpdate, since candidate status depends on which tab is active.
            UpdateGUIStatus();
        }

        private void HideDelegateColumns(ListView[] listViews)
        {
            foreach (NGListView lv in listViews)
            {
                // Column 0, the name, is always kept.
                for (int i = 1; i < lv.Columns.Count; i++)
                    lv.Columns[i].Width = 0;                        
            }
        }

        private void ShowDelegateColumns(ListView[] listViews, params int[] columns)
        {
            foreach (NGListView lv in listViews)
            {
                foreach (int i in columns)
                    lv.Columns[i].Width = DelegateColumnWidth;
            }
        }

        private void RefreshUsers(bool showOnlyLinkedUsers)
        {
            try
            {
                tvUsersAvailable.BeginUpdate();

                // Each call assumes the tree is in the opposite state. Positions were recorded
                // against the full group lists, so hiding works from the end and showing works
                // from the front; for example, with A linked and B, C cached at 1 and 2, hiding
                // removes 2 and then 1, and showing inserts B at 1 and C at 2.
                if (showOnlyLinkedUsers)
                {
                    // hide unlinked users
                    for (int i = nodesCached.Count - 1; i >= 0; i--)
                    {
                        CachedNode node = nodesCached[i];
                        TreeNode parentNode = tvUsersAvailable.Nodes[node.parentIndex];
                        parentNode.Nodes.RemoveAt(node.childIndex);
                    }
                }
                else
                {
                    // show unlinked users
                    foreach (CachedNode node in nodesCached)
                    {
                        TreeNode parentNode = tvUsersAvailable.Nodes[node.parentIndex];
                        parentNode.Nodes.Insert(node.childIndex, node.childNode);
                    }
                }
            }
            catch (Exception ex)
            {
                AdministratorForm.DisplayError("Error while refreshing users:\n" + ex.Message);
            }
            finally
            {
                // Runs even after an error: groups are expanded, the first node is selected, and
                // the status pass below tags any reinserted nodes.
                tvUsersAvailable.ExpandAll();
                tvUsersAvailable.EndUpdate();
                SelectFirstTreeNode();
            }

            UpdateUserStatus();
        }

        private void LoadUsers()
        {
            // Without a client the Users tab stays empty and nodesCached and allUsers stay null.
            if (dbClient == null)
                return;
            try
            {
                tvUsersAvailable.BeginUpdate();
                tvUsersAvailable.Nodes.Clear();

                if (nodesCached == null)
                    nodesCached = new List<CachedNode>();
                if (allUsers == null)
                    allUsers = new Dictionary<int, bool>();

                // The query returns one row per user per group membership in this practice, for
                // user ids of 0 and up not marked deleted. The provider column is null when the
                // user has no link row for the practice.
                string qry = "" +
                    "SELECT u.user_id, p.provider_id, g.group_id, g.group_name, g.description, u.last_name, u.first_name, u.mi " +
                    "FROM security_groups g " +
                    "INNER JOIN user_group_xref x ON g.group_id = x.group_id " +
                    "INNER JOIN user_mstr u ON u.user_id = x.user_id " +
                    "LEFT OUTER JOIN user_provider_xref p ON u.user_id = p.user_id AND p.practice_id = g.practice_id " +
                    "WHERE u.user_id >= 0 AND g.practice_id = @practice_id AND u.delete_ind = 'N' " +
                    "ORDER BY g.group_name, u.last_name, u.first_name, u.mi";

                using (SmartDataReader sdr = new SmartDataReader(qry, dbClient, new SmartParam("@practice_id", practiceId)))
                {
                    int prevGroupId = -1;
                    TreeNode groupNode = null;
                    int parentIndex = -1, childIndex = -1;
                    while (sdr.Read())
                    {
                        int userId = sdr[0].GetInt32();
                        // The local providerId holds this row's link and hides the field of the
                        // same name.
                        string providerId = sdr[1].IsGUID ? sdr[1].GetGuid() : null;
                        int groupId = sdr[2].GetInt32();
                        // A new group node starts whenever the group id differs from the previous
                        // row's.
                        if (groupId != prevGroupId)
                        {
                            string groupName = sdr[3].GetString();
                            string groupDesc = sdr[4].GetString();

                            string groupNodeText = groupName;
                            // A description is appended in brackets unless it is empty or the
                            // placeholder "< none >".
                            if (groupDesc.Length > 0 && groupDesc != "< none >")
                                groupNodeText = groupNodeText + " (" + groupDesc + ")";

                            groupNode = tvUsersAvailable.Nodes.Add(groupId.ToString(), groupNodeText, FolderClosedImage, FolderClosedImage);
                            childIndex = 0;
                            parentIndex++;
                        }

                        string lastName = sdr[5].GetString();
                        string firstName = sdr[6].GetString();
                        string middleInit = sdr[7].GetString();
                        string userName = Misc.BuildUserName(lastName, firstName, middleInit);

                        string newNodeName = userId.ToString();
                        TreeNode node = new TreeNode(userName, UserImageNormal, UserImageNormal);
                        node.Name = newNodeName;

                        // Unlinked users are placed in the tree only when the check box is
                        // cleared, but they are always cached so RefreshUsers can show them later.
                        if (!chkShowLinkedUsersOnly.Checked || providerId != null)
                            groupNode.Nodes.Add(node);
                        if (providerId == null)
                            nodesCached.Add(new CachedNode(parentIndex, childIndex, node));

                        if (!allUsers.ContainsKey(userId))
                            allUsers.Add(userId, providerId != null);

                        prevGroupId = groupId;
                        // childIndex counts every user in the group, linked or not, so cached
                        // positions refer to the full list.
                        childIndex++;
                    }
                }
            }
            catch (Exception ex)
            {
                AdministratorForm.DisplayError("Error while loading users:\n" + ex.Message);
            }
            finally
            {
                tvUsersAvailable.ExpandAll();
                tvUsersAvailable.EndUpdate();

                SelectFirstTreeNode();
            }

            UpdateUserStatus();
        }

        private void SelectFirstTreeNode()
        {
            // The first group is selected and, when off screen, scrolled into view and then fully
            // left.
            if (tvUsersAvailable.Nodes.Count > 0)
            {
                tvUsersAvailable.SelectedNode = tvUsersAvailable.Nodes[0];

                if (!tvUsersAvailable.SelectedNode.IsVisible)
                {
                    tvUsersAvailable.SelectedNode.EnsureVisible();
                    SendMessage(tvUsersAvailable.Handle, WM_HSCROLL, SB_LEFT, 0);
                }
            }
        }

        /// <summary>
        /// Win32 SendMessage, used for the horizontal scroll.
        /// </summary>
        [DllImport("user32.dll", EntryPoint = "SendMessage")]
        private static extern int SendMessage(IntPtr hWnd, int wMsg, int wParam, int lParam);

        private bool CheckValidDelegates(Provider prov)
        {
            // Null delegates mean the provider was never opened here, so there is nothing to
            // check.
            if (prov.Delegates == null)
                return true;

            // A provider that has lost its self link may keep Work Flow delegates but no PAQ
            // delegates.
            if (!prov.IsLinkedAsSelf)
            {
                if (prov.Delegates != null && prov.Delegates.Count > 0)
                {
                    bool invalidProvider = false;
                    foreach (Delegate dg in prov.Delegates.Values)
                    {
                        if (dg.DisplayPAQ)
                        {
                            invalidProvider = true;
                            break;
                        }
                    }
                    if (invalidProvider)
                    {
                        // Selecting the provider rebuilds the lists, and switching to the PAQ tab
                        // shows the delegates at fault.
                        this.cboProviders.SelectedItem = prov;
                        if (this.tabDelegatesSelected.SelectedIndex == 1)
                            tabDelegatesSelected.SelectTab(0);
                        
                        string message = string.Format("Provider '{0}' is no longer linked to a user with relationship Self." +
                            "\n\nEither remove all of their PAQ delegates, or contact your GalraNo System Administrator to fix this problem.", prov.Name);
                        MessageBox.Show(message, "Invalid Delegates", MessageBoxButtons.OK, MessageBoxIcon.Warning);

                        return false;
                    }
                }
            }

            // allUsers is needed below to check each delegate's user.
            if (nodesCached == null || allUsers == null)
                LoadUsers();

            foreach (Delegate dg in prov.Delegates.Values)
            {
                bool isProviderActive = false;
                string message = null;
                // Checks in order: the delegate's own validity, presence among active users of the
                // practice, then a provider link, which matters only for PAQ delegates. For
                // provider delegates dg.Id is the self user id, so the same lookup works for both
                // kinds.
                if (!dg.IsValid)
                {
                    if (dg.IsProvider)
                        message = "either deactivated or no longer linked to a user with relationship Self";
                    else
                        message = "currently deactivated";
                }
                else if (!allUsers.TryGetValue(dg.Id, out isProviderActive))
                    message = "currently deactivated";
                else if (!isProviderActive && dg.DisplayPAQ)
                    message = "no longer linked to a provider";

                if (message != null)
                {
                    // Selects the provider, then switches to the tab where the delegate is shown
                    // if it shows only on the other tab. SelectTab fires
                    // tabDelegatesSelected_SelectedIndexChanged, which rebuilds the lists before
                    // the search below.
                    cboProviders.SelectedItem = prov;

                    if (dg.DisplayPAQ && !dg.DisplayWorkFlow && tabDelegatesSelected.SelectedIndex == 1)
                        tabDelegatesSelected.SelectTab(0);
                    else if (!dg.DisplayPAQ && dg.DisplayWorkFlow && tabDelegatesSelected.SelectedIndex == 0)
                        tabDelegatesSelected.SelectTab(1);

                    // The item is searched for by id, first in the "always" list and then in the
                    // "only" list, and selected so the user sees which delegate to remove.
                    ListViewItem[] listViewItem = lvwDelegatesAlways.Items.Find(dg.Id.ToString(), true);
                    if (listViewItem.Length == 0)
                        listViewItem = lvwDelegatesOnly.Items.Find(dg.Id.ToString(), true);
                    if (listViewItem.Length > 0)
                        listViewItem[0].Selected = true;

                    string fullMessage = string.Format("'{0}' cannot be saved as a delegate because they are {1}.\n\nEither remove them from the list, or contact your GalraNo System Administrator to fix this problem.", dg.Name, message);
                    MessageBox.Show(fullMessage, "Invalid Delegate", MessageBoxButtons.OK, MessageBoxIcon.Warning);

                    return false;
                }
            }

            return true;
        }
    }
}
