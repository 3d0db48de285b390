using System;
using System.ComponentModel;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Routing tree is a user control that is solely used to display 
    /// appointment routing rules.
    /// </summary>
    internal class ocxApptRoutingTree : ocxUserControlBase
    {
        #region Semi-Private Members

        /// <summary>
        /// Data being manged by this control.
        /// </summary>
        GaldaRelRoutingTree m_Data;
        /// <summary>
        /// Color used to display deleted items.
        /// </summary>
        Color m_DeletedForeColor;
        /// <summary>
        /// Font used to indicate deleted items.
        /// </summary>
        Font m_DeletedFont;
        /// <summary>
        /// True to indicate some modification has been made.
        /// </summary>
        bool m_Dirty;
        /// <summary>
        /// List of users, for sites we use Online Identities.
        /// </summary>
        ocxSelectUsers m_ListMembers;
        /// <summary>
        /// True to indicate tree events are enabled.
        /// </summary>
        bool m_TreeEventsEnabled;
        /// <summary>
        /// Backing field for the DirtyStateChanged event.
        /// </summary>
        EventHandler m_EventDirtyStateChanged;
        /// <summary>
        /// Backing field for item change event.
        /// </summary>
        EventHandler m_EventSelectedItemChanged;

        /// <summary>
        /// Backing field for the ListItemDeleted event.
        /// </summary>
        ListItemDeletedEventHandler m_EventListItemDeleted;

        #endregion

        #region Private Members

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.TreeView m_Tree;
        private System.Windows.Forms.ImageList m_NodeImages;
        private System.Windows.Forms.ContextMenuStrip m_TreeMenu;
        private System.Windows.Forms.ToolStripMenuItem newToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem m_mnuNewRecipient;
        private System.Windows.Forms.ToolStripMenuItem m_mnuNewMsgType;
        private System.Windows.Forms.ToolStripMenuItem addToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem m_mnuAddProviders;
        private System.Windows.Forms.ToolStripMenuItem m_mnuNewLocation;
        private System.Windows.Forms.ToolStripMenuItem m_mnuAddLocationPlaceholder;
        private System.Windows.Forms.ToolStripMenuItem deleteToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem m_mnuDeleteOnlineIdentity;
        private System.Windows.Forms.ToolStripMenuItem m_mnuDeleteMsgType;
        private System.Windows.Forms.ToolStripMenuItem m_mnuDeleteLocation;
        private System.Windows.Forms.ToolStripMenuItem m_mnuRemoveListMember;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem m_mnuExpandAll;
        private System.Windows.Forms.ToolStripMenuItem m_mnuCopy;
        private System.Windows.Forms.ToolStripMenuItem m_mnuCollapseAll;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;

        /// <summary>
        /// New Recipient menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sNewRecipientText;
        /// <summary>
        /// New Appointment Type menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sNewSubCategoryText;
        /// <summary>
        /// New Location menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sNewLocationText;
        /// <summary>
        /// Disabled delete online identity menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sDeleteOnlineIdDisabled;
        /// <summary>
        /// Enabled delete online identity menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sDeleteOnlineIdEnabled;
        /// <summary>
        /// Disabled delete subcategory menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sDeleteSubCategoryDisabled;
        /// <summary>
        /// Enabled delete subcategory menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sDeleteSubCategoryEnabled;
        /// <summary>
        /// Disabled delete list member menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sDeleteListMemberDisabled;
        /// <summary>
        /// Enabled delete list member menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sDeleteListMemberEnabled;
        /// <summary>
        /// Disabled delete location menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sDeleteLocationDisabled;
        /// <summary>
        /// Enabled delete location menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sDeleteLocationEnabled;
        /// <summary>
        /// Undelete online identity menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sUndeleteOnlineIdentity;
        /// <summary>
        /// Undelete subcategory menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sUndeleteSubCategory;
        /// <summary>
        /// Undelete location menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sUndeleteLocation;
        /// <summary>
        /// Copy enabled menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sCopyEnabled;
        /// <summary>
        /// Copy disabled menu item text + its localized version.
        /// </summary>
        private LocalizableString m_sCopyDisabled;
        /// <summary>
        /// "Copy of..." text + its localized version.
        /// </summary>
        private LocalizableString m_sCopyOf;

        #endregion

        #region Private Class RoutingTreeNodeSorter

        /// <summary>
        /// Tree node that wraps one routing object, so the tree keeps a direct link from each
        /// visible node back to the data it shows.
        /// </summary>
        private class BranchTreeNode : TreeNode, IEquatable<TreeNode>
        {
            #region Public Services

            public BranchTreeNode() { }
            public BranchTreeNode(GaldaRelRoutingTreeNode obj)
            {
                this.GalraNoObject = obj;
            }

            /// <summary>
            /// Setting the wrapped object also sets the label and the icons, so the node's text and
            /// image always follow the object assigned last.
            /// </summary>
            public GaldaRelRoutingTreeNode GalraNoObject
            {
                get
                {
                    return this.m_GalraNoObject;
                }
                set
                {
                    this.m_GalraNoObject = value;
                    this.Text = m_GalraNoObject.Name;
                    // Image keys are the node type's enum name, which must match the keys added to
                    // m_NodeImages in the control's constructor; a type with no matching key gets
                    // no icon.
                    this.ImageKey = m_GalraNoObject.NodeType.ToString();
                    this.SelectedImageKey = this.ImageKey;
                    // The same key is used for the normal, selected and state images, so a node's
                    // icon does not change when it is selected.
                    this.StateImageKey = this.ImageKey;
                }
            }

            #endregion

            #region Private Members

            /// <summary>
            /// Routing object being wrapped.
            /// </summary>
            GaldaRelRoutingTreeNode m_GalraNoObject;

            #endregion

            #region IEquatable<TreeNode> Members

            /// <summary>
            /// Two nodes count as equal when both are BranchTreeNode and their routing objects
            /// share an Id, whatever their labels are, so a renamed copy still matches its source
            /// only by Id.
            /// </summary>
            bool IEquatable<TreeNode>.Equals(TreeNode other)
            {
                return
                    other is BranchTreeNode &&
                    UtilityFunctions.GuidCompare(this.m_GalraNoObject.Id, ((BranchTreeNode)other).GalraNoObject.Id);
            }

            #endregion
        }

        /// <summary>
        /// Orders tree nodes by their Name property, compared in the current culture and ignoring
        /// case.
        /// </summary>
        private class RoutingTreeNodeSorter : IComparer
        {
            public int Compare(object x, object y)
            {
                if ((x is BranchTreeNode) && (y is BranchTreeNode))
                {
                    BranchTreeNode a = (BranchTreeNode)x;
                    BranchTreeNode b = (BranchTreeNode)y;
                    return String.Compare(a.Name, b.Name, StringComparison.CurrentCultureIgnoreCase);
                }

                // Any other pair of objects is rejected rather than ordered, so this sorter can
                // only be used on a tree that holds nothing but BranchTreeNode items.
                throw new InvalidOperationException("Both arguments must be BranchTreeNode objects.");
            }
        }

        #endregion

        #region Public Events

        /// <summary>
        /// Event that is raised once this object's dirty state has 
        /// been changed.
        /// </summary>
        public event EventHandler DirtyStateChanged
        {
            add { m_EventDirtyStateChanged += value; }
            remove { m_EventDirtyStateChanged -= value; }
        }

        /// <summary>
        /// Event handler that is being raised when a list item is deleted by 
        /// the user.
        /// </summary>
        public event ListItemDeletedEventHandler ListItemDeleted
        {
            add { m_EventListItemDeleted += value; }
            remove { m_EventListItemDeleted -= value; }
        }

        /// <summary>
        /// Raised when the user has selected a new item in the tree.
        /// </summary>
        public event EventHandler SelectedItemChanged
        {
            add { m_EventSelectedItemChanged += value; }
            remove { m_EventSelectedItemChanged -= value; }
        }

        #endregion

        #region Public Services

        /// <summary>
        /// Constructor.
        /// </summary>
        public ocxApptRoutingTree()
        {
            // The designer code must run first, because the image list and the tree used below are
            // created there.
            InitializeComponent();

            // Every icon is 16 by 16 pixels; images of another size are scaled to fit this size
            // when they are added.
            m_NodeImages.ImageSize = new Size(16, 16);

            // Populate the images list, keyed by node type...
            m_NodeImages.Images.Add(GaldaRelRoutingNodeTypes.OnlineIdentity.ToString(), global::GalraNo.GaldaRel.UI.Properties.Resources.imgOnlineIdentity_16x16);
            m_NodeImages.Images.Add(GaldaRelRoutingNodeTypes.Recipient.ToString(), global::GalraNo.GaldaRel.UI.Properties.Resources.imgMail_Unopened_16x16);
            m_NodeImages.Images.Add(GaldaRelRoutingNodeTypes.PrimaryClinician.ToString(), global::GalraNo.GaldaRel.UI.Properties.Resources.imgProvider_16x16);
            m_NodeImages.Images.Add(GaldaRelRoutingNodeTypes.Location.ToString(), global::GalraNo.GaldaRel.UI.Properties.Resources.imgGlobe_32x32);
            // This is the fifth image added, at index 4; MarkNodeDeactivated sets that index
            // directly to show a deactivated entry in black and white.
            m_NodeImages.Images.Add(GaldaRelRoutingNodeTypes.OnlineIdentity.ToString(), global::GalraNo.GaldaRel.UI.Properties.Resources.imgOnlineIdentity_bw_16x16);

            // In the designer the tree handlers and the deleted-item font are not set up, so
            // nothing below runs against data that does not exist there.
            if (this.DesignMode)
                return;

            // The field is forced to false first so that the property setter sees a change and
            // attaches the tree handlers; the setter does nothing when the value is unchanged.
            m_TreeEventsEnabled = false;
            this.TreeEventsEnabled = true;
            m_DeletedForeColor = Color.Red;
            // The strikeout font is built from the tree's own font, so deleted entries keep the
            // family and size of live ones.
            m_DeletedFont = new Font(m_Tree.Font, FontStyle.Strikeout);
        }

        /// <summary>
        /// Add the location to the master list.
        /// </summary>
        void AddLocation(GaldaRelLocation location)
        {
            GaldaRelSessionGlobals globals = (GaldaRelSessionGlobals)GetService(typeof(GaldaRelSessionGlobals));
            // A location can only hang under a Recipient, either the selected node or its nearest
            // Recipient ancestor; with no such node nothing is added.
            TreeNode sel = FindAncestorOrSelf(m_Tree.SelectedNode, GaldaRelRoutingNodeTypes.Recipient);
            if (sel != null)
            {
                GaldaRelRoutingTreeNode item = new GaldaRelRoutingTreeNode();
                item.MessageCategory = MessageCategories.Appointment;
                item.Name = location.Name;
                item.NodeObjectId = location.Id;
                item.NodeType = GaldaRelRoutingNodeTypes.Location;
                item.NxPracticeId = globals.CurrentPractice.Id;
                // The new item is linked both by reference and by Id, and is added to the parent's
                // data children before the tree node is built, so that AddToTree finds it in the
                // data.
                item.Parent = ((BranchTreeNode)sel).GalraNoObject;
                item.ParentId = ((BranchTreeNode)sel).GalraNoObject.Id;
                ((BranchTreeNode)sel).GalraNoObject.ChildNodes.Add(item);

                // Recipient membership is only stored AFTER the recipient's been created.
                item.IsDirty = true;
                // Marking the control dirty raises DirtyStateChanged only if it was clean before.
                SetDirty(true);

                // AddToTree reuses an existing child node with the same Id if one is already
                // there, and otherwise creates one.
                TreeNode node = AddToTree(sel, item);
                WinFormsUtility.TvSetSelectedNode(node);
            }
        }

        /// <summary>
        /// Add one or more existing practice providers to the tree.
        /// </summary>
        public void AddProviders()
        {
            GaldaRelSessionGlobals globals = (GaldaRelSessionGlobals)GetService(typeof(GaldaRelSessionGlobals));

            // The current event state is saved and restored in the finally block, so nested calls
            // that also switch events off do not switch them back on too early.
            bool oldLock;
            oldLock = this.TreeEventsEnabled;
            this.TreeEventsEnabled = false;
            try
            {
                // The dialog is disposed when the using block ends, even if the selection loop
                // below throws.
                using (frmProviders f = ((IGaldaRelFactory)this.GaldaRelServices).CreateInstance<frmProviders>()) 
                {    
                    // Set the current practice for retrieval of providers and make the dialog
                    // a multi-select one.
                    f.PracticeId = globals.CurrentPracticeEmrId;

                    DialogResult result = WinFormsUtility.ShowFormModal(f);
                    // Any result other than OK leaves the data and the tree unchanged.
                    if (result == DialogResult.OK)
                    {
                        GaldaRelRoutingTreeNode item;
                        TreeNode node;
                        foreach (GaldaRelProvider p in f.GetSelectedItems())
                        {
                            // Check to see if the doctor is already being used...
                            node = null; 
                            // A provider already in the routing data is not added a second time;
                            // its existing node is looked up among the top-level tree nodes
                            // instead.
                            if (m_Data.FindByObjectId(p.Id, GaldaRelRoutingNodeTypes.PrimaryClinician) != null)
                            {
                                node = this.ScanTreeNode(m_Data.FindByObjectId(p.Id, GaldaRelRoutingNodeTypes.PrimaryClinician), null);
                            }
                            // A null node here means either that the provider is not in the data,
                            // or that it is in the data but has no visible top-level node, for
                            // instance because it is flagged as deleted; in both cases a new item
                            // is created.
                            if (node == null)
                            {
                                // No existing node found, so create a new one.
                                item = new GaldaRelRoutingTreeNode();
                                item.Name = p.LastName + ", " + p.FirstName;
                                item.MessageCategory = MessageCategories.Appointment;
                                item.NodeObjectId = p.Id;
                                item.NodeType = GaldaRelRoutingNodeTypes.PrimaryClinician;
                                item.NxPracticeId = globals.CurrentPractice.Id;
                                item.IsDirty = true;

                                // Add to the tree...
                                node = AddToTree(null, item);
                                m_Data.Add(item);

                                // ...select it...
                                WinFormsUtility.TvSetSelectedNode(node);
                                // With several providers chosen, each new one is selected in turn,
                                // so the last one handled ends up selected.
                                SetDirty(true);
                            }
                            else
                            {
                                // The provider was found inthe tree. It was rolledback
                                m_Tree.SelectedNode = node;
                                UpdateSelectionsInMemberList();
                                OnSelectedItemChanged();
                            }
                        }
                    }
                }
            }
            finally
            {
                this.TreeEventsEnabled = oldLock;
            }
        }

        /// <summary>
        /// Add the specified node to the tree.
        /// </summary>
        /// <param name="parent">
        /// Optional: The parent node to add to. If null a top level node is added.
        /// </param>
        /// <param name="item">
        /// New tree node to add to the tree.
        /// </param>
        /// <returns>
        /// The newly created tree node that was added.
        /// </returns>
        TreeNode AddToTree(TreeNode parent, GaldaRelRoutingTreeNode item)
        {
            // Events stay off while nodes are added, so building a branch does not raise
            // AfterSelect or label-edit handlers.
            bool oldLock = this.TreeEventsEnabled;
            this.TreeEventsEnabled = false;
            try
            {
                // An existing node with the same Id under the same parent is reused, so calling
                // this again for data already shown adds no duplicates and only adds any missing
                // children.
                TreeNode node = ScanTreeNode(item, parent);
                if (node == null)
                {
                    node = new BranchTreeNode(item);
                    // An item flagged InvalidIndex is shown greyed and struck out, with " -
                    // Deactivated" added to its label.
                    if (item.InvalidIndex)
                        MarkNodeDeactivated(node, true);

                    if (parent == null)
                        m_Tree.Nodes.Add(node);
                    else
                    {
                        parent.Nodes.Add(node);
                    }
                }
                // Sorted ascending...
                item.ChildNodes.SortByName();

                foreach (GaldaRelRoutingTreeNode child in item.ChildNodes)
                {
                    // Children flagged as deleted get no tree node, and neither do any of their
                    // descendants.
                    if (!child.IsDeleted)
                        AddToTree(node, child);
                }

                return node;
            }
            finally
            {
                this.TreeEventsEnabled = oldLock;
            }
        }

        /// <summary>
        /// Collapse all children in the tree.
        /// </summary>
        public void CollapseAll()
        {
            m_Tree.CollapseAll();
        }

        /// <summary>
        /// Create a copy of the selected node, add it to the bottom
        /// of the tree and begin to edit its text label.
        /// </summary>
        void CopySelectedItem()
        {
            // A top-level node has no tree parent, so its copy is added to the root collection of
            // m_Data; any other node's copy is added next to it, under the same routing parent.
            if (m_Tree.SelectedNode.Parent == null)
            {
                // The copy comes from the object's own Clone method; what the clone shares with
                // the source, such as child nodes or Id, is decided there.
                GaldaRelRoutingTreeNode item = (GaldaRelRoutingTreeNode)((ICloneable)this.SelectedItem).Clone();
                // The label is built from the "Copy of {0}" text, so copying "Front desk" gives
                // "Copy of Front desk".
                item.Name = string.Format(m_sCopyOf.Value, item.Name);
                m_Data.Add(item);
                // The data is sorted before the node is added, but the new tree node is still
                // appended at the end of the root nodes.
                m_Data.SortByName();

                TreeNode node = this.AddToTree(null, item);
                // Label editing starts at once so the user can rename the copy; the
                // BeforeLabelEdit handler still cancels this when the name is read-only.
                node.BeginEdit();
            }
            else
            {
                // If the node being copied is the subcategory node, just copy the contents
                // and add it below?
                GaldaRelRoutingTreeNode item = (GaldaRelRoutingTreeNode)((ICloneable)this.SelectedItem).Clone();
                item.Name = string.Format(m_sCopyOf.Value, item.Name);
                ((GaldaRelRoutingTreeNode)this.SelectedItem.Parent).ChildNodes.Add(item);
                ((GaldaRelRoutingTreeNode)this.SelectedItem.Parent).ChildNodes.SortByName();

                TreeNode node = this.AddToTree(m_Tree.SelectedNode.Parent, item);
                node.BeginEdit();
            }
            this.SetDirty(true);
        }

        /// <summary>
        /// Perform the appropriate delete on the selected node.
        /// </summary>
        void DeleteSelectedNode()
        {
            // Does nothing when no node is selected.
            if (m_Tree.SelectedNode != null && m_Tree.SelectedNode is BranchTreeNode)
            {
                GaldaRelRoutingTreeNode current = ((BranchTreeNode)m_Tree.SelectedNode).GalraNoObject;

                // Recipient, clinician, online identity and location entries are only flagged and
                // can be restored; distribution-list members are removed from the tree. Other node
                // types are ignored.
                switch (current.NodeType)
                {
                    case GaldaRelRoutingNodeTypes.Recipient:
                        this.ToggleSubCategoryDeleted();
                        break;
                    case GaldaRelRoutingNodeTypes.PrimaryClinician:
                    case GaldaRelRoutingNodeTypes.OnlineIdentity:
                        this.ToggleOnlineIdentityDeleted();
                        break;
                    case GaldaRelRoutingNodeTypes.Location:
                        this.ToggleLocationDeleted();
                        break;
                    case GaldaRelRoutingNodeTypes.SecurityGroup:
                    case GaldaRelRoutingNodeTypes.TaskGroup:
                    case GaldaRelRoutingNodeTypes.User:
                        this.RemoveListMember();
                        break;
                }
            }
        }

        /// <summary>
        /// Expand all children items in the tree.
        /// </summary>
        public void ExpandAll()
        {
            m_Tree.ExpandAll();
        }

        /// <summary>
        /// Find the an ancestor from the specified id that is one of the given
        /// SelectedItemTypes
        /// </summary>
        /// <param name="subject">Element to check relative to.</param>
        /// <param name="ofAnyType">Ancestor types that qualify.</param>
        /// <returns>applicable ancestor</returns>
        TreeNode FindAncestor(TreeNode subject, params GaldaRelRoutingNodeTypes[] ofAnyType)
        {
            // The types are copied into a list only so that Contains can be used below.
            List<GaldaRelRoutingNodeTypes> c = new List<GaldaRelRoutingNodeTypes>(ofAnyType);
            if (subject != null)
            {
                // The search starts at the parent, so the subject itself never matches; the
                // nearest matching ancestor wins.
                for (TreeNode n = subject.Parent; n != null; n = n.Parent)
                {
                    if (n is BranchTreeNode)
                    {
                        BranchTreeNode node = (BranchTreeNode)n;
                        if (c.Contains(node.GalraNoObject.NodeType))
                            return n;
                    }
                }
            }
            // Null is returned for a null subject and when no ancestor has one of the types.
            return null;
        }

        /// <summary>
        /// Find the an ancestor from the specified id that is one of the given
        /// SelectedItemTypes. Unlike, FindAncestor, If the specified subject is one
        /// of the given routing node types, it will be returned.
        /// </summary>
        /// <param name="subject">
        /// Element to check relative to.
        /// </param>
        /// <param name="ofAnyType">
        /// Ancestor types that qualify.
        /// </param>
        /// <returns>
        /// subject or applicable ancestor of subject
        /// </returns>
        TreeNode FindAncestorOrSelf(TreeNode subject, params GaldaRelRoutingNodeTypes[] ofAnyType)
        {
            List<GaldaRelRoutingNodeTypes> c = new List<GaldaRelRoutingNodeTypes>(ofAnyType);
            // The subject itself is checked first and returned if it has one of the types;
            // otherwise the search moves on to its ancestors.
            if (subject != null && (subject is BranchTreeNode))
            {
                BranchTreeNode n = (BranchTreeNode)subject;
                if (c.Contains(n.GalraNoObject.NodeType))
                    return subject;
            }
            return FindAncestor(subject, ofAnyType);
        }

        /// <summary>
        /// Determine whether a given node is deleted.
        /// </summary>
        /// <param name="node">TreeNode to check.</param>
        /// <returns>True if current state contains this element.</returns>
        bool IsNodeDeleted(TreeNode node)
        {
            // The node must be a BranchTreeNode; any other node causes an invalid cast.
            return ((BranchTreeNode)node).GalraNoObject.IsDeleted;
        }

        /// <summary>
        /// Create an appointment routing dummy node.
        /// </summary>
        void NewRecipient()
        {
            // The globals service must be available, since the practice Id is read from it.
            GaldaRelSessionGlobals globals = (GaldaRelSessionGlobals)GetService(typeof(GaldaRelSessionGlobals));

            // Create new node object...
            GaldaRelRoutingTreeNode item = new GaldaRelRoutingTreeNode();
            item.Name = m_sNewRecipientText.Value;
            item.MessageCategory = MessageCategories.Appointment;
            item.NodeObjectId = null;
            // A new recipient is stored as an OnlineIdentity node with no linked object, which
            // makes it a free-standing top-level entry.
            item.NodeType = GaldaRelRoutingNodeTypes.OnlineIdentity;
            item.NxPracticeId = globals.CurrentPractice.Id;
            item.IsDirty = true;

            // Native UI treenode equivalent...
            TreeNode node = this.AddToTree(null, item);
            m_Data.Add(item);
            WinFormsUtility.TvSetSelectedNode(node);
            this.SetDirty(true);
            // Label editing starts at once so the user can replace the default "New recipient"
            // text.
            node.BeginEdit();
        }

        /// <summary>
        /// Create a new message type (appointment subcategory) on the selected recipient.
        /// </summary>
        void NewSubCategory()
        {
            // The globals service must be available, since the practice Id is read from it.
            GaldaRelSessionGlobals globals = (GaldaRelSessionGlobals)GetService(typeof(GaldaRelSessionGlobals));

            GaldaRelRoutingTreeNode item = new GaldaRelRoutingTreeNode();
            item.Name = m_sNewSubCategoryText.Value;
            item.MessageCategory = MessageCategories.Appointment;
            item.NodeObjectId = null;
            item.NodeType = GaldaRelRoutingNodeTypes.Recipient;
            item.NxPracticeId = globals.CurrentPractice.Id;

            // The parent is the selected online identity or clinician, or the nearest one above
            // it. The cast below needs such a node; the menu item is only enabled when one of
            // those two types is itself selected.
            TreeNode parent = FindAncestorOrSelf(m_Tree.SelectedNode, GaldaRelRoutingNodeTypes.OnlineIdentity, GaldaRelRoutingNodeTypes.PrimaryClinician);
            ((BranchTreeNode)parent).GalraNoObject.ChildNodes.Add(item);
            item.ParentId = ((BranchTreeNode)parent).GalraNoObject.Id;
            item.Parent = ((BranchTreeNode)parent).GalraNoObject;

            // Message category subcategories are only stored on this object AFTER
            // the containing object has been saved.
            item.IsDirty = true;

            // The item is linked into the parent's data children before AddToTree, because
            // AddToTree also walks the item's own children.
            TreeNode node = AddToTree(parent, item);
            WinFormsUtility.TvSetSelectedNode(node);
            this.SetDirty(true);
            // Label editing starts at once so the user can replace the default "New message type"
            // text.
            node.BeginEdit();
        }

        /// <summary>
        /// Enable or disable the deleted property for this node, and make the
        /// deleted appearance visible.
        /// </summary>
        /// <param name="node">TreeNode instance to apply delete to.</param>
        /// <param name="value">True to mark node deleted.</param>
        void NodeIsDeleted(TreeNode node, bool value)
        {
            ((BranchTreeNode)node).GalraNoObject.IsDeleted = value;
            // The deleted look covers the whole subtree; only the node's own object is flagged,
            // but a deleted parent's children are drawn as deleted too.
            if (value)
            {
                // To indicate an item is deleted, draw it red...
                WinFormsUtility.TvSetNodeFontRecursive(node, m_DeletedFont);
                WinFormsUtility.TvSetNodeForeColorRecursive(node, m_DeletedForeColor);
            }
            else
            {
                // Restoring uses the tree's own font and colour, which also clears any grey or
                // strikeout set on a child by MarkNodeDeactivated.
                WinFormsUtility.TvSetNodeFontRecursive(node, m_Tree.Font);
                WinFormsUtility.TvSetNodeForeColorRecursive(node, m_Tree.ForeColor);
            }
        }

        /// <summary>
        /// Get the top-level popup menu for this view.
        /// </summary>
        public ContextMenuStrip ObjectMenu
        {
            // The same menu is always returned; the state of its items is set each time it opens.
            get
            {
                // Return the appropriate menu for the current context.
                return m_TreeMenu;
            }
        }

        /// <summary>
        /// Raise a ListItemDelete event, identifying the
        /// item that was deleted by the user
        /// </summary>
        /// <param name="node"></param>
        void OnListItemDeleted(GaldaRelRoutingTreeNode node)
        {
            // Errors thrown by handlers are swallowed, so a faulty listener cannot stop a delete
            // that has already been applied.
            if (m_EventListItemDeleted != null)
            {
                try
                {
                    m_EventListItemDeleted(this, new GaldaRelRoutingTreeNodeEventArgs(node));
                } catch {}
            }
        }

        /// <summary>
        /// Raises the SelectedItemChanged event.
        /// </summary>
        void OnSelectedItemChanged()
        {
            // Errors thrown by handlers are swallowed, so a listener cannot break tree selection.
            if (m_EventSelectedItemChanged != null)
            {
                try
                {
                    m_EventSelectedItemChanged(this, EventArgs.Empty);
                } catch {}
            }
        }

        /// <summary>
        /// Populate the location menu by extracting the locations for the 
        /// current practice.
        /// </summary>
        void PopulateLocationsMenu()
        {
            ToolStripMenuItem mi;
            // The connection is only needed while the location list is read and is closed when the
            // using block ends.
            using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
            {
                GaldaRelLocationCollection c = new GaldaRelLocationCollection(conn, Session.CurrentPractice);
                foreach (GaldaRelLocation location in c)
                {
                    // Only locations that can be used for patient scheduling are offered.
                    if (location.IsPatientSchedulable)
                    {
                        mi = new ToolStripMenuItem(location.Name);
                        mi.Tag = location;
                        mi.Visible = true;
                        mi.Enabled = true;
                        mi.Click += new System.EventHandler(LocationMenu_Click);
                        // This runs only the first time the submenu opens, when the placeholder is
                        // removed; locations added to the practice after that do not appear until
                        // the control is created again.
                        m_mnuNewLocation.DropDownItems.Add(mi);
                    }
                }
            }
        }

        /// <summary>
        /// Remove tree nodes that are no longer in our data source from the 
        /// tree. Recursively operate on child nodes until done.
        /// </summary>
        /// <param name="fromNode">where to start</param>
        void RemoveDeadItems(BranchTreeNode fromNode)
        {
            // Events stay off while nodes are removed, since removing a selected node can raise
            // AfterSelect.
            bool oldLock = this.TreeEventsEnabled;
            this.TreeEventsEnabled = false;
            try
            {
                // The index only moves forward when a node is kept; RemoveAt shifts the next node
                // into the same position, so advancing after a removal would skip it.
                int i = 0;
                // If the args are null then enumerate the top level nodes...
                if (fromNode == null)
                {
                    // A null start node means the top-level nodes are checked against m_Data
                    // itself.
                    while (i < m_Tree.Nodes.Count)
                    {
                        GaldaRelRoutingTreeNode o = ((BranchTreeNode)m_Tree.Nodes[i]).GalraNoObject;
                        if (m_Data.Contains(o))
                        {
                            RemoveDeadItems((BranchTreeNode)m_Tree.Nodes[i]);
                            i++;
                        }
                        else
                        {
                            m_Tree.Nodes.RemoveAt(i);
                        }
                    }
                }
                else
                {
                    // Otherwise, scan the node's children...
                    while (i < fromNode.Nodes.Count)
                    {
                        GaldaRelRoutingTreeNode o = ((BranchTreeNode)fromNode.Nodes[i]).GalraNoObject;
                        // A child node is kept only while its object is still among its parent
                        // object's data children; kept nodes are then checked the same way, one
                        // level down.
                        if (fromNode.GalraNoObject.ChildNodes.Contains(o))
                        {
                            RemoveDeadItems((BranchTreeNode)fromNode.Nodes[i]);
                            i++;
                        }
                        else
                        {
                            fromNode.Nodes.RemoveAt(i);
                        }
                    }
                }
            }
            finally
            {
                this.TreeEventsEnabled = oldLock;
            }
        }

        /// <summary>
        /// Update the data displayed in the view. This method should be called
        /// after updating the routing data source explicitly at the location of the 
        /// caller.
        /// </summary>
        public void RefreshData()
        {
            // In the designer there is no data to show.
            if (this.DesignMode)
                return;

            bool oldLock = this.TreeEventsEnabled;
            this.TreeEventsEnabled = false;
            // Layout is suspended so that adding many nodes does not redraw the tree after each
            // one; it is resumed in the finally block even if an add fails.
            m_Tree.SuspendLayout();
            try
            {
                // Adding comes before removing, and both match nodes by Id, so nodes that already
                // exist are reused and their expanded state is kept.
                foreach (GaldaRelRoutingTreeNode item in m_Data)
                {
                    if (!item.IsDeleted)
                        this.AddToTree(null, item);
                }

                // Remove items that aren't in the current routing data...
                RemoveDeadItems(null);
            }
            finally
            {
                m_Tree.ResumeLayout(true);
                this.TreeEventsEnabled = oldLock;
            }
        }

        /// <summary>
        /// Re-create the items for the selected node.
        /// </summary>
        public void RefreshSelectedNode()
        {
            // In the designer there is no data to show.
            if (this.DesignMode)
                return;

            bool oldLock = this.TreeEventsEnabled;
            this.TreeEventsEnabled = false;

            try
            {
                // Refresh the selected node hierarchy.
                BranchTreeNode current = (BranchTreeNode)m_Tree.SelectedNode;
                // A selected list member is replaced by its parent, so the whole member list under
                // that parent is rebuilt.
                if (current.GalraNoObject.NodeTypeIn(GaldaRelRoutingNodeTypes.SecurityGroup,
                                                     GaldaRelRoutingNodeTypes.TaskGroup,
                                                     GaldaRelRoutingNodeTypes.User))
                {
                    current = (BranchTreeNode)current.Parent;
                }

                // Remove nodes without phys id & add nodes...
                current.Nodes.Clear();
                current.GalraNoObject.ChildNodes.SortByName();
                foreach (GaldaRelRoutingTreeNode item in current.GalraNoObject.ChildNodes)
                {
                    if (!item.IsDeleted)
                    {
                        AddToTree(current, item);
                    }
                }
            }
            finally
            {
                this.TreeEventsEnabled = oldLock;
            }
        }

        /// <summary>
        /// Deletes the selected list member from the tree and notifies
        /// object that the selection has been deleted, but first converting
        /// this dialog to contain their values set to null.
        /// </summary>
        void RemoveListMember()
        {
            bool oldLock = this.TreeEventsEnabled;
            this.TreeEventsEnabled = false;
            try
            {
                // With nothing selected no member is removed, but the selected branch is still
                // refreshed below.
                if (m_Tree.SelectedNode != null)
                {
                    BranchTreeNode objectCurrent = (BranchTreeNode)m_Tree.SelectedNode;
                    // The object is flagged as deleted rather than removed from its parent's
                    // children.
                    objectCurrent.GalraNoObject.IsDeleted = true;
                    // Remove changes the selection; tree events are off here, so AfterSelect does
                    // not fire and the member list is not reloaded at this point.
                    objectCurrent.Remove();

                    // Alert the caller that the currently selected item is now deleted.
                    SetDirty(true);
                    // Listeners are told after the data and the dirty state have been updated, so
                    // they see the new state.
                    OnListItemDeleted(objectCurrent.GalraNoObject);
                }
                // With nothing selected, RefreshSelectedNode casts a null node, so this assumes
                // that removing the node left another node selected.
                RefreshSelectedNode();
            }
            finally   
            {
                this.TreeEventsEnabled = oldLock;
            }
        }

        /// <summary>
        /// Save the contents of the tree into the member data source and export 
        /// if necessary.
        /// </summary>
        public void Save()
        {
            // The connection is closed when the using block ends; if the save throws, the control
            // is left dirty.
            using (ClientDatabaseConnection con = new ClientDatabaseConnection()) 
            {    
                // Store and export the data...
                m_Data.SaveAndExport(con, Session.CurrentUser);
                // Dirty is cleared only after SaveAndExport returns without throwing.
                SetDirty(false);
            }
        }

        /// <summary>
        /// Save all rows in the current data set. This bypasses the check for
        /// for saving only if the object is dirty.
        /// </summary>
        public void SaveAll()
        {
            using (ClientDatabaseConnection con = new ClientDatabaseConnection())
            {
                // Specify all for save...
                m_Data.SetAllDirtyStatus(true);

                // Store the data...
                m_Data.SaveAndExport(con, Session.CurrentUser);
                SetDirty(false);
            }
        }

        /// <summary>
        /// Scan the collection for an existing branch node that represent
        /// the same data...
        /// </summary>
        TreeNode ScanTreeNode(GaldaRelRoutingTreeNode forItem, TreeNode parent)
        {
            // Scan the node collection for existing nodes...
            TreeNodeCollection nodes;
            // A null parent means the search covers the top-level nodes.
            if (parent == null)
                nodes = m_Tree.Nodes;
            else
                nodes = parent.Nodes;

            // Only direct children are searched, not the whole tree, so the same Id can have one
            // node under each of several parents.
            foreach (BranchTreeNode node in nodes)
            {
                if (UtilityFunctions.GuidCompare(((BranchTreeNode)node).GalraNoObject.Id, forItem.Id))
                    return node;
            }
            return null;
        }

        /// <summary>
        /// Populating this instance raises the object changed event.
        /// </summary>
        /// <param name="value">True if object is dirty.</param>
        void SetDirty(bool value)
        {
            // The event is raised only when the value actually changes, so setting dirty again on
            // an already dirty control raises nothing.
            if (m_Dirty != value)
            {
                // The field is set before the event is raised, so handlers reading IsDirty see the
                // new value.
                m_Dirty = value;

                // Raise event indicating dirty state has changed...
                if (m_EventDirtyStateChanged != null)
                {
                    try
                    {
                        m_EventDirtyStateChanged(this, EventArgs.Empty);
                    } catch {}
                }
            }
        }

        /// <summary>
        /// Set the enabled state and the appearnance of the menu item
        /// when the menu opens.
        /// </summary>
        void SetMenuItemStates()
        {
            // This is the only way in the FW to guarantee some state change
            // on the menu items....
            
            SetMenuItemStateDeleteOnlineIdentity();
            // Each item's state is worked out from the current selection alone, so the order of
            // these calls does not matter.
            SetMenuItemStateDeleteMsgType();
            SetMenuItemStateDeleteLocation();
            SetMenuItemStateRemoveListMember();

            SetMenuItemStateNewRecipient();
            SetMenuItemStateNewAppointmentType();
            SetMenuItemStateNewLocation();

            SetMenuItemStateCopy();
        }

        /// <summary>
        /// Set delete online identity menu item attributes.
        /// </summary>
        void SetMenuItemStateDeleteOnlineIdentity()
        {
            // A location or message type under a recipient counts as that recipient, so the menu
            // offers to delete or restore the enclosing recipient or clinician.
            TreeNode node = FindAncestorOrSelf(m_Tree.SelectedNode, GaldaRelRoutingNodeTypes.OnlineIdentity, GaldaRelRoutingNodeTypes.PrimaryClinician);
            if (node == null)
            {
                m_mnuDeleteOnlineIdentity.Enabled = false;
                m_mnuDeleteOnlineIdentity.Text = m_sDeleteOnlineIdDisabled.Value;
            }
            else
            {
                // The same menu item serves both to delete and to restore; its text shows which
                // one the next click will do, for the node found above.
                if (IsNodeDeleted(node))
                {
                    m_mnuDeleteOnlineIdentity.Enabled = true;
                    m_mnuDeleteOnlineIdentity.Text = String.Format(
                        m_sUndeleteOnlineIdentity.Value, node.Text);
                }
                else
                {
                    m_mnuDeleteOnlineIdentity.Enabled = true;
                    m_mnuDeleteOnlineIdentity.Text = String.Format(
                        m_sDeleteOnlineIdEnabled.Value, node.Text);
                }
            }
        }

        /// <summary>
        /// Set delete subcategory menu item attributes
        /// </summary>
        void SetMenuItemStateDeleteMsgType()
        {
            // The nearest Recipient node is used, so selecting a location under a message type
            // still targets that message type.
            TreeNode node = FindAncestorOrSelf(m_Tree.SelectedNode, GaldaRelRoutingNodeTypes.Recipient);
            if (node == null)
            {
                m_mnuDeleteMsgType.Enabled = false;
                m_mnuDeleteMsgType.Text = m_sDeleteSubCategoryDisabled.Value;
            }
            else
            {
                if (IsNodeDeleted(node))
                {
                    m_mnuDeleteMsgType.Enabled = true;
                    m_mnuDeleteMsgType.Text = String.Format(
                        m_sUndeleteSubCategory.Value, node.Text);
                }
                else
                {
                    m_mnuDeleteMsgType.Enabled = true;
                    m_mnuDeleteMsgType.Text = String.Format(
                        m_sDeleteSubCategoryEnabled.Value, node.Text);
                }
            }
        }

        /// <summary>
        /// Set delete location menu item attributes. Only enabled when location
        /// is highlighted.
        /// </summary>
        void SetMenuItemStateDeleteLocation()
        {
            // A location is only found when the location itself is selected, since no other node
            // type found here sits below a Location.
            TreeNode node = FindAncestorOrSelf(m_Tree.SelectedNode, GaldaRelRoutingNodeTypes.Location);
            if (node == null)
            {
                m_mnuDeleteLocation.Enabled = false;
                m_mnuDeleteLocation.Text = m_sDeleteLocationDisabled.Value;
            }
            else
            {
                if (IsNodeDeleted(node))
                {
                    m_mnuDeleteLocation.Enabled = true;
                    m_mnuDeleteLocation.Text = String.Format(
                        m_sUndeleteLocation.Value, node.Text);
                }
                else
                {
                    m_mnuDeleteLocation.Enabled = true;
                    m_mnuDeleteLocation.Text = String.Format(
                        m_sDeleteLocationEnabled.Value, node.Text);
                }
            }
        }

        /// <summary>
        /// Set the delete list member menu item attributes.
        /// </summary>
        void SetMenuItemStateRemoveListMember()
        {
            // The menu must include the node type in the enabled text,
            // because there are three types of list items that can be selected...
            if (m_Tree.SelectedNode == null)
            {
                m_mnuRemoveListMember.Enabled = false;
                m_mnuRemoveListMember.Text = m_sDeleteListMemberDisabled.Value;
            }
            else
            {
                // When a non-branch node is selected, the item's state is left unchanged.
                if (m_Tree.SelectedNode is BranchTreeNode)
                {
                    BranchTreeNode current = (BranchTreeNode)m_Tree.SelectedNode;
                    // Only security groups, task groups and users can be removed this way, and the
                    // menu text names the selected entry.
                    if (current.GalraNoObject.NodeTypeIn(GaldaRelRoutingNodeTypes.SecurityGroup, 
                                                                       GaldaRelRoutingNodeTypes.TaskGroup, 
                                                                       GaldaRelRoutingNodeTypes.User))
                    {
                        m_mnuRemoveListMember.Enabled = true;
                        m_mnuRemoveListMember.Text = String.Format(
                            m_sDeleteListMemberEnabled.Value, m_Tree.SelectedNode.Text);
                    }
                    else
                    {
                        m_mnuRemoveListMember.Enabled = false;
                        m_mnuRemoveListMember.Text = m_sDeleteListMemberDisabled.Value;
                    }
                }
            }
        }

        /// <summary>
        /// Set new recipient menu item attributes.
        /// </summary>
        void SetMenuItemStateNewRecipient()
        {
            // A new top-level recipient can always be added, whatever is selected.
            m_mnuNewRecipient.Enabled = true;
        }

        /// <summary>
        /// Add the state menu items...
        /// </summary>
        void SetMenuItemStateAddProviders()
        {
            m_mnuAddProviders.Enabled = true;
        }

        /// <summary>
        /// Set new appointment type(message tyep) menu items
        /// </summary>
        void SetMenuItemStateNewAppointmentType()
        {
            // With nothing selected the item is disabled; any other selected node must be a
            // BranchTreeNode for the cast below to work.
            if (m_Tree.SelectedNode == null)
            {
                m_mnuNewMsgType.Enabled = false;
            }
            else
            {
                // The menu item is on if the selected item is an online identity or 
                // primary clinician...
                GaldaRelRoutingTreeNode obj = ((BranchTreeNode)m_Tree.SelectedNode).GalraNoObject;
                if ((obj.NodeType == GaldaRelRoutingNodeTypes.OnlineIdentity) ||
                    (obj.NodeType == GaldaRelRoutingNodeTypes.PrimaryClinician))
                {
                    m_mnuNewMsgType.Enabled = true;
                }
                else
                {
                    m_mnuNewMsgType.Enabled = false;
                }
            }
        }

        /// <summary>
        /// Set new location menu item attributes. Only enabled when a message
        /// type (recipieint) is slected.
        /// </summary>
        void SetMenuItemStateNewLocation()
        {
            // With nothing selected the item is disabled; any other selected node must be a
            // BranchTreeNode for the cast below to work.
            if (m_Tree.SelectedNode == null)
            {
                m_mnuNewLocation.Enabled = false;
            }
            else
            {
                // The menu item is on if the selected item is a Recipient, since each
                // Recipient node represents a possible message type for the user...
                GaldaRelRoutingTreeNode obj = ((BranchTreeNode)m_Tree.SelectedNode).GalraNoObject;
                if (obj.NodeType == GaldaRelRoutingNodeTypes.Recipient)
                {
                    m_mnuNewLocation.Enabled = true;
                }
                else
                {
                    m_mnuNewLocation.Enabled = false;
                }
            }
        }

        /// <summary>
        /// Make copy menu item visible or not.
        /// </summary>
        void SetMenuItemStateCopy()
        {
            bool enabled = false;
            // Copy is offered only for a selected item whose name can be edited, since the copy is
            // put straight into label edit.
            if (this.SelectedItem != null)
            {
                enabled = !this.SelectedItem.IsNodeNameReadOnly;
            }
            if (enabled)
            {
                m_mnuCopy.Enabled = true;
                m_mnuCopy.Text = String.Format(m_sCopyEnabled.Value, m_Tree.SelectedNode.Text);
            }
            else
            {
                m_mnuCopy.Enabled = false;
                m_mnuCopy.Text = m_sCopyDisabled.Value;
            }
        }

        /// <summary>
        /// Toggle delete state of location in the current trfeenode.
        /// </summary>
        void ToggleLocationDeleted()
        {
            // The selected location is found and its deleted flag flipped; with no location
            // selected nothing changes and the control stays clean.
            TreeNode node = FindAncestorOrSelf(m_Tree.SelectedNode, GaldaRelRoutingNodeTypes.Location);
            if (node != null)
            {
                NodeIsDeleted(node, !IsNodeDeleted(node));
                SetDirty(true);
            }
        }

        /// <summary>
        /// Toggle delete state of online identity in the current treenode.
        /// </summary>
        void ToggleOnlineIdentityDeleted()
        {
            // The nearest online identity or clinician is found and its deleted flag flipped, so
            // pressing Delete twice deletes and then restores it.
            TreeNode node = FindAncestorOrSelf(m_Tree.SelectedNode, GaldaRelRoutingNodeTypes.OnlineIdentity, GaldaRelRoutingNodeTypes.PrimaryClinician);
            if (node != null)
            {
                NodeIsDeleted(node, !IsNodeDeleted(node));
                SetDirty(true);
            }
        }

        /// <summary>
        /// Toggle delete state of sub category(message type) in current node...
        /// </summary>
        void ToggleSubCategoryDeleted()
        {
            // The nearest message type (Recipient) is found and its deleted flag flipped, together
            // with the deleted look of its whole subtree.
            TreeNode node = FindAncestorOrSelf(m_Tree.SelectedNode, GaldaRelRoutingNodeTypes.Recipient);
            if (node != null)
            {
                NodeIsDeleted(node, !IsNodeDeleted(node));
                SetDirty(true);
            }
        }

        /// <summary>
        /// Update the tree items with the current selection state of the
        /// list member collection.
        /// </summary>
        void UpdateListMembersInTree()
        {
            bool oldLock;
            GaldaRelRoutingTreeNode current;
            GaldaRelRoutingTreeNode child = null;
            // Both event sources are switched off: changes made here to the list and the tree must
            // not start this method again or reload the member list while it is being read.
            oldLock = this.ListMembersEvents;
            bool oldLock2 = this.TreeEventsEnabled;

            this.ListMembersEvents = false;
            this.TreeEventsEnabled = false;
            try
            {
                // A node must be selected; a selected list member is replaced by its parent, whose
                // children hold the whole member list.
                current = this.SelectedItem;
                if (current.NodeTypeIn(
                    GaldaRelRoutingNodeTypes.SecurityGroup,
                    GaldaRelRoutingNodeTypes.TaskGroup,
                    GaldaRelRoutingNodeTypes.User)) {
                    current = (GaldaRelRoutingTreeNode)current.Parent;
                }
                
                // First mark all as deleted...
                foreach (GaldaRelRoutingTreeNode c in current.ChildNodes)
                {
                    // Every current list member is flagged deleted first, so any member not found
                    // in the list below stays deleted.
                    if (c.NodeTypeIn(GaldaRelRoutingNodeTypes.SecurityGroup, GaldaRelRoutingNodeTypes.TaskGroup, GaldaRelRoutingNodeTypes.User))
                    {
                        c.IsDeleted = true;
                    }
                }

                // ... then unmark any that are either new or have been removed...
                if (current.AcceptsChildNodeType(GaldaRelRoutingNodeTypes.SecurityGroup))
                {
                    foreach (EmrUserGroup group in m_ListMembers.SecurityGroups)
                    {
                        // Existing members are matched by node type and name, not by Id, so
                        // renaming a group in the list is treated as a new member.
                        child = current.FindChildNode(GaldaRelRoutingNodeTypes.SecurityGroup, group.Name);
                        if (child == null)
                        {
                            // Unselected list entries with no existing node are not added; only
                            // selected ones create a new child.
                            if (group.IsSelected)
                            {                                
                                child = new GaldaRelRoutingTreeNode();
                                child.MessageCategory = MessageCategories.Appointment;
                                child.Name = group.Name;
                                child.NodeObjectId = group.Id;
                                child.NodeType = GaldaRelRoutingNodeTypes.SecurityGroup;
                                child.NxPracticeId = Session.CurrentPractice.Id;
                                // New members are linked to current, the node that holds the
                                // member list.
                                child.Parent = current;
                                child.ParentId = current.Id; 
                                current.ChildNodes.Add(child);
                            }
                        }

                        // An existing member follows the list's selection, so ticking an entry
                        // again restores its earlier node instead of creating a second one.
                        if (child != null)
                            child.IsDeleted = !group.IsSelected;
                    }
                }

                // ... then unmark any that are either new or have been removed...
                if (current.AcceptsChildNodeType(GaldaRelRoutingNodeTypes.TaskGroup))
                {
                    foreach (EmrUserGroup group in m_ListMembers.TaskGroups)
                    {
                        // Task groups follow the same steps as security groups: match by name,
                        // create when selected, then set the deleted flag from the selection.
                        child = current.FindChildNode(GaldaRelRoutingNodeTypes.TaskGroup, group.Name);
                        if (child == null)
                        {
                            if (group.IsSelected)
                            {                                
                                child = new GaldaRelRoutingTreeNode();
                                child.MessageCategory = MessageCategories.Appointment;
                                child.Name = group.Name;
                                child.NodeObjectId = group.Id;
                                child.NodeType = GaldaRelRoutingNodeTypes.TaskGroup;
                                child.NxPracticeId = Session.CurrentPractice.Id;
                                child.Parent = current;
                                child.ParentId = current.Id; 
                                current.ChildNodes.Add(child);
                            }
                        }

                        if (child != null)
                            child.IsDeleted = !group.IsSelected;
                    }
                }

                if (current.AcceptsChildNodeType(GaldaRelRoutingNodeTypes.User))
                {
                    foreach (EmrUser user in m_ListMembers.Users)
                    {
                        child = current.FindChildNode(GaldaRelRoutingNodeTypes.User, user.Name);
                        if (child == null)
                        {
                            // Don't add to the routing if the user object is deleted.
                            if (user.IsSelected)
                            {
                                child = new GaldaRelRoutingTreeNode();
                                child.MessageCategory = MessageCategories.Appointment;
                                // A user with neither a last nor a first name is labelled with the
                                // user name; otherwise as "Last, First", which can be ", First" or
                                // "Last, " when only one is set.
                                if (String.IsNullOrEmpty(user.Person.LastName) && String.IsNullOrEmpty(user.Person.FirstName))
                                {
                                    child.Name = user.Name;
                                }
                                else
                                {
                                    child.Name = user.Person.LastName + ", " + user.Person.FirstName;
                                }
                                child.NodeObjectId = user.Id;
                                child.NodeType = GaldaRelRoutingNodeTypes.User;
                                child.NxPracticeId = Session.CurrentPractice.Id;
                                child.Parent = current;
                                child.ParentId = current.Id;
                                current.ChildNodes.Add(child);
                            }
                        }

                        if (child != null)
                            child.IsDeleted = !user.IsSelected;
                    }
                }

                // child holds the last member handled in the loops above, so only that one entry
                // is checked against the deactivated users.
                if (child != null && m_ListMembers.IsDeactivatedUser(child.NodeObjectId))
                {
                    child.InvalidIndex = true;
                }

                // The branch is rebuilt from the data, so the deleted flags set above decide which
                // member nodes are shown.
                RefreshSelectedNode();
            }
            catch (Exception ex)
            {
                bool showGUI;
                showGUI = ExceptionHandler.ShowGUI;
                // The error dialog is forced on for this error and the previous setting put back
                // afterwards, so the user sees the failure without changing the global setting.
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = showGUI;
            }
            finally
            {
                // The finally block runs after the catch, so events are turned back on even when
                // the error handler itself throws.
                this.TreeEventsEnabled = oldLock2;
                this.ListMembersEvents = oldLock;
            }
        }

        /// <summary>
        /// Update the selections in the member list associated with this tree.
        /// This method should be calle only when the node is selected--not after it's been changed
        /// otherwise the selections won't change.
        /// </summary>
        void UpdateSelectionsInMemberList()
        {
            bool oldLock;
            GaldaRelRoutingTreeNode current;
            oldLock = this.ListMembersEvents;
            bool oldLock2 = this.TreeEventsEnabled;

            this.ListMembersEvents = false;
            this.TreeEventsEnabled = false;
            try
            {
                // Determine if the current node represents a generic list
                // type requiring selection features on the dialog(i.e., security
                // group, task group, user(s)).
                m_ListMembers.Redraw = false;
                m_ListMembers.ClearAll();
                // For a selected list member the parent's members are loaded, for a location its
                // own members are loaded, and for any other type the list is left empty.
                switch (this.SelectedItem.NodeType)
                {
                    case GaldaRelRoutingNodeTypes.SecurityGroup:
                    case GaldaRelRoutingNodeTypes.TaskGroup:
                    case GaldaRelRoutingNodeTypes.User:
                        current = (GaldaRelRoutingTreeNode)SelectedItem.Parent;
                        break;
                   case GaldaRelRoutingNodeTypes.Location:
                        current = this.SelectedItem;
                        break;
                    default:
                        current = null;
                        break;
                }
                if (current != null)
                {
                    bool updateList = false;
                    // Each active member is added to the list if it is missing and then selected;
                    // deleted members are skipped, so they show as unselected.
                    foreach (GaldaRelRoutingTreeNode c in current.ChildNodes)
                    {
                        if (!c.IsDeleted)
                        {
                            if (c.NodeType == GaldaRelRoutingNodeTypes.SecurityGroup)
                            {
                                EmrUserGroup g = new EmrUserGroup();
                                g.GroupType = EmrUserGroupTypes.SecurityGroup;
                                g.Id = c.NodeObjectId;
                                g.Name = c.Name;
                                g.IsSelected = true;
                                // Contains relies on how EmrUserGroup compares for equality; when
                                // it does not match an existing entry, a duplicate is added.
                                if (!m_ListMembers.SecurityGroups.Contains(g))
                                {
                                    m_ListMembers.SecurityGroups.Add(g);
                                    updateList = true;
                                }
                                m_ListMembers.SelectSecurityGroup(c.NodeObjectId);
                            }
                            else if (c.NodeType == GaldaRelRoutingNodeTypes.TaskGroup)
                            {
                                EmrUserGroup g = new EmrUserGroup();
                                g.GroupType = EmrUserGroupTypes.TaskGroup;
                                g.Id = c.NodeObjectId;
                                g.Name = c.Name;
                                g.IsSelected = true;
                                if (!m_ListMembers.TaskGroups.Contains(g))
                                {
                                    m_ListMembers.TaskGroups.Add(g);
                                    updateList = true;
                                }
                                m_ListMembers.SelectTaskGroup(c.NodeObjectId);
                            }
                            else if (c.NodeType == GaldaRelRoutingNodeTypes.User)
                            {
                                EmrUser u = new EmrUser();
                                u.Name = c.Name;
                                u.Id = c.NodeObjectId;
                                u.IsSelected = true;
                                if (!m_ListMembers.Users.Contains(u))
                                {
                                    m_ListMembers.Users.Add(u);
                                    updateList = true;
                                }
                                m_ListMembers.SelectUser(c.NodeObjectId);
                            }
                        }
                        // The deactivated flag is passed on for deleted members as well as active
                        // ones.
                        if (c.InvalidIndex)
                        {
                            m_ListMembers.AddDeactivatedUser(c.NodeObjectId);
                        }
                    }
                    // The list is refreshed only when entries were added, since selecting existing
                    // entries needs no reload.
                    if (updateList)
                    {
                        m_ListMembers.RefreshData();
                    }
                }
            }
            finally
            {
                // The previous event states are put back rather than set to true, so a caller that
                // had them off keeps them off.
                m_ListMembers.Redraw = true;
                this.ListMembersEvents = oldLock;
                this.TreeEventsEnabled = oldLock2;
            }
        }

        #endregion

        #region Private Members

        /// <summary>
        /// Ensure that the data set has no categories besides
        /// appointment since this view only manages appointment
        /// routes...
        /// </summary>
        void ValidateDataSet(IEnumerable<GaldaRelRoutingNode> data)
        {
            // Walks the whole hierarchy and throws on the first node of another category, before
            // any of the data is used.
            foreach (GaldaRelRoutingTreeNode node in data)
            {
                if (node.MessageCategory != MessageCategories.Appointment)
                {
                    throw new ArgumentException("Data must represent appointment routing rules.");
                }
                // Each node's children are checked through the same method, so every level must be
                // appointment routing.
                ValidateDataSet(node.ChildNodes);
            }
        }

        /// <summary>
        /// Shows a node as deactivated; a null node is ignored.
        /// </summary>
        void MarkNodeDeactivated(TreeNode node, bool updateNodeText)
        {
            if (node == null) return;

            node.NodeFont = new Font(m_Tree.Font, FontStyle.Strikeout);
            node.ForeColor = Color.Gray;
            // Index 4 is the fifth image added in the constructor; the image is set by index, so
            // the key-based images set by BranchTreeNode are no longer used for this node.
            node.SelectedImageIndex = node.ImageIndex = 4;

            // The suffix is added every time this is called with true, so calling it twice on a
            // node adds it twice.
            if (updateNodeText)
                node.Text += " - Deactivated";
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Get or set the data being managed by this view. The object will solely
        /// work with appointment data.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public GaldaRelRoutingTree Data
        {
            // The tree object is returned as is, so changes made through it appear in the view
            // only after RefreshData.
            get
            {
                return m_Data;
            }
            set
            {
                // Validate the data set...
                ValidateDataSet(value);
                m_Data = value;
                // The field is set directly, so loading new data marks the control clean without
                // raising DirtyStateChanged.
                m_Dirty = false;
                if (this.DesignMode)
                    return;

                // Populate the tree with data and refresh..
                RefreshData();
                // A new data set always starts fully collapsed.
                CollapseAll();
            }
        }
        
        /// <summary>
        /// Get whether data has been updated and is in need of saving...
        /// </summary>
        public bool IsDirty
        {
            get
            {
                return m_Dirty;
            }
            set
            {
                // Setting this does not raise DirtyStateChanged; only SetDirty does.
                m_Dirty = value;
            }
        }

        /// <summary>
        /// Get or set the list member selection control that has selectable
        /// users...
        /// </summary>
        public ocxSelectUsers ListMembers
        {
            get
            {
                return m_ListMembers;
            }
            set
            {
                // support making the control renter design mode and removing its member
                if (!this.DesignMode)
                {
                    this.ListMembersEvents = false;
                }
                m_ListMembers = value;
                if (!this.DesignMode)
                {
                    // Switching events on attaches the handler to the new list; with a null list
                    // nothing is attached.
                    this.ListMembersEvents = true;
                }
            }
        }

        /// <summary>
        /// Get or set the routing node of the selected tree item.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public GaldaRelRoutingTreeNode SelectedItem
        {
            get
            {
                if (m_Tree.SelectedNode == null)
                    return null;

                return ((BranchTreeNode)m_Tree.SelectedNode).GalraNoObject;
            }
            set
            {
                if (this.DesignMode)
                    return;

                bool oldLock = this.TreeEventsEnabled;
                this.TreeEventsEnabled = false;
                try
                {
                    // Every node at every depth is checked and the first one with a matching Id is
                    // selected; with no match the selection is left unchanged.
                    foreach (TreeNode node in WinFormsUtility.TvGetFlatNodeList(m_Tree))
                    {
                        if (node is BranchTreeNode)
                        {
                            BranchTreeNode branch = (BranchTreeNode)node;
                            if (UtilityFunctions.GuidCompare(branch.GalraNoObject.Id, value.Id))
                            {
                                WinFormsUtility.TvSetSelectedNode(node);
                                break;
                            }
                        }
                    }
                }
                finally
                {
                    this.TreeEventsEnabled = oldLock;
                }
            }
        }

        private bool m_ListMembersEvents;
        /// <summary>
        /// Turns the SelectionChange handler on the member list on or off; it is attached only when
        /// the value changes, so it is never attached twice.
        /// </summary>
        private bool ListMembersEvents
        {
            get
            {
                return m_ListMembersEvents;
            }
            set
            {
                if (m_ListMembersEvents != value)
                {
                    m_ListMembersEvents = value;
                    // The handler is attached only when a list control is set.
                    if (m_ListMembersEvents && this.m_ListMembers != null)
                    {
                        // hook up the event
                        m_ListMembers.SelectionChange += new EventHandler(m_ListMembers_SelectionChange);
                    }
                    else if (this.m_ListMembers != null)
                    {
                        // unhook the event
                        m_ListMembers.SelectionChange -= new EventHandler(m_ListMembers_SelectionChange);
                    }
                }
            }
        }

        private void m_mnuCopy_Click(object sender, EventArgs e)
        {
            CopySelectedItem();
        }

        private void m_ListMembers_SelectionChange(object sender, EventArgs e)
        {
            // update the items in the tree 
            this.UpdateListMembersInTree();
            SetDirty(true);
        }

        private void m_mnuAddProviders_Click(object sender, EventArgs e)
        {
            AddProviders();
        }

        private void m_mnuDeleteLocation_Click(object sender, EventArgs e)
        {
            ToggleLocationDeleted();
        }

        private void m_mnuDeleteOnlineIdentity_Click(object sender, EventArgs e)
        {
            ToggleOnlineIdentityDeleted();
        }

        private void m_mnuExpandAll_Click(object sender, EventArgs e)
        {
            this.ExpandAll();
        }

        private void m_mnuNewRecipient_Click(object sender, EventArgs e)
        {
            NewRecipient();
        }

        private void m_mnuNewMsgType_Click(object sender, EventArgs e)
        {
            NewSubCategory();
        }

        private void m_mnuDeleteMsgType_Click(object sender, EventArgs e)
        {
            ToggleSubCategoryDeleted();
        }

        private void m_mnuRemoveListMember_Click(object sender, EventArgs e)
        {
            RemoveListMember();
        }

        #endregion

        #region TreeView Events

        /// <summary>
        /// Enable or disable all events--for internal db updates this should be set to false.
        /// </summary>
        private bool TreeEventsEnabled
        {
            get
            {
                return m_TreeEventsEnabled;
            }
            set
            {
                // The handlers are attached only when the value changes, so the same handler is
                // never attached twice, and setting false twice is harmless.
                if (value != m_TreeEventsEnabled)
                {
                    // In the designer the value is not even stored, so the handlers stay detached.
                    if (this.DesignMode)
                        return;

                    m_TreeEventsEnabled = value;
                    if (m_TreeEventsEnabled)
                    {
                        // Only these three handlers depend on this flag; the mouse and key
                        // handlers are attached once in InitializeComponent and always run.
                        m_Tree.AfterLabelEdit += new NodeLabelEditEventHandler(m_Tree_AfterLabelEdit);
                        m_Tree.AfterSelect += new TreeViewEventHandler(m_Tree_AfterSelect);
                        m_Tree.BeforeLabelEdit += new NodeLabelEditEventHandler(m_Tree_BeforeLabelEdit);
                    }
                    else
                    {
                        m_Tree.AfterLabelEdit -= new NodeLabelEditEventHandler(m_Tree_AfterLabelEdit);
                        m_Tree.AfterSelect -= new TreeViewEventHandler(m_Tree_AfterSelect);
                        m_Tree.BeforeLabelEdit -= new NodeLabelEditEventHandler(m_Tree_BeforeLabelEdit);
                    }
                }
            }
        }
        private void m_Tree_AfterSelect(object sender, TreeViewEventArgs e)
        {
            // The member list is reloaded before listeners are told, so they see it already
            // matching the new selection.
            UpdateSelectionsInMemberList();
            OnSelectedItemChanged();
        }
        private void m_Tree_MouseDown(object sender, MouseEventArgs e)
        {
            // A right-click selects the node under the pointer, so the context menu acts on that
            // node; on empty space the selection is cleared.
            if (e.Button == MouseButtons.Right)
            {
                m_Tree.SelectedNode = m_Tree.GetNodeAt(e.Location);
            }
        }
        private void m_TreeMenu_Opening(object sender, CancelEventArgs e)
        {
            // The menu items are updated just before the menu is shown, so they always match the
            // current selection.
            this.SetMenuItemStates();
        }
        private void m_Tree_BeforeLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            // A node must be selected for this handler to work; read-only names are never edited.
            e.CancelEdit = this.SelectedItem.IsNodeNameReadOnly;
        }
        private void m_Tree_AfterLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            // The label is null when the edit is cancelled or the text is unchanged; both null and
            // empty labels are ignored, so a node can never be left without a name.
            if ((e.Node is BranchTreeNode) && (!String.IsNullOrEmpty(e.Label)))
            {
                ((BranchTreeNode)e.Node).GalraNoObject.Name = e.Label;
                this.SetDirty(true);
            }
        }

        private void m_mnuNewLocation_DropDownOpening(object sender, EventArgs e)
        {
            // If the placeholder is still there, remove it and populate the
            // rest of the items...
            if (m_mnuNewLocation.DropDownItems.Contains(m_mnuAddLocationPlaceholder))
            {
                m_mnuNewLocation.DropDownItems.Remove(m_mnuAddLocationPlaceholder);
                PopulateLocationsMenu();
            }
        }

        private void LocationMenu_Click(object sender, EventArgs e)
        {
            // The location is read from the Tag stored when the menu item was created.
            ToolStripMenuItem src = (ToolStripMenuItem)sender;
            AddLocation((GaldaRelLocation)src.Tag);
        }

        private void m_mnuCollapseAll_Click(object sender, EventArgs e)
        {
            this.CollapseAll();
        }

        private void m_Tree_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Delete)
            {
                // The key is marked handled before the delete so that the tree does not process it
                // further.
                e.Handled = true;
                DeleteSelectedNode();
            }
        }
        #endregion

        #region Windows Form Designer generated code

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // Only components in the container are disposed; the deleted-item font made in the
            // constructor is not in it.
            if(disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.m_NodeImages = new System.Windows.Forms.ImageList(this.components);
            this.m_Tree = new System.Windows.Forms.TreeView();
            this.m_TreeMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.newToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuNewRecipient = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuNewMsgType = new System.Windows.Forms.ToolStripMenuItem();
            this.addToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddProviders = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuNewLocation = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddLocationPlaceholder = new System.Windows.Forms.ToolStripMenuItem();
            this.deleteToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuDeleteOnlineIdentity = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuDeleteMsgType = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuDeleteLocation = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
            this.m_mnuRemoveListMember = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuCopy = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.m_mnuExpandAll = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuCollapseAll = new System.Windows.Forms.ToolStripMenuItem();
            this.m_sNewRecipientText = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sNewSubCategoryText = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteOnlineIdDisabled = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteOnlineIdEnabled = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteSubCategoryDisabled = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteSubCategoryEnabled = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteListMemberDisabled = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteListMemberEnabled = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteLocationDisabled = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sDeleteLocationEnabled = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sUndeleteOnlineIdentity = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sUndeleteSubCategory = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sUndeleteLocation = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sNewLocationText = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sCopyEnabled = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sCopyDisabled = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_sCopyOf = new GalraNo.GaldaRel.UI.LocalizableString();
            this.m_TreeMenu.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // m_Tree
            // 
            this.m_Tree.ContextMenuStrip = this.m_TreeMenu;
            this.m_Tree.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_Tree.Font = new System.Drawing.Font("Arial", 9F);
            this.m_Tree.HideSelection = false;
            this.m_Tree.ImageIndex = 0;
            this.m_Tree.ImageList = this.m_NodeImages;
            this.m_Tree.LabelEdit = true;
            this.m_Tree.Location = new System.Drawing.Point(0, 0);
            this.m_Tree.Margin = new System.Windows.Forms.Padding(2);
            this.m_Tree.Name = "m_Tree";
            this.m_Tree.SelectedImageIndex = 0;
            this.m_Tree.Size = new System.Drawing.Size(417, 446);
            this.m_Tree.TabIndex = 0;
            this.m_Tree.MouseDown += new System.Windows.Forms.MouseEventHandler(this.m_Tree_MouseDown);
            this.m_Tree.KeyDown += new System.Windows.Forms.KeyEventHandler(this.m_Tree_KeyDown);
            // 
            // m_TreeMenu
            // 
            this.m_TreeMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.newToolStripMenuItem,
            this.addToolStripMenuItem,
            this.deleteToolStripMenuItem,
            this.toolStripMenuItem1,
            this.m_mnuRemoveListMember,
            this.m_mnuCopy,
            this.toolStripSeparator1,
            this.m_mnuExpandAll,
            this.m_mnuCollapseAll});
            this.m_TreeMenu.Name = "contextMenuStrip1";
            this.m_TreeMenu.Size = new System.Drawing.Size(249, 192);
            this.m_TreeMenu.Opening += new System.ComponentModel.CancelEventHandler(this.m_TreeMenu_Opening);
            this.m_TreeMenu.MouseDown += new System.Windows.Forms.MouseEventHandler(this.m_Tree_MouseDown);
            // 
            // newToolStripMenuItem
            // 
            this.newToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuNewRecipient,
            this.m_mnuNewMsgType});
            this.newToolStripMenuItem.Name = "newToolStripMenuItem";
            this.newToolStripMenuItem.Size = new System.Drawing.Size(248, 22);
            this.newToolStripMenuItem.Text = "New";
            // 
            // m_mnuNewRecipient
            // 
            this.m_mnuNewRecipient.Name = "m_mnuNewRecipient";
            this.m_mnuNewRecipient.Size = new System.Drawing.Size(176, 22);
            this.m_mnuNewRecipient.Text = "New recipient";
            this.m_mnuNewRecipient.Click += new System.EventHandler(this.m_mnuNewRecipient_Click);
            // 
            // m_mnuNewMsgType
            // 
            this.m_mnuNewMsgType.Name = "m_mnuNewMsgType";
            this.m_mnuNewMsgType.Size = new System.Drawing.Size(176, 22);
            this.m_mnuNewMsgType.Text = "New message type";
            this.m_mnuNewMsgType.Click += new System.EventHandler(this.m_mnuNewMsgType_Click);
            // 
            // addToolStripMenuItem
            // 
            this.addToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuAddProviders,
            this.m_mnuNewLocation});
            this.addToolStripMenuItem.Name = "addToolStripMenuItem";
            this.addToolStripMenuItem.Size = new System.Drawing.Size(248, 22);
            this.addToolStripMenuItem.Text = "Add";
            // 
            // m_mnuAddProviders
            // 
            this.m_mnuAddProviders.Name = "m_mnuAddProviders";
            this.m_mnuAddProviders.Size = new System.Drawing.Size(160, 22);
            this.m_mnuAddProviders.Text = "Add provider(s)";
            this.m_mnuAddProviders.Click += new System.EventHandler(this.m_mnuAddProviders_Click);
            // 
            // m_mnuNewLocation
            // 
            this.m_mnuNewLocation.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuAddLocationPlaceholder});
            this.m_mnuNewLocation.Name = "m_mnuNewLocation";
            this.m_mnuNewLocation.Size = new System.Drawing.Size(160, 22);
            this.m_mnuNewLocation.Text = "Add location";
            this.m_mnuNewLocation.DropDownOpening += new System.EventHandler(this.m_mnuNewLocation_DropDownOpening);
            // 
            // m_mnuAddLocationPlaceholder
            // 
            this.m_mnuAddLocationPlaceholder.Name = "m_mnuAddLocationPlaceholder";
            this.m_mnuAddLocationPlaceholder.Size = new System.Drawing.Size(144, 22);
            this.m_mnuAddLocationPlaceholder.Text = "Add location";
            // 
            // deleteToolStripMenuItem
            // 
            this.deleteToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuDeleteOnlineIdentity,
            this.m_mnuDeleteMsgType,
            this.m_mnuDeleteLocation});
            this.deleteToolStripMenuItem.Name = "deleteToolStripMenuItem";
            this.deleteToolStripMenuItem.Size = new System.Drawing.Size(248, 22);
            this.deleteToolStripMenuItem.Text = "Delete";
            // 
            // m_mnuDeleteOnlineIdentity
            // 
            this.m_mnuDeleteOnlineIdentity.Name = "m_mnuDeleteOnlineIdentity";
            this.m_mnuDeleteOnlineIdentity.Size = new System.Drawing.Size(152, 22);
            this.m_mnuDeleteOnlineIdentity.Text = "Delete \"{0}\"";
            this.m_mnuDeleteOnlineIdentity.Click += new System.EventHandler(this.m_mnuDeleteOnlineIdentity_Click);
            // 
            // m_mnuDeleteMsgType
            // 
            this.m_mnuDeleteMsgType.Name = "m_mnuDeleteMsgType";
            this.m_mnuDeleteMsgType.Size = new System.Drawing.Size(152, 22);
            this.m_mnuDeleteMsgType.Text = "Delete \"{0}\"";
            this.m_mnuDeleteMsgType.Click += new System.EventHandler(this.m_mnuDeleteMsgType_Click);
            // 
            // m_mnuDeleteLocation
            // 
            this.m_mnuDeleteLocation.Name = "m_mnuDeleteLocation";
            this.m_mnuDeleteLocation.Size = new System.Drawing.Size(152, 22);
            this.m_mnuDeleteLocation.Text = "Delete \"{0}\"";
            this.m_mnuDeleteLocation.Click += new System.EventHandler(this.m_mnuDeleteLocation_Click);
            // 
            // toolStripMenuItem1
            // 
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            this.toolStripMenuItem1.Size = new System.Drawing.Size(245, 6);
            // 
            // m_mnuRemoveListMember
            // 
            this.m_mnuRemoveListMember.Name = "m_mnuRemoveListMember";
            this.m_mnuRemoveListMember.Size = new System.Drawing.Size(248, 22);
            this.m_mnuRemoveListMember.Text = "Remove \"{0}\" from distribution list";
            this.m_mnuRemoveListMember.Click += new System.EventHandler(this.m_mnuRemoveListMember_Click);
            // 
            // m_mnuCopy
            // 
            this.m_mnuCopy.Name = "m_mnuCopy";
            this.m_mnuCopy.Size = new System.Drawing.Size(248, 22);
            this.m_mnuCopy.Text = "Copy \"{0}\"";
            this.m_mnuCopy.Click += new System.EventHandler(this.m_mnuCopy_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(245, 6);
            // 
            // m_mnuExpandAll
            // 
            this.m_mnuExpandAll.Name = "m_mnuExpandAll";
            this.m_mnuExpandAll.Size = new System.Drawing.Size(248, 22);
            this.m_mnuExpandAll.Text = "Expand All";
            this.m_mnuExpandAll.Click += new System.EventHandler(this.m_mnuExpandAll_Click);
            // 
            // m_mnuCollapseAll
            // 
            this.m_mnuCollapseAll.Name = "m_mnuCollapseAll";
            this.m_mnuCollapseAll.Size = new System.Drawing.Size(248, 22);
            this.m_mnuCollapseAll.Text = "Collapse All";
            this.m_mnuCollapseAll.Click += new System.EventHandler(this.m_mnuCollapseAll_Click);
            // 
            // m_NodeImages
            // 
            this.m_NodeImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.m_NodeImages.ImageSize = new System.Drawing.Size(16, 16);
            this.m_NodeImages.TransparentColor = System.Drawing.Color.Magenta;
            // 
            // m_sNewRecipientText
            // 
            this.m_sNewRecipientText.Description = null;
            this.m_sNewRecipientText.Value = "New recipient";
            // 
            // m_sNewSubCategoryText
            // 
            this.m_sNewSubCategoryText.Description = null;
            this.m_sNewSubCategoryText.Value = "New message type";
            // 
            // m_sDeleteOnlineIdDisabled
            // 
            this.m_sDeleteOnlineIdDisabled.Description = null;
            this.m_sDeleteOnlineIdDisabled.Value = "Delete recipient";
            // 
            // m_sDeleteOnlineIdEnabled
            // 
            this.m_sDeleteOnlineIdEnabled.Description = null;
            this.m_sDeleteOnlineIdEnabled.Value = "Delete \"{0}\"";
            // 
            // m_sDeleteSubCategoryDisabled
            // 
            this.m_sDeleteSubCategoryDisabled.Description = null;
            this.m_sDeleteSubCategoryDisabled.Value = "Delete appointment type";
            // 
            // m_sDeleteSubCategoryEnabled
            // 
            this.m_sDeleteSubCategoryEnabled.Description = null;
            this.m_sDeleteSubCategoryEnabled.Value = "Delete \"{0}\"";
            // 
            // m_sDeleteListMemberDisabled
            // 
            this.m_sDeleteListMemberDisabled.Description = null;
            this.m_sDeleteListMemberDisabled.Value = "Remove list member";
            // 
            // m_sDeleteListMemberEnabled
            // 
            this.m_sDeleteListMemberEnabled.Description = null;
            this.m_sDeleteListMemberEnabled.Value = "Remove \"{0}\" from distribution list";
            // 
            // m_sDeleteLocationDisabled
            // 
            this.m_sDeleteLocationDisabled.Description = null;
            this.m_sDeleteLocationDisabled.Value = "Delete location";
            // 
            // m_sDeleteLocationEnabled
            // 
            this.m_sDeleteLocationEnabled.Description = null;
            this.m_sDeleteLocationEnabled.Value = "Delete \"{0}\"";
            // 
            // m_sUndeleteOnlineIdentity
            // 
            this.m_sUndeleteOnlineIdentity.Description = null;
            this.m_sUndeleteOnlineIdentity.Value = "Undelete \"{0}\"";
            // 
            // m_sUndeleteSubCategory
            // 
            this.m_sUndeleteSubCategory.Description = null;
            this.m_sUndeleteSubCategory.Value = "Undelete \"{0}\"";
            // 
            // m_sUndeleteLocation
            // 
            this.m_sUndeleteLocation.Description = null;
            this.m_sUndeleteLocation.Value = "Undelete \"{0}\"";
            // 
            // m_sNewLocationText
            // 
            this.m_sNewLocationText.Description = null;
            this.m_sNewLocationText.Value = "New location";
            // 
            // m_sCopyEnabled
            // 
            this.m_sCopyEnabled.Description = null;
            this.m_sCopyEnabled.Value = "Copy \"{0}\"";
            // 
            // m_sCopyDisabled
            // 
            this.m_sCopyDisabled.Description = null;
            this.m_sCopyDisabled.Value = "Copy";
            // 
            // m_sCopyOf
            // 
            this.m_sCopyOf.Description = null;
            this.m_sCopyOf.Value = "Copy of {0}";
            // 
            // ocxApptRoutingTree
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_Tree);
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "ocxApptRoutingTree";
            this.Size = new System.Drawing.Size(417, 446);
            this.m_TreeMenu.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
