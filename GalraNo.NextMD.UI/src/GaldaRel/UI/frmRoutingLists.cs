/*
 * Lets the user edit message routing for one practice and message category as a three-level tree:
 * subcategories, then the recipient identities under each, then the users and groups routed to
 * each recipient. A user picker in the right panel edits the members of the selected recipient.
 * OnLoad fetches a RoutingListsDataModel and builds the tree from it. Most later actions (select,
 * rename, create, copy, delete) change the model and the tree together, and many then call
 * SyncWithModel to restyle deleted nodes and choose between the picker and an instructions panel.
 * Programmatic tree or picker changes avoid re-entering handlers by turning TreeEventsEnabled and
 * DistListEventsEnabled off and restoring them in finally blocks, while IsDirty drives the save
 * commands and the close prompt.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using GalraNo.Grid;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using System.Linq;
using GalraNo.GaldaRel.UI.Properties;
using GalraNo.GaldaRel.ComInterop;

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// A form for viewing and editing message routing policy.
	/// </summary>
	internal partial class frmRoutingLists : FormBase
	{
		/// <summary>
		/// Describes the states that are possible for an instance of this form.
		/// </summary>
		enum States {
			/// <summary>
			/// Build the tree, user list and groups.
			/// </summary>
			Populating,
			/// <summary>
			/// Allow the user to modify the Routing Policy
			/// </summary>
			Ready
		};

		/// <summary>
		/// Stored in the Tag of every node the form creates. Lookups cast the Tag to this type and
		/// read DataItem, which holds a subcategory, a recipient identity, or a routing list
		/// member.
		/// </summary>
		class TreeNodeData
		{
			private object m_DataItem;

			/// <summary>
			/// Parameterless constructor.
			/// </summary>
			public TreeNodeData()
			{
			}

			/// <summary>
			/// Initialize with the given data item.
			/// </summary>
			/// <param name="dataItem">A <see cref="object"/> that describes the data this tree node will represent.
			/// </param>
			/// <example>Valid parameters include a <see cref="MsgSubCategory"/>, <see cref="OnlineIdentity"/>, <see cref="EmrUserGroup"/>,
			/// and <see cref="EmrUser"/>.</example>
			public TreeNodeData(object dataItem)
			{
				// The item is stored by reference, so FindTreeNodeByDataItem can later find the
				// node by identity with the same object.
				m_DataItem = dataItem;
			}

			/// <summary>
			/// The data item the tree node represents.
			/// </summary>
			public object DataItem
			{
				get { return m_DataItem; }
				set { m_DataItem = value; }
			}
		}

		/// <summary>
		/// Sorts sibling nodes by label in the current culture, ignoring case. The constructor sets
		/// it as the tree's sorter, and it is used when the tree sorts, for example by the Sort
		/// call after a member node is added.
		/// </summary>
		private class TreeSortComparison : System.Collections.IComparer
		{
			#region IComparer Members

			/// <summary>
			/// The tree passes its own nodes, so both arguments are cast straight to TreeNode. For
			/// example, "labs" and "Labs" compare as 0, and "Alpha" sorts before "beta".
			/// </summary>
			public int Compare(object x, object y)
			{
				System.Windows.Forms.TreeNode tx, ty;

				tx = (System.Windows.Forms.TreeNode)x;
				ty = (System.Windows.Forms.TreeNode)y;

				return string.Compare(tx.Text, ty.Text, StringComparison.CurrentCultureIgnoreCase);
			}

			#endregion
		}

		private const string IMG_ADD = "LeftArrow_16x16";
		private const string IMG_REMOVE = "Error_16x16";

		#region fields

		/// <summary>
		/// The data this form edits: subcategories, recipient identities and routing lists for the
		/// current practice. The tree is a view over it, and Save writes it back through a database
		/// connection.
		/// </summary>
		private RoutingListsDataModel		m_Model;
		/// <summary>
		/// The Copy item's plain caption, captured at construction so MenuOpening can append the
		/// selected item's name and later put the plain caption back.
		/// </summary>
		private string						m_CopyText;
		private States						m_State;
		/// <summary>
		/// Backing field for IsDirty. Assign through the property so the save controls stay in
		/// step.
		/// </summary>
		private bool						m_Dirty;
		/// <summary>
		/// TreeEventsEnabled, DistListEventsEnabled and TreeRedraw use these fields to detect a
		/// change. The properties act only when the new value differs, so each field must match
		/// whether handlers are attached or an update is pending.
		/// </summary>
		private bool						m_TreeEvents;
		private bool						m_DistListEvents;
		private bool						m_TreeRedraw;
		/// <summary>
		/// Every node is cloned from this template by NewTreeNode, and MarkNodeNotDeleted copies
		/// its font and colour back to restore normal styling. It is created in OnLoad, so tree
		/// nodes can only be built after loading starts.
		/// </summary>
		private System.Windows.Forms.TreeNode	m_PrototypeTreeNode;
		/// <summary>
		/// The designer's instructions text with a {0} placeholder. It is saved here because
		/// TabsEnabled and SyncWithModelSubCategorySelected later overwrite the control's text with
		/// formatted versions.
		/// </summary>
		private string						m_sNothingSelectedInstructions;
		/// <summary>
		/// Indexes into m_ilTreeIcons, assigned by InitializeImageList as each image is added.
		/// </summary>
		int							m_ImgMessageType;
		int							m_ImgOnlineId;
		int							m_ImgUser;
		int							m_ImgUsers;
		int							m_ImgUserBW;
		int							m_ImgUsersBW;

		#endregion

		public frmRoutingLists()
		{
			InitializeComponent();
			m_Dirty = false;
			FormClosing += new FormClosingEventHandler(frmRoutingLists_FormClosing);
			// Detaches the instructions control from the tab page so TabsEnabled can swap it with
			// the tab control inside m_pnlTabControl. Docking it to fill lets it cover the whole
			// panel when shown.
			m_ocxNothingSelected.Parent.Controls.Remove(m_ocxNothingSelected);
			m_ocxNothingSelected.Dock = DockStyle.Fill;
			m_sNothingSelectedInstructions = m_ocxNothingSelected.InstructionsText;
			// The model exists before OnLoad, so the Category setter can fill it while the form is
			// being prepared.
			m_Model = new RoutingListsDataModel();
			InitializeImageList();
			m_tvSubCategories.TreeViewNodeSorter = new TreeSortComparison();
			// Read after InitializeComponent, so this is the caption from the resources.
			m_CopyText = m_mnuCopy.Text;
		}

		/// <summary>
		/// Each index is read as Count - 1 right after its Add, so the indexes stay correct even if
		/// the designer already loaded images into the list. Each black-and-white image is added
		/// directly after its colour image (user then userBW, users then usersBW).
		/// MarkNodeDeactivated relies on this when it adds 1 to an image index. For example, with
		/// an empty list the indexes are 0 to 5, and a user icon at 2 becomes 3 when deactivated.
		/// </summary>
		void InitializeImageList()
		{
			m_ilTreeIcons.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.imgMail_Opened_16x16);
			m_ImgMessageType = m_ilTreeIcons.Images.Count - 1;
			m_ilTreeIcons.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.imgOnlineIdentity_16x16);
			m_ImgOnlineId = m_ilTreeIcons.Images.Count - 1;
			m_ilTreeIcons.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.icoUser);
			m_ImgUser = m_ilTreeIcons.Images.Count - 1;
			m_ilTreeIcons.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.icoUserBW);
			m_ImgUserBW = m_ilTreeIcons.Images.Count -1;
			m_ilTreeIcons.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.icoUsers);
			m_ImgUsers = m_ilTreeIcons.Images.Count - 1;
			m_ilTreeIcons.Images.Add(GalraNo.GaldaRel.UI.Properties.Resources.icoUsersBW);
			m_ImgUsersBW = m_ilTreeIcons.Images.Count - 1;
			m_tvSubCategories.ImageList = m_ilTreeIcons;
			// The same list also serves as the state image list.
			m_tvSubCategories.StateImageList = m_ilTreeIcons;
		}

		/// <summary>
		/// Prompts about unsaved changes only when the user, the MDI parent or the owner form
		/// starts the close. Any other close reason returns at once and closes without a prompt.
		/// </summary>
		private void frmRoutingLists_FormClosing(object sender, FormClosingEventArgs e)
		{
			UnsavedChangesOptions	result;

			switch(e.CloseReason) {
				case CloseReason.MdiFormClosing:
				case CloseReason.UserClosing:
				case CloseReason.FormOwnerClosing:
					break;
				default:
					return;
			}

			// The save button's Enabled state stands for unsaved changes, because IsDirty sets it
			// together with m_Dirty.
			if (m_btnSave.Enabled)
			{
				#region tell the user about unsaved changes

				result = WarnClosingWhileDirty();
				switch (result)
				{
					case UnsavedChangesOptions.SaveAndClose:
						// The form is disabled while saving, and Save(false) leaves it that way.
						// If the save fails, the close is cancelled and the form is enabled again.
						Enabled = false;
						e.Cancel = !Save(false);
						if (e.Cancel)
						{
							Enabled = true;
						}
						break;
					case UnsavedChangesOptions.DiscardChangesAndClose:
						// Discarding leaves the model unsaved; nothing is written to the database.
						e.Cancel = false;
						break;
					case UnsavedChangesOptions.RemainOpen:
						e.Cancel = true;
						break;
				}

				#endregion
			}
		}

		/// <summary>
		/// Needs Category to have been set first, because PopulateControls formats the title from
		/// the model's CategoryDescription, which the Category setter fills.
		/// </summary>
		protected override void OnLoad(EventArgs e)
		{
			GalraNo.Core.Logging.Logger.Info("frmRoutingLists.OnLoad enter");
			base.OnLoad(e);

			try
			{
				this.Icon = GalraNo.GaldaRel.UI.Properties.Resources.icoMessageRouting;
				// Without a current practice id the form stays open but empty: no model is
				// fetched, no save handler is attached, and tree events stay off.
				if (string.IsNullOrEmpty(Session.CurrentPractice.Id))
				{
					return;
				}

				m_Model.NxPractice = Session.CurrentPractice.Id;
				m_Model.EMRPracticeId = Session.CurrentPractice.PracticeId;

				m_PrototypeTreeNode = new System.Windows.Forms.TreeNode();

				#region toolbar events

				// The save button's Click handler is attached here instead of in the designer,
				// once per load.
				m_btnSave.Click += new EventHandler(m_btnSave_Click);

				#endregion

				// Populating shows a wait cursor and disables the picker until the tree and panel
				// are ready.
				this.State = States.Populating;

				// The connection is used only for the fetch and is disposed before any controls
				// are built.
				using (ClientDatabaseConnection dbConnection = new ClientDatabaseConnection())
				{
					m_Model.Fetch(dbConnection);
				}
				PopulateControls();

				// Selects the first recipient under the first subcategory, so the picker opens on
				// a routing list. With an empty tree, or no recipients under the first
				// subcategory, the selection made by PopulateControls stays.
				if (m_tvSubCategories.Nodes.Count > 0 && m_tvSubCategories.Nodes[0].Nodes.Count > 0)
				{
					System.Windows.Forms.TreeNode node = m_tvSubCategories.Nodes[0].Nodes[0];
					m_tvSubCategories.SelectedNode = node;
					// CurrentItem is set before SyncWithModel, which reads the model's
					// CurrentRoutingList when a recipient is selected.
					m_Model.CurrentItem = (NGWebObject)GetNodeDataItem(node);
					SyncWithModel();
				}
				State = States.Ready;
			}
			catch (Exception caught)
			{
				// Any failure during loading is shown to the user and the form is closed, so it
				// never stays open half-populated.
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
				this.Close();
			}
		}

		/// <summary>
		/// Builds the tree and the right panel from the fetched model. Picker events, picker redraw
		/// and tree redraw are off while the tree is rebuilt, so the rebuild causes no flicker or
		/// selection-change handling.
		/// </summary>
		void PopulateControls()
		{
			try
			{
				SuspendLayout();
				DistListEventsEnabled = false;
				m_ocxDistListUsers.Redraw = false;
				TreeRedraw = false;
				// The title always uses the lower-cased category description. The help label keeps
				// the original casing only for the MedicalRecords category, and it is hidden just
				// after.
				this.Text = string.Format(m_sRoutingPolicyFor.Value, m_Model.CategoryDescription.ToLower());
				if (m_Model.Category != MessageCategories.MedicalRecords)
				{
					m_lblTopHelp.Text = string.Format(m_sRoutingPolicyFor.Value, m_Model.CategoryDescription.ToLower());
				}
				else
				{
					m_lblTopHelp.Text = string.Format(m_sRoutingPolicyFor.Value, m_Model.CategoryDescription);
				}
				m_lblTopHelp.Visible = false;
				BuildTree();
				DistListEventsEnabled = true;
				// Tree handlers are attached before the first node is selected. The selection
				// below therefore runs m_tvMsgSubCategories_AfterSelect, which points the model at
				// the selected item.
				TreeEventsEnabled = true;
				TreeRedraw = true;
				// With at least one subcategory the tab control with the picker is shown, and the
				// first recipient (or, if none, the first subcategory) is selected. An empty tree
				// shows the instructions panel.
				if (m_tvSubCategories.Nodes.Count > 0)
				{
					TabsEnabled(true);
					if (m_tvSubCategories.Nodes[0].Nodes.Count > 0)
					{
						m_tvSubCategories.SelectedNode = m_tvSubCategories.Nodes[0].Nodes[0];
					}
					else
					{
						m_tvSubCategories.SelectedNode = m_tvSubCategories.Nodes[0];
					}
					m_tvSubCategories.Nodes[0].Expand();
				}
				else
				{
					TabsEnabled(false);
				}
				DistListEventsEnabled = true;
				TreeEventsEnabled = true;
				#region Events
				// Tab, context menu and Actions menu handlers are attached only after the tree
				// exists, so menu state is never computed from a half-built tree.
				m_Tabs.SelectedIndexChanged += new EventHandler(m_Tabs_SelectedIndexChanged);
				m_mnuTree.Opening += new System.ComponentModel.CancelEventHandler(m_mnuTree_Opening);
				m_mnuActions.DropDownOpening += new EventHandler(m_mnuActions_DropDownOpening);
				#endregion
				SyncWithModel();
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
			finally
			{
				// Runs even if population failed. It restores redraw and picker events and sets
				// Ready, so the form is left responsive.
				TreeRedraw = true;
				m_ocxDistListUsers.Redraw = true;
				DistListEventsEnabled = true;
				this.State = States.Ready;
				ResumeLayout(true);
			}
		}

		/// <summary>
		/// Strikes out and greys every node in the subtree that carries TreeNodeData. Children are
		/// handled before their parent.
		/// </summary>
		void MarkDeactivatedRecursive(System.Windows.Forms.TreeNode node)
		{
			foreach (System.Windows.Forms.TreeNode child in node.Nodes)
			{
				MarkDeactivatedRecursive(child);
			}

			if (node.Tag != null && node.Tag is TreeNodeData)
			{
				TreeNodeData nodeData = (TreeNodeData)node.Tag;
				node.NodeFont = new Font(m_tvSubCategories.Font, FontStyle.Strikeout);
				node.ForeColor = Color.Gray;
			}
		}

		/// <summary>
		/// Chooses which control fills m_pnlTabControl: true shows the tab control with the picker,
		/// false shows the instructions control. The Contains checks make repeated calls with the
		/// same value harmless.
		/// </summary>
		void TabsEnabled(bool value)
		{
			m_pnlTabControl.SuspendLayout();
			try
			{
				if (value)
				{
					if (m_pnlTabControl.Contains(m_ocxNothingSelected))
					{
						m_pnlTabControl.Controls.Remove(m_ocxNothingSelected);
					}
					if (!m_pnlTabControl.Contains(m_Tabs))
					{
						m_pnlTabControl.Controls.Add(m_Tabs);
					}
				}
				else
				{
					if (m_pnlTabControl.Contains(m_Tabs))
					{
						m_pnlTabControl.Controls.Remove(m_Tabs);
					}
					if (!m_pnlTabControl.Contains(m_ocxNothingSelected))
					{ 
						m_pnlTabControl.Controls.Add(m_ocxNothingSelected);
					}
					// The most specific text wins. An empty tree gets the get-started text; a tree
					// with no recipient nodes gets the no-recipients text; otherwise the saved
					// template is filled with the category description.
					m_ocxNothingSelected.InstructionsText = string.Format(m_sNothingSelectedInstructions, m_Model.CategoryDescription);
					if (m_tvSubCategories.Nodes.Count == 0)
					{
						m_ocxNothingSelected.InstructionsText = m_sToGetStarted.Value;
					}
					else if (CountOnlineIdentityNodes() == 0)
					{
						m_ocxNothingSelected.InstructionsText = m_sThereAreNoRecipients.Value;
					}
				}
			}
			finally
			{
				m_pnlTabControl.ResumeLayout();
			}
		}

		/// <summary>
		/// Walks the flattened node list and counts nodes whose item is a recipient identity. Nodes
		/// without a Tag are skipped, and deleted recipients still count because IsDeleted is not
		/// checked.
		/// </summary>
		int CountOnlineIdentityNodes()
		{
			int result;
			List<System.Windows.Forms.TreeNode> flatNodeList;
			TreeNodeData nodeData;

			result = 0;
			flatNodeList = WinFormsUtility.TvGetFlatNodeList(m_tvSubCategories);
			foreach (System.Windows.Forms.TreeNode node in flatNodeList)
			{
				nodeData = (TreeNodeData)node.Tag;
				if (nodeData != null && nodeData.DataItem is OnlineIdentity)
				{
					result += 1;
				}
			}
			return result;
		}

		#region Events

		private void m_mnuAddProviders_Click(object sender, EventArgs e)
		{
			AddProviders();
		}

		/// <summary>
		/// The toolbar button and the Save menu item both save with feedback: the form is disabled
		/// and shows a wait cursor until the save returns.
		/// </summary>
		private void m_btnSave_Click(object sender, EventArgs e)
		{
			Save();
		}

		private void m_mnuClose_Click(object sender, EventArgs e)
		{
			Close();
		}

		private void m_mnuSave_Click(object sender, EventArgs e)
		{
			Save();
		}

		/// <summary>
		/// Recomputes the enabled state and captions of the menu commands from the current
		/// selection. It runs just before the context menu or the Actions menu opens, so both menus
		/// always reflect the selection at that moment.
		/// </summary>
		void MenuOpening()
		{
			object		item;
			bool		tvSelectedNode;

			try
			{
				item = GetNodeDataItem(m_tvSubCategories.SelectedNode);
				// tvSelectedNode is true only for subcategory and recipient nodes. Member nodes
				// (users, groups, principals) and an empty selection leave it false, which
				// disables Add Providers, New Recipient and Delete/Undelete.
				tvSelectedNode = (item != null);
				tvSelectedNode = tvSelectedNode &&
					(!(item is EmrUser) && !(item is EmrUserGroup) && !(item is EmrPrincipal));

				#region enable/disable Add Providers
				CmdAddProvidersEnabled(tvSelectedNode);
				#endregion

				#region enable/disable New OnlineIdentity
				CmdNewOnlineIdentityEnabled(tvSelectedNode);
				#endregion

				#region enable/disable Delete/Undelete

				CmdDeleteUndeleteEnabled(tvSelectedNode);
				#endregion

				#region enable/disable Copy
				m_mnuCopy.Enabled = tvSelectedNode;
				#endregion

				#region enable/disable NewMsgType
				bool isMessageType = tvSelectedNode && !(item is OnlineIdentity);
				CmdNewMessageSubCategoryEnabled(isMessageType);
				#endregion

				#region keep Copy's text current
				// This section overrides the Copy setting made above: any item that is an
				// NGWebObject enables Copy on both menus and names the item in the caption. For
				// example, the plain caption "Copy" and an item named Front Desk give Copy "Front
				// Desk". An empty name keeps the plain caption.
				if (item != null && item is NGWebObject)
				{
					string name = ((NGWebObject)item).Name;
					if (string.IsNullOrEmpty(name))
					{
						m_mnuCopy.Text = m_CopyText;
					}
					else
					{
						m_mnuCopy.Text = m_CopyText + " \"" + name + "\"";
					}

					m_mnuActionsCopy.Text = m_mnuCopy.Text;
					m_mnuCopy.Enabled = true;
					m_mnuActionsCopy.Enabled = true;
				}
				else
				{
					m_mnuCopy.Text = m_CopyText;
					m_mnuActionsCopy.Text = m_CopyText;
					m_mnuCopy.Enabled = false;
					m_mnuActionsCopy.Enabled = false;
				}
				#endregion

				#region enable/disabled Delete, keep caption current
				// A member selection enables Delete Member and puts the node's text into the
				// caption. item is then re-read from the effective node; for an EmrPrincipal
				// member that is the parent recipient, so the Delete/Undelete section below acts
				// on the recipient.
				if (item != null)
				{
					if (item is EmrPrincipal ||
						item is EmrUser ||
						item is EmrUserGroup)
					{
						// enable delete of users, groups
						CmdDeleteListMemberEnabled(true);
						m_mnuDeleteMember.Text = string.Format(m_sDeleteMemberEnabled.Value, m_tvSubCategories.SelectedNode.Text);
						m_mnuActionsDeleteMember.Text = m_mnuDeleteMember.Text;
						item = GetNodeDataItem(GetEffectiveSelectedNode());
					}
					else
					{
						CmdDeleteListMemberEnabled(false);
						m_mnuDeleteMember.Text = m_sDeleteMemberDisabled.Value;
						m_mnuActionsDeleteMember.Text = m_sDeleteMemberDisabled.Value;
					}
				}
				else
				{
					CmdDeleteListMemberEnabled(false);
					m_mnuDeleteMember.Text = m_sDeleteMemberDisabled.Value;
					m_mnuActionsDeleteMember.Text = m_sDeleteMemberDisabled.Value;
				}
				#endregion

				#region Delete/Undelete
				// Delete/Undelete follows the item's IsDeleted flag. A deleted subcategory or
				// recipient offers the undelete word followed by its quoted name, and a live one
				// offers the delete word. With no item, the command is disabled and its caption is
				// the undelete resource formatted with an empty string.
				if (item == null)
				{
					CmdDeleteUndeleteEnabled(false);
					m_mnuDeleteUndelete.Text = string.Format(Properties.Resources.General_Words_Undelete, string.Empty);
				}
				else if (item != null && item is MsgSubCategory)
				{
					if ((item as MsgSubCategory).IsDeleted)
					{
						m_mnuDeleteUndelete.Text = Properties.Resources.General_Words_Undelete + " \"" + (item as MsgSubCategory).ToString() + "\"";
					}
					else
					{
						m_mnuDeleteUndelete.Text = Properties.Resources.General_Words_Delete + " \"" + (item as MsgSubCategory).ToString() + "\"";
					}
					CmdDeleteUndeleteEnabled(true);
				}
				else if (item != null && item is OnlineIdentity)
				{
					if ((item as OnlineIdentity).IsDeleted)
					{
						m_mnuDeleteUndelete.Text = Properties.Resources.General_Words_Undelete + " \"" + (item as OnlineIdentity).ToString() + "\"";
					}
					else
					{
						m_mnuDeleteUndelete.Text = Properties.Resources.General_Words_Delete + " \"" + (item as OnlineIdentity).ToString() + "\"";
					}
					CmdDeleteUndeleteEnabled(true);
				}
				#endregion
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
		}

		private void m_mnuActions_DropDownOpening(object sender, EventArgs e)
		{
			MenuOpening();
		}

		private void m_mnuTree_Opening(object sender, System.ComponentModel.CancelEventArgs e)
		{
			MenuOpening();
		}

		private void m_Tabs_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			SyncWithModel();
		}

		/// <summary>
		/// Copies the picker's whole selection into the current routing list and into the
		/// recipient's tree node. Every user, task group and security group in the picker is added
		/// if selected and removed if not, not just the one that changed.
		/// AddRoutingListMemberNode's canonical-id check stops a member from appearing twice in the
		/// tree.
		/// </summary>
		private void m_ocxDistListUsers_SelectionChange(object sender, System.EventArgs e)
		{
			try
			{
				#region Users
				foreach (EmrUser user in m_ocxDistListUsers.Users)
				{
					if (user.IsSelected)
					{
						#region Add
						m_Model.CurrentRoutingList.Members.Add(user);
						// The recipient node is looked up by the current routing list's
						// OnlineIdentityId, because the tree selection may be the recipient or one
						// of its members.
						this.AddRoutingListMemberNode(FindOnlineIdNodeByID(m_Model.CurrentRoutingList.OnlineIdentityId), user.Name, m_ImgUser, user);
						#endregion
					}
					else
					{
						#region Remove
						m_Model.CurrentRoutingList.Members.Remove(user);
						this.RemoveRoutingListMemberNode(FindOnlineIdNodeByID(m_Model.CurrentRoutingList.OnlineIdentityId), user);
						#endregion
					}
				}
				#endregion
				
				#region Task Groups
				foreach (EmrUserGroup taskGroup in m_ocxDistListUsers.TaskGroups)
				{
					if (taskGroup.IsSelected)
					{
						#region Add
						m_Model.CurrentRoutingList.Members.Add(taskGroup);
						this.AddRoutingListMemberNode(FindOnlineIdNodeByID(m_Model.CurrentRoutingList.OnlineIdentityId), taskGroup.Name, m_ImgUsers, taskGroup);
						#endregion
					}
					else
					{
						#region Remove
						m_Model.CurrentRoutingList.Members.Remove(taskGroup);
						this.RemoveRoutingListMemberNode(FindOnlineIdNodeByID(m_Model.CurrentRoutingList.OnlineIdentityId), taskGroup);
						#endregion
					}
				}
				#endregion

				#region Security Groups
				foreach (EmrUserGroup securityGroup in m_ocxDistListUsers.SecurityGroups)
				{
					if (securityGroup.IsSelected)
					{
						#region Add
						m_Model.CurrentRoutingList.Members.Add(securityGroup);
						this.AddRoutingListMemberNode(FindOnlineIdNodeByID(m_Model.CurrentRoutingList.OnlineIdentityId), securityGroup.Name, m_ImgUsers, securityGroup);
						#endregion
					}
					else
					{
						#region Remove
						m_Model.CurrentRoutingList.Members.Remove(securityGroup);
						this.RemoveRoutingListMemberNode(FindOnlineIdNodeByID(m_Model.CurrentRoutingList.OnlineIdentityId), securityGroup);
						#endregion
					}
				}
				#endregion
				// Expanding the recipient node is best effort. If no node matches the id, the
				// lookup returns null, the Expand call throws, and the exception is ignored.
				try
				{
					FindOnlineIdNodeByID(m_Model.CurrentRoutingList.OnlineIdentityId).Expand();
				}
				catch
				{}
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
			// This line is outside the try, so IsDirty is set even when an exception was caught
			// and reported above.
			IsDirty = true;
		}

		/// <summary>
		/// Handles a finished rename. Tree handlers and redraw are suspended during it and restored
		/// in finally, so the rename does not start selection handling.
		/// </summary>
		private void m_tvSubCategories_AfterLabelEdit(object sender, NodeLabelEditEventArgs e)
		{
			bool treeEvents;
			bool treeRedraw;
			string name = string.Empty;

			treeEvents = TreeEventsEnabled;
			TreeEventsEnabled = false;

			treeRedraw = TreeRedraw;
			TreeRedraw = false;

			try
			{
				// The label is null when the user cancelled or left the text unchanged, and empty
				// when it was cleared. Cancelling keeps the old text, and the model is not
				// touched.
				if (string.IsNullOrEmpty(e.Label))
				{
					e.CancelEdit = true;
					return;
				}

				// Labels longer than 50 characters are cut. The edit is cancelled so the tree
				// keeps the shortened text set here instead of the typed label, and the model gets
				// the same shortened name. For example, a 60-character label is kept as its first
				// 49 characters.
				if (e.Label.Length > 50)
				{
					MessageBox
						.Show(
						"Name cannot be more than 50 characters in lenght",
						"Invalid name",
						MessageBoxButtons.OK,
						MessageBoxIcon.Asterisk);
					e.CancelEdit = true;
					e.Node.Text = e.Label.Substring(0, 49);
					name = e.Label.Substring(0,49);
				}
				else
				{
					name = e.Label;
				}

				// Only subcategory and recipient names go to the model. Renaming a member node
				// changes just its tree text.
				TreeNodeData nodeData = (TreeNodeData)e.Node.Tag;
				if (nodeData != null && nodeData.DataItem is MsgSubCategory)
				{
					((MsgSubCategory)nodeData.DataItem).Name = name;
				}
				else if (nodeData != null && nodeData.DataItem is OnlineIdentity)
				{
					((OnlineIdentity)nodeData.DataItem).Name = name;
				}
				IsDirty = true;
				SyncWithModel();
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
			finally
			{
				TreeRedraw = treeRedraw;
				TreeEventsEnabled = treeEvents;
			}
		}

		/// <summary>
		/// Runs on each selection change. It updates command availability, points the model at the
		/// selected subcategory or recipient, and refreshes the right panel. Handlers and redraw
		/// are off during the work, so SyncWithModel's styling pass cannot re-enter this handler.
		/// </summary>
		private void m_tvMsgSubCategories_AfterSelect(object sender, System.Windows.Forms.TreeViewEventArgs e)
		{
			bool			treeEvents, redraw;
			object			item;
			bool			tvSelectedNode;

			treeEvents = TreeEventsEnabled;
			redraw = TreeRedraw;
			try
			{
				TreeEventsEnabled = false;
				TreeRedraw = false;
				item = GetNodeDataItem(e.Node);
				tvSelectedNode = (item != null);
				tvSelectedNode = tvSelectedNode && (!(item is EmrUser) && !(item is EmrUserGroup) && !(item is EmrPrincipal));

				#region enable/disable Add Providers
				CmdAddProvidersEnabled(tvSelectedNode);
				#endregion

				#region enable/disable New OnlineIdentity
				CmdNewOnlineIdentityEnabled(tvSelectedNode);
				#endregion

				#region enable/disable Delete/Undelete

				CmdDeleteUndeleteEnabled(tvSelectedNode);
				#endregion

				#region enable/disable Copy
				m_mnuCopy.Enabled = tvSelectedNode;
				#endregion

				#region enable/disable NewMsgType
				bool IsMessageType = tvSelectedNode && !(item is OnlineIdentity);
				CmdNewMessageSubCategoryEnabled(IsMessageType);
				#endregion

				if (item is EmrPrincipal)
				{
					// passing the member of a routing list - update the model to refer to the parent node
					item = GetNodeDataItem(e.Node.Parent);
				}

				// Sync Model with UI
				if (item != null)
				{
					// Nodes without TreeNodeData give a null item, and then the model keeps its
					// previous current item.
					m_Model.CurrentItem = (NGWebObject)item;
				}

				SyncWithModel();
			}
			catch (Exception caught)
			{
				// After a failure the picker is hidden behind the instructions panel, so it cannot
				// edit a list the model is not pointing at.
				TabsEnabled(false);
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
			finally
			{
				TreeRedraw = redraw;
				TreeEventsEnabled = treeEvents;
			}
		}

		/// <summary>
		/// The Delete key acts on the selected node's item. A subcategory or recipient is
		/// soft-deleted (it stays in the tree, struck out in red). A member is removed from the
		/// model's current routing list, which AfterSelect set to the member's parent recipient,
		/// and its node is removed.
		/// </summary>
		private void m_tvSubCategories_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			bool		treeEvents, redraw;

			treeEvents = TreeEventsEnabled;
			TreeEventsEnabled = false;
			redraw = TreeRedraw;
			TreeRedraw = false;
			try
			{
				#region handle delete
				if (e.KeyCode == Keys.Delete)
				{
					e.Handled = true;
					object instance = GetNodeDataItem(m_tvSubCategories.SelectedNode);
					if (instance is MsgSubCategory)
					{
						DeleteSubCategory((MsgSubCategory)instance);
					}
					else if (instance is OnlineIdentity)
					{
						DeleteOnlineIdentity((OnlineIdentity)instance);
					}
					else if (instance is EmrPrincipal)
					{
						DeleteRoutingListMember();
					}
				}
				#endregion
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
			finally
			{
				TreeRedraw = redraw;
				TreeEventsEnabled = treeEvents;
			}
		}

		private void m_mnuNewMsgType_Click(object sender, System.EventArgs e)
		{
			CreateNewSubCategory();
		}

		private void m_mnuNewRecipient_Click(object sender, System.EventArgs e)
		{
			CreateNewOnlineIdentity(true);
		}

		/// <summary>
		/// Works on the effective node, so a selected EmrPrincipal member resolves to its
		/// recipient. The item's IsDeleted flag decides whether it is deleted or undeleted.
		/// </summary>
		private void m_mnuDeleteUndelete_Click(object sender, System.EventArgs e)
		{
			try
			{
                TreeNodeData nodeData = (TreeNodeData)GetEffectiveSelectedNode().Tag;
				if (nodeData != null && nodeData.DataItem is OnlineIdentity)
				{
					if (((OnlineIdentity)nodeData.DataItem).IsDeleted)
					{
						UndeleteOnlineIdentity((OnlineIdentity)nodeData.DataItem);
					}
					else
					{
						DeleteOnlineIdentity((OnlineIdentity)nodeData.DataItem);
					}
				}
				else if (nodeData != null && nodeData.DataItem is MsgSubCategory)
				{
					if (((MsgSubCategory)nodeData.DataItem).IsDeleted)
					{
						UndeleteSubCategory((MsgSubCategory)nodeData.DataItem);
					}
					else
					{
						DeleteSubCategory((MsgSubCategory)nodeData.DataItem);
					}
				}
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
		}

		private void m_btnAddProviders_Click(object sender, EventArgs e)
		{
			AddProviders();
		}

		/// <summary>
		/// Attached and detached together with the other tree handlers, but it does nothing.
		/// </summary>
		private void m_tvSubCategories_BeforeSelect(
			object sender,
			System.Windows.Forms.TreeViewCancelEventArgs e)
		{ }

		/// <summary>
		/// A right-click selects the node under the pointer before the context menu opens, so
		/// MenuOpening sees it. Tree handlers are off during this, so AfterSelect and SyncWithModel
		/// do not run; only the model's current item is updated here.
		/// </summary>
		private void m_tvSubCategories_MouseDown(
			object sender, 
			System.Windows.Forms.MouseEventArgs e)
		{
			bool initialValue;
			System.Windows.Forms.TreeViewHitTestInfo hitInfo;
			object item;

			if (e.Button == MouseButtons.Right)
			{
				initialValue = TreeEventsEnabled;
				TreeEventsEnabled = false;

				try
				{
					hitInfo = m_tvSubCategories.HitTest(e.X, e.Y);
					if (hitInfo.Node != null)
					{
						m_tvSubCategories.SelectedNode = hitInfo.Node;
						item = GetNodeDataItem(hitInfo.Node);
						if (item != null)
						{
							m_Model.CurrentItem = (NGWebObject)item;
						}
					}
				}
				finally
				{
					TreeEventsEnabled = initialValue;
				}
			}
		}

		/// <summary>
		/// Expanding a node also selects it. When tree handlers are attached, this runs AfterSelect
		/// and refreshes the right panel.
		/// </summary>
		private void m_tvSubCategories_AfterExpand(object sender, System.Windows.Forms.TreeViewEventArgs e)
		{
			m_tvSubCategories.SelectedNode = e.Node;
		}

		#endregion

		/// <summary>
		/// Opens the provider picker and, for each chosen provider, adds a recipient under the
		/// subcategory that owns the current selection. A provider is skipped if a recipient with
		/// its name already exists in that subcategory.
		/// </summary>
		void AddProviders()
		{
			bool				treeRedraw, treeEvents, distListEvents, distListRedraw;
			MsgSubCategory		subCategory = null;

			SuspendLayout();

			treeEvents = TreeEventsEnabled;
			distListEvents = DistListEventsEnabled;
			treeRedraw = TreeRedraw;
			distListRedraw = m_ocxDistListUsers.Redraw;

			try
			{
				TreeEventsEnabled = false;
				DistListEventsEnabled = false;
				TreeRedraw = false;
				m_ocxDistListUsers.Redraw = false;

				// The effective node turns an EmrPrincipal member into its recipient. The walk
				// below then climbs parents until it reaches the subcategory; for example, a
				// recipient node takes one step up.
				TreeNodeData tnData = (TreeNodeData)GetEffectiveSelectedNode().Tag;
				if (tnData != null && 
					(tnData.DataItem is OnlineIdentity ||
					tnData.DataItem is EmrUser ||
					tnData.DataItem is EmrUserGroup))
				{
					System.Windows.Forms.TreeNode node = GetEffectiveSelectedNode();
					while (tnData != null && !(tnData.DataItem is MsgSubCategory))
					{
						node = node.Parent;
						tnData = (TreeNodeData)node.Tag;
					}
					subCategory = (MsgSubCategory)tnData.DataItem;
				}
				else if (tnData != null && tnData.DataItem is MsgSubCategory)
				{
					subCategory = (MsgSubCategory)tnData.DataItem;
				}

				using (frmProviders dlg = Factory.CreateInstance<frmProviders>())
				{
					dlg.PracticeId = Session.CurrentPracticeEmrId;
					if (WinFormsUtility.ShowFormModal(dlg) == DialogResult.OK)
					{
						List<GaldaRelProvider> providers = dlg.GetSelectedItems();
						foreach (GaldaRelProvider provider in providers)
						{
							// check the provider's name against the onlineId's name for this msg category OR for the current msg category
							if (m_Model.OnlineIdentities.GetByMsgSubCategory(subCategory.Id).GetByName(provider.Name).Count == 0)
							{
								// Tree events are turned on around CreateNewOnlineIdentity, so its
								// selection of the new node runs AfterSelect and updates the
								// current item. The new recipient then becomes the selection, so
								// the next provider in the loop is added beside it in the same
								// subcategory.
								TreeEventsEnabled = true;
								CreateNewOnlineIdentity(provider.Name, false);
								TreeEventsEnabled = false;
								IsDirty = true;
							}
						}
					}
				}
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
			finally
			{
				TreeRedraw = treeRedraw;
				m_ocxDistListUsers.Redraw = distListRedraw;
				DistListEventsEnabled = distListEvents;
				TreeEventsEnabled = treeEvents;
				// The picker reloads its data after the flags are restored, whether or not
				// providers were added.
				m_ocxDistListUsers.RefreshData();
				ResumeLayout();
			}
		}

		/// <summary>
		/// Rebuilds the tree from scratch in three levels: each subcategory, its recipients, and
		/// each recipient's routing list members. A recipient under a deleted subcategory is styled
		/// as deleted even when it is not deleted itself.
		/// </summary>
		void BuildTree()
		{
			System.Windows.Forms.TreeNode			subCategoryNode;
			System.Windows.Forms.TreeNode			onlineIdNode;
			System.Windows.Forms.TreeNode			principalNode;
			RoutingList				routingList;
			// icon keeps its value from one member to the next. A member type outside the three
			// cases reuses the previous member's icon, or 0 for the first member.
			int						icon = 0;

			try
			{
				m_tvSubCategories.Nodes.Clear();
				foreach (MsgSubCategory subCategory in m_Model.MsgSubCategories)
				{
					subCategoryNode = NewTreeNode(subCategory.ToString(), m_ImgMessageType);
					subCategoryNode.Tag = new TreeNodeData(subCategory);
					subCategoryNode.ImageIndex = m_ImgMessageType;
					subCategoryNode.SelectedImageIndex = m_ImgMessageType;
					if (subCategory.IsDeleted)
					{
						MarkNodeDeleted(subCategoryNode);
					}
					m_tvSubCategories.Nodes.Add(subCategoryNode);
					foreach (OnlineIdentity onlineId in m_Model.OnlineIdentities.GetByMsgSubCategory(subCategory.Id))
					{
						onlineIdNode = NewTreeNode(onlineId.ToString(), m_ImgOnlineId);
						onlineIdNode.Tag = new TreeNodeData(onlineId);
						onlineIdNode.ImageIndex = m_ImgOnlineId;
						onlineIdNode.SelectedImageIndex = m_ImgOnlineId;
						if (onlineId.IsDeleted || subCategory.IsDeleted)
						{
							MarkNodeDeleted(onlineIdNode);
						}
						subCategoryNode.Nodes.Add(onlineIdNode);
						// A recipient with no routing list in the model gets no member nodes.
						routingList = m_Model.FindRoutingList(onlineId);
						if (routingList != null)
						{
							foreach (EmrPrincipal principal in routingList.Members)
							{

								switch (principal.Type)
								{
									case EmrPrincipalTypes.User:
										icon = m_ImgUser;
										break;
									case EmrPrincipalTypes.TaskGroup:
										icon = m_ImgUsers;
										break;
									case EmrPrincipalTypes.SecurityGroup:
										icon = m_ImgUsers;
										break;
								}

								principalNode = NewTreeNode(principal.Name, icon);
								principalNode.Tag = new TreeNodeData(principal);
								// An invalid member is shown deactivated: struck out, grey, with
								// the black-and-white icon and the " - Deactivated" suffix on its
								// text.
								if (principal.InvalidIndex)
								{
									MarkNodeDeactivated(principalNode, true);
								}
								onlineIdNode.Nodes.Add(principalNode);
							}
						}
					}
				}
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
		}

		/// <summary>
		/// Setting the category opens a database connection, reads the category's description from
		/// the first entry of the returned collection, and stores both in the model for the titles
		/// and instructions.
		/// </summary>
		public MessageCategories Category
		{
			get
			{
				return m_Model.Category;
			}
			set
			{
				m_Model.Category = value;
				using (GalraNo.NextMD.Data.ClientDatabaseConnection dbConnection = new GalraNo.NextMD.Data.ClientDatabaseConnection())
				{
					GalraNo.GaldaRel.Communications.MessageCategoryCollection category = new GalraNo.GaldaRel.Communications.MessageCategoryCollection(dbConnection, this.Category);
					m_Model.CategoryDescription = category[0].Description;
				}
				GalraNo.Core.Logging.Logger.Info("frmRoutingLists category = " + value);
			}
		}


		/// <summary>
		/// Keeps the toolbar button, the Actions menu item and the context menu item for Add
		/// Providers in step.
		/// </summary>
		void CmdAddProvidersEnabled(bool value)
		{
			m_btnAddProviders.Enabled =
				m_mnuAddProviders.Enabled = 
				m_mnuTreeAddProviders.Enabled = 
				value;
		}

		/// <summary>
		/// Keeps the context menu and Actions menu New Recipient items in step.
		/// </summary>
		void CmdNewOnlineIdentityEnabled(bool value)
		{
			m_mnuTreeNewRecipient.Enabled =
				m_mnuActionsNewRecipient.Enabled =
				value;
		}

		void CmdDeleteUndeleteEnabled(bool value)
		{
			m_mnuDeleteUndelete.Enabled = value;
		}

		void CmdNewMessageSubCategoryEnabled(bool value)
		{
			m_mnuNewMsgType.Enabled =
				m_mnuActionsNewMsgType.Enabled =
				true;
		}

		/// <summary>
		/// Keeps the context menu and Actions menu Delete Member items in step.
		/// </summary>
		void CmdDeleteListMemberEnabled(bool value)
		{
			m_mnuDeleteMember.Enabled =
				m_mnuActionsDeleteMember.Enabled =
				value;
		}

		/// <summary>
		/// Uses the localized default recipient name. When editNewNode is true, a label edit is
		/// started so the user can rename the new recipient at once.
		/// </summary>
		void CreateNewOnlineIdentity(bool editNewNode)
		{
			CreateNewOnlineIdentity(m_sNewRecipientNodeText.Value, editNewNode);
			IsDirty = true;
			SyncWithModel();
		}

		/// <summary>
		/// Creates a recipient in the model under the subcategory that owns the current selection,
		/// then inserts its node. The node goes beside a selected recipient, under a selected
		/// subcategory, or under the top-level node when a user or group member is selected.
		/// </summary>
		void CreateNewOnlineIdentity(string text, bool editNewNode)
		{
			TreeNodeData				nodeData;
			OnlineIdentity				onlineId;
			MsgSubCategory				subCategory = null;
			System.Windows.Forms.TreeNode	node;

			// A node must be selected: with no selection GetEffectiveSelectedNode returns null and
			// reading its Tag throws. The menus enable New Recipient only for a selected
			// subcategory or recipient.
			nodeData = (TreeNodeData)GetEffectiveSelectedNode().Tag;
			if (nodeData.DataItem is OnlineIdentity ||
				nodeData.DataItem is EmrUser ||
				nodeData.DataItem is EmrUserGroup)
			{
				System.Windows.Forms.TreeNode effectiveNode = GetEffectiveSelectedNode();
				TreeNodeData effectiveNodeData = (TreeNodeData)effectiveNode.Tag;
				while (effectiveNodeData != null && !(effectiveNodeData.DataItem is MsgSubCategory))
				{
					effectiveNode = effectiveNode.Parent;
					effectiveNodeData = (TreeNodeData)effectiveNode.Tag;
				}
				subCategory = (MsgSubCategory)effectiveNodeData.DataItem;
			}
			else if (nodeData.DataItem is MsgSubCategory)
			{
				subCategory = (MsgSubCategory)nodeData.DataItem;
			}

			// The model creates the recipient for the subcategory, and the form fills in its
			// fields. Its id is a new GUID string, which GetObjectCanonicalId and
			// FindOnlineIdNodeByID later parse and compare.
			onlineId = m_Model.NewOnlineIdentity(subCategory.Id);
			onlineId.Category = this.Category;
			onlineId.Id = Guid.NewGuid().ToString();
			onlineId.Name = text;
			onlineId.NxPracticeId = m_Model.NxPractice;
			onlineId.PracticeId = m_Model.EMRPracticeId;
			node = NewTreeNode(text, m_ImgOnlineId);
			node.Tag = new TreeNodeData(onlineId);

			if (nodeData != null && nodeData.DataItem is OnlineIdentity)
			{
				// add new node as sibling of selected node
				GetEffectiveSelectedNode().Parent.Nodes.Add(node);
			}
			else if (nodeData != null && nodeData.DataItem is MsgSubCategory)
			{
				// add new node as child of selected node
				GetEffectiveSelectedNode().Nodes.Add(node);
			}
			else if (nodeData != null)
			{
				// Members sit two levels below the root, so the top-level node found here is the
				// subcategory that owns them.
				if (nodeData.DataItem is EmrUser ||
					nodeData.DataItem is EmrUserGroup)
				{
					// select the top-level parent
					FindTopLevelNode(GetEffectiveSelectedNode()).Nodes.Add(node);
				}
			}

			IsDirty = true;
			node.Expand();
			node.EnsureVisible();
			m_tvSubCategories.SelectedNode = node;
			if (editNewNode)
			{
				node.BeginEdit();
			}
			SyncWithModel();
		}

		/// <summary>
		/// Adds a subcategory at the root with the localized default name and opens it for
		/// renaming. The new name reaches the model through AfterLabelEdit.
		/// </summary>
		void CreateNewSubCategory()
		{
			MsgSubCategory				subCategory;
			System.Windows.Forms.TreeNode	node;

			try
			{
				subCategory = m_Model.NewMsgSubCategory();
				subCategory.Name = m_sNewSubCategoryText.Value;
				node = NewTreeNode(subCategory.Name, m_ImgMessageType);
				node.Tag = new TreeNodeData(subCategory);
				m_tvSubCategories.Nodes.Add(node);
				m_tvSubCategories.SelectedNode = node;
				node.Expand();
				node.EnsureVisible();
				node.BeginEdit();
				IsDirty = true;
				SyncWithModel();
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
		}

		/// <summary>
		/// Returns the first node whose data item is the very same object reference, or null if
		/// there is none. A separate object with the same Id does not match.
		/// </summary>
		System.Windows.Forms.TreeNode FindTreeNodeByDataItem(object dataItem)
		{
			System.Windows.Forms.TreeNode			result;
			List<System.Windows.Forms.TreeNode>	nodeList;
			TreeNodeData			nodeData;

			result = null;
			nodeList = WinFormsUtility.TvGetFlatNodeList(m_tvSubCategories);
			foreach (System.Windows.Forms.TreeNode node in nodeList)
			{
				if (node.Tag != null)
				{
					nodeData = (TreeNodeData)node.Tag;
					if (nodeData.DataItem == dataItem)
					{
						result = node;
						break;
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Matches recipient nodes by Id, ignoring case, so "ABC" matches "abc". Returns the first
		/// match or null.
		/// </summary>
		System.Windows.Forms.TreeNode FindOnlineIdNodeByID(string id)
		{
			System.Windows.Forms.TreeNode			result;
			List<System.Windows.Forms.TreeNode>	nodeList;
			object				item;

			result = null;
			nodeList = WinFormsUtility.TvGetFlatNodeList(m_tvSubCategories);
			foreach (System.Windows.Forms.TreeNode node in nodeList)
			{
				item = GetNodeDataItem(node);
				if (item != null && item is OnlineIdentity &&
					string.Compare((item as OnlineIdentity).Id, id, StringComparison.InvariantCultureIgnoreCase) == 0)
				{
					result = node;
					break;
				}
			}
			return result;
		}

		/// <summary>
		/// Soft delete: the node stays in the tree, struck out in red, and the model marks the
		/// recipient deleted. The selection moves to the previous sibling first. Because tree
		/// handlers are off, AfterSelect does not run, so the model's current item is set here
		/// directly.
		/// </summary>
		void DeleteOnlineIdentity(OnlineIdentity onlineId)
		{
			System.Windows.Forms.TreeNode						node;
			TreeNodeData					nodeData;
			object							treeNodeItem;
			bool							treeRedraw;
			bool							treeEvents;

			treeEvents = TreeEventsEnabled;
			TreeEventsEnabled = false;
			treeRedraw = TreeRedraw;
			TreeRedraw = false;

			try
			{
				node = FindTreeNodeByDataItem(onlineId);
				if (node == null)
				{
					return;
				}
				nodeData = (TreeNodeData)node.Tag;

				// A first child has no previous sibling, so the selection stays on the node being
				// deleted.
				if (node.PrevNode != null)
				{
					// set focus to previous tree node
					m_tvSubCategories.SelectedNode = node.PrevNode;
					treeNodeItem = GetNodeDataItem(node.PrevNode);
					if (treeNodeItem != null)
					{
						m_Model.CurrentItem = (NGWebObject)treeNodeItem;
					}
				}

				MarkNodeDeleted(node);
				m_Model.DeleteOnlineIdentity((OnlineIdentity)nodeData.DataItem);
				IsDirty = true;
				SyncWithModel();
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
			finally
			{
				TreeRedraw = treeRedraw;
				TreeEventsEnabled = treeEvents;
			}
		}

		/// <summary>
		/// Soft-deletes a subcategory the same way. Only the tree selection moves to the previous
		/// sibling; the model's current item is left as it was.
		/// </summary>
		void DeleteSubCategory(MsgSubCategory subCategory)
		{
			System.Windows.Forms.TreeNode						node;
			TreeNodeData					nodeData;
			bool							treeRedraw;
			bool							treeEvents;

			treeEvents = TreeEventsEnabled;
			TreeEventsEnabled = false;
			treeRedraw = TreeRedraw;
			TreeRedraw = false;
			try
			{
				node = FindTreeNodeByDataItem(subCategory);
				if (node == null)
				{
					return;
				}
				nodeData = (TreeNodeData)node.Tag;
            
				if (node.PrevNode != null)
				{
					// set focus to previous tree node
					m_tvSubCategories.SelectedNode = node.PrevNode;
				}

				MarkNodeDeleted(node);
				m_Model.DeleteMsgSubCategory(subCategory);
				IsDirty = true;
				SyncWithModel();
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
			finally
			{
				TreeRedraw = treeRedraw;
				TreeEventsEnabled = treeEvents;
			}
		}

		/// <summary>
		/// Attaches or detaches the picker's SelectionChange handler only when the value changes,
		/// so setting true twice does not subscribe twice. Removing with a new delegate works
		/// because delegates for the same method and target compare equal.
		/// </summary>
		public bool DistListEventsEnabled
		{
			get { return m_DistListEvents; }
			set
			{
				if (value != m_DistListEvents)
				{
					if (value == true)
					{
						m_ocxDistListUsers.SelectionChange += 
							new EventHandler(m_ocxDistListUsers_SelectionChange);
					}
					else
					{
						m_ocxDistListUsers.SelectionChange -= 
							new EventHandler(m_ocxDistListUsers_SelectionChange);
					}
				}
				m_DistListEvents = value;
			}
		}

		/// <summary>
		/// Climbs parents until reaching a root node. A root node returns itself.
		/// </summary>
		System.Windows.Forms.TreeNode FindTopLevelNode(System.Windows.Forms.TreeNode node)
		{
			System.Windows.Forms.TreeNode result = node;

			while (result.Parent != null)
			{
				result = result.Parent;
			}

			return result;
		}

		/// <summary>
		/// Returns a string unique to the given instance that can be compared with other instances of
		/// EmrUser, EmrUserGroup, OnlineIdentity, or MsgSubCategory.
		/// </summary>
		/// <param name="instance"></param>
		/// <returns></returns>
		string GetObjectCanonicalId(object instance)
		{
			// Numeric ids are parsed and printed again, so "007" and "7" both give "User:7". GUID
			// ids pass through Guid and the "N" format, so braces, hyphens and letter case do not
			// matter. An EmrPrincipal uses its EmrId with the same prefixes, which lets a picker
			// EmrUser match a loaded member node. Ids that do not parse throw.
			StringBuilder		result;
			int					key;
			Guid				guidKey;

			result = new StringBuilder();
			if (instance is EmrUser)
			{
				result.Append("User:");
				key = Int32.Parse(((EmrUser)instance).Id);
				result.Append(key.ToString());
			}
			else if (instance is EmrUserGroup)
			{
				// A group whose type is neither security nor task group gets only its number, with
				// no prefix.
				switch (((EmrUserGroup)instance).GroupType)
				{
					case EmrUserGroupTypes.SecurityGroup:
						result.Append("SecurityGroup:");
						break;
					case EmrUserGroupTypes.TaskGroup:
						result.Append("TaskGroup:");
						break;
				}
				key = Int32.Parse(((EmrUserGroup)instance).Id);
				result.Append(key.ToString());
			}
			else if (instance is OnlineIdentity)
			{
				result.Append("OnlineIdentity:");
				guidKey = new Guid(((OnlineIdentity)instance).Id);
				result.Append(guidKey.ToString("N"));
			}
			else if (instance is MsgSubCategory)
			{
				result.Append("MessageSubCategory:");
				guidKey = new Guid(((MsgSubCategory)instance).Id);
				result.Append(guidKey.ToString("N"));
			}
			else if (instance is EmrPrincipal)
			{
				switch (((EmrPrincipal)instance).Type)
				{
					case EmrPrincipalTypes.User:
						result.Append("User:");
						break;
					case EmrPrincipalTypes.TaskGroup:
						result.Append("TaskGroup:");
						break;
					case EmrPrincipalTypes.SecurityGroup:
						result.Append("SecurityGroup:");
						break;
				}
				key = Int32.Parse(((EmrPrincipal)instance).EmrId);
				result.Append(key.ToString());
			}
			else
			{
				throw new ArgumentException("Type not supported");
			}
			return result.ToString();
		}

		/// <summary>
		/// Returns the node to which operations should be applied, based on the current selection
		/// </summary>
		/// <returns></returns>
		System.Windows.Forms.TreeNode GetEffectiveSelectedNode()
		{
			// Only EmrPrincipal members resolve to their parent recipient. A null selection stays
			// null, because GetNodeDataItem returns null for a null node.
			System.Windows.Forms.TreeNode			result;

			result = m_tvSubCategories.SelectedNode;
			if (GetNodeDataItem(result) is EmrPrincipal)
			{
				result = result.Parent;
			}
			return result;
		}

		/// <summary>
		/// Returns the data item assosciated with the TreeNode, or null if none is set.
		/// </summary>
		/// <param name="node">The <see cref="TreeNode"/> to get the data item from.</param>
		/// <returns>The associated <see cref="object"/> or null</returns>
		object GetNodeDataItem(System.Windows.Forms.TreeNode node)
		{
			// A Tag, when set, must be a TreeNodeData, because it is cast without a check.
			if (node == null)
			{
				return null;
			}

			if (node.Tag == null)
			{
				return null;
			}

			return ((TreeNodeData)node.Tag).DataItem;

		}

		/// <summary>
		/// Determines if the current state of the routing policy and distributions lists differs
		/// from what's in the database; controls the enabled state of the save button (and related controls)
		/// </summary>
		bool IsDirty
		{
			// Setting this also sets the Enabled state of the save button and Save menu item, and
			// whether the unsaved-changes label is visible.
			get { return m_Dirty; }
			set 
			{
				m_Dirty = value;
				m_btnSave.Enabled = m_Dirty;
				m_mnuSave.Enabled = m_btnSave.Enabled;
				m_lblYouHaveUnsavedChanges.Visible = m_btnSave.Enabled;
				// The status text changes only when becoming dirty. Clearing the flag leaves the
				// text to the caller, as Save does with its saved message.
				if (m_Dirty)
				{
					m_StatusText.Text = m_sYouHaveUnsavedChanges.Value;
				}
			}
		}

		/// <summary>
		/// Marks the given node as deleted.
		/// </summary>
		/// <param name="node"></param>
		void MarkNodeDeleted(System.Windows.Forms.TreeNode node)
		{
			// Styles the whole subtree, so deleting a subcategory also reddens its recipients and
			// their members.
			WinFormsUtility
				.TvSetNodeFontRecursive(node, 
				new Font(m_tvSubCategories.Font, FontStyle.Strikeout));
			WinFormsUtility
				.TvSetNodeForeColorRecursive(node,
				Color.Red);
		}

		/// <summary>
		/// Marks the given node and all of its ancestors not deleted
		/// </summary>
		/// <param name="node"></param>
		void MarkNodeNotDeleted(System.Windows.Forms.TreeNode node)
		{
			// Looks up the node's own data item and passes it to the overload, which uses it for
			// the invalid check.
			object nodeData;

			nodeData = GetNodeDataItem(node);

			MarkNodeNotDeleted(node, nodeData);
		}

		/// <summary>
		/// Marks the given node and all of its ancestors not deleted
		/// </summary>
		/// <param name="node"></param>
		/// <param name="DataItem"></param>
		void MarkNodeNotDeleted(System.Windows.Forms.TreeNode node, object DataItem)
		{
			// Works downward. It restores the node's subtree to the prototype's font and colour,
			// then visits each child again so a deactivated child is struck out and greyed once
			// more after its parent's reset. A node counts as invalid if its member is flagged
			// invalid or the picker lists its id as a deactivated user; other items are cast to
			// NGWebObject for that check.
			bool		isInvalid = false;

			#region determine if node represents invalid routing list member
			if (DataItem != null)
			{
				if (DataItem is EmrPrincipal)
				{
					isInvalid = ((EmrPrincipal)DataItem).InvalidIndex;
				}
				else
				{
					isInvalid = m_ocxDistListUsers.IsDeactivatedUser(((NGWebObject)DataItem).Id);
				}
			}
			#endregion

			#region conditionally set node font strikeout
			if (isInvalid)
			{
				node.NodeFont = new Font(m_tvSubCategories.Font, FontStyle.Strikeout);
				node.ForeColor = Color.Gray;
			}
			else
			{
				WinFormsUtility.TvSetNodeFontRecursive(node, m_PrototypeTreeNode.NodeFont);
				WinFormsUtility.TvSetNodeForeColorRecursive(node, m_PrototypeTreeNode.ForeColor);
			}
			#endregion

			#region recurse on descendants
			foreach (System.Windows.Forms.TreeNode childNode in node.Nodes)
			{
				MarkNodeNotDeleted(childNode);
			}
			#endregion
		}

		/// <summary>
		/// Returns a new <see cref="TreeNode"/> object with the default icon
		/// </summary>
		/// <returns>A <see cref="TreeNode"/></returns>
		System.Windows.Forms.TreeNode NewTreeNode()
		{
			// Uses image index 0, the first image in the list, and no text.
			return NewTreeNode(null, 0);
		}

		/// <summary>
		/// Returns a new <see cref="TreeNode"/> object with the given text and icon set.
		/// </summary>
		/// <param name="text">A <see cref="String"/> to set the new node's Text property to</param>
		/// <param name="icon">An <see cref="Int32"/> to set the icon to.</param>
		/// <returns></returns>
		System.Windows.Forms.TreeNode NewTreeNode(string text, int icon)
		{
			// Cloning the prototype gives each new node the same default font and colour, which
			// MarkNodeNotDeleted restores later.
			System.Windows.Forms.TreeNode result;

			result = (System.Windows.Forms.TreeNode)m_PrototypeTreeNode.Clone();
			result.Text = text;
			result.ImageIndex = icon;
			result.SelectedImageIndex = icon;
			return result;
		}

		/// <summary>
		/// With feedback, the form is disabled and shows a wait cursor until finally restores it.
		/// Without feedback (the closing path) the caller manages Enabled. Returns the model's
		/// result, or false if saving throws; in that case the status shows the failure message
		/// with the exception text. IsDirty is cleared only on success.
		/// </summary>
		bool Save(bool withFeedback)
		{
			bool result = true;
			try
			{
				if (withFeedback)
				{
					Enabled = false;
					Cursor = Cursors.WaitCursor;
				}
				m_StatusText.Text = "Saving";

				using (ClientDatabaseConnection dbConnection = new ClientDatabaseConnection())
				{
					result = m_Model.Save(dbConnection, Session.CurrentUser);
				}

				if (result)
				{
					GalraNo.Core.Logging.Logger.Info("frmRoutingLists.Save successful");
					IsDirty = false;
					m_StatusText.Text = m_sChangesSaved.Value;
				}
				else
				{
					GalraNo.Core.Logging.Logger.Info("frmRoutingLists.Save failed");
				}
			}
			catch (Exception caught)
			{
				result = false;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
				m_StatusText.Text = string.Format(m_sChangesNotSuccessful.Value, caught.Message);
			}
			finally
			{
				if (withFeedback)
				{
					Cursor = Cursors.Default;
					Enabled = true;
				}
			}
			return result;
		}

		bool Save()
		{
			return Save(true);
		}

		/// <summary>
		/// Populating shows a wait cursor and disables the picker. Ready restores the cursor and
		/// status text, but leaves the picker's enabled state to SyncWithModelOnlineIdSelected.
		/// </summary>
		States State
		{
			get { return m_State; }
			set
			{
				States val = (States)value;

				switch (val)
				{
					case States.Populating:
						Cursor = Cursors.WaitCursor;
						m_ocxDistListUsers.Enabled = false;
						break;
					case States.Ready:
						Cursor = Cursors.Default;
						m_StatusText.Text = Properties.Resources.General_Words_Ready;
						break;
				}
				m_State = (States)value;
			}
		}

		/// <summary>
		/// The shared refresh after model changes. Handlers and redraw are suspended; the effective
		/// selection picks the right-panel routine; then every node is restyled as deleted or
		/// normal. If the selected item is neither a subcategory nor a recipient, the panel is left
		/// unchanged and only the restyling runs.
		/// </summary>
		void SyncWithModel()
		{
			object					item;

			bool treeEvents = TreeEventsEnabled;
			bool distListEvents = DistListEventsEnabled;
			bool distListRedraw = m_ocxDistListUsers.Redraw;
			bool treeRedraw = TreeRedraw;
			DistListEventsEnabled = false;
			TreeEventsEnabled = false;
			m_ocxDistListUsers.Redraw = false;
			TreeRedraw = false;

			try
			{
				m_tvSubCategories.Refresh();

				if (GetEffectiveSelectedNode() == null)
				{
					SyncWithModelNoSelection();
				}
				else
				{
					item = GetNodeDataItem(GetEffectiveSelectedNode());
					if (item is MsgSubCategory)
					{
						SyncWithModelSubCategorySelected();
					}
					else if (item is OnlineIdentity)
					{
						SyncWithModelOnlineIdSelected();
					}
				}

				#region Sync Tree UI Model with tvwModel UIL
				List<System.Windows.Forms.TreeNode> flatNodeList;
				object				effectiveItem;

				flatNodeList = WinFormsUtility.TvGetFlatNodeList(m_tvSubCategories);

				// Mark all deleted UI model as such
				foreach (System.Windows.Forms.TreeNode node in flatNodeList)
				{
					item = GetNodeDataItem(node);
					// effectiveItem keeps the node's own item so MarkNodeNotDeleted can check a
					// member's invalid flag. item is switched to the parent for the deleted test.
					// For example, a member under a deleted recipient is drawn red along with it.
					effectiveItem = item;
					if (item != null)
					{
						#region If item is EmrPrincipal set to appropriate EmrUser or EmrUserGroup

						if (item is EmrPrincipal || item is EmrUser || item is EmrUserGroup)
						{
							// for routing list members, the deleted state of the parent node applies
							item = GetNodeDataItem(node.Parent);
						}
						#endregion
					}
					if (item != null && item is NGWebObject)
					{
						if ((item as NGWebObject).IsDeleted)
						{
							MarkNodeDeleted(node);
						}
						else
						{
							MarkNodeNotDeleted(node, effectiveItem);
						}
					}
				}
				#endregion
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
			finally
			{
				// The flags are restored to what they were on entry, so nested calls from handlers
				// that already turned them off leave them off.
				DistListEventsEnabled = distListEvents;
				TreeEventsEnabled = treeEvents;
				m_ocxDistListUsers.Redraw = distListRedraw;
				TreeRedraw = treeRedraw;
			}
		}

		/// <summary>
		/// With nothing selected, only New Message Type stays available and the instructions panel
		/// is shown.
		/// </summary>
		void SyncWithModelNoSelection()
		{
			CmdAddProvidersEnabled(false);
			CmdNewOnlineIdentityEnabled(false);
			CmdNewMessageSubCategoryEnabled(true);
			TabsEnabled(false);
		}

		/// <summary>
		/// Loads the current routing list into the picker. The picker is cleared; then, for each
		/// member, a selected user or group is built from its EmrId and name, added to the picker's
		/// list if missing (invalid ones are registered as deactivated first), and selected by id.
		/// Picker events are off during SyncWithModel, so these selections do not feed back into
		/// SelectionChange. RefreshData runs only when something was added.
		/// </summary>
		void SyncWithModelOnlineIdSelected()
		{
			bool resync = false;
			m_ocxDistListUsers.Enabled = true;
			TabsEnabled(true);
			EmrUser			user;
			EmrUserGroup	group;
			m_ocxDistListUsers.ClearAll();
			foreach (EmrPrincipal principal in m_Model.CurrentRoutingList.Members)
			{
				switch (principal.Type)
				{
					case EmrPrincipalTypes.User:
						user = new EmrUser();
						user.Name = principal.Name;
						user.Id = principal.EmrId;
						user.IsSelected = true;
						if (!m_ocxDistListUsers.Users.Contains(user))
						{
							if (principal.InvalidIndex)
							{
								m_ocxDistListUsers.AddDeactivatedUser(user);
							}
							m_ocxDistListUsers.Users.Add(user);
							resync = true;
						}
						m_ocxDistListUsers.SelectUser(principal.EmrId);
						break;
					case EmrPrincipalTypes.TaskGroup:
						group = new EmrUserGroup();
						group.GroupType = EmrUserGroupTypes.TaskGroup;
						group.Id = principal.EmrId;
						group.Name = principal.Name;
						group.IsSelected = true;
						if (!m_ocxDistListUsers.TaskGroups.Contains(group))
						{
							if (principal.InvalidIndex)
							{
								m_ocxDistListUsers.AddDeactivatedGroup(group);
							}
							m_ocxDistListUsers.TaskGroups.Add(group);
							resync = true;
						}
						m_ocxDistListUsers.SelectTaskGroup(principal.EmrId);
						break;
					case EmrPrincipalTypes.SecurityGroup:
						group = new EmrUserGroup();
						group.GroupType = EmrUserGroupTypes.SecurityGroup;
						group.Id = principal.EmrId;
						group.Name = principal.Name;
						group.IsSelected = true;
						if (!m_ocxDistListUsers.SecurityGroups.Contains(group))
						{
							if (principal.InvalidIndex)
							{
								m_ocxDistListUsers.AddDeactivatedGroup(group);
							}
							m_ocxDistListUsers.SecurityGroups.Add(group);
							resync = true;
						}
						m_ocxDistListUsers.SelectSecurityGroup(principal.EmrId);
						break;
				}
			}
			if (resync)
			{
				m_ocxDistListUsers.RefreshData();
			}
		}

		/// <summary>
		/// Shows the instructions panel with the selected subcategory's text in the template, and
		/// clears the picker. The recipient commands are enabled, because a subcategory can receive
		/// new recipients.
		/// </summary>
		void SyncWithModelSubCategorySelected()
		{
			TabsEnabled(false);
			m_ocxDistListUsers.ClearAll();
			m_ocxNothingSelected.InstructionsText = string.Format(m_sNothingSelectedInstructions, m_tvSubCategories.SelectedNode.Text);
			CmdAddProvidersEnabled(true);
			CmdDeleteUndeleteEnabled(true);
			CmdNewOnlineIdentityEnabled(true);
		}

		/// <summary>
		/// All six tree handlers are attached or detached together, and only when the value
		/// changes. Callers save the current value, set false, and restore it in finally. This
		/// nests safely, because an inner restore puts back the outer false.
		/// </summary>
		bool TreeEventsEnabled
		{
			get { return m_TreeEvents; }
			set
			{
				if (value != m_TreeEvents)
				{
					if (value == true)
					{
						#region add listeners
						m_tvSubCategories.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(m_tvMsgSubCategories_AfterSelect);
						m_tvSubCategories.KeyUp += new System.Windows.Forms.KeyEventHandler(m_tvSubCategories_KeyUp);
						m_tvSubCategories.AfterLabelEdit += new System.Windows.Forms.NodeLabelEditEventHandler(m_tvSubCategories_AfterLabelEdit);
						m_tvSubCategories.BeforeSelect += new System.Windows.Forms.TreeViewCancelEventHandler(this.m_tvSubCategories_BeforeSelect);
						m_tvSubCategories.AfterExpand += new System.Windows.Forms.TreeViewEventHandler(this.m_tvSubCategories_AfterExpand);
						m_tvSubCategories.MouseDown += new System.Windows.Forms.MouseEventHandler(this.m_tvSubCategories_MouseDown);
						#endregion
					}
					else
					{
						#region remove listeners
						m_tvSubCategories.AfterSelect -= new System.Windows.Forms.TreeViewEventHandler(m_tvMsgSubCategories_AfterSelect);
						m_tvSubCategories.KeyUp -= new System.Windows.Forms.KeyEventHandler(m_tvSubCategories_KeyUp);
						m_tvSubCategories.AfterLabelEdit -= new System.Windows.Forms.NodeLabelEditEventHandler(m_tvSubCategories_AfterLabelEdit);
						m_tvSubCategories.BeforeSelect -= new System.Windows.Forms.TreeViewCancelEventHandler(this.m_tvSubCategories_BeforeSelect);
						m_tvSubCategories.AfterExpand -= new System.Windows.Forms.TreeViewEventHandler(this.m_tvSubCategories_AfterExpand);
						m_tvSubCategories.MouseDown -= new System.Windows.Forms.MouseEventHandler(this.m_tvSubCategories_MouseDown);
						#endregion
					}
				}
				m_TreeEvents = value;
			}
		}

		/// <summary>
		/// The picker is enabled only while the model has a current routing list.
		/// </summary>
		void UpdateDistList()
		{
			if (m_Model.CurrentRoutingList == null)
			{
				m_ocxDistListUsers.Enabled = false;
				return;
			}
			m_ocxDistListUsers.Enabled = true;
		}

		/// <summary>
		/// Restores styling from the parent subcategory downward, so the recipient and its siblings
		/// are re-checked. If no node holds the recipient, node is null, and reading its parent
		/// throws and is reported.
		/// </summary>
		void UndeleteOnlineIdentity(OnlineIdentity onlineId)
		{
			System.Windows.Forms.TreeNode			node;

			try
			{
				m_Model.UndeleteOnlineIdentity(onlineId);
				node = FindTreeNodeByDataItem(onlineId);
				MarkNodeNotDeleted(node.Parent);
				IsDirty = true;
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
		}

		/// <summary>
		/// After the model undeletes the subcategory, its node and then each recipient under it are
		/// restored to normal styling, unless invalid.
		/// </summary>
		void UndeleteSubCategory(MsgSubCategory subCategory)
		{
			System.Windows.Forms.TreeNode			node;

			try
			{
				m_Model.UndeleteMsgSubCategory(subCategory);
				node = FindTreeNodeByDataItem(subCategory);
				if (node == null)
				{
					return;
				}
				MarkNodeNotDeleted(node);
				foreach (System.Windows.Forms.TreeNode onlineIdNode in node.Nodes)
				{
					MarkNodeNotDeleted(onlineIdNode);
				}
				IsDirty = true;
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
			}
		}

		private void m_mnuActionsNewMsgType_Click(object sender, EventArgs e)
		{
			CreateNewSubCategory();
		}

		private void m_mnuActionsNewRecipient_Click(object sender, EventArgs e)
		{
			CreateNewOnlineIdentity(true);
		}

		private void m_mnuTreeAddProviders_Click(object sender, EventArgs e)
		{
			AddProviders();
		}

		/// <summary>
		/// Adds a member node under the recipient unless a child with the same canonical id already
		/// exists. Comparing canonical ids lets a picker EmrUser match a loaded EmrPrincipal with
		/// the same number. A deactivated id gets the deactivated look, and the tree is sorted
		/// after the insert.
		/// </summary>
		void AddRoutingListMemberNode(
			System.Windows.Forms.TreeNode parentNode, 
			string childText, 
			int icon, 
			object dataItem)
		{
			bool key;

			key = TreeEventsEnabled;
			TreeEventsEnabled = false;

			try
			{
				string canonicalId = GetObjectCanonicalId(dataItem);
				TreeNodeData nodeData = null;
				foreach (System.Windows.Forms.TreeNode node in parentNode.Nodes)
				{
					nodeData = (TreeNodeData)node.Tag;
					if (nodeData != null)
					{
						if (GetObjectCanonicalId(nodeData.DataItem) == canonicalId)
						{
							return;
						}
					}
				}
				#region Add To Tree
				System.Windows.Forms.TreeNode principalNode = NewTreeNode(childText, icon);
				principalNode.Tag = new TreeNodeData(dataItem);
				principalNode.ImageIndex = icon;
				principalNode.SelectedImageIndex = icon;
				if (m_ocxDistListUsers.IsDeactivatedUser(((NGWebObject)dataItem).Id))
				{
					MarkNodeDeactivated(principalNode, true);
				}
				parentNode.Nodes.Add(principalNode);
				m_tvSubCategories.Sort();
				#endregion
			}
			finally
			{
				TreeEventsEnabled = key;
			}
		}

		/// <summary>
		/// Advances the index only when nothing is removed, so every matching child goes, including
		/// duplicates. For example, with children [A, X, X] and X removed: index 0 is kept, index 1
		/// is removed (leaving [A, X]), index 1 is removed again, and the loop ends.
		/// </summary>
		void RemoveRoutingListMemberNode(
			System.Windows.Forms.TreeNode parentNode, 
			object childNodeDataItem)
		{
			int i = 0;
			TreeNodeData nodeData;
			string canonicalId = GetObjectCanonicalId(childNodeDataItem);
			while (i < parentNode.Nodes.Count)
			{
				nodeData = (TreeNodeData)parentNode.Nodes[i].Tag;
				if (nodeData != null && (GetObjectCanonicalId(nodeData.DataItem) == canonicalId))
				{
					parentNode.Nodes.RemoveAt(i);
				}
				else
				{
					i += 1;
				}
			}
		}

		/// <summary>
		/// Removes the selected member from the model's current routing list using its concrete
		/// type, then selects the recipient and removes the node. Calling Remove on the root
		/// collection still detaches a nested node, because it removes the node from whichever
		/// parent holds it.
		/// </summary>
		void DeleteRoutingListMember()
		{
			System.Windows.Forms.TreeNode node;
			object nodeDataItem;

			node = m_tvSubCategories.SelectedNode;
			nodeDataItem = GetNodeDataItem(node);
			if (nodeDataItem != null && nodeDataItem is EmrPrincipal)
			{
				m_Model.CurrentRoutingList.Members.Remove(nodeDataItem as EmrPrincipal);
			}
			else if (nodeDataItem != null && nodeDataItem is EmrUser)
			{
				m_Model.CurrentRoutingList.Members.Remove(nodeDataItem as EmrUser);
			}
			else if (nodeDataItem != null && nodeDataItem is EmrUserGroup)
			{
				m_Model.CurrentRoutingList.Members.Remove(nodeDataItem as EmrUserGroup);
			}
			m_tvSubCategories.SelectedNode = node.Parent;
			m_tvSubCategories.Nodes.Remove(node);
			SyncWithModel();
			IsDirty = true;
		}
		private void m_mnuDeleteMember_Click(object sender, EventArgs e)
		{
			DeleteRoutingListMember();
		}

		/// <summary>
		/// Copies the effective selection. A recipient is cloned into its own subcategory, and a
		/// subcategory into a new root node; an EmrPrincipal member resolves to its recipient. The
		/// handler's ShowGUI setting is put back after reporting a failure.
		/// </summary>
		private void m_mnuCopy_Click(object sender, EventArgs e)
		{
			object			item = GetNodeDataItem(GetEffectiveSelectedNode());

			try
			{
				if (item is OnlineIdentity)
				{
					CopyOnlineIdentity(GetEffectiveSelectedNode().Parent, (OnlineIdentity)item);
				}
				else if (item is MsgSubCategory)
				{
					CopySubCategory((MsgSubCategory)item);
				}
			}
			catch (Exception caught)
			{
				bool showGUI = GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = showGUI;
			}
		}

		/// <summary>
		/// Chooses a name no existing subcategory uses: first the copy format applied to the source
		/// name, then that text with " - 2", " - 3" and so on. For example, if the formatted name
		/// and its " - 2" form both exist, the loop stops at " - 3". Nodes are then built from the
		/// recipients and routing lists the model holds for the clone's id.
		/// </summary>
		void CopySubCategory(MsgSubCategory copyThis)
		{
			string					newSubCategoryName;
			int i = 1;

			newSubCategoryName = string.Format(m_sSubCategoryCopyFormat.Value, copyThis.Name);
			while (m_Model.MsgSubCategories.GetByName(newSubCategoryName).Count > 0)
			{
				i += 1;
				newSubCategoryName = string.Format(m_sSubCategoryCopyFormat.Value, copyThis.Name);
				newSubCategoryName = newSubCategoryName + " - " + i.ToString();
			}
			MsgSubCategory newSubCategory = m_Model.CloneSubCategory(copyThis);
			newSubCategory.Name = newSubCategoryName;
			System.Windows.Forms.TreeNode subCatNode = NewTreeNode(newSubCategory.Name, m_ImgMessageType);
			subCatNode.Tag = new TreeNodeData(newSubCategory);
			System.Windows.Forms.TreeNode onlineIdNode;
			System.Windows.Forms.TreeNode principalNode;

			foreach (OnlineIdentity onlineId in m_Model.OnlineIdentities.GetByMsgSubCategory(newSubCategory.Id))
			{
				onlineIdNode = NewTreeNode(onlineId.Name, m_ImgOnlineId);
				onlineIdNode.Tag = new TreeNodeData(onlineId);
				foreach (EmrPrincipal principal in m_Model.FindRoutingList(onlineId).Members)
				{
					// i, the naming counter, is reused here as the member's icon index.
					if (principal.Type == EmrPrincipalTypes.User)
					{
						i = m_ImgUser;
					}
					else
					{
						i = m_ImgUsers;
					}
					principalNode = NewTreeNode(principal.Name, i);
					principalNode.Tag = new TreeNodeData(principal);
					if (principal.InvalidIndex)
					{
						MarkNodeDeactivated(principalNode, true);
					}
					onlineIdNode.Nodes.Add(principalNode);
				}
				subCatNode.Nodes.Add(onlineIdNode);
			}
			m_tvSubCategories.Nodes.Add(subCatNode);
			subCatNode.BeginEdit();
			IsDirty = true;
		}

		/// <summary>
		/// Like CopySubCategory, but the name must be unused among all recipients in the model, not
		/// just those in the target subcategory. The clone's routing list members become child
		/// nodes, and the new node opens for renaming.
		/// </summary>
		void CopyOnlineIdentity(System.Windows.Forms.TreeNode parentNode, OnlineIdentity copyThis)
		{
			string					newOnlineIdName;
			OnlineIdentity		newOnlineIdentity;
			System.Windows.Forms.TreeNode	onlineIdNode;
			System.Windows.Forms.TreeNode	principalNode;
			int icon, i = 1;

			newOnlineIdName = string.Format(m_sOnlineIdentityCopyFormat.Value, copyThis.Name);
			while (m_Model.OnlineIdentities.GetByName(newOnlineIdName).Count > 0)
			{
				i += 1;
				newOnlineIdName = string.Format(m_sOnlineIdentityCopyFormat.Value, copyThis.Name);
				newOnlineIdName = newOnlineIdName + " - " + i.ToString();
			}
			newOnlineIdentity = m_Model.CloneOnlineIdentity(copyThis);
			newOnlineIdentity.Name = newOnlineIdName;
			onlineIdNode = NewTreeNode(newOnlineIdentity.Name, m_ImgOnlineId);
			onlineIdNode.Tag = new TreeNodeData(newOnlineIdentity);
			foreach (EmrPrincipal principal in m_Model.FindRoutingList(newOnlineIdentity).Members)
			{
				if (principal.Type == EmrPrincipalTypes.User)
				{
					icon = m_ImgUser;
				}
				else
				{
					icon = m_ImgUsers;
				}
				principalNode = NewTreeNode(principal.Name, icon);
				principalNode.Tag = new TreeNodeData(principal);
				if (principal.InvalidIndex)
				{
					MarkNodeDeactivated(principalNode, true);
				}
				onlineIdNode.Nodes.Add(principalNode);
			}
			parentNode.Nodes.Add(onlineIdNode);
			onlineIdNode.BeginEdit();
			IsDirty = true;
		}

		/// <summary>
		/// Switches to the black-and-white icon by adding 1 to the image index, which relies on
		/// InitializeImageList adding each black-and-white image directly after its colour image.
		/// For example, a user icon at 2 becomes 3. The node is also struck out and greyed, and
		/// when updateNodeText is true its text gets a suffix.
		/// </summary>
		void MarkNodeDeactivated(System.Windows.Forms.TreeNode node, bool updateNodeText)
		{
			if (node == null)
			{
				return;
			}

			int imageIndex = node.ImageIndex;
			imageIndex += 1;
			node.NodeFont = new Font(m_tvSubCategories.Font, FontStyle.Strikeout);
			node.ForeColor = Color.Gray;
			node.SelectedImageIndex = node.ImageIndex = imageIndex;
			if (updateNodeText)
			{
				node.Text += " - Deactivated";
			}
		}

		private void m_mnuActionsDeleteMember_Click(object sender, EventArgs e)
		{
			DeleteRoutingListMember();
		}

		/// <summary>
		/// Pairs BeginUpdate and EndUpdate on the tree, calling them only when the value changes so
		/// they stay balanced.
		/// </summary>
		bool TreeRedraw
		{
			get { return m_TreeRedraw; }
			set
			{
				if (value != m_TreeRedraw)
				{
					if (value)
					{
						m_tvSubCategories.EndUpdate();
					}
					else
					{
						m_tvSubCategories.BeginUpdate();
					}
				}
				m_TreeRedraw = value;
			}
		}

		/// <summary>
		/// Calls SetAllDirtyStatus(true) on the model's subcategories, recipients and routing
		/// lists, then saves with feedback. After reporting a failure, the handler's ShowGUI is
		/// left false.
		/// </summary>
		private void saveAllToolStripMenuItem_Click(object sender, EventArgs e)
		{
			try
			{
				m_Model.MsgSubCategories.SetAllDirtyStatus(true);
				m_Model.OnlineIdentities.SetAllDirtyStatus(true);
				m_Model.RoutingLists.SetAllDirtyStatus(true);
				Save();
			}
			catch (Exception caught)
			{
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = true;
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(caught);
				GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
			}
		}

	}
}
