/*
 * Manages online profiles: a tree of profiles on the left, and on the right the users, task groups
 * and security groups belonging to the selected profile. The form only reports what the user does
 * and shows what it is given. Toolbar, menu, tree and selector actions are turned into the public
 * events declared below. The constructor hands the form itself to a ModelOnlineProfiles, and data
 * comes back through the write-only properties such as AllNodes, CurrentNode and CurrentStatus,
 * and through ShowMessage or showErrorMessages. TreeEventsEnabled and DistListEventsEnabled detach
 * handlers while the code itself rebuilds the tree or refreshes the selector, so those changes are
 * not echoed back as user edits.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Audit;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.UI.Properties;
using GalraNo.Util;
using Infragistics.Win.UltraWinDock;

namespace GalraNo.GaldaRel.UI
{
    internal partial class frmOnlineProfiles : FormBase, IPresenterOnlineProfiles, IPresenterMessage
    {
        
        #region Class level variables
        
        /// <summary>
        /// Indexes into m_ilTreeIcons. Each is read from the list's count right after its own Add,
        /// so it is the position where that image actually landed. If the designer resources
        /// already put n images in the list, the first index here is n, not 0.
        /// </summary>
        private int m_ImgMessageType;
        private int m_ImgOnlineId;
        private int m_ImgUser;
        private int m_ImgUsers;
        private int m_ImgUserBW;
        private int m_ImgUsersBW;

        /// <summary>
        /// Tree node bound to one routing node object. In this form every tree node is created as
        /// one of these by AddToTree, and ScanTreeNode and RemoveDeadItems cast each node they
        /// visit to this type.
        /// </summary>
        class BranchTreeNode : TreeNode, IEquatable<TreeNode>
        {
            GaldaRelRoutingNode m_GalraNoObject;
            
            public BranchTreeNode()
            {
            }
            
            /// <summary>
            /// Goes through the property so that Text, the image keys and Tag are filled in at
            /// construction.
            /// </summary>
            public BranchTreeNode(GaldaRelRoutingNode obj)
                : base()
            {
                GalraNoObject = obj;
            }
            
            public GaldaRelRoutingNode GalraNoObject
            {
                // Setting the object also sets Text and Tag. Tag is what TvFindNodeByTag and every
                // handler cast back to GaldaRelRoutingNode, so it must never be left null.
                set
                {
                    m_GalraNoObject = value;
                    this.Text = m_GalraNoObject.Name;

                    // Both keys copy whatever ImageKey holds when the object is assigned, so the
                    // selected and state images follow the normal image.
                    this.SelectedImageKey = this.ImageKey;
                    this.StateImageKey = this.ImageKey;

                    this.Tag = m_GalraNoObject;
                }

                get { return m_GalraNoObject; }
            }

            /// <summary>
            /// Explicit interface implementation, so it is reached only through an
            /// IEquatable&lt;TreeNode&gt; reference, not through object.Equals or ==. It returns
            /// true when the other node is also a BranchTreeNode and the two objects' Ids match
            /// under GuidCompare. Any other kind of node gives false.
            /// </summary>
            bool IEquatable<TreeNode>.Equals(TreeNode other)
            {
                return (other as BranchTreeNode) != null && UtilityFunctions.GuidCompare(this.GalraNoObject.Id, ((BranchTreeNode)other).GalraNoObject.Id);
            }

        }

        private Font m_DeletedFont;
        private Color m_DeletedForeColor;

        /// <summary>
        /// Carries the outcome of a save into frmOnlineProfiles_FormClosing. ShowMessage sets it
        /// true and showErrorMessages sets it false, and the closing handler reads it right after
        /// SaveProfiles returns.
        /// </summary>
        private bool m_CloseForm;
        /// <summary>
        /// Mirrors whether the six tree handlers are currently attached. It starts false, and the
        /// AllNodes setter is what first turns it on.
        /// </summary>
        private bool m_TreeEvents;
        private bool m_TreeRedraw;
        /// <summary>
        /// Mirrors whether the selector's SelectionChange handler is attached. Because it starts
        /// false, the first true assignment attaches the handler exactly once.
        /// </summary>
        private bool m_DistListEvents;
        private frmValidationErrors ErrorsWindow;
        private ModelOnlineProfiles m_onlineProfileModel;
        /// <summary>
        /// The routing node being edited. After AllNodes rebuilds the tree, it is used to find and
        /// reselect that node.
        /// </summary>
        private GaldaRelRoutingNode m_currentNode;
        private GaldaRelRoutingNode[] m_BreadCrumbNodes;

        #endregion

        #region INotification Members

        /// <summary>
        /// Gets the dirty.
        /// </summary>
        /// <value>The dirty.</value>
        public bool Dirty
        {
            // Set by CurrentStatus and by any key release in the tree. The closing handler reads
            // it to decide whether to warn about unsaved changes.
            get;
            set;
        }

        #endregion

        #region IPresenterOnlineProfiles Members

        /// <summary>
        /// Each event is raised only after a null check, so with no subscriber a user action
        /// changes only the local UI.
        /// </summary>
        public event EventOnOnlineProfileNodeSelected OnProfileNodeSelected;
        public event EventOnMultiOnlineProfileNodeAction OnOnlineProfileNodeAdded;
        public event EventOnSingleOnlineProfileNodeAction OnOnlineProfileNodeCopied;
        public event EventOnMultiOnlineProfileNodeAction OnOnlineProfileNodeDeleted;
        public event EventOnOnlineProfileSaved OnOnlineProfileNodeSaved;
        public event EventOnSingleOnlineProfileNodeUpdated OnOnlineProfileNodeUpdated;
        public event EventOnProfileUsersUpdated OnOnlineProfileUserAdded;
        public event EventOnProfileUsersUpdated OnOnlineProfileUserDeleted;

        #endregion

        #region IPresenterMessage Members

        #endregion

        #region UI Setup and Event Handlers
        
        public frmOnlineProfiles()
        {
            // Must run first: InitializeImageList and SetupView use the controls it creates. Tree
            // handlers are not attached in the constructor; the first AllNodes assignment attaches
            // them.
            InitializeComponent();
            InitializeImageList();
            SetupView();
            GaldaRelSessionGlobals globals = new GaldaRelSessionGlobals();
            globals.CurrentPractice = Session.CurrentPractice;
            globals.CurrentUser = Session.CurrentUser;
            // The model is created only when the current practice has a non-empty Id. Otherwise
            // this constructor creates no model, and m_onlineProfileModel stays null.
            if (!string.IsNullOrEmpty(Session.CurrentPractice.Id))
            {
                m_onlineProfileModel = new ModelOnlineProfiles(this, ref globals);
            }
            m_CloseForm = false;
            Dirty = false;
        }

        private void InitializeImageList()
        {
            m_ilTreeIcons.Images.Add(Resources.imgMail_Opened_16x16);
            m_ImgMessageType = m_ilTreeIcons.Images.Count - 1;
            m_ilTreeIcons.Images.Add(Resources.imgOnlineIdentity_16x16);
            m_ImgOnlineId = m_ilTreeIcons.Images.Count - 1;
            m_ilTreeIcons.Images.Add(Resources.icoUser);
            m_ImgUser = m_ilTreeIcons.Images.Count - 1;
            m_ilTreeIcons.Images.Add(Resources.icoUserBW);
            m_ImgUserBW = m_ilTreeIcons.Images.Count - 1;
            m_ilTreeIcons.Images.Add(Resources.icoUsers);
            m_ImgUsers = m_ilTreeIcons.Images.Count - 1;
            m_ilTreeIcons.Images.Add(Resources.icoUsersBW);
            m_ImgUsersBW = m_ilTreeIcons.Images.Count - 1;

            // The same list serves as the normal and the state image list, so StateImageKey on a
            // BranchTreeNode resolves against these images.
            m_TreeOnlineProfile.ImageList = m_ilTreeIcons;
            m_TreeOnlineProfile.StateImageList = m_ilTreeIcons;
        }

        private void SetupView()
        {
            // Several controls share one handler each, so the Actions menu, the toolbar and the
            // tree's context menu behave identically for add, copy, delete and save.
            m_mnuActionsNewOnlineProfile.Click += new EventHandler(AddOnlineProfile_Command);
            m_btnAddOnlineProfile.Click += new EventHandler(AddOnlineProfile_Command);
            m_mnuNewOnlineProfile.Click += new EventHandler(AddOnlineProfile_Command);

            m_mnuActionsCopy.Click += new EventHandler(CopyOnlineProfile_Command);
            m_mnuCopy.Click += new EventHandler(CopyOnlineProfile_Command);

            m_mnuActionsDeleteMember.Click += new EventHandler(DeleteOnlineProfile_Command);
            m_mnuDeleteMember.Click += new EventHandler(DeleteOnlineProfile_Command);

            m_mnuActionsSave.Click += new EventHandler(SaveOnlineProfile_Command);
            m_btnSave.Click += new EventHandler(SaveOnlineProfile_Command);

            m_mnuClose.Click += new EventHandler(Close_Form);
            this.FormClosing += new FormClosingEventHandler(frmOnlineProfiles_FormClosing);

            // Copy and delete stay disabled until one of the menus opens with a node selected. The
            // two Opening handlers re-enable them then.
            m_mnuCopy.Enabled = m_mnuActionsCopy.Enabled = m_mnuActionsDeleteMember.Enabled = m_mnuDeleteMember.Enabled = false;

            // Click, not CheckedChanged, is raised only by user interaction, so the CurrentNode
            // setter can set Checked without raising an update.
            m_chkNoReply.Click += new EventHandler(m_chkNoReply_Click);

            m_DeletedFont = new Font(m_TreeOnlineProfile.Font, FontStyle.Strikeout);
            m_DeletedForeColor = Color.Red;

            m_CloseForm = false;

            // This attaches m_SelectUsersGroups_SelectionChange, so from here on the selector's
            // changes reach UpdateUserOrGroup.
            DistListEventsEnabled = true; 
        }

        void m_chkNoReply_Click(object sender, EventArgs e)
        {
            // Writes the checkbox state straight into the selected node's object, then reports the
            // change. Nothing happens when no node is selected.
            if (m_TreeOnlineProfile.SelectedNode != null)
            {
                GaldaRelRoutingNode update = (GaldaRelRoutingNode)m_TreeOnlineProfile.SelectedNode.Tag;

                update.NoReply = m_chkNoReply.Checked;

                if (this.OnOnlineProfileNodeUpdated != null)
                {
                    this.OnOnlineProfileNodeUpdated(update, null);
                }
            }
        }
        #endregion

        #region Command Handlers

        private void AddOnlineProfile_Command(object sender, System.EventArgs e)
        {
            // The current event and redraw states are saved so the finally block restores them
            // exactly, even when they were already off.
            bool beditable = DistListEventsEnabled;
            bool redrawSave = m_SelectUsersGroups.Redraw;
            try
            {
                DistListEventsEnabled = false;
                m_SelectUsersGroups.Redraw = false;
                List<GaldaRelRoutingNode> AddedNodes = new List<GaldaRelRoutingNode>();

                GaldaRelRoutingNode ItemToAdd = new GaldaRelRoutingNode();

                // The new profile gets a fresh GUID as its Id. Equality, and the tree lookups
                // through ScanTreeNode, go by that Id.
                ItemToAdd.Id = System.Guid.NewGuid().ToString();
                ItemToAdd.Name = "New Online Profile";

                ItemToAdd.NxPracticeId = Session.CurrentPractice.Id;
                ItemToAdd.PracticeId = Session.CurrentPracticeEmrId;

                ItemToAdd.NodeType = GaldaRelRoutingNodeTypes.OnlineProfile;
                ItemToAdd.ChildNodes = new List<GaldaRelRoutingNode>();
                // New profiles start with NoReply on and are flagged dirty, so they count as
                // unsaved changes.
                ItemToAdd.NoReply = true;
                ItemToAdd.IsDirty = true;

                AddedNodes.Add(ItemToAdd);

                if (this.OnOnlineProfileNodeAdded != null)
                {
                    // Raised with a one-element array, because the event type is shared with
                    // multi-node actions.
                    this.OnOnlineProfileNodeAdded(AddedNodes.ToArray());
                }

                if (this.OnProfileNodeSelected != null)
                {
                    // Raised for the new profile, not for whatever was selected before, so
                    // subscribers switch to it.
                    this.OnProfileNodeSelected(AddedNodes[0]);
                }

                // The tree node is located only if the subscribers have added the new object to
                // the tree by now. When one is found, it is selected and opened for renaming;
                // otherwise nothing is selected.
                TreeNode node = m_TreeOnlineProfile.TvFindNodeByTag(ItemToAdd);
                if (node != null)
                {
                    node.TvSetSelectedNode();
                    node.BeginEdit();
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
                // Runs even after an exception: the selector's redraw and events are restored, and
                // the selector is refreshed once, after all the changes.
                m_SelectUsersGroups.Redraw = redrawSave;
                DistListEventsEnabled = beditable;
                m_SelectUsersGroups.RefreshData();
            }
        }

        private void CopyOnlineProfile_Command(object sender, EventArgs e)
        {
            // Copying is ignored when nothing is selected or the selected profile is flagged
            // deleted.
            if (m_TreeOnlineProfile.SelectedNode != null && !((GaldaRelRoutingNode)m_TreeOnlineProfile.SelectedNode.Tag).IsDeleted)
            {
                if (this.OnOnlineProfileNodeCopied != null)
                {
                    OnOnlineProfileNodeCopied((GaldaRelRoutingNode)m_TreeOnlineProfile.SelectedNode.Tag);
                }
            }
        }

        private void DeleteOnlineProfile_Command(object sender, EventArgs e)
        {
            if (m_TreeOnlineProfile.SelectedNode != null)
            {
                List<GaldaRelRoutingNode> DeletedNodes = new List<GaldaRelRoutingNode>();

                DeletedNodes.Add((GaldaRelRoutingNode)m_TreeOnlineProfile.SelectedNode.Tag);

                if (this.OnOnlineProfileNodeDeleted != null)
                {
                    this.OnOnlineProfileNodeDeleted(DeletedNodes.ToArray());
                }

                // This command never sets IsDeleted itself. MarkNodeDeleted only restyles the node
                // if a handler of OnOnlineProfileNodeDeleted has flagged the object.
                MarkNodeDeleted(m_TreeOnlineProfile.SelectedNode);

            }
        }

        private void SaveOnlineProfile_Command(object sender, EventArgs e)
        {
            this.SaveProfiles();
        }


        private void frmOnlineProfiles_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Only these three close reasons can prompt. Any other reason closes the form without
            // a warning, even with unsaved changes.
            switch (e.CloseReason)
            {
                case CloseReason.MdiFormClosing:
                case CloseReason.UserClosing:
                case CloseReason.FormOwnerClosing:
                    if (this.Dirty)
                    {
                        switch (this.WarnClosingWhileDirty())
                        {
                            case UnsavedChangesOptions.SaveAndClose:
                                // Reset before saving, so only a ShowMessage call made during the
                                // save lets the close go ahead. For example, a save that ends in
                                // showErrorMessages leaves it false, so e.Cancel becomes true and
                                // the form stays open.
                                m_CloseForm = false;
                                this.SaveProfiles();
                                    e.Cancel = m_CloseForm ? false : true;
                                    break;
                            case UnsavedChangesOptions.DiscardChangesAndClose:
                                e.Cancel = false;
                                break;
                            case UnsavedChangesOptions.RemainOpen:
                                e.Cancel = true;
                                break;
                        }
                    }
                    break;
            }
        }

        private void Close_Form(object sender, EventArgs e)
        {
            this.Close();
        }
        #endregion

        #region Processing Functions
        /// <summary>
        /// The wait cursor is restored in finally, but an exception from a save handler still goes
        /// on to the caller.
        /// </summary>
        private void SaveProfiles()
        {
            try
            {
                this.Cursor = Cursors.WaitCursor;
                if (this.OnOnlineProfileNodeSaved != null)
                {
                    this.OnOnlineProfileNodeSaved();
                }
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }
        }

        private void frmOnlineProfiles_OnProfileNodeSelected(GaldaRelRoutingNode profile)
        {
            
        }


        #endregion
        
        #region INotification Members
        public List<GaldaRelRoutingNode> AllNodes 
        { 
            set
            {
                // Skipped at design time, so the designer does not run tree code.
                if (this.DesignMode == true)
                    return;

                bool treeevents = this.TreeEventsEnabled;
                bool bEditable = this.DistListEventsEnabled;
                // Tree and selector events are switched off while nodes are added, removed and
                // reselected. Otherwise those changes would be reported back to subscribers as
                // user actions.
                this.DistListEventsEnabled = false;
                this.TreeEventsEnabled = false;
                this.m_TreeOnlineProfile.SuspendLayout();

                try
                {
                    // A null or empty list hides the editing panels and fills the area with the
                    // nothing-selected panel. The tree itself is left as it is.
                    if (value == null || value.Count == 0)
                    {
                        m_pnlRoutingRule.Visible = m_SelectUsersGroups.Visible = false;
                        m_ocxNothingSelected.Visible = true;
                        m_ocxNothingSelected.Dock = DockStyle.Fill;
                    }
                    else
                    {
                        {
                            m_pnlRoutingRule.Visible = m_SelectUsersGroups.Visible = true;
                            m_ocxNothingSelected.Visible = false;

                            foreach (GaldaRelRoutingNode item in value)
                            {
                                // Items flagged deleted get no new node. An item flagged deleted
                                // that already has a node keeps it, because it is still in the
                                // list, so it stays visible struck out.
                                if (item.IsDeleted == false)
                                    AddToTree(null, item);
                            }

                            // Root nodes whose object is no longer in the list are removed. The
                            // match is done with List.Contains, so it depends on how
                            // GaldaRelRoutingNode defines equality.
                            RemoveDeadItems(null, value);

                            // AddToTree reuses an existing node when the Ids match and does not
                            // replace its object. After a reload, a node's Tag can therefore still
                            // be the old instance, and here that is corrected for the current node
                            // only.
                            if (m_currentNode != null)
                            {
                                //reselect the item we were just editing
                                TreeNode profile = m_TreeOnlineProfile.TvFindNodeByTag(m_currentNode);

                                if (profile != null)
                                {
                                    // Tree events are off at this point, so selecting raises no
                                    // AfterSelect. That is why OnProfileNodeSelected is raised by
                                    // hand below when the Tag is replaced.
                                    profile.TvSetSelectedNode();
                                    //force a refresh here, because it's possible the tag has changed, but the 
                                    //tree hasn't noticed that yet.
                                    if (((GaldaRelRoutingNode)m_TreeOnlineProfile.SelectedNode.Tag) != m_currentNode)
                                    {
                                        m_TreeOnlineProfile.SelectedNode.Tag = m_currentNode;

                                        //This next line causes the list of observers to be refreshed using the new Tag
                                        if (this.OnProfileNodeSelected != null)
                                        {
                                            this.OnProfileNodeSelected(m_currentNode);
                                        }
                                    }

                                    // Renaming opens only for a current node that is not flagged
                                    // deleted.
                                    if (!m_currentNode.IsDeleted)
                                        profile.BeginEdit();
                                }
                            }
                        }
                    }
                }
                finally
                {
                    this.m_TreeOnlineProfile.ResumeLayout(true);
                    this.DistListEventsEnabled = bEditable;
                    // Turns tree events on whatever their earlier state was. On the first
                    // assignment this is what attaches the tree handlers.
                    this.TreeEventsEnabled = true;
                }
            }
        }

        public GaldaRelRoutingNode[] UsersAndGroups
        {
            set
            {
                // Hands the array to the selector unchanged. The selector decides what to show as
                // checked.
                m_SelectUsersGroups.Selected = value;
            }
        }

        /// <summary>
        /// This is used to recall which item was being edited after the tree is refreshed
        /// </summary>
        public GaldaRelRoutingNode CurrentNode
        {
            get { return m_currentNode; }
            set 
            { 
                m_currentNode = value;
                // The value must not be null, because its NoReply flag is read right away. Setting
                // Checked here does not raise the checkbox's Click handler.
                m_chkNoReply.Checked = m_currentNode.NoReply;
            }
        }

        /// <summary>
        /// This set item makes the current status display on the status bar.
        /// </summary>
        public string CurrentStatus 
        { 
            set
            {
                // The value must not be null. The comparison ignores case: "Ready" or "READY"
                // clears Dirty, while any other text, such as "Saving", sets it.
                m_StatusText.Text = value;

                if (value.ToUpper().CompareTo("READY") == 0)
                {
                    Dirty = false;
                }
                else
                {
                    Dirty = true;
                }
            }
        }



        public GaldaRelRoutingNode[] BreadCrumbNodes
        {
            set 
            {
                this.m_BreadCrumbNodes = value;
            }
        }

        /// <summary>
        /// This could show a "Saved!" or an error message that was set by the Validation Class
        /// </summary>
        /// <param name="msg"></param>
        public void ShowMessage(string msg)
        {
            // An empty or null message shows nothing, yet still sets m_CloseForm. So any
            // ShowMessage call during a save counts as a success when closing.
            if (!string.IsNullOrEmpty(msg))
                MessageBox.Show(msg);
            m_CloseForm = true;
        }

        public bool ShowYesNoMessage(string msg)
        {
            // Returns true only when the user picks Yes.
            return (MessageBox.Show(msg, "Verification", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes);
        }

        public void showErrorMessages(ValidationErrorsCollection errors)
        {
            // Marks the save as failed so a pending close is cancelled. A new modeless errors
            // window is opened on every call.
            m_CloseForm = false;
            ErrorsWindow = new frmValidationErrors();
            ErrorsWindow.Errors = errors;
            ErrorsWindow.Show();

        }


        #endregion
        #region TreeEvents and TreeNode Updates

        private bool TreeEventsEnabled
        {
            get { return m_TreeEvents; }
            set
            {
                // Handlers are added or removed only when the value actually changes, so repeated
                // true assignments never attach a handler twice.
                if (value != m_TreeEvents && value == true)
                {
                    this.m_TreeOnlineProfile.AfterSelect += new TreeViewEventHandler(m_TreeOnlineProfile_AfterSelect);
                    m_TreeOnlineProfile.KeyUp += new KeyEventHandler(m_TreeOnlineProfile_KeyUp);
                    this.m_TreeOnlineProfile.AfterLabelEdit += new NodeLabelEditEventHandler(m_TreeOnlineProfile_AfterLabelEdit);
                    this.m_TreeOnlineProfile.AfterExpand += new TreeViewEventHandler(m_TreeOnlineProfile_AfterExpand);
                    this.m_TreeOnlineProfile.MouseDown += new MouseEventHandler(m_TreeOnlineProfile_MouseDown);
                    this.m_TreeOnlineProfile.BeforeLabelEdit += new NodeLabelEditEventHandler(m_TreeOnlineProfile_BeforeLabelEdit);
                }
                else if (value != m_TreeEvents && value == false)
                {
                    // -= with a new delegate works because delegates compare equal by target and
                    // method, so this removes the instance added above.
                    this.m_TreeOnlineProfile.AfterSelect -= new TreeViewEventHandler(m_TreeOnlineProfile_AfterSelect);
                    this.m_TreeOnlineProfile.KeyUp -= new KeyEventHandler(m_TreeOnlineProfile_KeyUp);
                    this.m_TreeOnlineProfile.AfterLabelEdit -= new NodeLabelEditEventHandler(m_TreeOnlineProfile_AfterLabelEdit);
                    this.m_TreeOnlineProfile.AfterExpand -= new TreeViewEventHandler(m_TreeOnlineProfile_AfterExpand);
                    this.m_TreeOnlineProfile.MouseDown -= new MouseEventHandler(m_TreeOnlineProfile_MouseDown);
                    this.m_TreeOnlineProfile.BeforeLabelEdit -= new NodeLabelEditEventHandler(m_TreeOnlineProfile_BeforeLabelEdit);
                }
                m_TreeEvents = value;
            }
        }

        bool TreeRedraw
        {
            get { return m_TreeRedraw; }
            // BeginUpdate and EndUpdate are called only when the value changes: true to false
            // suspends painting, and false to true resumes it. Setting the same value again does
            // nothing.
            set
            {
                if (value != m_TreeRedraw)
                {
                    if (value == true)
                        m_TreeOnlineProfile.EndUpdate();
                    else
                        m_TreeOnlineProfile.BeginUpdate();
                }
                m_TreeRedraw = value;
            }
        }

        void m_TreeOnlineProfile_BeforeLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            // Deleted profiles cannot be renamed.
            if (((GaldaRelRoutingNode)e.Node.Tag).IsDeleted)
                e.CancelEdit = true;
        }

        void m_TreeOnlineProfile_AfterSelect(object sender, TreeViewEventArgs e)
        {
            // Selecting a struck-out node raises nothing, so subscribers keep showing the
            // previously selected profile.
            if (((GaldaRelRoutingNode)e.Node.Tag).IsDeleted)
                return;
            if (this.OnProfileNodeSelected != null)
            {
                this.OnProfileNodeSelected((GaldaRelRoutingNode)e.Node.Tag);
            }
        }

        void m_TreeOnlineProfile_KeyUp(object sender, KeyEventArgs e)
        {
            // The tree's events and redraw states are saved and turned off, so selecting the
            // previous node below raises no AfterSelect.
            bool tree = this.TreeEventsEnabled;
            TreeEventsEnabled = false;
            bool redraw = this.TreeRedraw;
            TreeRedraw = false;

            try
            {
                if (e.KeyCode == Keys.Delete && this.m_TreeOnlineProfile.SelectedNode != null)
                {
                    e.Handled = true;

                    TreeNode deletenode = this.m_TreeOnlineProfile.SelectedNode;
                    GaldaRelRoutingNode nodetodelete = (GaldaRelRoutingNode)deletenode.Tag;

                    // Unlike the delete command, this path only flags the object and restyles the
                    // node. It raises no event.
                    nodetodelete.IsDeleted = true;

                    MarkNodeDeleted(deletenode);

                    // Selection moves to the previous sibling when there is one. For the first
                    // node, selection stays on the deleted node.
                    if (deletenode.PrevNode != null)
                    {
                        this.m_TreeOnlineProfile.SelectedNode = deletenode.PrevNode;
                    }
                }
                // This sits outside the Delete check, so releasing any key in the tree marks the
                // form dirty.
                this.Dirty = true;

            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
            finally
            {
                TreeRedraw = redraw;
                TreeEventsEnabled = tree;
            }
        }

        void m_TreeOnlineProfile_AfterLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            // A null or empty label, for example after clearing the text, cancels the edit and
            // keeps the old name.
            if (String.IsNullOrEmpty(e.Label))
            {
                e.CancelEdit = true;
                return;
            }

            GaldaRelRoutingNode itemupdated = ((GaldaRelRoutingNode)e.Node.Tag);
            itemupdated.Name = e.Label;


            if (this.OnOnlineProfileNodeUpdated != null)
            {
                this.OnOnlineProfileNodeUpdated(itemupdated, null);
            }
        }

        void m_TreeOnlineProfile_MouseDown(object sender, MouseEventArgs e)
        {
            // Selects the node under the pointer before a context menu opens, so the menu's
            // Opening handler sees it. A click on empty space sets the selection to null.
            m_TreeOnlineProfile.SelectedNode = m_TreeOnlineProfile.GetNodeAt(e.Location);

            if (e.Button == MouseButtons.Left && m_TreeOnlineProfile.GetNodeAt(e.Location) == null)
            {
                m_btnAddOnlineProfile.Enabled = m_mnuActionsNewOnlineProfile.Enabled = true;
            }
        }

        void m_TreeOnlineProfile_AfterExpand(object sender, TreeViewEventArgs e)
        {
            // Expanding a node also selects it, which raises AfterSelect and so
            // OnProfileNodeSelected.
            m_TreeOnlineProfile.SelectedNode = e.Node;
        }

        void m_SelectUsersGroups_SelectionChange(object sender, EventArgs e)
        {
            // Expects the sender to be the array of changed entries, not the control. Each entry
            // is handled on its own.
            NGWebNameValuePair[] selectedObjects = sender as NGWebNameValuePair[];
            foreach (NGWebNameValuePair obj in selectedObjects)
            {
                UpdateUserOrGroup(obj);
            }
        }


        private void UpdateUserOrGroup(NGWebNameValuePair entity)
        {
            List<GaldaRelRoutingNode> UpdatedUsers = new List<GaldaRelRoutingNode>();

            // Stays a new empty object when no node is selected. Add and delete events then carry
            // a parent that is in no tree.
            GaldaRelRoutingNode branch = new GaldaRelRoutingNode();
            GaldaRelRoutingNode itemchanged = new GaldaRelRoutingNode();

            if (m_TreeOnlineProfile.SelectedNode != null)
            {
                branch = ((GaldaRelRoutingNode)m_TreeOnlineProfile.SelectedNode.Tag);
            }

            if (branch != null)
                branch.IsDirty = true;

            branch.NxPracticeId = Session.CurrentPractice.Id;

            // The entity's runtime type picks the child type. An entity that is none of these
            // three leaves NodeType at its default.
            if (entity is EMRUser)
            {
                itemchanged.NodeType = GaldaRelRoutingNodeTypes.OnlineProfileUser;
            }
            else if (entity is EMRTaskGroup)
            {
                itemchanged.NodeType = GaldaRelRoutingNodeTypes.OnlineProfileTaskGroup;
            }
            else if (entity is EMRSecurityGroup)
            {
                itemchanged.NodeType = GaldaRelRoutingNodeTypes.OnlineProfileSecurityGroup;
            }

            itemchanged.NodeObjectId = entity.Id;
            // A fresh Id is made on every call, so it cannot identify a member added earlier. The
            // entity itself is carried by NodeObjectId and Name.
            itemchanged.Id = System.Guid.NewGuid().ToString();
            itemchanged.NxPracticeId = Session.CurrentPractice.Id;
            itemchanged.IsDirty = true;

            itemchanged.Name = entity.Name;

            itemchanged.ParentId = branch.Id;

            // The entity's IsSelected flag picks the event: checked raises
            // OnOnlineProfileUserAdded, unchecked raises OnOnlineProfileUserDeleted.
            if (entity.IsSelected)
            {
                if (this.OnOnlineProfileUserAdded != null)
                {
                    this.OnOnlineProfileUserAdded(branch, itemchanged);
                }
            }
            else
            {
                if (this.OnOnlineProfileUserDeleted != null)
                {
                    this.OnOnlineProfileUserDeleted(branch, itemchanged);
                }
            }

        }

        #endregion

        #region Events Control Wrapper Functions

        public bool DistListEventsEnabled
        {
            get { return m_DistListEvents; }
            set
            {
                // Same transition-only pattern as TreeEventsEnabled, so the selection handler is
                // never attached twice.
                if (value != m_DistListEvents && value == true)
                {
                    this.m_SelectUsersGroups.SelectionChange += new EventHandler(this.m_SelectUsersGroups_SelectionChange);
                }
                else if (value != m_DistListEvents && value == false)
                {
                    this.m_SelectUsersGroups.SelectionChange -= new EventHandler(this.m_SelectUsersGroups_SelectionChange);
                }
                m_DistListEvents = value;
            }
        }

        void MarkNodeDeleted(TreeNode node)
        {
            // Restyles only nodes whose object is flagged deleted, giving them and all their
            // children a new strikeout font and red text.
            if (((GaldaRelRoutingNode)node.Tag).IsDeleted)
            {
                node.TvSetNodeFontRecursive(new Font(m_TreeOnlineProfile.Font, FontStyle.Strikeout));
                node.TvSetNodeForeColorRecursive(Color.Red);
            }
        }

        TreeNode ScanTreeNode(GaldaRelRoutingNode forItem, TreeNode parent)
        {
            //scanning for an item
            TreeNode scan = null;
            TreeNodeCollection nodes;
            // A null parent means the root level. Only that one level is scanned, not the nodes
            // below it.
            if (parent == null)
                nodes = m_TreeOnlineProfile.Nodes;
            else
                nodes = parent.Nodes;

            // Every node is cast to BranchTreeNode. The first node whose object's Id matches under
            // GuidCompare is returned, or null when none does.
            foreach (BranchTreeNode tn in nodes)
            {
                if (UtilityFunctions.GuidCompare(tn.GalraNoObject.Id, forItem.Id))
                {
                    scan = tn;
                    break;
                }
            }
            return scan;
        }

        TreeNode AddToTree(TreeNode parent, GaldaRelRoutingNode item)
        {
            TreeNode node;
            bool treeevents = this.TreeEventsEnabled;
            // Tree events are off while a node is added and restored in finally, so adding raises
            // no selection or edit events.
            this.TreeEventsEnabled = false;
            
            try
            {
                //determine if a node should be added to the tree because it's not already there
                //Parent determines which tree level to look at first
                node = ScanTreeNode(item, parent);

                //if required, create the TreeNode and add it to the collection
                if (node == null)
                {
                    // A node is created only when none with the same Id exists at that level, so
                    // assigning AllNodes again does not duplicate nodes.
                    node = new BranchTreeNode(item);

                    if (parent == null)
                        m_TreeOnlineProfile.Nodes.Add(node);
                    else
                        parent.Nodes.Add(node);
                }

                return node;
            }
            finally
            {
                this.TreeEventsEnabled = treeevents;
            }
        }

        
        /// <summary>
        /// This function will remove items that are no longer in the collection
        /// </summary>
        /// <param name="fromNode"></param>
        /// <param name="data"></param>
        private void RemoveDeadItems(BranchTreeNode fromNode, List<GaldaRelRoutingNode> data)
        {
            //if fromNode==null, then we are talking tree.nodes instead of fromNode.nodes
            bool eventsflag;
            int counter = 0;
            eventsflag = this.TreeEventsEnabled;
            this.TreeEventsEnabled = false;

            try
            {
                if (fromNode == null)
                {
                    //start of the recursive function
                    while (counter < m_TreeOnlineProfile.Nodes.Count)
                    {
                        // The counter advances only when a node is kept, because RemoveAt shifts
                        // later nodes down. For example, with [A, B, C] and B missing from the
                        // data: A is kept (counter 1), B is removed so C moves to index 1, and C
                        // is kept (counter 2), which ends the loop at a count of 2.
                        GaldaRelRoutingNode branch = ((BranchTreeNode)m_TreeOnlineProfile.Nodes[counter]).GalraNoObject;

                        //the current treenode is located
                        if (data.Contains(branch))
                        {
                            RemoveDeadItems((BranchTreeNode)m_TreeOnlineProfile.Nodes[counter], data);
                            counter++;
                        }
                        else
                        {
                            //Remove this treenode and it's children
                            m_TreeOnlineProfile.Nodes.RemoveAt(counter);
                        }

                    }
                }
            }
            finally
            {
                TreeEventsEnabled = eventsflag;
            }
        }

        private void m_mnuTree_Opening(object sender, CancelEventArgs e)
        {
            // Both menus' copy and delete items are set together, so the context menu and the
            // Actions menu always agree.
            if (m_TreeOnlineProfile.SelectedNode != null)
            {
                m_mnuCopy.Enabled = m_mnuActionsCopy.Enabled = m_mnuActionsDeleteMember.Enabled = m_mnuDeleteMember.Enabled = true;
                // The selected node's text fills any {0} placeholder in the localized copy
                // caption. For a node named North, the caption carries "North".
                m_mnuCopy.Text = m_mnuActionsCopy.Text = string.Format(m_sCopyEnabled.Value, m_TreeOnlineProfile.SelectedNode.Text);
            }
            else
            {
                m_mnuCopy.Enabled = m_mnuActionsCopy.Enabled = m_mnuActionsDeleteMember.Enabled = m_mnuDeleteMember.Enabled = false;
                m_mnuCopy.Text = m_mnuActionsCopy.Text = m_sCopyDisabled.Value;
            }
        }

        private void m_mnuActions_DropDownOpening(object sender, EventArgs e)
        {
            // Same logic as m_mnuTree_Opening, so opening either menu refreshes all four items.
            if (m_TreeOnlineProfile.SelectedNode != null)
            {
                this.m_mnuCopy.Enabled = this.m_mnuActionsCopy.Enabled = this.m_mnuActionsDeleteMember.Enabled = this.m_mnuDeleteMember.Enabled = true;
                this.m_mnuCopy.Text = this.m_mnuActionsCopy.Text = string.Format(this.m_sCopyEnabled.Value, this.m_TreeOnlineProfile.SelectedNode.Text);
            }
            else
            {
                this.m_mnuCopy.Enabled = this.m_mnuActionsCopy.Enabled = this.m_mnuActionsDeleteMember.Enabled = this.m_mnuDeleteMember.Enabled = false;
                this.m_mnuCopy.Text = this.m_mnuActionsCopy.Text = this.m_sCopyDisabled.Value;
            }
        }

        #endregion
    }
}
