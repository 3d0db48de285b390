/*
 * Lets a user view the synonyms of one SNOMED concept and add, rename or delete practice and user
 * synonyms, staging every change in memory until OK. The constructor takes the concept from a grid
 * row, and the caller then runs LoadTree, which checks permissions and fills a tree with three
 * group nodes (system, practice, user) from SnomedSynonymDbHelper. Edits change a Status on the
 * ISnomedSynonym stored in each node's Tag and in the matching list, and btnOk_Click sends each
 * list to the helper by status. Floating add and remove icons are kept beside the group node and
 * the selected child by repositioning them on selection, expand, collapse, edit and paint.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using Infragistics.Win;
using Infragistics.Win.UltraWinTree;
using GalraNo.EMR.Data;
using GalraNo.EMR.Security;
using GalraNo.Shared.UserSecurity;
using System.Linq;
using GalraNo.Controls.MacControls;

namespace GalraNo.Dialogs
{
	public partial class AddSnomedSynonymForm : MacFormBase
	{
		#region Member Variables

		/// <summary>
		/// Filled in by the parameterised constructor and passed to the helper when loading
		/// synonyms and building new ones.
		/// </summary>
		private int m_UserId = -1;
		private string m_PracticeId = string.Empty;
		private string m_ConceptId = string.Empty;
		private string m_FullySpecifiedName = string.Empty;
		/// <summary>
		/// Row of the concept grid this dialog was opened for; only its "ConceptId" and
		/// "FullySpecifiedName" cells are read.
		/// </summary>
		private DataGridViewRow m_DataRow;
		private SnomedSynonymDbHelper m_SnomedSynonymDataHelper;
		/// <summary>
		/// The three group nodes, set by the Setup methods in LoadTree and read by SelectedSynonym,
		/// the button placement code, Paint and ValidateLabelEdit.
		/// </summary>
		private UltraTreeNode SystemSynonymsNode;
		private UltraTreeNode PracticeSynonymsNode;
		private UltraTreeNode UserSynonymsNode;

		/// <summary>
		/// Working copies that hold every change until OK; items removed after being added here are
		/// dropped, other removals stay with Status Deleted so OK can delete them.
		/// </summary>
		private List<string> m_SystemSynonyms;
		private List<ISnomedSynonym> m_PracticeSynonyms;
		private List<ISnomedSynonym> m_UserSynonyms;
		/// <summary>
		/// True between BeforeLabelEdit and AfterLabelEdit, so placement code and Paint keep the
		/// remove icon hidden while a label editor is open.
		/// </summary>
		private bool m_EditingLabel;

		/// <summary>
		/// Set by LoadTree from the access token; they decide whether the add icons show and
		/// whether an empty group is hidden.
		/// </summary>
		private bool m_AllowedToAddUserSynonym;
		private bool m_AllowedToAddPracticeSynonym;
		private IUserAccessToken m_UserAccessToken;

		#endregion

		#region Properties

		/// <summary>
		/// Reports the "Select chosen synonym on OK" check box, so the caller can decide whether to
		/// use SelectedSynonym.
		/// </summary>
		public bool SelectOnClose
		{
			get
			{
				return chkSelectSynonym.Checked;
			}
		}

		/// <summary>
		/// Looks only at the first selected node, since the tree allows extended selection; a group
		/// node or no selection gives an empty string.
		/// </summary>
		public string SelectedSynonym
		{
			get
			{
				if (UltraTree1.SelectedNodes.Count > 0)
				{
					UltraTreeNode selectedNode = UltraTree1.SelectedNodes[0];
					if (!selectedNode.Equals(this.SystemSynonymsNode) && !selectedNode.Equals(this.PracticeSynonymsNode) && !selectedNode.Equals(this.UserSynonymsNode))
					{
						return selectedNode.Text;
					}
				}
				return string.Empty;
			}
		}

		#endregion

		#region Constructors/Destructors

		/// <summary>
		/// The helper is created only outside the designer, so every data call below depends on the
		/// form running for real.
		/// </summary>
		public AddSnomedSynonymForm()
		{
			InitializeComponent();
			if (!DesignMode)
			{
				this.m_SnomedSynonymDataHelper = new SnomedSynonymDbHelper();
			}
		}

		/// <summary>
		/// The row must have "ConceptId" and "FullySpecifiedName" cells with non-null values, since
		/// ToString is called on each Value; the tree is not filled here, so LoadTree must be
		/// called before the dialog is shown.
		/// </summary>
		public AddSnomedSynonymForm(int userId, string practiceId, DataGridViewRow SnomedConceptRow, IUserAccessToken userAccessToken)
			: this()
		{
			if (!DesignMode)
			{
				this.m_PracticeId = practiceId;
				this.m_UserId = userId;
				this.m_DataRow = SnomedConceptRow;
				this.m_ConceptId = this.m_DataRow.Cells["ConceptId"].Value.ToString();
				lblConceptId.Text = this.m_ConceptId;
				this.m_FullySpecifiedName = this.m_DataRow.Cells["FullySpecifiedName"].Value.ToString();
				lblFullySpecifiedName.Text = this.m_FullySpecifiedName;
				this.m_UserAccessToken = userAccessToken;
			}
		}

		#endregion

		#region Methods

		/// <summary>
		/// Permissions are read first because SetupPracticeSynonyms and SetupUserSynonyms use them
		/// to hide empty groups; when neither add is allowed the title changes to a view-only
		/// wording.
		/// </summary>
		public void LoadTree()
		{
			this.m_AllowedToAddUserSynonym = this.m_UserAccessToken.OperationAllowed(SecurityHelper.IDDMR_ADD_USER_SNOMED_SYNONYM);
			if (!this.m_AllowedToAddUserSynonym)
			{
				this.pbAddUserSynonym.Visible = false;
			}
			this.m_AllowedToAddPracticeSynonym = this.m_UserAccessToken.OperationAllowed(SecurityHelper.IDDMR_ADD_PRACTICE_SNOMED_SYNONYM);
			if (!this.m_AllowedToAddPracticeSynonym)
			{
				this.pbAddPracticeSynonym.Visible = false;
			}
			if (!this.m_AllowedToAddPracticeSynonym && !this.m_AllowedToAddUserSynonym)
			{
				this.lblTitle.Text = "View Synonyms";
			}
			// Registers a named appearance with a cyan back colour on the tree.
			UltraTree1.Appearances.Add("DropHighLightAppearance");
			UltraTree1.Appearances["DropHighLightAppearance"].BackColor = System.Drawing.Color.Cyan;
			UltraTree1.FullRowSelect = true;
			// The groups are added in this order, so the tree shows system, then practice, then
			// user synonyms; ExpandAll must run before placement so node bounds reflect the
			// expanded layout.
			this.SetupSystemSynonyms();
			this.SetupPracticeSynonyms();
			this.SetupUserSynonyms();
			UltraTree1.ExpandAll();
			this.SetAddRemoveButtonLocations();
		}

		/// <summary>
		/// System synonyms arrive as plain strings and get no Tag; they and their group are locked
		/// against label edit, so they can be seen but not changed.
		/// </summary>
		private void SetupSystemSynonyms()
		{
			this.m_SystemSynonyms = this.m_SnomedSynonymDataHelper.GetSynonyms(this.m_ConceptId);
			this.SystemSynonymsNode = UltraTree1.Nodes.Add("SystemSynonyms", "System Synonyms");
			this.SystemSynonymsNode.Override.LabelEdit = DefaultableBoolean.False;
			this.SystemSynonymsNode.Override.Sort = SortType.Ascending;
			foreach (string symbol in this.m_SystemSynonyms)
			{
				UltraTreeNode childNode = this.SystemSynonymsNode.Nodes.Add(symbol);
				childNode.Override.LabelEdit = DefaultableBoolean.False;
				childNode.Override.NodeDoubleClickAction = NodeDoubleClickAction.None;
			}
		}

		/// <summary>
		/// Each child is keyed by its synonym id and tagged with its ISnomedSynonym, which the
		/// edit, remove and OK code cast back from the Tag. The group is hidden only when it is
		/// empty and the user may not add to it.
		/// </summary>
		private void SetupPracticeSynonyms()
		{
			this.m_PracticeSynonyms = this.m_SnomedSynonymDataHelper.GetPracticeSynonyms(this.m_ConceptId, this.m_PracticeId, this.m_UserId);
			this.PracticeSynonymsNode = UltraTree1.Nodes.Add("PracticeSynonyms", "Practice Synonyms");
			this.PracticeSynonymsNode.Override.LabelEdit = DefaultableBoolean.False;
			this.PracticeSynonymsNode.Override.Sort = SortType.Ascending;
			if (this.m_PracticeSynonyms.Count == 0 && !this.m_AllowedToAddPracticeSynonym)
			{
				this.PracticeSynonymsNode.Visible = false;
			}
			foreach (ISnomedSynonym symbol in this.m_PracticeSynonyms)
			{
				UltraTreeNode childNode = this.PracticeSynonymsNode.Nodes.Add(symbol.SynonymId.ToString(), symbol.Description);
				childNode.Tag = symbol;
				childNode.Override.LabelEdit = DefaultableBoolean.True;
				childNode.Override.NodeDoubleClickAction = NodeDoubleClickAction.None;
			}
		}

		/// <summary>
		/// Same shape as SetupPracticeSynonyms but loads the user's own synonyms; an empty group
		/// stays visible when the user may add to it.
		/// </summary>
		private void SetupUserSynonyms()
		{
			this.m_UserSynonyms = this.m_SnomedSynonymDataHelper.GetUserSynonyms(this.m_ConceptId, this.m_UserId);
			this.UserSynonymsNode = UltraTree1.Nodes.Add("UserSynonyms", "User Synonyms");
			this.UserSynonymsNode.Override.LabelEdit = DefaultableBoolean.False;
			this.UserSynonymsNode.Override.Sort = SortType.Ascending;
			if (this.m_UserSynonyms.Count == 0 && !this.m_AllowedToAddUserSynonym)
			{
				this.UserSynonymsNode.Visible = false;
			}
			foreach (ISnomedSynonym symbol in this.m_UserSynonyms)
			{
				UltraTreeNode childNode = this.UserSynonymsNode.Nodes.Add(symbol.SynonymId.ToString(), symbol.Description);
				childNode.Tag = symbol;
				childNode.Override.LabelEdit = DefaultableBoolean.True;
				childNode.Override.NodeDoubleClickAction = NodeDoubleClickAction.None;
			}
		}

		/// <summary>
		/// Hides both remove icons, then shows the one for the group of the selected child when
		/// that group is expanded and no label is being edited. The icon sits 10 pixels right of
		/// the node and 1 pixel lower: a node at X 40, width 100, Y 60 puts it at (150, 61). Add
		/// icons sit 5 pixels right of their group node.
		/// </summary>
		private void SetAddRemoveButtonLocations()
		{
			this.pbRemovePracticeSynonym.Visible = false;
			this.pbRemoveUserSynonym.Visible = false;
			if (UltraTree1.SelectedNodes.Count > 0 && UltraTree1.SelectedNodes[0].Parent != null && UltraTree1.SelectedNodes[0].Parent.Expanded)
			{
				if (this.IsUserSynonymNode(UltraTree1.SelectedNodes[0].Parent))
				{
					pbRemoveUserSynonym.Location = new System.Drawing.Point(UltraTree1.SelectedNodes[0].Bounds.X + UltraTree1.SelectedNodes[0].Bounds.Width + 10, UltraTree1.SelectedNodes[0].Bounds.Y + 1);
					if (!this.m_EditingLabel)
					{
						pbRemoveUserSynonym.Visible = true;
					}
				}
				else if (this.IsPracticeSynonymNode(UltraTree1.SelectedNodes[0].Parent))
				{
					pbRemovePracticeSynonym.Location = new System.Drawing.Point(UltraTree1.SelectedNodes[0].Bounds.X + UltraTree1.SelectedNodes[0].Bounds.Width + 10, UltraTree1.SelectedNodes[0].Bounds.Y + 1);
					if (!this.m_EditingLabel)
					{
						pbRemovePracticeSynonym.Visible = true;
					}
				}
			}
			pbAddUserSynonym.Location = new System.Drawing.Point(UserSynonymsNode.Bounds.X + UserSynonymsNode.Bounds.Width + 5, UserSynonymsNode.Bounds.Y + 1);
			pbAddPracticeSynonym.Location = new System.Drawing.Point(PracticeSynonymsNode.Bounds.X + PracticeSynonymsNode.Bounds.Width + 5, PracticeSynonymsNode.Bounds.Y + 1);
		}

		/// <summary>
		/// Groups are told apart by the keys given in the Setup methods, not by their captions.
		/// </summary>
		private bool IsUserSynonymNode(UltraTreeNode Node)
		{
			return Node.Key == "UserSynonyms";
		}

		private bool IsPracticeSynonymNode(UltraTreeNode Node)
		{
			return Node.Key == "PracticeSynonyms";
		}

		/// <summary>
		/// A user synonym carries the user id in both SynonymUserId and UserId and uses a fixed
		/// PracticeId instead of m_PracticeId. SynonymId starts empty and the caller sets
		/// Description and Status.
		/// </summary>
		private ISnomedSynonym CreateSnomedUserSynonym()
		{
			ISnomedSynonym NewSynonym = new SnomedSynonym();
			NewSynonym.SynonymId = string.Empty;
			NewSynonym.PracticeId = "0000";
			NewSynonym.SynonymUserId = this.m_UserId;
			NewSynonym.ConceptId = this.m_ConceptId;
			NewSynonym.UserId = this.m_UserId;
			return NewSynonym;
		}

		/// <summary>
		/// A practice synonym uses the dialog's practice id and a SynonymUserId of 0, with the
		/// current user kept in UserId.
		/// </summary>
		private ISnomedSynonym CreateSnomedPracticeSynonym()
		{
			ISnomedSynonym NewSynonym = new SnomedSynonym();
			NewSynonym.SynonymId = string.Empty;
			NewSynonym.PracticeId = this.m_PracticeId;
			NewSynonym.SynonymUserId = 0;
			NewSynonym.ConceptId = this.m_ConceptId;
			NewSynonym.UserId = this.m_UserId;
			return NewSynonym;
		}

		/// <summary>
		/// Expanding the group first puts the new child in view for editing.
		/// </summary>
		private void pbAddUserSynonym_Click(object sender, System.EventArgs e)
		{
			if (this.UserSynonymsNode != null)
			{
				if (!this.UserSynonymsNode.Expanded)
				{
					this.UserSynonymsNode.ExpandAll();
				}
				// The default name is "Synonym N", where N is one more than the count of all tree
				// nodes, including group nodes, raised further while that key is already in the
				// tree. With 3 group nodes and 2 children that gives "Synonym 6". The name can
				// still clash with an existing one, and ValidateLabelEdit checks for that once
				// the label is edited.
				int iNodeCount = UltraTree1.GetNodeCount(true);
				while (UltraTree1.GetNodeByKey("Synonym " + (iNodeCount + 1).ToString()) != null)
				{
					iNodeCount++;
				}
				string NewSynonymText = "Synonym " + (iNodeCount + 1).ToString();

				// The node key and text both start as the default name, while the Tag holds the
				// staged synonym with Status Added, also appended to m_UserSynonyms so OK will
				// insert it.
				ISnomedSynonym NewSynonym = this.CreateSnomedUserSynonym();
				NewSynonym.Description = NewSynonymText;
				NewSynonym.Status = SynonymStatus.Added;
				UltraTreeNode NewNode = new UltraTreeNode(NewSynonymText, NewSynonymText);
				NewNode.Override.NodeAppearance.Image = 3;
				NewNode.Override.LabelEdit = DefaultableBoolean.True;
				NewNode.Tag = NewSynonym;

				this.UserSynonymsNode.Nodes.Add(NewNode);
				this.m_UserSynonyms.Add(NewSynonym);

				// Selecting the node moves the remove icon, and BeginEdit opens its label editor
				// at once, so BeforeLabelEdit and ValidateLabelEdit run as for any rename.
				NewNode.Selected = true;
				NewNode.BeginEdit();
			}
		}

		/// <summary>
		/// Acts on the first selected node, which is where this icon is drawn. A synonym added in
		/// this session is just dropped from the list, so nothing reaches the database; one loaded
		/// from it is kept and marked Deleted for btnOk_Click.
		/// </summary>
		private void pbRemoveUserSynonym_Click(object sender, System.EventArgs e)
		{
			if (UltraTree1.SelectedNodes.Count > 0)
			{
				UltraTreeNode DeleteNode = UltraTree1.SelectedNodes[0];
				ISnomedSynonym DeleteSynonym = (ISnomedSynonym)DeleteNode.Tag;
				DialogResult result = MessageBox.Show("Are you sure you want to delete this synonym?", "Add New Synonym", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
				if (result == DialogResult.Yes)
				{
					if (DeleteSynonym.Status == SynonymStatus.Added)
					{
						this.m_UserSynonyms.Remove(DeleteSynonym);
					}
					else
					{
						DeleteSynonym.Status = SynonymStatus.Deleted;
					}

					// After the node goes, the group node is selected so the selection never
					// points at the removed child.
					this.UserSynonymsNode.Nodes.Remove(DeleteNode);
					this.pbRemoveUserSynonym.Visible = false;
					this.UserSynonymsNode.Selected = true;
				}
			}
		}

		/// <summary>
		/// Mirrors pbAddUserSynonym_Click but stages the synonym in m_PracticeSynonyms with the
		/// practice fields from CreateSnomedPracticeSynonym.
		/// </summary>
		private void pbAddPracticeSynonym_Click(object sender, System.EventArgs e)
		{
			if (this.PracticeSynonymsNode != null)
			{
				if (!this.PracticeSynonymsNode.Expanded)
				{
					this.PracticeSynonymsNode.ExpandAll();
				}
				// This uses the same default naming as the user add: "Synonym " followed by the
				// tree-wide node count plus one, raised further while that key is taken.
				int iNodeCount = UltraTree1.GetNodeCount(true);
				while (UltraTree1.GetNodeByKey("Synonym " + (iNodeCount + 1).ToString()) != null)
				{
					iNodeCount++;
				}
				string NewSynonymText = "Synonym " + (iNodeCount + 1).ToString();

				ISnomedSynonym NewSynonym = this.CreateSnomedPracticeSynonym();
				NewSynonym.Description = NewSynonymText;
				NewSynonym.Status = SynonymStatus.Added;
				UltraTreeNode NewNode = new UltraTreeNode(NewSynonymText, NewSynonymText);
				NewNode.Override.NodeAppearance.Image = 3;
				NewNode.Override.LabelEdit = DefaultableBoolean.True;
				NewNode.Tag = NewSynonym;

				this.PracticeSynonymsNode.Nodes.Add(NewNode);
				this.m_PracticeSynonyms.Add(NewSynonym);

				NewNode.Selected = true;
				NewNode.BeginEdit();
			}
		}

		/// <summary>
		/// Mirrors pbRemoveUserSynonym_Click for practice synonyms: Added items leave the list,
		/// others are marked Deleted.
		/// </summary>
		private void pbRemovePracticeSynonym_Click(object sender, System.EventArgs e)
		{
			if (UltraTree1.SelectedNodes.Count > 0)
			{
				UltraTreeNode DeleteNode = UltraTree1.SelectedNodes[0];
				ISnomedSynonym DeleteSynonym = (ISnomedSynonym)DeleteNode.Tag;
				DialogResult result = MessageBox.Show("Are you sure you want to delete this synonym?", "Add New Synonym", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
				if (result == DialogResult.Yes)
				{
					if (DeleteSynonym.Status == SynonymStatus.Added)
					{
						this.m_PracticeSynonyms.Remove(DeleteSynonym);
					}
					else
					{
						DeleteSynonym.Status = SynonymStatus.Deleted;
					}

					this.PracticeSynonymsNode.Nodes.Remove(DeleteNode);
					this.pbRemovePracticeSynonym.Visible = false;
					this.PracticeSynonymsNode.Selected = true;
				}
			}
		}

		/// <summary>
		/// Hides the group's remove icon for the edit, since it is drawn over the area right of the
		/// node's label.
		/// </summary>
		private void UltraTree1_BeforeLabelEdit(object sender, CancelableNodeEventArgs e)
		{
			m_EditingLabel = true;
			if (IsUserSynonymNode(e.TreeNode.Parent))
			{
				this.pbRemoveUserSynonym.Visible = false;
			}
			else if (IsPracticeSynonymNode(e.TreeNode.Parent))
			{
				this.pbRemovePracticeSynonym.Visible = false;
			}
		}

		/// <summary>
		/// Clears the edit flag and restores the remove icon before copying the edited text into
		/// the tagged synonym.
		/// </summary>
		private void UltraTree1_AfterLabelEdit(object sender, NodeEventArgs e)
		{
			m_EditingLabel = false;
			if (IsUserSynonymNode(e.TreeNode.Parent))
			{
				this.pbRemoveUserSynonym.Visible = true;
			}
			else if (IsPracticeSynonymNode(e.TreeNode.Parent))
			{
				this.pbRemovePracticeSynonym.Visible = true;
			}

			UltraTreeNode currentNode = e.TreeNode;
			if (currentNode != null && currentNode.Parent != null)
			{
				ISnomedSynonym CurrentSynonym = (ISnomedSynonym)currentNode.Tag;
				CurrentSynonym.Description = currentNode.Text;
				// Only a loaded synonym becomes Updated; an Added one keeps Added so OK inserts it
				// with its final text. A loaded synonym renamed and then removed ends as Deleted.
				if (CurrentSynonym.Status == SynonymStatus.Current)
				{
					CurrentSynonym.Status = SynonymStatus.Updated;
				}

				// Groups sort ascending, so a rename can move the node; sorting first makes the
				// icon placement use the new bounds.
				UltraTree1.RefreshSort();
				SetAddRemoveButtonLocations();
			}
		}

		/// <summary>
		/// Children have their own double-click action turned off; this handler starts label edit
		/// itself, only for children of the practice or user groups.
		/// </summary>
		private void UltraTree1_MouseDoubleClick(object sender, MouseEventArgs e)
		{
			UltraTreeNode currentNode = UltraTree1.GetNodeFromPoint(new System.Drawing.Point(e.X, e.Y));
			if (currentNode != null && currentNode.Parent != null)
			{
				if ((this.IsUserSynonymNode(currentNode.Parent) || this.IsPracticeSynonymNode(currentNode.Parent)))
				{
					currentNode.BeginEdit();
				}
			}
		}

		private void UltraTree1_AfterSelect(object sender, SelectEventArgs e)
		{
			this.SetAddRemoveButtonLocations();
		}

		/// <summary>
		/// After placement runs, the remove icon of the collapsed group is also hidden.
		/// </summary>
		private void UltraTree1_AfterCollapse(object sender, NodeEventArgs e)
		{
			this.SetAddRemoveButtonLocations();
			if (IsUserSynonymNode(e.TreeNode))
			{
				this.pbRemoveUserSynonym.Visible = false;
			}
			else if (IsPracticeSynonymNode(e.TreeNode))
			{
				this.pbRemovePracticeSynonym.Visible = false;
			}
		}

		private void UltraTree1_AfterExpand(object sender, NodeEventArgs e)
		{
			this.SetAddRemoveButtonLocations();
		}

		/// <summary>
		/// Runs on each repaint of the tree, so the icons follow scrolling. The icons are children
		/// of panel1 and the tree fills panel1 from (0,0), so icon bounds and the scroll bar's
		/// ClipRect share one coordinate space.
		/// </summary>
		private void UltraTree1_Paint(object sender, PaintEventArgs e)
		{
			this.pbAddUserSynonym.Location = new System.Drawing.Point(UserSynonymsNode.Bounds.X + UserSynonymsNode.Bounds.Width + 5, UserSynonymsNode.Bounds.Y + 1);
			this.pbAddPracticeSynonym.Location = new System.Drawing.Point(PracticeSynonymsNode.Bounds.X + PracticeSynonymsNode.Bounds.Width + 5, PracticeSynonymsNode.Bounds.Y + 1);
			if (UltraTree1.SelectedNodes.Count > 0 && UltraTree1.SelectedNodes[0].Parent != null && UltraTree1.SelectedNodes[0].Parent.Expanded)
			{
				Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement scrollBarElement = UltraTree1.UIElement.GetDescendant(typeof(Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement), System.Windows.Forms.Orientation.Vertical) as Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement;
				if (IsUserSynonymNode(UltraTree1.SelectedNodes[0].Parent))
				{
					pbRemoveUserSynonym.Location = new System.Drawing.Point(UltraTree1.SelectedNodes[0].Bounds.X + UltraTree1.SelectedNodes[0].Bounds.Width + 10, UltraTree1.SelectedNodes[0].Bounds.Y + 1);
					if (!this.m_EditingLabel)
					{
						pbRemoveUserSynonym.Visible = true;
					}
					// The icon is hidden when the scroll bar starts left of it, shown whole when
					// the scroll bar starts past its right edge, and otherwise clipped. With the
					// icon at X 290 and width 14 and a 17-wide scroll bar at X 298, the overlap is
					// 6 wide, so a region 8 pixels wide stays visible.
					if (scrollBarElement != null)
					{
						if (scrollBarElement.ClipRect.X < this.pbRemoveUserSynonym.Location.X)
						{
							this.pbRemoveUserSynonym.Visible = false;
							return;
						}
						else if (scrollBarElement.ClipRect.X > this.pbRemoveUserSynonym.Bounds.X + this.pbRemoveUserSynonym.Width)
						{
							this.pbRemoveUserSynonym.Region = null;
							return;
						}

						int iWidth = this.pbRemoveUserSynonym.Width;
						System.Drawing.Rectangle Intersection = System.Drawing.Rectangle.Intersect(scrollBarElement.ClipRect, this.pbRemoveUserSynonym.Bounds);
						if (Intersection != System.Drawing.Rectangle.Empty)
						{
							iWidth -= Intersection.Width;
						}
						this.pbRemoveUserSynonym.Region = new System.Drawing.Region(new System.Drawing.Rectangle(0, 0, iWidth, this.pbRemoveUserSynonym.Height));
					}
				}
				else if (IsPracticeSynonymNode(UltraTree1.SelectedNodes[0].Parent))
				{
					// Same placement and clipping as the user branch, applied to the practice
					// remove icon.
					pbRemovePracticeSynonym.Location = new System.Drawing.Point(UltraTree1.SelectedNodes[0].Bounds.X + UltraTree1.SelectedNodes[0].Bounds.Width + 10, UltraTree1.SelectedNodes[0].Bounds.Y + 1);
					if (!this.m_EditingLabel)
					{
						pbRemovePracticeSynonym.Visible = true;
					}
					if (scrollBarElement != null)
					{
						if (scrollBarElement.ClipRect.X < this.pbRemovePracticeSynonym.Location.X)
						{
							this.pbRemovePracticeSynonym.Visible = false;
							return;
						}
						else if (scrollBarElement.ClipRect.X > this.pbRemovePracticeSynonym.Bounds.X + this.pbRemovePracticeSynonym.Width)
						{
							this.pbRemovePracticeSynonym.Region = null;
							return;
						}

						int iWidth = this.pbRemovePracticeSynonym.Width;
						System.Drawing.Rectangle Intersection = System.Drawing.Rectangle.Intersect(scrollBarElement.ClipRect, this.pbRemovePracticeSynonym.Bounds);
						if (Intersection != System.Drawing.Rectangle.Empty)
						{
							iWidth -= Intersection.Width;
						}
						this.pbRemovePracticeSynonym.Region = new System.Drawing.Region(new System.Drawing.Rectangle(0, 0, iWidth, this.pbRemovePracticeSynonym.Height));
					}
				}
			}
		}

		/// <summary>
		/// Closes without calling the helper, so all staged additions, renames and removals are
		/// discarded.
		/// </summary>
		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		/// <summary>
		/// Sends practice changes, then user changes, each as deletes, then adds, then updates,
		/// chosen by Status; synonyms still Current are not sent. DialogResult is set to OK only
		/// after every call has returned.
		/// </summary>
		private void btnOk_Click(object sender, System.EventArgs e)
		{
			/*Delete Practice Synonyms*/
			var deletePracticeSynonyms = from delete in this.m_PracticeSynonyms.Cast<ISnomedSynonym>()
										 where delete.Status == SynonymStatus.Deleted
										 select delete;
			foreach (ISnomedSynonym synonym in deletePracticeSynonyms)
			{
				this.m_SnomedSynonymDataHelper.DeleteSynonym(synonym);
			}

			/*Add Practice Synonyms*/
			var addPracticeSynonyms = from add in this.m_PracticeSynonyms.Cast<ISnomedSynonym>()
									  where add.Status == SynonymStatus.Added
									  select add;
			foreach (ISnomedSynonym synonym in addPracticeSynonyms)
			{
				this.m_SnomedSynonymDataHelper.AddSynonym(synonym);
			}

			/*Update Practice Synonyms*/
			var changedPracticeSynonyms = from change in this.m_PracticeSynonyms.Cast<ISnomedSynonym>()
										  where change.Status == SynonymStatus.Updated
										  select change;
			foreach (ISnomedSynonym synonym in changedPracticeSynonyms)
			{
				this.m_SnomedSynonymDataHelper.UpdateSynonym(synonym);
			}

			/*Delete User Synonyms*/
			var deleteUserSynonyms = from delete in this.m_UserSynonyms.Cast<ISnomedSynonym>()
									 where delete.Status == SynonymStatus.Deleted
									 select delete;
			foreach (ISnomedSynonym synonym in deleteUserSynonyms)
			{
				this.m_SnomedSynonymDataHelper.DeleteSynonym(synonym);
			}

			/*Add User Synonyms*/
			var addUserSynonyms = from add in this.m_UserSynonyms.Cast<ISnomedSynonym>()
								  where add.Status == SynonymStatus.Added
								  select add;
			foreach (ISnomedSynonym synonym in addUserSynonyms)
			{
				this.m_SnomedSynonymDataHelper.AddSynonym(synonym);
			}

			/*Update User Synonyms*/
			var changedUserSynonyms = from change in this.m_UserSynonyms.Cast<ISnomedSynonym>()
									  where change.Status == SynonymStatus.Updated
									  select change;
			foreach (ISnomedSynonym synonym in changedUserSynonyms)
			{
				this.m_SnomedSynonymDataHelper.UpdateSynonym(synonym);
			}

			this.DialogResult = DialogResult.OK;
			this.Close();
		}

		/// <summary>
		/// A name matching any system synonym is refused, whatever group is being edited. Inside
		/// the practice or user group the name must differ from its siblings, skipping the edited
		/// node by Index; the two groups are not checked against each other. Setting Cancel with
		/// StayInEditMode keeps the editor open for another try.
		/// </summary>
		private void UltraTree1_ValidateLabelEdit(object sender, ValidateLabelEditEventArgs e)
		{
			foreach (UltraTreeNode systemSynonymNode in this.SystemSynonymsNode.Nodes)
			{
				// string.Compare here is case-sensitive, so names that differ only in case pass.
				if (string.Compare(systemSynonymNode.Text, e.LabelEditText) == 0)
				{
					MessageBox.Show(string.Format("There is already a system synonym named '{0}'.\nPlease choose a different name.", e.LabelEditText), "Add Synonym", MessageBoxButtons.OK, MessageBoxIcon.Warning);
					e.StayInEditMode = true;
					e.Cancel = true;
					return;
				}
			}

			if (IsPracticeSynonymNode(e.Node.Parent))
			{
				foreach (UltraTreeNode practiceSynonymNode in this.PracticeSynonymsNode.Nodes)
				{
					if (practiceSynonymNode.Index != e.Node.Index && string.Compare(practiceSynonymNode.Text, e.LabelEditText) == 0)
					{
						MessageBox.Show(string.Format("There is already a practice synonym named '{0}'.\nPlease choose a different name.", e.LabelEditText), "Add Synonym", MessageBoxButtons.OK, MessageBoxIcon.Warning);
						e.StayInEditMode = true;
						e.Cancel = true;
						return;
					}
				}
			}
			else if (IsUserSynonymNode(e.Node.Parent))
			{
				foreach (UltraTreeNode userSynonymNode in this.UserSynonymsNode.Nodes)
				{
					if (userSynonymNode.Index != e.Node.Index && string.Compare(userSynonymNode.Text, e.LabelEditText) == 0)
					{
						MessageBox.Show(string.Format("There is already a user synonym named '{0}'.\nPlease choose a different name.", e.LabelEditText), "Add Synonym", MessageBoxButtons.OK, MessageBoxIcon.Warning);
						e.StayInEditMode = true;
						e.Cancel = true;
						return;
					}
				}
			}
		}

		#endregion
	}
}
