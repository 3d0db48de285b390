/*
 * Shows a tree of standard text responses and a text box below it that holds the selected
 * response's value. The tree has two roots: "Customized" holds the current user's own responses
 * and "Practice Defined" holds the practice's responses. On Load, Init reads the session globals
 * and fetches the response collection once. It then restores the stored panel and selection state,
 * builds the tree and attaches the event handlers. Every add, move, rename or delete saves through
 * a fresh ClientDatabaseConnection and updates the in-memory m_Responses. Most of them then
 * rebuild the whole tree, using m_preselectedItm to reselect the affected node. Inserting a
 * response raises OnRenderMessage for the host to handle, and the parent form's closing stores the
 * layout as a serialized UserProp string.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.UI.Properties;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// A user control with a horizontal splitter: the tree fills the top panel and the response
	/// text box fills the bottom panel, which can be collapsed.
	/// </summary>
	internal class DefaultResponsesHolder : ocxUserControlBase
	{
		#region Data Members

		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.SplitContainer m_SpliterHorizontal;
		private System.Windows.Forms.TreeView m_Tree;
		private System.Windows.Forms.TextBox txtSelectedText;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Button btnInsert;
		private System.Windows.Forms.Button btnSave;
		private System.Windows.Forms.Button btnSaveAs;
		private System.Windows.Forms.ContextMenuStrip contextMenuStrip1;
		private System.Windows.Forms.ToolStripMenuItem newToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem addDefaultResponseToolStripMenuItem;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
		private System.Windows.Forms.ToolStripMenuItem editDefaultResponseToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem deleteDefaultResponseToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem renameToolStripMenuItem;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
		private System.Windows.Forms.ToolStripMenuItem insertRenderedTextToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem deleteCategoryToolStripMenuItem;
		/// <summary>
		/// Image keys for imageList1. LoadImageList registers these keys, and
		/// LoadDefaultResponseNodes assigns them to nodes.
		/// </summary>
		private const string imgDefaultResponse = "defaultResponse";
		private const string imgPractDefaultResponse = "practiceDefaultResponse";
		private const string imgCategory = "Category";
		private const string imgSubCategory = "Subcategory";
		private System.Windows.Forms.ImageList imageList1;

		/// <summary>
		/// Raised when a context menu or the Save As dialog opens, and OnPopupWindowClosed when it
		/// closes, so the host can track popups owned by this control.
		/// </summary>
		public EventHandler OnPopupWindowOpened;
		public EventHandler OnPopupWindowClosed;


		/// <summary>
		/// The in-memory list of responses behind the tree. It is loaded once by Fetch, and every
		/// add, save and delete patches it by Id before the tree is rebuilt from it.
		/// </summary>
		GaldaRelPracticeDefaultResponseCollection m_Responses = null;
		/// <summary>
		/// Passed as the ignoreCase argument of every name and subcategory comparison. Init sets it
		/// to false.
		/// </summary>
		private bool m_caseInsensitiveFlag = false;
		private bool m_showAllCategoriesFlag = false;
		private ContextMenuTemplateTags contextMenuTemplateTags1;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
		private System.Windows.Forms.ToolStripMenuItem saveResponseToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem saveAsResponseToolStripMenuItem;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator4;
		private System.Windows.Forms.ToolStripMenuItem insertTextToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem showSelectedResponseToolStripMenuItem;
		private System.Windows.Forms.ToolStripMenuItem showSelectedResponseToolStripMenuItem1;

		/// <summary>
		/// Owner GUID of the user's personal responses. Fetch resolves it from the current user's
		/// Id, and it also decides which responses count as "mine" for icons, duplicate checks and
		/// renames.
		/// </summary>
		private string m_ownerId = null;
		/// <summary>
		/// The host subscribes to this event to receive a response to render.
		/// </summary>
		public event RenderDefaultMessage OnRenderMessage;
		private DefaultResponseCategory m_selectedCategory = DefaultResponseCategory.Standard;
		private GaldaRelEnterprise m_CurrentEnterprise = null;
		private GaldaRelPractice m_CurrentPractice = null;
		private EmrUser m_CurrentUser = null;
		/// <summary>
		/// Mirrors whether the AfterSelect and BeforeSelect handlers are currently attached. Only
		/// the TreeEventsEnabled property may change it.
		/// </summary>
		private bool m_TreeEventsEnabled = false;
		/// <summary>
		/// Drag candidate, recorded on MouseDown when the click lands on a response node.
		/// m_PracticeDraggedNode records whether that node sits under "Practice Defined".
		/// </summary>
		private TreeNode m_DraggedNode = null;
		private bool m_PracticeDraggedNode = false;
		/// <summary>
		/// True only while a drag started by m_Tree_ItemDrag is in progress, so DragDrop can tell
		/// it apart from text dropped from outside.
		/// </summary>
		private bool m_internalDragMode = false;
		/// <summary>
		/// Name of the node that PopulateTree selects after a rebuild. It holds a response Id or a
		/// subcategory name, and callers reset it to null after the rebuild.
		/// </summary>
		private string m_preselectedItm = null;
		/// <summary>
		/// Set while the code itself fills the text box, so TextChanged does not mark the response
		/// as edited.
		/// </summary>
		private bool m_skipResponseChangeFlag = false;
		/// <summary>
		/// True when the user has edited the text of a selected response and not yet saved it. It
		/// triggers the save prompts on leaving the box or changing selection.
		/// </summary>
		private bool m_changeFlag = false;
		/// <summary>
		/// Set when BeforeSelect cancels a selection. MouseDown then reads it to return before
		/// recording a drag candidate.
		/// </summary>
		private bool m_cancelSelectionFlag = false;
		/// <summary>
		/// True when the selected node is not under "Customized". EnableControls sets it, and it
		/// disables saving and label editing.
		/// </summary>
		private bool m_readOnlyItemFlag = false;
#endregion Data Members

		public delegate void RenderDefaultMessage(GaldaRelPracticeDefaultResponse response);

		#region '           construction	'
		public DefaultResponsesHolder()
		{
			InitializeComponent();
		}

		#endregion '        construction    '

		#region '           properties      '

		public DefaultResponseCategory CurrentCategory
		{
			set 
			{
				m_selectedCategory = value;
			}
			get 
			{
				return m_selectedCategory;
			}
		}

		public GaldaRelPractice CurrentPractice 
		{
			set {m_CurrentPractice = value;}
			get {return m_CurrentPractice;}
		}

		/// <summary>
		/// Builds a new response on each read. Only Value is set, from the text box, and every
		/// other field keeps the parameterless constructor's defaults.
		/// </summary>
		public GaldaRelPracticeDefaultResponse GeneratedResponse
		{
			get 
			{
				GaldaRelPracticeDefaultResponse retVal = new GaldaRelPracticeDefaultResponse();
				retVal.Value = SelectedText;
				return retVal;
			}
		}

		public string SelectedText
		{
			get { return txtSelectedText.Text; }
		}

		public override Color BackColor
		{
			get { return base.BackColor; }
			set { base.BackColor = value; }
		}

		/// <summary>
		/// The getter derives the flag from the insert button's caption. The setter stores nothing,
		/// so the RightToLeft override below only changes base.RightToLeft.
		/// </summary>
		public bool RightToLeftFlow
		{
			get { return btnInsert.Text == "<-"; }
			set {  }
		}

		public override RightToLeft RightToLeft 
		{
			get  { return base.RightToLeft; }
			set 
			{
				base.RightToLeft = value;
                RightToLeftFlow = value == RightToLeft.Yes;
			}
		}
		
		#endregion '        properties      '
		#region '           data loading    '

		/// <summary>
		/// Runs from Load outside the designer. The tree selection events stay detached while
		/// PopulateTree makes the first selection, and TreeEventsEnabled attaches them afterwards.
		/// Because of this order, restoring the stored selection does not raise save prompts.
		/// </summary>
		private void Init()
		{
			if (DesignMode)
				return;

			try
			{
				LoadImageList();
				m_Tree.ImageList = imageList1;

				m_preselectedItm = null;

				m_caseInsensitiveFlag = false;
				// With this flag set, Fetch loads responses of all categories instead of only
				// m_selectedCategory.
				m_showAllCategoriesFlag = true;
				m_selectedCategory = DefaultResponseCategory.Standard;
				m_DraggedNode = null;

				GaldaRelSessionGlobals smart = GaldaRelSessionGlobals.Instance;
				m_CurrentUser = smart.CurrentUser;
				m_CurrentEnterprise = smart.CurrentEnterprise;
				m_CurrentPractice = smart.CurrentPractice;

				using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
				{
					// Fetch computes m_ownerId and builds the collection only while m_Responses is
					// null. On the first load it is null, so this branch always runs then.
					if (m_Responses == null || m_Responses.Count > 0)
						Fetch(cdb);

					// The stored value is a UserProp string, such as
					// "m_hideRespValuePanel:N;m_selectedId:<id>;". It restores the panel
					// visibility and the preselected node, and it restores the splitter height
					// only when that height is positive.
					string storedSelectedItemId = GetStoredSelectedItemId(cdb);
					if (!string.IsNullOrEmpty(storedSelectedItemId))
					{
						UserProp uprops = new UserProp(storedSelectedItemId);
						m_SpliterHorizontal.Panel2Collapsed = uprops.HideResponseValuePanel;
						m_preselectedItm = uprops.SelectedId;
						if (uprops.ResponseValuePanelHeight > 0)
							m_SpliterHorizontal.SplitterDistance = uprops.ResponseValuePanelHeight;
					}
				}

				PopulateTree();
				// The preselection applies only to this first build. Clearing it keeps later
				// rebuilds from jumping back to the stored node.
				m_preselectedItm = null;
				TreeEventsEnabled = true;

				m_Tree.MouseDown += new MouseEventHandler(m_Tree_MouseDown);
				txtSelectedText.TextChanged += new EventHandler(txtSelectedText_TextChanged);

				contextMenuTemplateTags1.TextBoxControl = this.txtSelectedText;
				contextMenuTemplateTags1.OnAddTag += new ContextMenuTemplateTags.AddTag(contextMenuTemplateTags1_OnAddTag);
				contextMenuTemplateTags1.ExternalUndoEnabled = new ContextMenuTemplateTags.CanUndo(SelectedCanUndo);

				this.showSelectedResponseToolStripMenuItem.Checked = !this.m_SpliterHorizontal.Panel2Collapsed;

				// FindForm returns null if the control is not yet on a form. In that case the
				// closing hook is never attached and the layout is not stored on close.
				Form parentForm = this.FindForm();
				if (parentForm != null)
				{
					parentForm.FormClosing += new FormClosingEventHandler(parentForm_FormClosing);
					parentForm.KeyPreview = true;
				}
				this.txtSelectedText.Leave += new EventHandler(txtSelectedText_Leave);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
		}

		/// <summary>
		/// Runs when focus leaves an edited response text. Yes saves it in place, and No reloads
		/// the node's stored value into the box. VerifyChanges returns Ignore for read-only items,
		/// so neither branch runs for them. The flag is cleared in every case, so the prompt
		/// appears once per edit.
		/// </summary>
		void txtSelectedText_Leave(object sender, EventArgs e)
		{
			if (m_changeFlag)
			{
				TreeNode selNode = m_Tree.SelectedNode;
				if (selNode != null && selNode.Tag != null && selNode.Tag is GaldaRelPracticeDefaultResponse)
				{
					DialogResult result = VerifyChanges(false);
					if (result == DialogResult.Yes)
						btnSave_Click(this, null);

					if (result == DialogResult.No)
						PopulateResponseText(selNode);
				}

				m_changeFlag = false;
			}
		}

		private void parentForm_FormClosing(object sender, FormClosingEventArgs e)
		{
			StoreUserProps();
		}

		private void DefaultResponsesHolder_Load(object sender, System.EventArgs e)
		{
			if (DesignMode)
				return;

			Init();
		}

		/// <summary>
		/// Images are added by key, and the tree nodes refer to them by those keys rather than by
		/// index.
		/// </summary>
		private void LoadImageList()
		{
			imageList1.Images.Add(imgCategory, Resources.icoFolder);
			imageList1.Images.Add(imgDefaultResponse, Resources.icoFile);
			imageList1.Images.Add(imgPractDefaultResponse, Resources.icoFile);
			imageList1.Images.Add(imgSubCategory, Resources.stock_open_16);
		}


		#endregion '        data loading    '

		/// <summary>
		/// Needs m_CurrentUser to be set. The owner id is always recomputed, but the collection is
		/// built only once. When m_showAllCategoriesFlag is false, the collection is filtered by
		/// m_selectedCategory.
		/// </summary>
		public void Fetch(ClientDatabaseConnection cdb)
		{
			//Owner
			SmartParamGaldaRelGuid sp = new SmartParamGaldaRelGuid(string.Empty, m_CurrentUser.Id, cdb);
			m_ownerId = sp.Value.ToString();

			if (m_Responses == null)
			{
				if (m_showAllCategoriesFlag)
					m_Responses = new GaldaRelPracticeDefaultResponseCollection(cdb, m_CurrentPractice, new NGWebObject(m_ownerId, m_CurrentUser.Name));
				else
					m_Responses = new GaldaRelPracticeDefaultResponseCollection(cdb, m_CurrentPractice, new NGWebObject(m_ownerId, m_CurrentUser.Name), m_selectedCategory);
			}
		}

		#region '           tree    '

		/// <summary>
		/// Sets only the node text. imgKey is not used here, so callers set the image keys and the
		/// Tag themselves.
		/// </summary>
		private TreeNode NewTreeNode(NGWebObject obj, string imgKey)
		{
			TreeNode tn = new TreeNode();
			tn.Text = obj.Name;
			return tn;
		}

		/// <summary>
		/// Rebuilds the whole tree from m_Responses. The selection events and the label-edit
		/// handler are detached first, so clearing and reselecting nodes does not prompt for saves
		/// or start renames. The previous TreeEventsEnabled state is restored in finally, and
		/// EnableControls then refreshes the menus for the new selection.
		/// </summary>
		private void PopulateTree()
		{
			bool storeTreeState = TreeEventsEnabled;
			TreeEventsEnabled = false;
			m_Tree.SuspendLayout();
			m_Tree.Nodes.Clear();

			EnableTreeEvents(false);

			try
			{
				// Personal nodes load first, so Nodes[0] is "Customized" whenever the owner id is
				// non-empty. The default selection below depends on this order.
				LoadPersonalResponseNodes();
				LoadPracticeResponseNodes();
				UpdateEmptyResponsesLists();

				m_Tree.ExpandAll();

				// check for last selected item (stored in the dbase)
				if (string.IsNullOrEmpty(m_preselectedItm))
					m_Tree.SelectedNode = m_Tree.Nodes[0];
				else
				{
					// The rebuilt nodes are found by Name. Response nodes are named by their Id
					// and subcategory nodes by their subcategory text, so either kind of value in
					// m_preselectedItm can match.
					TreeNode[] foundNodes = FindInTree(m_Tree, m_preselectedItm, true, m_caseInsensitiveFlag);
					if (foundNodes != null && foundNodes.Length > 0)
						m_Tree.SelectedNode = foundNodes[0];
				}

				PopulateResponseText(m_Tree.SelectedNode);
			}
			catch (Exception ex)
			{
				ExceptionHandler.ShowGUI = true;
				ExceptionHandler.HandleException(ex);
			}
			finally
			{
				m_Tree.ResumeLayout(true);
				TreeEventsEnabled = storeTreeState;
				EnableControls(m_Tree.SelectedNode);
			}


			// PopulateTree detached this handler first, so after every rebuild it is attached
			// exactly once. Removing a handler that is not attached does nothing.
			EnableTreeEvents(true);
		}

		/// <summary>
		/// Gives an empty root a single placeholder child with a null Tag. Handlers that need a Tag
		/// ignore it, and EnableControls disables rename and delete for it.
		/// </summary>
		private void UpdateEmptyResponsesLists()
		{
			foreach(TreeNode rootCatNode in m_Tree.Nodes)
			{
				if(rootCatNode.Nodes.Count == 0)
				{
					TreeNode emptyCatNode = new TreeNode();
					emptyCatNode.StateImageKey = emptyCatNode.SelectedImageKey = null;
					emptyCatNode.StateImageIndex = emptyCatNode.SelectedImageIndex = -1;

					if (rootCatNode.Text == "Practice Defined")
						emptyCatNode.Text = "No responses created by the practice";
					else if (rootCatNode.Text == "Customized")
						emptyCatNode.Text = "Add personal responses here...";

					rootCatNode.Nodes.Add(emptyCatNode);
				}
			}
		}
		#endregion '        tree    '

		/// <summary>
		/// Shows the stored value of a selected response and clears the box for any other node,
		/// then refreshes the menu and button states for the new node.
		/// </summary>
		private void m_Tree_AfterSelect(object sender, TreeViewEventArgs e)
		{
			TreeNode selNode = m_Tree.SelectedNode;
			if (selNode != null && selNode.Tag != null && selNode.Tag is GaldaRelPracticeDefaultResponse)
				PopulateResponseText(selNode);
			else
				this.txtSelectedText.Text = string.Empty;
			
			EnableControls(e.Node);
			m_Tree.Focus();
		}

		/// <summary>
		/// With unsaved edits the user gets Yes, No or Cancel. Yes saves before the selection
		/// moves. Cancel keeps the current node and sets m_cancelSelectionFlag for the MouseDown
		/// handler. With No the edit is dropped and AfterSelect then overwrites the box.
		/// </summary>
		private void m_Tree_BeforeSelect(object sender, TreeViewCancelEventArgs e)
		{
			if (m_changeFlag)
			{
				DialogResult dr = VerifyChanges(true);
				if (dr == DialogResult.Yes) 
					btnSave_Click(this, null);
				else if (dr == DialogResult.Cancel)
				{
					e.Cancel = true;
					m_cancelSelectionFlag = true;
				}

				m_changeFlag = false;
			}
		}

		/// <summary>
		/// Selects the clicked node on any button, so the context menu acts on the node under the
		/// cursor. A click on empty space clears the selection.
		/// </summary>
		private void m_Tree_MouseDown(object sender, MouseEventArgs e)
		{
			TreeNode mouseOverNode = m_Tree.GetNodeAt(e.Location);
			TreeNode selNode = m_Tree.SelectedNode;

			TreeNode rootNode = ParentRootNode(mouseOverNode);
			if (mouseOverNode != null && !m_readOnlyItemFlag && rootNode.Text == "Customized")
			{
				// Label editing needs a second click on the already-selected, non-root node under
				// "Customized". m_readOnlyItemFlag still describes the previous selection here,
				// because EnableControls runs only after the selection changes.
				m_Tree.LabelEdit = (selNode == mouseOverNode && mouseOverNode != rootNode);
			}
			else 
			{
				m_Tree.LabelEdit = false;
			}

			m_Tree.SelectedNode = mouseOverNode;
			// The selection was vetoed in BeforeSelect, so no drag candidate is recorded for this
			// click.
			if (m_cancelSelectionFlag)
			{
				m_cancelSelectionFlag = false;
				return;
			}

			if (mouseOverNode != null && mouseOverNode.Tag is GaldaRelPracticeDefaultResponse)
			{
				m_DraggedNode = mouseOverNode;
				m_PracticeDraggedNode = rootNode.Text == "Practice Defined";
			}
			else
				m_DraggedNode = null;
		}

		private void m_Tree_DoubleClick(object sender, System.EventArgs e)
		{
			InsertRenderedText(m_Tree.SelectedNode);
			m_Tree.Focus();
		}

		#region '           treeview events    '
		
		/// <summary>
		/// Handlers are attached or detached only when the value actually changes, which keeps them
		/// from being subscribed twice. Removal with a new delegate works because delegates compare
		/// by target and method.
		/// </summary>
		bool TreeEventsEnabled
		{
			set 
			{
				if(m_TreeEventsEnabled != value && value != false)
				{
					m_Tree.AfterSelect += new TreeViewEventHandler(m_Tree_AfterSelect);
					m_Tree.BeforeSelect += new TreeViewCancelEventHandler(m_Tree_BeforeSelect);
				}
				else if(m_TreeEventsEnabled != value && value == false)
				{
					m_Tree.AfterSelect -= new TreeViewEventHandler(m_Tree_AfterSelect);
					m_Tree.BeforeSelect -= new TreeViewCancelEventHandler(m_Tree_BeforeSelect);
				}
				
				m_TreeEventsEnabled = value; 
			}
			get {return m_TreeEventsEnabled;}
		}

		/// <summary>
		/// Not guarded against double subscription. PopulateTree calls it in a false/true pair so
		/// that one subscription stays.
		/// </summary>
		void EnableTreeEvents(bool enableFlag)
		{
			if (enableFlag)
				m_Tree.AfterLabelEdit += new NodeLabelEditEventHandler(m_Tree_AfterLabelEdit);
			else
				m_Tree.AfterLabelEdit -= new NodeLabelEditEventHandler(m_Tree_AfterLabelEdit);
		}


		#endregion '        treeview events    '

		#region '           DragDrop Events    '

		/// <summary>
		/// Drags the response's Value as plain text, so the same drag can also be dropped into
		/// other controls that accept text.
		/// </summary>
		private void m_Tree_ItemDrag(object sender, ItemDragEventArgs e)
		{
			if (m_DraggedNode != null && m_DraggedNode.Tag is GaldaRelPracticeDefaultResponse)
			{
				TreeNode rootNode = ParentRootNode(m_DraggedNode);
				DragDropEffects dragEffects = DragDropEffects.Copy | DragDropEffects.Move;

				m_internalDragMode = true;
				DoDragDrop(((GaldaRelPracticeDefaultResponse)m_DraggedNode.Tag).Value, dragEffects);
			}
		}

		/// <summary>
		/// Drops are rejected on empty space and on "Practice Defined". The target subcategory
		/// comes from the response under the cursor or from the subcategory node's string Tag. A
		/// root node has a null Tag, and SaveDefaultResponse maps that to "Uncategorized".
		/// </summary>
		private void m_Tree_DragDrop(object sender, DragEventArgs e)
		{
			if (m_DraggedNode == null && !e.Data.GetDataPresent("Text")) return;

			Point pointLocation = m_Tree.PointToClient(new Point(e.X, e.Y));
			TreeNode mouseOverNode = m_Tree.GetNodeAt(pointLocation);

			TreeNode rootNode = ParentRootNode(mouseOverNode);
			if (rootNode == null || rootNode.Text == "Practice Defined") return;

			string targetSubCategName = (mouseOverNode.Tag != null && mouseOverNode.Tag is GaldaRelPracticeDefaultResponse) ? 
				((GaldaRelPracticeDefaultResponse)mouseOverNode.Tag).SubCategory :
				(string)mouseOverNode.Tag;


			// For drags started in this tree, Copy saves a new response with the same name and
			// value in the target subcategory. Move re-files only personal responses. A practice
			// response dropped without Ctrl is ignored.
			if (m_internalDragMode && m_DraggedNode != null)
			{
				GaldaRelPracticeDefaultResponse dfltResp = (GaldaRelPracticeDefaultResponse)m_DraggedNode.Tag;

				if (e.Effect == DragDropEffects.Copy)
					SaveDefaultResponse(targetSubCategName, dfltResp.Name, dfltResp.Value);
				else if (!m_PracticeDraggedNode)
				{
					dfltResp.SubCategory = targetSubCategName;
					EditDefaultResponse(dfltResp);
				}

				m_internalDragMode = false;
				m_DraggedNode = null;
				return;
			}

			// Text dropped from outside becomes a new response with a generated unique name, and a
			// rename starts on the selected node so the user can name it right away.
			string text = (string)e.Data.GetData("Text");
			if (!string.IsNullOrEmpty(text))
			{
				SaveDefaultResponse(targetSubCategName, GetNewDfltName(targetSubCategName), text);
				TryRenameItem();
			}

			m_DraggedNode = null;
		}

		/// <summary>
		/// Bit 8 of KeyState is the Ctrl key: Ctrl gives Copy, otherwise Move. Data without a text
		/// format gets None.
		/// </summary>
		private void m_Tree_DragEnter(object sender, DragEventArgs e) 
		{
			if (m_DraggedNode == null && !e.Data.GetDataPresent(DataFormats.Text)) return;

			if(e.Data.GetDataPresent(DataFormats.Text)) 
			{
				if ((e.KeyState & 8) == 8) 
					e.Effect = DragDropEffects.Copy;
				else
					e.Effect = DragDropEffects.Move;
			} 
			else
				e.Effect = DragDropEffects.None;
		}

		/// <summary>
		/// For a drag from this tree, Move is offered only when source and target are on the same
		/// side, both practice or both not practice. Crossing sides needs Ctrl to Copy. External
		/// text can only be copied, and not onto "Practice Defined".
		/// </summary>
		private void m_Tree_DragOver(object sender, DragEventArgs e)
		{
			Point pointLocation = m_Tree.PointToClient(new Point(e.X, e.Y));
			TreeNode mouseOverNode = m_Tree.GetNodeAt(pointLocation);
			TreeNode rootNode = ParentRootNode(mouseOverNode);
			if (rootNode == null) return;

			TreeNode parentNode = ParentRootNode(m_DraggedNode);
			if (parentNode != null)
			{
				if (e.Data.GetDataPresent(DataFormats.Text) &&
					((rootNode.Text != "Practice Defined" && parentNode.Text != "Practice Defined") ||
					(rootNode.Text == "Practice Defined" && parentNode.Text == "Practice Defined"))) 
				{
					if ((e.KeyState & 8) == 8) 
						e.Effect = DragDropEffects.Copy;
					else
						e.Effect = DragDropEffects.Move;
				}
				else if ((e.KeyState & 8) == 8) 
					e.Effect = DragDropEffects.Copy;
				else
					e.Effect = DragDropEffects.None;

				return;
			}

			if(e.Data.GetDataPresent(DataFormats.Text)) 
			{
				if (rootNode.Text != "Practice Defined")
					e.Effect = DragDropEffects.Copy;
				else
					e.Effect = DragDropEffects.None;
			}
		}

		#endregion '        DragDrop Events    '

		#region '           context menu events    '
		/// <summary>
		/// AddDefaultResponse saves, rebuilds and begins a rename. The placeholder is then selected
		/// in full, so the first keystroke replaces it.
		/// </summary>
		private void addDefaultResponseToolStripMenuItem_Click(object sender, System.EventArgs e)
		{
			AddDefaultResponse();
			txtSelectedText.Text = "<Type Response Here>";
			txtSelectedText.SelectAll();
		}

		/// <summary>
		/// Asks before overwriting non-blank text in the box, then loads the selected response's
		/// stored value.
		/// </summary>
		private void editDefaultResponseToolStripMenuItem_Click(object sender, System.EventArgs e)
		{
			if (m_Tree.SelectedNode != null && m_Tree.SelectedNode.Tag is GaldaRelPracticeDefaultResponse)
			{
				if (txtSelectedText.Text.Trim() != string.Empty)
				{
					string msg = "Current message was not saved.\r\nWould you like to replace it?";
					DialogResult dr = MessageBox.Show(msg, "Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
					if (dr != DialogResult.Yes)
						return;
				}

				txtSelectedText.Text = ((GaldaRelPracticeDefaultResponse)m_Tree.SelectedNode.Tag).Value;
			}
		}

		/// <summary>
		/// Calling the Leave handler first gives pending edits their save prompt before the text is
		/// rendered. What is rendered is the box content, not the stored value.
		/// </summary>
		private void insertRenderedTextToolStripMenuItem_Click(object sender, System.EventArgs e)
		{
			txtSelectedText_Leave(this, null);
			InsertRenderedText(this.txtSelectedText.Text);

			m_Tree.Focus();
		}

		/// <summary>
		/// Inserts the chosen template tag at the caret and places the caret just after it. Any
		/// exception is swallowed and leaves the text unchanged.
		/// </summary>
		private void contextMenuTemplateTags1_OnAddTag(string tagValue)
		{
			try
			{
				int cursorPos = txtSelectedText.SelectionStart;
				txtSelectedText.Text = txtSelectedText.Text.Insert(txtSelectedText.SelectionStart, tagValue);
				txtSelectedText.SelectionStart = cursorPos + tagValue.Length;
			}
			catch(Exception)
			{}
		}
		#endregion '        context menu events    '

		#region '           form events      '

		/// <summary>
		/// Creates a new category by saving a placeholder response under a unique "New Category"
		/// name. EditDefaultResponse recognises the placeholder name and value, so it selects the
		/// new subcategory node, and the rename that follows edits that category's label.
		/// </summary>
		private void newToolStripMenuItem_Click(object sender, System.EventArgs e)
		{
			SaveDefaultResponse(GetNewDfltCategName(), "<New Default Response>", "<Type Response Here>");
			TreeNode selNode = m_Tree.SelectedNode;
			if (selNode != null && selNode.Tag != null)
				TryRenameItem();
		}

		private void deleteDefaultResponseToolStripMenuItem_Click(object sender, System.EventArgs e)
		{
			DeleteDefaultResponse();
		}

		/// <summary>
		/// Saves the box text as a new "&lt;New Default Response&gt;" in the current subcategory.
		/// EditDefaultResponse does the duplicate check and the rebuild.
		/// </summary>
		private void m_btnSave_Click(object sender, System.EventArgs e)
		{	
			SaveDefaultResponse();
		}

		/// <summary>
		/// "Uncategorized" is shown as an empty entry in the dialog. An empty choice maps back to
		/// "Uncategorized" in SaveDefaultResponse. The host is told the modal dialog is open while
		/// it is shown.
		/// </summary>
		private void btnSaveAs_Click(object sender, System.EventArgs e)
		{
			string[] subCategories = m_Responses.SubCategories(m_ownerId);
			for (int i = 0; i < subCategories.Length; i++)
			{
				if (string.Compare(subCategories[i], "Uncategorized", true) == 0)
					subCategories[i] = string.Empty;
			}

			string prevCategory = GetSelectedCategory();
			using (frmSaveAsCategory captureName = new frmSaveAsCategory(subCategories, this.ParentForm.Icon, prevCategory, true))
			{
				NotifyOpenning();
				WinFormsUtility.ShowFormModal(captureName);
				NotifyClosing();

				if (captureName.CancelFlag) return;

				SaveDefaultResponse(captureName.SelectedCategory, captureName.SelectedName, txtSelectedText.Text);
			}
		}

		/// <summary>
		/// A selected response is overwritten in place with the box text and saved, without
		/// rebuilding the tree. Any other selection falls through to Save As. Either way the change
		/// flag is cleared.
		/// </summary>
		private void btnSave_Click(object sender, System.EventArgs e)
		{
			TreeNode selNode = m_Tree.SelectedNode;
			if (selNode != null && selNode.Tag is GaldaRelPracticeDefaultResponse)
			{
				GaldaRelPracticeDefaultResponse currResp = (GaldaRelPracticeDefaultResponse)selNode.Tag;
				currResp.Value = this.txtSelectedText.Text;
				using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
				{
					currResp.Save(cdb, m_CurrentUser);
				}
			}
			else
				btnSaveAs_Click(sender, e);

			this.m_changeFlag = false;
		}

		/// <summary>
		/// Renders the selected node's stored response, not the box text. The box only has to be
		/// non-empty.
		/// </summary>
		private void btnInsert_Click(object sender, System.EventArgs e)
		{
			if (this.txtSelectedText.Text != string.Empty)
				InsertRenderedText(m_Tree.SelectedNode);
		}

		/// <summary>
		/// Save As needs non-blank text, and Save also needs a writable item. Only user edits on a
		/// selected response set the change flag. Code that fills the box sets
		/// m_skipResponseChangeFlag first.
		/// </summary>
		private void txtSelectedText_TextChanged(object sender, System.EventArgs e)
		{
			saveAsResponseToolStripMenuItem.Enabled = btnSaveAs.Enabled = txtSelectedText.Text.Trim() != string.Empty;
			saveResponseToolStripMenuItem.Enabled = btnSave.Enabled = btnSaveAs.Enabled && !m_readOnlyItemFlag;
			if (!this.m_skipResponseChangeFlag)
				this.m_changeFlag = (m_Tree.SelectedNode != null && m_Tree.SelectedNode.Tag != null && m_Tree.SelectedNode.Tag is GaldaRelPracticeDefaultResponse);
		}

		#endregion '        form events      '

		/// <summary>
		/// Handed to the template tag menu as ExternalUndoEnabled, and it reports undo as
		/// unavailable.
		/// </summary>
		bool SelectedCanUndo()
		{
			return false;
		}

        /// <summary>
        /// Walks up the Parent links to the top-level node. A null node gives null, and a root
        /// returns itself.
        /// </summary>
        private TreeNode ParentRootNode(TreeNode node)
		{
			if (node == null) return null;

			TreeNode retVal = node;
			while (retVal.Parent != null)
				retVal = retVal.Parent;

			return retVal;
		}

		/// <summary>
		/// Recomputes menu visibility, enabled states and m_readOnlyItemFlag from the given node.
		/// Callers must run it after every selection change, because the save and label-edit checks
		/// read m_readOnlyItemFlag.
		/// </summary>
		private void EnableControls(TreeNode selNode)
		{
			toolStripSeparator2.Visible = insertRenderedTextToolStripMenuItem.Visible = newToolStripMenuItem.Visible =
				renameToolStripMenuItem.Visible = deleteDefaultResponseToolStripMenuItem.Visible = toolStripSeparator1.Visible = 
				addDefaultResponseToolStripMenuItem.Visible =  ((selNode == null) == false);

			if (selNode != null)
			{
				TreeNode rootNode = ParentRootNode(selNode);

                // renameToolStripMenuItem, deleteDefaultResponseToolStripMenuItem
				renameToolStripMenuItem.Enabled = deleteDefaultResponseToolStripMenuItem.Enabled = 
					selNode != null && rootNode.Text != "Practice Defined" && selNode.Tag != null && 
					(selNode.Tag is GaldaRelPracticeDefaultResponse || selNode.Tag is string);

				// Adding is also allowed on the "Customized" root itself and on its empty
				// placeholder.
				addDefaultResponseToolStripMenuItem.Enabled = newToolStripMenuItem.Enabled = renameToolStripMenuItem.Enabled || rootNode.Text == "Customized";
				m_readOnlyItemFlag = rootNode.Text != "Customized";

				saveResponseToolStripMenuItem.Enabled = btnSave.Enabled = !m_readOnlyItemFlag && selNode.Tag is GaldaRelPracticeDefaultResponse &&
					this.txtSelectedText.Text != string.Empty;

				insertRenderedTextToolStripMenuItem.Enabled = selNode.Tag != null && selNode.Tag is GaldaRelPracticeDefaultResponse;
			}
			else
			{
				saveAsResponseToolStripMenuItem.Enabled = btnSave.Enabled = newToolStripMenuItem.Enabled = false;
				renameToolStripMenuItem.Enabled = deleteDefaultResponseToolStripMenuItem.Enabled =false;
			}

			// Runs for both branches, so Save As always follows only whether the box has text.
			saveAsResponseToolStripMenuItem.Enabled = btnSaveAs.Enabled = (this.txtSelectedText.Text != string.Empty);
		}
		/// <summary>
		/// Delete acts only while the tree has focus. Shift+F12 saves in place if Save is enabled,
		/// and plain F12 opens Save As.
		/// </summary>
		private void DefaultResponsesHolder_KeyUp(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			if (this.m_Tree.Focused && e.KeyCode == Keys.Delete)
			{
				DeleteDefaultResponse();
			}

			if (e.KeyCode == Keys.F12 && e.Shift)
			{
				if (this.btnSave.Enabled)
					btnSave_Click(this, null);
			}
			else if (e.KeyCode == Keys.F12 && this.btnSaveAs.Enabled)
			{
				btnSaveAs_Click(this, null);
			}
		}
		private void renameToolStripMenuItem_Click(object sender, System.EventArgs e)
		{
			TryRenameItem();
		}

		/// <summary>
		/// LabelEdit must be on before BeginEdit, or the tree refuses the edit. Any failure is
		/// swallowed.
		/// </summary>
		void TryRenameItem()
		{
			try
			{
				TreeNode selNode = m_Tree.SelectedNode;
				if (selNode == null) return;

				m_Tree.LabelEdit = true;
				selNode.BeginEdit();
			}
			catch { }
		}

		/// <summary>
		/// A null Label means the user cancelled or left the text unchanged. Cancelling the edit
		/// restores the old text. A valid name is persisted, and label editing is switched off
		/// again.
		/// </summary>
		void m_Tree_AfterLabelEdit(object sender, NodeLabelEditEventArgs e)
		{
			if (e.Label == null || !IsvalidName(e.Node, e.Label))
			{	
				e.CancelEdit = true;	
				return;
			}

			RenameItem(e.Node, e.Label);
			m_Tree.LabelEdit = false;
		}

		private void m_Tree_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
		{
		}
		/// <summary>
		/// Colors the first root node and all its descendants.
		/// </summary>
		private void PaintTreeNodes(Color foreColor)
		{
			PaintTreeNodes(m_Tree.Nodes[0], foreColor);
		}

		private void PaintTreeNodes(TreeNode root, Color foreColor)
		{
			if (root == null) return;
			root.ForeColor = foreColor;

			foreach(TreeNode child in root.Nodes)
				PaintTreeNodes(child, foreColor);
		}

		private void LoadPracticeResponseNodes()
		{
			LoadDefaultResponseNodes("Practice Defined", m_CurrentPractice.Id);
		}

		private void LoadPersonalResponseNodes()
		{
			LoadDefaultResponseNodes("Customized", m_ownerId);
		}

		/// <summary>
		/// Adds one root node for the owner, even when it has no subcategories. An empty owner id
		/// adds nothing, so no practice id means no "Practice Defined" root.
		/// </summary>
		private void LoadDefaultResponseNodes(string categName, string ownerId)
		{
			if (string.IsNullOrEmpty(categName) || string.IsNullOrEmpty(ownerId)) return;

			List<TreeNode> uncategorizedGenSubCategNodes = new List<TreeNode>();
			TreeNode catNode = new TreeNode(categName);
			catNode.StateImageKey = catNode.SelectedImageKey = catNode.ImageKey = DefaultResponsesHolder.imgCategory;
			m_Tree.Nodes.Add(catNode);

			string[] subcateogries = m_caseInsensitiveFlag ? m_Responses.SubCategoriesIgnoreCase(ownerId) : m_Responses.SubCategories(ownerId);

			foreach (string subCat in subcateogries)
			{
				TreeNode subCatNode = new TreeNode(subCat);
				subCatNode.Tag = subCat;
				// The subcategory node's Name and Tag both hold its text. FindInTree, rename and
				// delete rely on these to identify it.
				subCatNode.SelectedImageKey = subCatNode.StateImageKey = subCatNode.ImageKey = DefaultResponsesHolder.imgSubCategory;
				subCatNode.Name = subCat;
				// "Uncategorized", in any letter case, gets no node of its own. Its general
				// responses are placed directly under the root further down.
				if (string.Compare(subCat, "Uncategorized", true) != 0)
					catNode.Nodes.Add(subCatNode);

				GaldaRelPracticeDefaultResponse[] matchingResp = m_Responses.SelectBySubCategory(subCat, ownerId);
				foreach (GaldaRelPracticeDefaultResponse resp in matchingResp)
				{
					// Responses that mark a subcategory are skipped and are not shown as leaves.
					if (!resp.IsSubcategoryResponse)
					{
						TreeNode node = NewTreeNode(resp, null);
						node.Tag = resp;
						node.Name = resp.Id;
						// The tooltip shows at most the first 100 characters of the value.
						node.ToolTipText = (resp.Value.Length > 100) ? resp.Value.Substring(0, 100) : resp.Value;
						// Responses owned by the current owner get the personal icon, and all
						// others get the practice icon.
						node.ImageKey = node.StateImageKey = node.SelectedImageKey = UtilityFunctions.GuidCompare(resp.OwnerId, m_ownerId) ?
							DefaultResponsesHolder.imgDefaultResponse : DefaultResponsesHolder.imgPractDefaultResponse;

						if (resp.IsGeneralSubcategoryResponse)
							uncategorizedGenSubCategNodes.Add(node);
						else
							subCatNode.Nodes.Add(node);
					}
				}
			}

			// Inserting at index 0 in reverse order keeps the list order. For example, [A,B]
			// becomes B first and then A in front of it, giving A, B above all subcategory nodes.
			for (int i = uncategorizedGenSubCategNodes.Count - 1; i >= 0; i--)
				catNode.Nodes.Insert(0, uncategorizedGenSubCategNodes[i]);
		}

		#region '           editing    '
		
		void EditDefaultResponse(GaldaRelPracticeDefaultResponse resp)
		{
			EditDefaultResponse(resp, null);
		}
		/// <summary>
		/// The single path that saves an added or edited response. A null resp becomes a blank
		/// response with a generated name in subCategoryName, or in "Uncategorized" when that is
		/// empty. The edit is refused when another response of this owner has the same trimmed name
		/// in the same subcategory.
		/// </summary>
		void EditDefaultResponse(GaldaRelPracticeDefaultResponse resp, string subCategoryName)
		{
			if (resp == null)
			{
				resp = new GaldaRelPracticeDefaultResponse(m_selectedCategory, GetNewDfltName(subCategoryName), m_ownerId);
				resp.Value = string.Empty;
				if (!string.IsNullOrEmpty(subCategoryName))
					resp.SubCategory = subCategoryName;
				else
					resp.SubCategory = "Uncategorized";
			}

			if (IsDuplicateItem(resp))
			{
				string strMsg = "Item cannot be created. Response with selected name already exists under '" + resp.SubCategory + "' category.";
				MessageBox.Show(strMsg, "Duplicate Response", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return;
			}

			// When the subcategory does not exist yet for this owner, a "<New Default Response>"
			// placeholder with "<Type Response Here>" text is saved into it as well. The one
			// exception is when resp itself is that placeholder. In that case the new subcategory
			// node is preselected instead of the response.
			bool addNewDefaultResponse = true;
			string[] subcateogries = m_Responses.SubCategories(m_ownerId);
			foreach (string subCat in subcateogries)
				if (string.Compare(subCat, resp.SubCategory, m_caseInsensitiveFlag) == 0)
				{
					addNewDefaultResponse = false;
					break;
				}

			m_preselectedItm = resp.Id;
			if (addNewDefaultResponse && resp.Name == "<New Default Response>" && resp.Value == "<Type Response Here>")
			{
				addNewDefaultResponse = false;
				m_preselectedItm = resp.SubCategory;
			}

			using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
			{
				resp.Save(cdb, m_CurrentUser);

				if (addNewDefaultResponse)
				{
					GaldaRelPracticeDefaultResponse newResp = new GaldaRelPracticeDefaultResponse(m_selectedCategory, "<New Default Response>", m_ownerId);
					newResp.Value = "<Type Response Here>";
					newResp.SubCategory = resp.SubCategory;
					newResp.Save(cdb, m_CurrentUser);
					m_Responses.Add(newResp);
				}
			}

			// Replaces any copy with the same Id before adding, so a re-saved response is listed
			// once. The tree is then rebuilt and selects m_preselectedItm.
			RemoveMatchingResponses(m_Responses, resp);
			m_Responses.Add(resp);

			PopulateTree();
			m_preselectedItm = null;
		}

		/// <summary>
		/// Finds this subcategory's names that start with "New Standard Response", across all
		/// owners, and appends one more than the largest numeric suffix. usedSuffix starts at 1, so
		/// one plain match gives "New Standard Response2", and matches "…" and "…5" give "New
		/// Standard Response6". With no match the base name is returned.
		/// </summary>
		string GetNewDfltName(string subCategoryName)
		{
			if (string.IsNullOrEmpty(subCategoryName)) subCategoryName = "Uncategorized";
			string newName = "New Standard Response";
			int length = newName.Length;
			Predicate<GaldaRelPracticeDefaultResponse> sameCat = delegate(GaldaRelPracticeDefaultResponse cmpData){ 
				return string.Compare(cmpData.SubCategory, subCategoryName, m_caseInsensitiveFlag) == 0 && 
					cmpData.Name.Length >= length && string.Compare(cmpData.Name.Substring(0, length), newName, m_caseInsensitiveFlag) == 0;};

			List<GaldaRelPracticeDefaultResponse> existingResponses = m_Responses.FindAll(sameCat);
			if (existingResponses == null || existingResponses.Count == 0) return newName;

			int usedSuffix = 1;
			foreach (GaldaRelPracticeDefaultResponse resp in existingResponses)
			{
				string suffix = resp.Name.Substring(length);
				int suffixVal;
				bool canParse = int.TryParse(suffix, out suffixVal);
				if (canParse && usedSuffix < suffixVal)
					usedSuffix = suffixVal;
			}

			if (usedSuffix > 0)
				newName += (++usedSuffix).ToString();

			return newName;
		}

		/// <summary>
		/// Same numbering as GetNewDfltName, applied to this owner's subcategory names. For
		/// example, an existing "New Category" yields "New Category2", and "New Category3" yields
		/// "New Category4".
		/// </summary>
		string GetNewDfltCategName()
		{
			string newName = "New Category";
			int length = newName.Length;
			Predicate<GaldaRelPracticeDefaultResponse> sameCatName = delegate(GaldaRelPracticeDefaultResponse cmpData){ 
				return  cmpData.SubCategory.Length >= length && string.Compare(cmpData.SubCategory.Substring(0, length), newName, m_caseInsensitiveFlag) == 0 && 
					UtilityFunctions.GuidCompare(cmpData.OwnerId, m_ownerId); };

			List<GaldaRelPracticeDefaultResponse> existingResponses = m_Responses.FindAll(sameCatName);
			if (existingResponses == null || existingResponses.Count == 0) return newName;

			int usedSuffix = 1;
			foreach (GaldaRelPracticeDefaultResponse resp in existingResponses)
			{
				string suffix = resp.SubCategory.Substring(length);
				int suffixVal;
				bool canParse = int.TryParse(suffix, out suffixVal);
				if (canParse && usedSuffix < suffixVal)
					usedSuffix = suffixVal;
			}

			if (usedSuffix > 0)
				newName += (++usedSuffix).ToString();

			return newName;
		}

		/// <summary>
		/// The new response goes into the selected response's subcategory or the selected
		/// subcategory node. Root and placeholder nodes fall back to "Uncategorized". The text
		/// panel is shown and a rename starts on the node selected after the rebuild.
		/// </summary>
		void AddDefaultResponse()
		{
			TreeNode selNode = m_Tree.SelectedNode;
			if (selNode == null || selNode.Tag == null)
				EditDefaultResponse(null);
			else if (selNode.Tag != null)
			{
				if (selNode.Tag is GaldaRelPracticeDefaultResponse)
					EditDefaultResponse(null, ((GaldaRelPracticeDefaultResponse)selNode.Tag).SubCategory);
				else if (selNode.Tag is string)
					EditDefaultResponse(null, (string)selNode.Tag);
			}

			if (m_SpliterHorizontal.Panel2Collapsed)
			{
				m_SpliterHorizontal.Panel2Collapsed = false;
				this.showSelectedResponseToolStripMenuItem.Checked = true;
			}

			selNode = m_Tree.SelectedNode;
			if (selNode != null && selNode.Tag != null)
				TryRenameItem();
		}

		void AddDefaultResponse(string categoryName)
		{
			EditDefaultResponse(null, categoryName);
		}

		void SaveDefaultResponse()
		{
			GaldaRelPracticeDefaultResponse resp = new GaldaRelPracticeDefaultResponse(m_selectedCategory, "<New Default Response>", m_CurrentUser.Id);
			resp.SubCategory = ExtractCurrentSubCategory();
			resp.Value = txtSelectedText.Text;
			EditDefaultResponse(resp);
		}

		/// <summary>
		/// Returns null for root and placeholder nodes, and for any Tag that is neither a response
		/// nor a string.
		/// </summary>
		string ExtractCurrentSubCategory()
		{
			TreeNode selNode = m_Tree.SelectedNode;
			if (selNode == null || selNode.Tag == null) return null;

			if (selNode.Tag is GaldaRelPracticeDefaultResponse)
				return ((GaldaRelPracticeDefaultResponse)selNode.Tag).SubCategory;

			if (selNode.Tag is string)
				return (string)selNode.Tag;

			return null;
		}

		
		/// <summary>
		/// A response node deletes that response. A subcategory node deletes all of this owner's
		/// responses whose trimmed subcategory matches. Nothing happens when the list is empty.
		/// </summary>
		void DeleteDefaultResponse()
		{
			TreeNode selNode = m_Tree.SelectedNode;
			if (selNode == null || selNode.Tag == null) return;

			List<GaldaRelPracticeDefaultResponse> itemsToDelete = null;
			string delMsg = "";
			if (selNode.Tag is GaldaRelPracticeDefaultResponse)
			{
				delMsg = "Are you sure you want to delete this response?";
				itemsToDelete = new List<GaldaRelPracticeDefaultResponse>();
				itemsToDelete.Add((GaldaRelPracticeDefaultResponse)selNode.Tag);
			}
			else if (selNode.Tag is string)
			{
				delMsg = "Are you sure you want to delete selected response category?";
				string categName = (string)selNode.Tag;
				itemsToDelete = GetSubCategoryItems(categName);
			}
			if (itemsToDelete.Count == 0) return;

			// The node to reselect is picked before the confirmation: the next visible node,
			// otherwise the previous one. Its Name is used only if it carries a Tag.
			TreeNode nextSelNode = null;
			if (selNode.NextVisibleNode != null)
				nextSelNode = selNode.NextVisibleNode;
			else if (selNode.PrevVisibleNode != null)
				nextSelNode = selNode.PrevVisibleNode;

			if (nextSelNode.Tag != null)
				m_preselectedItm = nextSelNode.Name;

			DialogResult dr = MessageBox.Show(delMsg, "Delete confirmation", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
			if (dr != DialogResult.Yes) return;

			// Deletion is a save with IsDeleted set, and each deleted response is also removed
			// from m_Responses before the rebuild.
			using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
			{
				foreach (GaldaRelPracticeDefaultResponse resp in itemsToDelete)
				{
					resp.IsDeleted = true;
					resp.Save(cdb, m_CurrentUser);
					RemoveMatchingResponses(m_Responses, resp);
				}
			}

			PopulateTree();
			m_preselectedItm = null;
		}

		/// <summary>
		/// Preferences are stored under the parent form's name, so each hosting form keeps its own
		/// layout. "DocManager" is used while the control has no form.
		/// </summary>
		string SaveDataKey
		{
			get
			{
				Form parentForm = this.FindForm();
				if (parentForm == null)
					return "DocManager";

				return parentForm.Name;
			}
		}

		string GetStoredSelectedItemId()
		{
			using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
				return GetStoredSelectedItemId(cdb);
		}
		/// <summary>
		/// Returns the value of the first preference matching user, practice, enterprise and key,
		/// or null when none exists. The value is the whole UserProp string.
		/// </summary>
		string GetStoredSelectedItemId(ClientDatabaseConnection cdb)
		{
			string retVal = null;
			UserPreferenceCollection userProps = new UserPreferenceCollection(cdb, m_CurrentUser, m_CurrentPractice, m_CurrentEnterprise, SaveDataKey);
			if(userProps.Count > 0)
				retVal = userProps[0].Value;
			
			return retVal;
		}
		void SetStoredSelectedItemId(string id)
		{
			using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
				SetStoredSelectedItemId(cdb, id);
		}

		/// <summary>
		/// A null connection saves nothing.
		/// </summary>
		void SetStoredSelectedItemId(ClientDatabaseConnection cdb, string id)
		{
			if (cdb == null) return;

			UserPreference userProp = new UserPreference(SaveDataKey, id, m_CurrentPractice, m_CurrentEnterprise, m_CurrentUser);
			userProp.Save(cdb, m_CurrentUser);
		}

		/// <summary>
		/// Provides the category to preselect in the Save As dialog. "Uncategorized" becomes the
		/// empty entry there, and root or placeholder nodes give an empty string.
		/// </summary>
		string GetSelectedCategory()
		{
			string retVal = string.Empty;
			if (m_Tree.SelectedNode != null)
			{
				if (m_Tree.SelectedNode.Tag is GaldaRelPracticeDefaultResponse)
				{
					retVal = ((GaldaRelPracticeDefaultResponse)m_Tree.SelectedNode.Tag).SubCategory;
					if (string.Compare(retVal, "Uncategorized", true) == 0)
						retVal = string.Empty;
				}
				else if (m_Tree.SelectedNode.Tag is string)
					retVal = (string)m_Tree.SelectedNode.Tag;
			}

			return retVal;
		}

		/// <summary>
		/// The value text is also passed to the constructor, and the Name is overwritten right
		/// after. An empty category becomes "Uncategorized". Returns the Id of the response just
		/// created.
		/// </summary>
		string SaveDefaultResponse(string categoryName, string templateName, string text)
		{
			GaldaRelPracticeDefaultResponse resp = new GaldaRelPracticeDefaultResponse(m_selectedCategory, text, m_ownerId);
			resp.Name = templateName;
			resp.SubCategory = string.IsNullOrEmpty(categoryName) ? "Uncategorized" : categoryName;
			resp.Value = text;
			
			EditDefaultResponse(resp);
			return resp.Id;
		}

		/// <summary>
		/// Does nothing for an empty subcategory name. Otherwise it creates "New response" with
		/// empty text, shows the text panel and starts a rename.
		/// </summary>
		void CreateNewResponse(string subCategName)
		{
			if (string.IsNullOrEmpty(subCategName)) return;

			SaveDefaultResponse(subCategName, "New response", string.Empty);
			if (m_SpliterHorizontal.Panel2Collapsed)
			{
				m_SpliterHorizontal.Panel2Collapsed = false;
				this.showSelectedResponseToolStripMenuItem.Checked = true;
			}

			TryRenameItem();
		}

		/// <summary>
		/// A response name must be unique among this owner's responses in its subcategory, not
		/// counting the response itself. A subcategory name must not be used by any of this owner's
		/// responses. Nodes with any other Tag, such as roots and placeholders, always fail.
		/// </summary>
		bool IsvalidName(TreeNode node, string newName)
		{
			if (string.IsNullOrEmpty(newName))
			{
				string strMsg = "Name cannot be empty";
				MessageBox.Show(strMsg, "Invalid name", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				return false;
			}
			
			if (node.Tag is GaldaRelPracticeDefaultResponse)
			{
				GaldaRelPracticeDefaultResponse resp = (GaldaRelPracticeDefaultResponse)node.Tag;
				bool dupItem = IsDuplicateItem(resp.SubCategory, newName, resp.Id);
				if (dupItem)
				{
					string strMsg = "Item cannot be created. Response with selected name already exists under '" + resp.SubCategory + "' category.";
					MessageBox.Show(strMsg, "Duplicate Response", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				}

				return !dupItem;
			}
			else if (node.Tag is string)
			{
				bool dupItem = IsDuplicateItem(newName);
				if (dupItem)
				{
					string strMsg = "Item cannot be created. Category with selected name already exists.";
					MessageBox.Show(strMsg, "Duplicate Response", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				}
					
				return !dupItem;
			}

			return false;
		}

		/// <summary>
		/// A response is renamed by saving its new Name. A subcategory is renamed by rewriting and
		/// saving the SubCategory of each of this owner's responses in it, then storing the new
		/// name in the node Tag. The tree itself applies the new label text after the edit is
		/// accepted.
		/// </summary>
		void RenameItem(TreeNode node, string newName)
		{
			if (node.Tag == null) return;
			using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
			{
				if (node.Tag is GaldaRelPracticeDefaultResponse)
				{
					GaldaRelPracticeDefaultResponse resp = (GaldaRelPracticeDefaultResponse)node.Tag;
					resp.Name = newName;
					node.Text = newName;
					resp.Save(cdb, m_CurrentUser);
				}
				else 
				{
					string subCategName = (string)node.Tag;
					string newCategName = newName;
					List<GaldaRelPracticeDefaultResponse> itemsToRename = GetSubCategoryItems(subCategName);
					foreach(GaldaRelPracticeDefaultResponse resp in itemsToRename)
					{
						resp.SubCategory = newCategName;
						resp.Save(cdb, m_CurrentUser);
					}

					node.Tag = newName;
				}
			}
		}

		void PopulateResponseText(TreeNode node)
		{
			if (node == null || node.Tag == null || !(node.Tag is GaldaRelPracticeDefaultResponse)) return;

			GaldaRelPracticeDefaultResponse resp = (GaldaRelPracticeDefaultResponse)node.Tag;
			PopulateDfltText(resp);
		}

		/// <summary>
		/// The skip flag keeps this programmatic fill from counting as an edit. An empty Value
		/// leaves the box cleared, because AddTextToCursorLocation returns early on empty text.
		/// </summary>
		private void PopulateDfltText(GaldaRelPracticeDefaultResponse resp)
		{
			if (resp == null) return;

			m_skipResponseChangeFlag = true;
			DataGridViewRow row = new DataGridViewRow();
			row.Tag = resp;

			DataGridViewTextBoxCell c1 = new DataGridViewTextBoxCell();
			c1.Value = resp.Value;
			row.Cells.Add(c1);

			txtSelectedText.Text = string.Empty;
			AddTextToCursorLocation(txtSelectedText, resp.Value, false);

			m_skipResponseChangeFlag = false;
		}

		/// <summary>
		/// Matching trims both sides and follows m_caseInsensitiveFlag. Only the current owner's
		/// responses are returned.
		/// </summary>
		private List<GaldaRelPracticeDefaultResponse> GetSubCategoryItems(string subCategory)
		{
			Predicate<GaldaRelPracticeDefaultResponse> sameCat = delegate(GaldaRelPracticeDefaultResponse cmpData){ 
				return string.Compare(cmpData.SubCategory.Trim(), subCategory.Trim(), m_caseInsensitiveFlag) == 0 &&
					UtilityFunctions.GuidCompare(cmpData.OwnerId, m_ownerId);};
			return m_Responses.FindAll(sameCat);
		}

		/// <summary>
		/// Every entry whose Id equals resp.Id, compared as GUIDs, is removed from m_Responses.
		/// </summary>
		private void RemoveMatchingResponses(GaldaRelPracticeDefaultResponseCollection col, GaldaRelPracticeDefaultResponse resp)
		{
			if (col == null || resp == null) return;

			Predicate<GaldaRelPracticeDefaultResponse> sameId = delegate(GaldaRelPracticeDefaultResponse cmpData){ 
				return UtilityFunctions.GuidCompare(cmpData.Id, resp.Id);};
			m_Responses.RemoveAll(sameId);
		}

		private bool IsDuplicateItem(GaldaRelPracticeDefaultResponse resp)
		{
			if (resp == null) return false;
			return IsDuplicateItem(resp.SubCategory, resp.Name, resp.Id);
		}

		/// <summary>
		/// Empty category or name counts as no duplicate. Names and subcategories are trimmed
		/// before comparing. For example, "Hello " and "Hello" in "Notes" match. An entry with the
		/// same Id as the item being checked is skipped, so saving an item again never finds
		/// itself.
		/// </summary>
		private bool IsDuplicateItem(string categoryName, string responseName, string responseId)
		{
			if (string.IsNullOrEmpty(categoryName) || string.IsNullOrEmpty(responseName)) return false;

			Predicate<GaldaRelPracticeDefaultResponse> itemSearch = delegate(GaldaRelPracticeDefaultResponse cmpData){ 
				bool retVal = string.Compare(cmpData.Name.Trim(), responseName.Trim(), m_caseInsensitiveFlag) == 0 &&
					string.Compare(cmpData.SubCategory.Trim(), categoryName.Trim(), m_caseInsensitiveFlag) == 0 &&
					UtilityFunctions.GuidCompare(cmpData.OwnerId, m_ownerId) ;
				if (!string.IsNullOrEmpty(responseId))
					retVal = retVal && !UtilityFunctions.GuidCompare(cmpData.Id, responseId);

				return retVal;};

			return m_Responses.Find(itemSearch) != null;
		}

		/// <summary>
		/// True if any of this owner's responses already uses this subcategory name.
		/// </summary>
		private bool IsDuplicateItem(string categoryName)
		{
			if (string.IsNullOrEmpty(categoryName)) return false;
			Predicate<GaldaRelPracticeDefaultResponse> itemSearch = delegate(GaldaRelPracticeDefaultResponse cmpData){ 
				return string.Compare(cmpData.SubCategory.Trim(), categoryName.Trim(), m_caseInsensitiveFlag) == 0 && 
					UtilityFunctions.GuidCompare(cmpData.OwnerId, m_ownerId); };

			return m_Responses.Find(itemSearch) != null;
		}

		/// <summary>
		/// Returns null for an empty tree or when nothing matches. With ignoreCase,
		/// TreeNodeCollection.Find searches every node by Name. Otherwise the recursive search
		/// starts at Nodes[0] and covers only that root and its descendants.
		/// </summary>
		public TreeNode[] FindInTree(TreeView tree, string key, bool searchAllChildren, bool ignoreCase)
		{
			if (tree == null || tree.Nodes.Count == 0) return null;
			if (ignoreCase)
				return tree.Nodes.Find(key, true);

			List<TreeNode> foundNodes = null;
			FindTreeItemsRecursive(tree.Nodes[0], key, searchAllChildren, ignoreCase , ref foundNodes);
			return (foundNodes != null) ? foundNodes.ToArray() : null;
		}

		/// <summary>
		/// Children are searched before the node itself, so deeper matches come first in
		/// foundNodes. The list is created only on the first match.
		/// </summary>
		public void FindTreeItemsRecursive(TreeNode root, string key, bool searchAllChildren, bool ignoreCase, ref List<TreeNode> foundNodes)
		{
			if(root == null ) return;
			if (searchAllChildren)
			{
				foreach(TreeNode child in root.Nodes)
					FindTreeItemsRecursive(child, key, true, ignoreCase, ref foundNodes);
			}

			if (string.Compare(root.Name, key, ignoreCase) == 0) 
			{
				if (foundNodes == null) 
					foundNodes = new List<TreeNode>();

				foundNodes.Add(root);
			}
		}

		/// <summary>
		/// Same traversal as FindTreeItemsRecursive, but matches node Text instead of Name.
		/// </summary>
		public void FindTreeItemsRecursiveByText(TreeNode root, string nodeText, bool searchAllChildren, bool ignoreCase, ref List<TreeNode> foundNodes)
		{
			if (root == null) return;
			if (searchAllChildren)
			{
				foreach (TreeNode child in root.Nodes)
					FindTreeItemsRecursiveByText(child, nodeText, true, ignoreCase, ref foundNodes);
			}

			if (string.Compare(root.Text, nodeText, ignoreCase) == 0)
			{
				if (foundNodes == null)
					foundNodes = new List<TreeNode>();

				foundNodes.Add(root);
			}
		}

		
		/// <summary>
		/// Converts the screen point to text box coordinates and puts the caret at the nearest
		/// character before rendering. Save As is then re-enabled when the box has text.
		/// </summary>
		private void InsertRenderedText(TreeNode node, int X, int Y)
		{
			Point mouseOverItem = txtSelectedText.PointToClient(new Point(X, Y));
			int charOfMouseDown = txtSelectedText.GetCharIndexFromPosition(mouseOverItem);
			txtSelectedText.Select(charOfMouseDown, 0);

			InsertRenderedText(node);
			saveAsResponseToolStripMenuItem.Enabled = btnSaveAs.Enabled = txtSelectedText.Text != string.Empty;
		}

		
		/// <summary>
		/// Rendering is left to the host. With no subscriber to OnRenderMessage, nothing happens.
		/// </summary>
		private void InsertRenderedText(TreeNode node)
		{
			if (node == null || node.Tag == null || !(node.Tag is GaldaRelPracticeDefaultResponse)) return;

			GaldaRelPracticeDefaultResponse resp = (GaldaRelPracticeDefaultResponse)node.Tag;
			if (OnRenderMessage != null)
				OnRenderMessage(resp);
		}

		/// <summary>
		/// The response passed out is a new object built from the selected one, with Value set to
		/// the given text. The node's own response is not changed here.
		/// </summary>
		private void InsertRenderedText(string text)
		{
			TreeNode selNode = m_Tree.SelectedNode;
			if (selNode == null || selNode.Tag == null || !(selNode.Tag is GaldaRelPracticeDefaultResponse))  return;

			GaldaRelPracticeDefaultResponse resp = new GaldaRelPracticeDefaultResponse((GaldaRelPracticeDefaultResponse)selNode.Tag);
			resp.Value = text;
			if (OnRenderMessage != null)
				OnRenderMessage(resp);
		}

		#endregion '        editing    '

		/// <summary>
		/// Cut removes any selected text first, so the new text replaces the selection. If the
		/// caret lies between \r and \n, it moves past the \n. For example, in "ab\r\ncd" with the
		/// caret at 3, Substring(2,2) is "\r\n", so the caret moves to 4. With addNewLines, a line
		/// break is inserted before the text only when the preceding text holds something other
		/// than line breaks. The caret then ends at the end of the text.
		/// </summary>
		private void AddTextToCursorLocation(TextBox txtB, string text, bool addNewLines)
		{
			if (string.IsNullOrEmpty(text) || txtB == null) return;
			txtB.Focus();
			txtB.Cut();
			int cursorPos = txtB.SelectionStart;
			if (cursorPos > 0 && cursorPos <= txtB.Text.Length - 1 && txtB.Text.Substring(cursorPos - 1, 2) == "\r\n") cursorPos++;

			if (addNewLines && !string.IsNullOrEmpty(txtB.Text.Substring(0, cursorPos).Replace("\r\n","")))
				txtB.Text = txtB.Text.Insert(cursorPos, "\r\n" + text);
			else
				txtB.Text = txtB.Text.Insert(cursorPos, text);

			txtB.SelectionStart = txtB.Text.Length;
			txtB.SelectionLength = 0;
			txtB.ScrollToCaret();
		}

		/// <summary>
		/// Captures the panel's collapsed state and splitter distance, plus the selected node's
		/// Name for tagged nodes, as one UserProp string. Errors are swallowed so that closing the
		/// form is never blocked.
		/// </summary>
		private void StoreUserProps()
		{
			try
			{
				using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
				{
					UserProp uprops = new UserProp();
					uprops.HideResponseValuePanel = m_SpliterHorizontal.Panel2Collapsed;
					uprops.ResponseValuePanelHeight = m_SpliterHorizontal.SplitterDistance;
					if (m_Tree.SelectedNode != null && m_Tree.SelectedNode.Tag != null)
						uprops.SelectedId = m_Tree.SelectedNode.Name;

					SetStoredSelectedItemId(cdb, uprops.ToString());
				}
			}
			catch { }
		}

		private void DefaultResponsesHolder_KeyPress(object sender, KeyPressEventArgs e)
		{
		}

		private void saveResponseToolStripMenuItem_Click(object sender, EventArgs e)
		{
			this.btnSave_Click(sender, e);
		}

		private void saveAsResponseToolStripMenuItem_Click(object sender, EventArgs e)
		{
			this.btnSaveAs_Click(sender, e);
		}

		/// <summary>
		/// CheckOnClick flips Checked before this handler runs, so Checked already holds the new
		/// state. The text-box menu's hide item is set to match it.
		/// </summary>
		private void showSelectedResponseToolStripMenuItem_Click(object sender, EventArgs e)
		{
			ShowRespTextField(showSelectedResponseToolStripMenuItem.Checked);
			showSelectedResponseToolStripMenuItem1.Checked = showSelectedResponseToolStripMenuItem.Checked;
		}

		/// <summary>
		/// Always collapses the text panel and unchecks the tree menu's show item.
		/// </summary>
		private void showSelectedResponseToolStripMenuItem1_Click(object sender, EventArgs e)
		{
			ShowRespTextField(false);
			showSelectedResponseToolStripMenuItem.Checked = false;
		}

		private void ShowRespTextField(bool showFlag)
		{
			if (showFlag)
				m_SpliterHorizontal.Panel2Collapsed = false;
			else
				m_SpliterHorizontal.Panel2Collapsed = true;
		}

		private void contextMenuTemplateTags1_Opened(object sender, EventArgs e)
		{
			NotifyOpenning();
		}

		private void contextMenuStrip1_Opened(object sender, EventArgs e)
		{
			NotifyOpenning();
		}

		private void contextMenuStrip1_Closed(object sender, ToolStripDropDownClosedEventArgs e)
		{
			NotifyClosing();
		}

		private void NotifyOpenning()
		{
			if (OnPopupWindowOpened != null)
				OnPopupWindowOpened(this, EventArgs.Empty);
		}
		private void NotifyClosing()
		{
			if (OnPopupWindowClosed != null)
				OnPopupWindowClosed(this, EventArgs.Empty);
		}

		private void contextMenuTemplateTags1_Closed(object sender, ToolStripDropDownClosedEventArgs e)
		{
			NotifyClosing();
		}

		/// <summary>
		/// Lets the host discard a drag candidate left over from an earlier click.
		/// </summary>
		public void ClearDragCache()
		{
			m_DraggedNode = null;
		}

		#region UserProp
		/// <summary>
		/// Holds the layout that is stored per form. The serialized form is
		/// "m_hideRespValuePanel:Y|N;m_selectedId:&lt;name&gt;;m_respValuePanelHeight:&lt;n&gt;;".
		/// Defaults are hidden, no selection and height -1.
		/// </summary>
		class UserProp
		{
			bool m_hideRespValuePanel;
			string m_selectedId;
			int m_respValuePanelHeight;

			public UserProp()
			{
				m_selectedId = null;
				m_hideRespValuePanel = true;
				m_respValuePanelHeight = -1;
			}

			/// <summary>
			/// The first argument is stored unchanged as the hide flag.
			/// </summary>
			public UserProp(bool showRespValuePanel, string selRespId, int respValuePanelHeight)
			{
				m_hideRespValuePanel = showRespValuePanel;
				m_selectedId = selRespId;
				m_respValuePanelHeight = respValuePanelHeight;
			}

			/// <summary>
			/// Pieces are split on ';' and matched by key with Contains, and unknown or empty
			/// pieces are ignored. The hide flag accepts only Y or N in either case, and the height
			/// only positive integers. For example,
			/// "m_hideRespValuePanel:N;m_respValuePanelHeight:120;" gives visible, no id and height
			/// 120.
			/// </summary>
			public UserProp(string parseValue)
				: this()
			{
				//m_hideRespValuePanel:#;m_selectedId:####;m_respValuePanelHeight:###
				if (!string.IsNullOrEmpty(parseValue))
				{
					string[] itms = parseValue.Split(new char[] { ';' });
					string strItmVal;
					int iResPanelHeight;
					foreach (string itm in itms)
					{
						strItmVal = null;
						if (itm.Contains("m_hideRespValuePanel"))
						{
							strItmVal = itm.Replace("m_hideRespValuePanel:", "");
							if (strItmVal.ToUpper() == "N") m_hideRespValuePanel = false;
							else if (strItmVal.ToUpper() == "Y") m_hideRespValuePanel = true;
						}
						else if (itm.Contains("m_selectedId"))
							m_selectedId = itm.Replace("m_selectedId:", "");
						else if (itm.Contains("m_respValuePanelHeight"))
						{
							strItmVal = itm.Replace("m_respValuePanelHeight:", "");
							if (int.TryParse(strItmVal, out iResPanelHeight) && iResPanelHeight > 0)
								m_respValuePanelHeight = iResPanelHeight;
						}
					}
				}
			}

			public string SelectedId
			{
				get { return m_selectedId; }
				set { m_selectedId = value; }
			}

			public bool HideResponseValuePanel
			{
				get { return m_hideRespValuePanel; }
				set { m_hideRespValuePanel = value; }
			}

			public int ResponseValuePanelHeight
			{
				get { return m_respValuePanelHeight; }
				set { m_respValuePanelHeight = value; }
			}

			/// <summary>
			/// The hide flag is always written. The id is written only when non-empty, and the
			/// height only when zero or more, so the default -1 is left out and parses back to -1.
			/// </summary>
			public override string ToString()
			{
				StringBuilder sb = new StringBuilder();
				sb.AppendFormat("m_hideRespValuePanel:{0};", (m_hideRespValuePanel) ? "Y" : "N");
				if(!string.IsNullOrEmpty(m_selectedId))
					sb.AppendFormat("m_selectedId:{0};", m_selectedId);

				if(m_respValuePanelHeight >= 0)
					sb.AppendFormat("m_respValuePanelHeight:{0};", m_respValuePanelHeight.ToString());

				return sb.ToString();
			}
		}
		#endregion UserProp

		/// <summary>
		/// Enter renders the selected response just like a double-click. Delete is ignored on the
		/// practice side.
		/// </summary>
		private void m_Tree_KeyDown(object sender, KeyEventArgs e)
		{
			if (m_Tree.SelectedNode != null)
			{
				if (e.KeyCode == Keys.Return)
				{
					m_Tree_DoubleClick(this, null);
				}
				else if (e.KeyCode == Keys.Delete && ParentRootNode(m_Tree.SelectedNode).Text != "Practice Defined")
				{
					DeleteDefaultResponse();
				}
			}
		}

		/// <summary>
		/// Clicking the box clears the new-response placeholder so the user can type.
		/// </summary>
		private void txtSelectedText_Click(object sender, EventArgs e)
		{
			if (txtSelectedText.Text == "<Type Response Here>")
				txtSelectedText.Clear();
		}

		/// <summary>
		/// Returns Ignore when nothing was edited or when the selection is not a writable response.
		/// Otherwise it returns the user's Yes or No, or Cancel when addCancelOption allows it.
		/// Callers act only on Yes, No or Cancel.
		/// </summary>
		DialogResult VerifyChanges(bool addCancelOption)
		{
			DialogResult dr = DialogResult.Ignore;
			if (m_changeFlag)
			{
				TreeNode selNode = m_Tree.SelectedNode;
				if (selNode != null && selNode.Tag != null && selNode.Tag is GaldaRelPracticeDefaultResponse && !m_readOnlyItemFlag)
					dr = MessageBox.Show("Current response was updated.\r\n Would you like to save it (otherwise the changes will be lost)? ", "Saving changes", 
						addCancelOption ? MessageBoxButtons.YesNoCancel : MessageBoxButtons.YesNo, MessageBoxIcon.Question);
			}

			return dr;
		}

		#region Component Designer generated code

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Designer layout. Panel2 is the fixed panel, so resizing the control changes only the
		/// tree's height. The Save, Save As and Insert buttons and the labels start hidden, which
		/// leaves those actions to the menus and keys. The selection, MouseDown and TextChanged
		/// handlers are attached in Init, not here.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.m_SpliterHorizontal = new System.Windows.Forms.SplitContainer();
			this.m_Tree = new System.Windows.Forms.TreeView();
			this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.newToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.addDefaultResponseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.editDefaultResponseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.deleteDefaultResponseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.renameToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
			this.insertRenderedTextToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.deleteCategoryToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.showSelectedResponseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.btnSave = new System.Windows.Forms.Button();
			this.btnSaveAs = new System.Windows.Forms.Button();
			this.label3 = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.btnInsert = new System.Windows.Forms.Button();
			this.imageList1 = new System.Windows.Forms.ImageList(this.components);
			this.txtSelectedText = new System.Windows.Forms.TextBox();
			this.contextMenuTemplateTags1 = new ContextMenuTemplateTags();
			this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
			this.saveResponseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.saveAsResponseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
			this.insertTextToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			this.showSelectedResponseToolStripMenuItem1 = new System.Windows.Forms.ToolStripMenuItem();
			this.m_SpliterHorizontal.Panel1.SuspendLayout();
			this.m_SpliterHorizontal.Panel2.SuspendLayout();
			this.m_SpliterHorizontal.SuspendLayout();
			this.contextMenuStrip1.SuspendLayout();
			this.contextMenuTemplateTags1.SuspendLayout();
			this.SuspendLayout();
			// 
			// m_SpliterHorizontal
			// 
			this.m_SpliterHorizontal.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.m_SpliterHorizontal.BackColor = System.Drawing.Color.FromArgb(224, 224, 224);
			this.m_SpliterHorizontal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.m_SpliterHorizontal.FixedPanel = System.Windows.Forms.FixedPanel.Panel2;
			this.m_SpliterHorizontal.Location = new System.Drawing.Point(3, 3);
			this.m_SpliterHorizontal.Margin = new System.Windows.Forms.Padding(0);
			this.m_SpliterHorizontal.MinimumSize = new System.Drawing.Size(184, 186);
			this.m_SpliterHorizontal.Name = "m_SpliterHorizontal";
			this.m_SpliterHorizontal.Orientation = System.Windows.Forms.Orientation.Horizontal;
			// 
			// m_SpliterHorizontal.Panel1
			// 
			this.m_SpliterHorizontal.Panel1.AllowDrop = true;
			this.m_SpliterHorizontal.Panel1.Controls.Add(this.m_Tree);
			this.m_SpliterHorizontal.Panel1MinSize = 60;
			// 
			// m_SpliterHorizontal.Panel2
			// 
			this.m_SpliterHorizontal.Panel2.BackColor = System.Drawing.Color.FromArgb(224, 224, 224);
			this.m_SpliterHorizontal.Panel2.Controls.Add(this.txtSelectedText);
			this.m_SpliterHorizontal.Panel2.Controls.Add(this.btnSave);
			this.m_SpliterHorizontal.Panel2.Controls.Add(this.btnSaveAs);
			this.m_SpliterHorizontal.Panel2.Controls.Add(this.label3);
			this.m_SpliterHorizontal.Panel2.Controls.Add(this.label1);
			this.m_SpliterHorizontal.Panel2.Controls.Add(this.btnInsert);
			this.m_SpliterHorizontal.Panel2MinSize = 60;
			this.m_SpliterHorizontal.Size = new System.Drawing.Size(184, 199);
			this.m_SpliterHorizontal.SplitterDistance = 90;
			this.m_SpliterHorizontal.TabIndex = 14;
			// 
			// m_Tree
			// 
			this.m_Tree.AllowDrop = true;
			this.m_Tree.BackColor = System.Drawing.Color.FromArgb(224, 224, 224);
			this.m_Tree.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.m_Tree.ContextMenuStrip = this.contextMenuStrip1;
			this.m_Tree.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_Tree.Font = Settings.Default.Std_Label_Font;
			this.m_Tree.FullRowSelect = true;
			this.m_Tree.HideSelection = false;
			this.m_Tree.HotTracking = true;
			this.m_Tree.Location = new System.Drawing.Point(0, 0);
			this.m_Tree.Margin = new System.Windows.Forms.Padding(0);
			this.m_Tree.Name = "m_Tree";
			this.m_Tree.ShowLines = false;
			this.m_Tree.ShowNodeToolTips = true;
			this.m_Tree.ShowRootLines = false;
			this.m_Tree.Size = new System.Drawing.Size(180, 86);
			this.m_Tree.TabIndex = 0;
			this.m_Tree.DoubleClick += new System.EventHandler(this.m_Tree_DoubleClick);
			this.m_Tree.DragDrop += new System.Windows.Forms.DragEventHandler(this.m_Tree_DragDrop);
			this.m_Tree.DragEnter += new System.Windows.Forms.DragEventHandler(this.m_Tree_DragEnter);
			this.m_Tree.KeyDown += new System.Windows.Forms.KeyEventHandler(this.m_Tree_KeyDown);
			this.m_Tree.ItemDrag += new System.Windows.Forms.ItemDragEventHandler(this.m_Tree_ItemDrag);
			this.m_Tree.DragOver += new System.Windows.Forms.DragEventHandler(this.m_Tree_DragOver);
			// 
			// contextMenuStrip1
			// 
			this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.newToolStripMenuItem,
            this.addDefaultResponseToolStripMenuItem,
            this.toolStripSeparator1,
            this.editDefaultResponseToolStripMenuItem,
            this.deleteDefaultResponseToolStripMenuItem,
            this.renameToolStripMenuItem,
            this.toolStripSeparator2,
            this.insertRenderedTextToolStripMenuItem,
            this.deleteCategoryToolStripMenuItem,
            this.showSelectedResponseToolStripMenuItem});
			this.contextMenuStrip1.Name = "contextMenuStrip1";
			this.contextMenuStrip1.Size = new System.Drawing.Size(217, 192);
			this.contextMenuStrip1.Opened += new System.EventHandler(this.contextMenuStrip1_Opened);
			this.contextMenuStrip1.Closed += new System.Windows.Forms.ToolStripDropDownClosedEventHandler(this.contextMenuStrip1_Closed);
			// 
			// newToolStripMenuItem
			// 
			this.newToolStripMenuItem.Name = "newToolStripMenuItem";
			this.newToolStripMenuItem.Size = new System.Drawing.Size(216, 22);
			this.newToolStripMenuItem.Text = "&New Category";
			this.newToolStripMenuItem.Click += new System.EventHandler(this.newToolStripMenuItem_Click);
			// 
			// addDefaultResponseToolStripMenuItem
			// 
			this.addDefaultResponseToolStripMenuItem.Name = "addDefaultResponseToolStripMenuItem";
			this.addDefaultResponseToolStripMenuItem.Size = new System.Drawing.Size(216, 22);
			this.addDefaultResponseToolStripMenuItem.Text = "New Standard &Response";
			this.addDefaultResponseToolStripMenuItem.Click += new System.EventHandler(this.addDefaultResponseToolStripMenuItem_Click);
			// 
			// toolStripSeparator1
			// 
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			this.toolStripSeparator1.Size = new System.Drawing.Size(213, 6);
			// 
			// editDefaultResponseToolStripMenuItem
			// 
			this.editDefaultResponseToolStripMenuItem.Name = "editDefaultResponseToolStripMenuItem";
			this.editDefaultResponseToolStripMenuItem.Size = new System.Drawing.Size(216, 22);
			this.editDefaultResponseToolStripMenuItem.Text = "&Edit Standard Response";
			this.editDefaultResponseToolStripMenuItem.Visible = false;
			this.editDefaultResponseToolStripMenuItem.Click += new System.EventHandler(this.editDefaultResponseToolStripMenuItem_Click);
			// 
			// deleteDefaultResponseToolStripMenuItem
			// 
			this.deleteDefaultResponseToolStripMenuItem.Name = "deleteDefaultResponseToolStripMenuItem";
			this.deleteDefaultResponseToolStripMenuItem.Size = new System.Drawing.Size(216, 22);
			this.deleteDefaultResponseToolStripMenuItem.Text = "&Delete";
			this.deleteDefaultResponseToolStripMenuItem.Click += new System.EventHandler(this.deleteDefaultResponseToolStripMenuItem_Click);
			// 
			// renameToolStripMenuItem
			// 
			this.renameToolStripMenuItem.Name = "renameToolStripMenuItem";
			this.renameToolStripMenuItem.Size = new System.Drawing.Size(216, 22);
			this.renameToolStripMenuItem.Text = "Rename";
			this.renameToolStripMenuItem.Click += new System.EventHandler(this.renameToolStripMenuItem_Click);
			// 
			// toolStripSeparator2
			// 
			this.toolStripSeparator2.Name = "toolStripSeparator2";
			this.toolStripSeparator2.Size = new System.Drawing.Size(213, 6);
			// 
			// insertRenderedTextToolStripMenuItem
			// 
			this.insertRenderedTextToolStripMenuItem.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
			this.insertRenderedTextToolStripMenuItem.Name = "insertRenderedTextToolStripMenuItem";
			this.insertRenderedTextToolStripMenuItem.Size = new System.Drawing.Size(216, 22);
			this.insertRenderedTextToolStripMenuItem.Text = "&Insert Rendered Text";
			this.insertRenderedTextToolStripMenuItem.Click += new System.EventHandler(this.insertRenderedTextToolStripMenuItem_Click);
			// 
			// deleteCategoryToolStripMenuItem
			// 
			this.deleteCategoryToolStripMenuItem.Name = "deleteCategoryToolStripMenuItem";
			this.deleteCategoryToolStripMenuItem.Size = new System.Drawing.Size(216, 22);
			this.deleteCategoryToolStripMenuItem.Text = "&Delete";
			this.deleteCategoryToolStripMenuItem.Visible = false;
			// 
			// showSelectedResponseToolStripMenuItem
			// 
			this.showSelectedResponseToolStripMenuItem.CheckOnClick = true;
			this.showSelectedResponseToolStripMenuItem.Name = "showSelectedResponseToolStripMenuItem";
			this.showSelectedResponseToolStripMenuItem.Size = new System.Drawing.Size(216, 22);
			this.showSelectedResponseToolStripMenuItem.Text = "Show/Edit Selected &Response";
			this.showSelectedResponseToolStripMenuItem.Click += new System.EventHandler(this.showSelectedResponseToolStripMenuItem_Click);
			// 
			// btnSave
			// 
			this.btnSave.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
			this.btnSave.Location = new System.Drawing.Point(5, -78);
			this.btnSave.Name = "btnSave";
			this.btnSave.Size = new System.Drawing.Size(75, 23);
			this.btnSave.TabIndex = 14;
			this.btnSave.Text = "Save";
			this.btnSave.UseVisualStyleBackColor = true;
			this.btnSave.Visible = false;
			this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
			// 
			// btnSaveAs
			// 
			this.btnSaveAs.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
			this.btnSaveAs.Location = new System.Drawing.Point(86, -78);
			this.btnSaveAs.Name = "btnSaveAs";
			this.btnSaveAs.Size = new System.Drawing.Size(75, 23);
			this.btnSaveAs.TabIndex = 15;
			this.btnSaveAs.Text = "Save As...";
			this.btnSaveAs.UseVisualStyleBackColor = true;
			this.btnSaveAs.Visible = false;
			this.btnSaveAs.Click += new System.EventHandler(this.btnSaveAs_Click);
			// 
			// label3
			// 
			this.label3.Anchor = System.Windows.Forms.AnchorStyles.Top;
			this.label3.AutoSize = true;
			this.label3.Location = new System.Drawing.Point(17, 24);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(144, 13);
			this.label3.TabIndex = 13;
			this.label3.Text = "(Right click for more options.)";
			this.label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.label3.Visible = false;
			// 
			// label1
			// 
			this.label1.Anchor = System.Windows.Forms.AnchorStyles.Top;
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(40, 8);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(98, 13);
			this.label1.TabIndex = 13;
			this.label1.Text = "Selected response:";
			this.label1.Visible = false;
			// 
			// btnInsert
			// 
			this.btnInsert.Anchor = System.Windows.Forms.AnchorStyles.Top;
			this.btnInsert.Location = new System.Drawing.Point(52, 43);
			this.btnInsert.Name = "btnInsert";
			this.btnInsert.Size = new System.Drawing.Size(75, 23);
			this.btnInsert.TabIndex = 12;
			this.btnInsert.Text = "&Insert";
			this.btnInsert.UseVisualStyleBackColor = true;
			this.btnInsert.Visible = false;
			this.btnInsert.Click += new System.EventHandler(this.btnInsert_Click);
			// 
			// imageList1
			// 
			this.imageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
			this.imageList1.ImageSize = new System.Drawing.Size(16, 16);
			this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
			// 
			// txtSelectedText
			// 
			this.txtSelectedText.AllowDrop = true;
			this.txtSelectedText.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.txtSelectedText.BackColor = System.Drawing.SystemColors.Window;
			this.txtSelectedText.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.txtSelectedText.ContextMenuStrip = this.contextMenuTemplateTags1;
			this.txtSelectedText.HideSelection = false;
			this.txtSelectedText.Location = new System.Drawing.Point(0, 0);
			this.txtSelectedText.Multiline = true;
			this.txtSelectedText.Name = "txtSelectedText";
			this.txtSelectedText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.txtSelectedText.Size = new System.Drawing.Size(180, 101);
			this.txtSelectedText.TabIndex = 1;
			this.txtSelectedText.Click += new System.EventHandler(this.txtSelectedText_Click);
			// 
			// contextMenuTemplateTags1
			// 
			this.contextMenuTemplateTags1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSeparator3,
            this.saveResponseToolStripMenuItem,
            this.saveAsResponseToolStripMenuItem,
            this.toolStripSeparator4,
            this.insertTextToolStripMenuItem,
            this.showSelectedResponseToolStripMenuItem1});
			this.contextMenuTemplateTags1.Name = "contextMenuTemplateTags1";
			this.contextMenuTemplateTags1.Size = new System.Drawing.Size(197, 104);
			this.contextMenuTemplateTags1.Opened += new System.EventHandler(this.contextMenuTemplateTags1_Opened);
			this.contextMenuTemplateTags1.Closed += new System.Windows.Forms.ToolStripDropDownClosedEventHandler(this.contextMenuTemplateTags1_Closed);
			// 
			// toolStripSeparator3
			// 
			this.toolStripSeparator3.Name = "toolStripSeparator3";
			this.toolStripSeparator3.Size = new System.Drawing.Size(193, 6);
			// 
			// saveResponseToolStripMenuItem
			// 
			this.saveResponseToolStripMenuItem.Name = "saveResponseToolStripMenuItem";
			this.saveResponseToolStripMenuItem.Size = new System.Drawing.Size(196, 22);
			this.saveResponseToolStripMenuItem.Text = "Save";
			this.saveResponseToolStripMenuItem.Click += new System.EventHandler(this.saveResponseToolStripMenuItem_Click);
			// 
			// saveAsResponseToolStripMenuItem
			// 
			this.saveAsResponseToolStripMenuItem.Name = "saveAsResponseToolStripMenuItem";
			this.saveAsResponseToolStripMenuItem.Size = new System.Drawing.Size(196, 22);
			this.saveAsResponseToolStripMenuItem.Text = "Save As...";
			this.saveAsResponseToolStripMenuItem.Click += new System.EventHandler(this.saveAsResponseToolStripMenuItem_Click);
			// 
			// toolStripSeparator4
			// 
			this.toolStripSeparator4.Name = "toolStripSeparator4";
			this.toolStripSeparator4.Size = new System.Drawing.Size(193, 6);
			// 
			// insertTextToolStripMenuItem
			// 
			this.insertTextToolStripMenuItem.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
			this.insertTextToolStripMenuItem.Name = "insertTextToolStripMenuItem";
			this.insertTextToolStripMenuItem.Size = new System.Drawing.Size(196, 22);
			this.insertTextToolStripMenuItem.Text = "Insert Rendered Text";
			this.insertTextToolStripMenuItem.Click += new System.EventHandler(this.insertRenderedTextToolStripMenuItem_Click);
			// 
			// showSelectedResponseToolStripMenuItem1
			// 
			this.showSelectedResponseToolStripMenuItem1.Name = "showSelectedResponseToolStripMenuItem1";
			this.showSelectedResponseToolStripMenuItem1.Size = new System.Drawing.Size(196, 22);
			this.showSelectedResponseToolStripMenuItem1.Text = "&Hide Response Text";
			this.showSelectedResponseToolStripMenuItem1.Click += new System.EventHandler(this.showSelectedResponseToolStripMenuItem1_Click);
			// 
			// DefaultResponsesHolder
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.FromArgb(224, 224, 224);
			this.Controls.Add(this.m_SpliterHorizontal);
			this.Margin = new System.Windows.Forms.Padding(0);
			this.MinimumSize = new System.Drawing.Size(187, 192);
			this.Name = "DefaultResponsesHolder";
			this.Size = new System.Drawing.Size(189, 204);
			this.Load += new System.EventHandler(this.DefaultResponsesHolder_Load);
			this.KeyUp += new System.Windows.Forms.KeyEventHandler(this.DefaultResponsesHolder_KeyUp);
			this.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.DefaultResponsesHolder_KeyPress);
			this.m_SpliterHorizontal.Panel1.ResumeLayout(false);
			this.m_SpliterHorizontal.Panel2.ResumeLayout(false);
			this.m_SpliterHorizontal.Panel2.PerformLayout();
			this.m_SpliterHorizontal.ResumeLayout(false);
			this.contextMenuStrip1.ResumeLayout(false);
			this.contextMenuTemplateTags1.ResumeLayout(false);
			this.ResumeLayout(false);
		}

		#endregion
	}
}
