/*
 * Shows a hierarchy of complaint records in a TreeView and lets the user rearrange it.
 * LoadCollection fills m_SourceCollection from a client database according to Mode, IndexByParent
 * groups that flat list by ParentComplaintID, and AddItemAndRecurseChildren builds nodes downward
 * from the records whose parent is -1, storing each record in its node's Tag. Populate runs the
 * load and build synchronously, while FetchData(true) splits them across the async loader's
 * FetchData and PopulateControls events, and both paths end by raising DataLoaded. Nodes can be
 * moved by drag and drop within the tree, moved to another instance with MoveSelectedNodeTo, or
 * ticked in check mode. GetPracticeComplaints reads the current tree shape back into a flat
 * practice collection.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using GalraNo.GaldaRel.InstantMedicalHistory;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.UI.Properties;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// The tree's own DoubleClick is re-raised as this control's DoubleClick by tvwIMH_DoubleClick,
    /// so the designer's default event is the one consumers receive.
    /// </summary>
    [DefaultEvent("DoubleClick")]
    internal class ocxPracticeIMHTreeView : ocxUserControlBase
    {
        /// <summary>
        /// Flat list the tree is built from; in Practice mode it is filled by copying
        /// m_PracticeComplaintCollection.
        /// </summary>
        private NGWebIMHComplaintsCollection m_SourceCollection;
        private NGWebIMHPracticeComplaintCollection m_PracticeComplaintCollection;
        /// <summary>
        /// Only stored here; it is applied by PopulateTreeView and ExpandAllTreeNodes.
        /// </summary>
        private bool m_ExpandAll;
        private Modes m_Mode;
        /// <summary>
        /// Records whether the five drag handlers are attached, so the setter attaches or detaches
        /// them only when the value actually changes.
        /// </summary>
        private bool m_DragAndDropEventsEnabled;
        private bool m_ReadOnly;
        private Point m_Position = new Point(0, 0);
        /// <summary>
        /// When false, each ImageDrag_ wrapper skips its ImageDrag call, and the wrappers that
        /// return a value return true.
        /// </summary>
        private bool m_ImageDraggingEnabled = true;
        private bool m_CheckMode = false;
        /// <summary>
        /// Holds checked nodes in the order they were checked; it exists only after CheckMode is
        /// first set to true and is emptied on every tree rebuild.
        /// </summary>
        private List<TreeNode> m_CheckedItms;
        /// <summary>
        /// Raised after the tree has been built on both the sync and async paths; exceptions thrown
        /// by subscribers are swallowed in OnDataLoaded.
        /// </summary>
        public event EventHandler DataLoaded;

        private IContainer components;
        private TreeView tvwIMH;
        private ImageList m_DragImage;
        private LocalizableString m_sRootNodeText;
        /// <summary>
        /// Hidden child control that drives the async path; its FetchData event triggers the load
        /// and its PopulateControls event triggers the tree build.
        /// </summary>
        private ocxAsyncLoader m_DataLoader;

        public ocxPracticeIMHTreeView()
        {
            InitializeComponent();
            // Practice is the default; Mode is only read by LoadCollection, so it must be set
            // before Populate to load a master list.
            m_Mode = Modes.Practice;
        }

        protected override void OnLoad(EventArgs e)
        {
            // Drag handlers are attached at load unless ReadOnly is set; afterwards the ReadOnly
            // setter keeps them in step.
            if (!DesignMode) DragAndDropEventsEnabled = !ReadOnly;
            base.OnLoad(e);
        }

	    public void Populate()
        {
            FetchData(false);
        }
	
	    /// <summary>
	    /// With notSync true the work goes through m_DataLoader; otherwise it runs inline on the
	    /// calling thread. Each handler is removed before it is added, so repeated calls leave
	    /// exactly one subscription and never load the data twice.
	    /// </summary>
	    private void FetchData(bool notSync)
	    {
            if (DesignMode)
                return;
		    if(notSync==true)
		    {
			    m_DataLoader.FetchData -=
					    new FetchDataEventHandler(m_DataLoader_FetchData);
			    m_DataLoader.FetchData +=
					    new FetchDataEventHandler(m_DataLoader_FetchData);
			    m_DataLoader.PopulateControls -=
					    new PopulateControlsEventHandler(m_DataLoader_PopulateControls);
			    m_DataLoader.PopulateControls +=
					    new PopulateControlsEventHandler(m_DataLoader_PopulateControls);
			    // The handlers subscribed above do the load and the tree build when the loader
			    // raises its events.
			    m_DataLoader.StartPopulate();
		    }
		    else
		    {
			    // Order matters: PopulateTreeView reads the collection LoadCollection just filled,
			    // and DataLoaded must fire only once nodes exist.
			    LoadCollection();
			    PopulateTreeView();
			    OnDataLoaded();			
		    }
            // Remove-then-add keeps a single DoubleClick subscription no matter how often the data
            // is fetched.
            this.tvwIMH.DoubleClick -= new EventHandler(tvwIMH_DoubleClick);
            this.tvwIMH.DoubleClick += new EventHandler(tvwIMH_DoubleClick);
	    }

        [Browsable(true)]
		[Description("An indicator used to set if the TreeView Nodes are all expanded after each transaction")]
        public bool ExpandAll
        {
            get
            {
                return m_ExpandAll;
            }
            set
            {
                m_ExpandAll = value;
            }
        }

        [Browsable(false)]
        public TreeNode CurrentNode
        {
            get
            {
                return tvwIMH.SelectedNode;
            }
            set
            {
                tvwIMH.SelectedNode = value;
            }
        }

        public Modes Mode
        {
            get { return m_Mode; }
            set { m_Mode = value; }
        }

        public bool ReadOnly
        {
            get { return m_ReadOnly; }
            set 
            { 
                m_ReadOnly = value;
                if (!DesignMode) DragAndDropEventsEnabled = !value;
            }
        }

        /// <summary>
        /// While on, BeforeSelect cancels every selection so clicks only tick boxes, and AfterCheck
        /// keeps m_CheckedItms in step. Each assignment of true attaches the handlers again and
        /// starts a new empty list, discarding earlier checks.
        /// </summary>
        public bool CheckMode
        {
            get { return m_CheckMode; }
            set
            {
                m_CheckMode = value;
                tvwIMH.CheckBoxes = m_CheckMode;
                if (m_CheckMode)
                {
                    tvwIMH.BeforeSelect += new TreeViewCancelEventHandler(tvwIMH_BeforeSelect);
                    tvwIMH.BeforeCheck += new TreeViewCancelEventHandler(tvwIMH_BeforeCheck);
                    tvwIMH.AfterCheck += new TreeViewEventHandler(tvwIMH_AfterCheck);
                    m_CheckedItms = new List<TreeNode>();
                }
                else
                {
                    tvwIMH.BeforeSelect -= new TreeViewCancelEventHandler(tvwIMH_BeforeSelect);
                    tvwIMH.BeforeCheck -= new TreeViewCancelEventHandler(tvwIMH_BeforeSelect);
                    tvwIMH.AfterCheck -= new TreeViewEventHandler(tvwIMH_AfterCheck);
                    if (m_CheckedItms != null)
                        m_CheckedItms.Clear();                    
                }
            }
        }

        private void tvwIMH_BeforeCheck(object sender, TreeViewCancelEventArgs e)
        {

        }

        /// <summary>
        /// Cancelling keeps SelectedNode unchanged in check mode, so SelectedId and SelectedText
        /// keep reporting the selection made before check mode.
        /// </summary>
        private void tvwIMH_BeforeSelect(object sender, TreeViewCancelEventArgs e)
        {
            if (m_CheckMode)
            {
                e.Cancel = true;
            }
        }

        /// <summary>
        /// The list order is the order the user ticked nodes, and CheckedTextItms returns names in
        /// that same order.
        /// </summary>
        private void tvwIMH_AfterCheck(object sender, TreeViewEventArgs e)
        {
            if (e.Node.Checked)
            {
                m_CheckedItms.Add(e.Node);
            }
            else
            {
                m_CheckedItms.Remove(e.Node);
            }
        }

        [Browsable(false)]
        public int SelectedId
        {
            // Returns -1 in design mode, with no selection, or for a node without a record;
            // otherwise the record's Id string is parsed as an int, which throws if it is not
            // numeric.
            get
            {
                if (DesignMode)
                    return -1;
                if(tvwIMH.SelectedNode==null)
			        return -1;						
		        NGWebIMHComplaints complaint = (NGWebIMHComplaints)tvwIMH.SelectedNode.Tag;
		        if (complaint == null)
			        return -1;	
		        return int.Parse(complaint.Id);
            }
            // -1 clears the selection. Any other value selects the first node in the flattened
            // list whose record Id parses to it; if nothing matches, the selection is left
            // unchanged.
            set
            {
                if (DesignMode)
                    return;
                if(value==-1)
                {
                    tvwIMH.SelectedNode = null;
                    return;
                }
                foreach(TreeNode node in WinFormsUtility.TvGetFlatNodeList(tvwIMH))
	            {
		            NGWebIMHComplaints complaint = (NGWebIMHComplaints)node.Tag;
		            if(complaint!=null && int.Parse(complaint.Id)==value)
		            {
			            tvwIMH.SelectedNode = node;
			            node.Expand();
                        // For a match at root > A > B, this loop expands A and then root, so B is
                        // shown inside an open branch.
                        for (TreeNode treeNode = node.Parent; treeNode != null; treeNode = treeNode.Parent)
                            treeNode.Expand();
			            node.EnsureVisible();
			            break;
		            }					
	            }
            }
        }

        /// <summary>
        /// Returns null in the same cases where SelectedId returns -1; otherwise the selected
        /// record's Name.
        /// </summary>
        public string SelectedText
        {
            get
            {
                if (DesignMode)
                    return null;
                if(tvwIMH.SelectedNode==null)
			        return null;						
		        NGWebIMHComplaints complaint = (NGWebIMHComplaints)tvwIMH.SelectedNode.Tag;
		        if (complaint == null)
			        return null;	
		        return complaint.Name;
            }
        }

        /// <summary>
        /// In check mode, returns the checked nodes' names in check order, "" for a node without a
        /// record, and null when nothing is checked. Otherwise, returns a one-element array with
        /// the selected name, or null when there is no selection or no record.
        /// </summary>
        public string[] CheckedTextItms
        {
            get
            {
                if (this.DesignMode)
                    return null;

                string[] arrItms = null;
                if (this.m_CheckMode)
                {
                    if (this.m_CheckedItms == null || this.m_CheckedItms.Count == 0)
                        return arrItms;
                    arrItms = new string[this.m_CheckedItms.Count];
                    for (int index = 0; index < this.m_CheckedItms.Count; ++index)
                    {
                        NGWebIMHComplaints tag = (NGWebIMHComplaints)this.m_CheckedItms[index].Tag;
                        arrItms[index] = tag == null ? "" : tag.Name;
                    }
                }
                else
                {
                    if (this.tvwIMH.SelectedNode == null)
                        return null;
                    NGWebIMHComplaints tag = (NGWebIMHComplaints)this.tvwIMH.SelectedNode.Tag;
                    if (tag != null)
                    {
                        arrItms = new string[1];
                        arrItms[0] = tag.Name;
                    }
                }
                return arrItms;
            }
        }

        /// <summary>
        /// Walks every top-level node depth-first, so parents are added before their children. The
        /// result is flat, and the hierarchy survives only through ParentComplaintID. Every node
        /// must carry a record in its Tag, because the per-node step reads it unconditionally.
        /// </summary>
        public NGWebIMHPracticeComplaintCollection GetPracticeComplaints()
        {
            if (DesignMode)
                return null;
            GaldaRelSessionGlobals session=(GaldaRelSessionGlobals)GetService(typeof(GaldaRelSessionGlobals));
            NGWebIMHPracticeComplaintCollection collection = new NGWebIMHPracticeComplaintCollection();
            collection.NxPracticeId=session.CurrentPractice.Id;
            foreach (TreeNode node in tvwIMH.Nodes)
                GetPracticeComplaintsForNode(collection, node);
            return collection;
        }

        /// <summary>
        /// The parent id comes from the node's current position, not from the record's stored
        /// ParentComplaintID, so drag-and-drop moves are captured. For example, node "7" under a
        /// node with Id "3" gets 3, and the recursion then gives 7's children ParentComplaintID 7.
        /// </summary>
        private void GetPracticeComplaintsForNode(NGWebIMHPracticeComplaintCollection collection, TreeNode node)
        {
            if (DesignMode)
                return;
            GaldaRelSessionGlobals session = (GaldaRelSessionGlobals)GetService(typeof(GaldaRelSessionGlobals));
            NGWebIMHComplaints imhComplaint = (NGWebIMHComplaints)node.Tag;
            NGWebIMHPracticeComplaint practiceComplaint = new NGWebIMHPracticeComplaint();
            practiceComplaint.Gender = imhComplaint.Gender;
            practiceComplaint.Id=imhComplaint.Id;
            practiceComplaint.Name = imhComplaint.Name;
            practiceComplaint.NXPracticeID=session.CurrentPractice.Id;
            // Top-level nodes and nodes whose parent has no record both become roots with -1.
            if (node.Parent != null && node.Parent.Tag == null)
                practiceComplaint.ParentComplaintID = -1;
            else if (node.Parent != null)
            {
                NGWebIMHComplaints parentImhComplaint = (NGWebIMHComplaints)node.Parent.Tag;
                practiceComplaint.ParentComplaintID = Convert.ToInt32(parentImhComplaint.Id);
            }
            else
                practiceComplaint.ParentComplaintID = -1;

            collection.Add(practiceComplaint);
            foreach (TreeNode child in node.Nodes)
                GetPracticeComplaintsForNode(collection, child);
        }

        /// <summary>
        /// Applies the stored flag to the current tree: true expands every node and false collapses
        /// every node.
        /// </summary>
        public void ExpandAllTreeNodes()
        {
		    if(DesignMode)
			    return;
		    if(m_ExpandAll==true)
			    tvwIMH.ExpandAll();
		    else
			    tvwIMH.CollapseAll();
	    }

        /// <summary>
        /// Subscriber exceptions are caught and ignored, so a failing handler cannot interrupt the
        /// load path that called this.
        /// </summary>
        private void OnDataLoaded()
        {
            if (DesignMode)
                return;
            if (DataLoaded != null)
            {
                try
                {
                    DataLoaded(this, EventArgs.Empty);
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// The connection lives only for the duration of the switch. Failures are shown through
        /// ExceptionHandler and swallowed; an exception before an assignment leaves the earlier
        /// collection in place. Master builds the list from the connection alone, while the other
        /// two modes also pass the current practice's Id.
        /// </summary>
        private void LoadCollection()
        {
            if (DesignMode)
                return;
            try
            {
                using (ClientDatabaseConnection conn = new ClientDatabaseConnection())
                {
                    switch (m_Mode)
                    {
                        case Modes.Master:
                            m_SourceCollection = new NGWebIMHComplaintsCollection(conn);
                            break;
                        case Modes.MasterExcludePractice:
                            m_SourceCollection = new NGWebIMHComplaintsCollection(conn, Session.CurrentPractice.Id);
                            break;
                        case Modes.Practice:
                            m_PracticeComplaintCollection = new NGWebIMHPracticeComplaintCollection(conn, Session.CurrentPractice.Id);
                            // The practice list is copied into m_SourceCollection, so one tree
                            // builder serves all three modes. An empty source collection is
                            // reused; otherwise a new one replaces it.
                            if (m_SourceCollection == null || m_SourceCollection.Count > 0)
                                m_SourceCollection = new NGWebIMHComplaintsCollection();
                            ConvertPracticeCollectionToComplaintCollection();
                            break;
                    }
                }
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }
        }

        /// <summary>
        /// Copies Gender, Id, Name and ParentComplaintID into plain complaint records, in order, so
        /// the tree builder sees the same parent links. It appends to m_SourceCollection, which
        /// relies on LoadCollection having just reset it.
        /// </summary>
        private void ConvertPracticeCollectionToComplaintCollection()
        {
            if (DesignMode)
                return;
            foreach (NGWebIMHPracticeComplaint complaint in m_PracticeComplaintCollection)
            {
                NGWebIMHComplaints c = new NGWebIMHComplaints();
                c.Gender = complaint.Gender;
                c.Id = complaint.Id;
                c.Name = complaint.Name;
                c.ParentComplaintID = complaint.ParentComplaintID;
                m_SourceCollection.Add(c);
            }
        }

        private void tvwIMH_DoubleClick(object sender, EventArgs e)
        {
            if (DesignMode)
                return;
            this.OnDoubleClick(e);
        }

        /// <summary>
        /// Async counterpart of the second half of the sync path: it builds the tree, then raises
        /// DataLoaded.
        /// </summary>
        private void m_DataLoader_PopulateControls(object sender, PopulateControlsEventArgs e)
        {
            if (DesignMode)
                return;
	        PopulateTreeView();
            OnDataLoaded();
	    }

        /// <summary>
        /// Does only the data load; tree work waits for the PopulateControls event.
        /// </summary>
        private void m_DataLoader_FetchData(object sender, FetchDataEventArgs e)
        {
            if (DesignMode)
                return;
		    LoadCollection();
	    }

        /// <summary>
        /// Clears the nodes and the checked list first, so no stale check survives a rebuild. Only
        /// records reachable from parent id -1 appear. For example, A(1,-1), B(2,1), C(3,1) and
        /// D(4,9) index as {-1:[A], 1:[B,C], 9:[D]}, which yields A containing B and C, while D is
        /// never shown. The finally block still applies ExpandAll when the collection is empty.
        /// </summary>
        private void PopulateTreeView()
        {
            if (DesignMode)
                return;
            tvwIMH.Nodes.Clear();
            if (m_CheckedItms != null)
                m_CheckedItms.Clear();
            try
            {
                if (m_SourceCollection.Count == 0)
                    return;		
                // Index all of the complaints indexed by teh parent ID
		        Dictionary<int, List<NGWebIMHComplaints>> childrenIndex = IndexByParent(m_SourceCollection);
                // Recurse to build the tree
                if (childrenIndex.ContainsKey(-1))
                {
                    foreach (NGWebIMHComplaints item in childrenIndex[-1])
                    {
                        AddItemAndRecurseChildren(item, childrenIndex, null);
                    }
                }
                // The first root becomes the selection and is opened by default.
                if (tvwIMH.Nodes.Count > 0)
                {
                    tvwIMH.SelectedNode = tvwIMH.Nodes[0];
                    tvwIMH.Nodes[0].Expand();
                }
            }
            catch (Exception e)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(e);
            }
            finally
            {
                if (m_ExpandAll == true)
                    tvwIMH.ExpandAll();
			    tvwIMH.ResumeLayout();
            }
        }

        /// <summary>
        /// Siblings keep the source-collection order. The recursion follows parent links with no
        /// visited check, so the links must form no cycle; each record Id must also parse as an
        /// int.
        /// </summary>
        private void AddItemAndRecurseChildren(NGWebIMHComplaints item, Dictionary<int, List<NGWebIMHComplaints>> childrenIndex, TreeNode parent)
        {
            if (DesignMode)
                return;
            TreeNode node = new TreeNode();
            node.Text = item.Name;
            node.Tag = item;
            if (parent == null)
                tvwIMH.Nodes.Add(node);
            else
                parent.Nodes.Add(node);
            int id = int.Parse(item.Id);
            if (childrenIndex.ContainsKey(id))
            {
                foreach (NGWebIMHComplaints child in childrenIndex[id])
                {
                    AddItemAndRecurseChildren(child, childrenIndex, node);
                }
            }
        }

        /// <summary>
        /// Makes a single pass over the collection and keeps the source order within each parent's
        /// list; a parent id with no children gets no key.
        /// </summary>
        private Dictionary<int, List<NGWebIMHComplaints>> IndexByParent(NGWebIMHComplaintsCollection collection)
        {
            if (DesignMode)
                return null;
            Dictionary<int, List<NGWebIMHComplaints>> index = new Dictionary<int, List<NGWebIMHComplaints>>();
            foreach (NGWebIMHComplaints item in collection)
            {
                if (!index.ContainsKey(item.ParentComplaintID))
                {
                    index.Add(item.ParentComplaintID, new List<NGWebIMHComplaints>());
                }
                index[item.ParentComplaintID].Add(item);
            }
            return index;
        }

        /// <summary>
        /// Handlers are attached only on a false-to-true change and detached only on a
        /// true-to-false change; assigning the current value does nothing.
        /// </summary>
        [Browsable(false)]
        public bool DragAndDropEventsEnabled
        {
            get { return m_DragAndDropEventsEnabled; }
            set
            {
                if (value != m_DragAndDropEventsEnabled && value != false)
                {
                    tvwIMH.DragOver += new DragEventHandler(tvwIMH_DragOver);
                    tvwIMH.DragLeave += new EventHandler(tvwIMH_DragLeave);
                    tvwIMH.DragDrop += new DragEventHandler(tvwIMH_DragDrop);
                    tvwIMH.DragEnter += new DragEventHandler(tvwIMH_DragEnter);
                    tvwIMH.ItemDrag += new ItemDragEventHandler(tvwIMH_ItemDrag);                    
                }
                else if (value != m_DragAndDropEventsEnabled && value == false)
                {
                    tvwIMH.DragOver -= new DragEventHandler(tvwIMH_DragOver);
                    tvwIMH.DragLeave -= new EventHandler(tvwIMH_DragLeave);
                    tvwIMH.DragDrop -= new DragEventHandler(tvwIMH_DragDrop);
                    tvwIMH.DragEnter -= new DragEventHandler(tvwIMH_DragEnter);    
                    tvwIMH.ItemDrag -= new ItemDragEventHandler(tvwIMH_ItemDrag);
                }
                m_DragAndDropEventsEnabled = value;
            }
        }

        /// <summary>
        /// SelectedNode doubles as the drop marker that DragDrop reads. Over a valid target it is
        /// selected with Move. Over an invalid one the selection is cleared with None. Over empty
        /// space the first root is selected and the effect set earlier is kept.
        /// </summary>
        private void tvwIMH_DragOver(object sender, DragEventArgs e)
        {
            // The point is relative to this control, but it matches tree coordinates because the
            // tree is docked to fill at 0,0.
            Point point = this.PointToClient(new Point(e.X, e.Y));
            if (this.DesignMode)
            {
                e.Effect = DragDropEffects.None;
            }
            else
            {
                this.ImageDrag_DragMove(point.X, point.Y);
                DragData data = (DragData)e.Data.GetData(typeof(DragData));
                TreeViewHitTestInfo hitTest = tvwIMH.HitTest(this.PointToClient(new Point(e.X, e.Y)));
                if (hitTest.Node == null)
                {
                    // The drag image is hidden while the selection changes and shown again
                    // afterwards, so the highlight repaints without the image drawn over it.
                    this.ImageDrag_DragShowNoLock(false);
                    tvwIMH.SelectedNode = tvwIMH.Nodes[0];
                    this.ImageDrag_DragShowNoLock(true);
                }
                else if (data != null && this.IsValidDropTarget(data, hitTest.Node))
                {
                    this.ImageDrag_DragShowNoLock(false);
                    tvwIMH.SelectedNode = hitTest.Node;
                    this.ImageDrag_DragShowNoLock(true);
                    e.Effect = DragDropEffects.Move;
                }
                else
                {
                    this.ImageDrag_DragShowNoLock(false);
                    tvwIMH.SelectedNode = null;
                    this.ImageDrag_DragShowNoLock(true);
                    e.Effect = DragDropEffects.None;
                }
                this.tvwIMH.Focus();
            }
        }

        private void tvwIMH_MouseDown(object sender, MouseEventArgs e)
        {
		    if(DesignMode)
			    return;
            try
            {
                Point p = new Point(e.X, e.Y);
                TreeNode node = tvwIMH.GetNodeAt(p);
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Builds the drag image from the node and sets its hotspot so the image keeps the cursor's
        /// offset within the node. For example, mouse x 120, Indent 19 and Bounds.Left 80 give
        /// xOffset 59; mouse y 45 and Bounds.Top 40 give yOffset 5.
        /// </summary>
        private void tvwIMH_ItemDrag(object sender, ItemDragEventArgs e)
        {
          if(DesignMode)
			    return;
            // Prevent root item from being dragged
            if (e.Item != null && e.Item is TreeNode && e.Item == tvwIMH.Nodes[0])
                return;

            // Make drag data object
            DragData data = new DragData((TreeNode)e.Item);
            try
            {
                Bitmap bmp = WinFormsUtility.TvGetNodeImage(data.Node);
                m_DragImage.Images.Clear();
                m_DragImage.ImageSize = bmp.Size;
                m_DragImage.Images.Add(bmp);
                Point mousePos = this.PointToClient(Control.MousePosition);
                int xOffset = mousePos.X + tvwIMH.Indent - ((TreeNode)e.Item).Bounds.Left;
                int yOffset = mousePos.Y - ((TreeNode)e.Item).Bounds.Top;
                this.ImageDrag_BeginDrag(m_DragImage.Handle, 0, xOffset, yOffset);
                // DoDragDrop returns only when the drop completes or is cancelled, and only then
                // is the drag image ended.
                DoDragDrop(data, DragDropEffects.Move);
                this.ImageDrag_EndDrag();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Tests whether a drag operation on a tree node may continue queching the start of each
        /// dragenter and dragover event
        /// </summary>
        private void tvwIMH_DragEnter(object sender, DragEventArgs e)
        {
        	// This handler is attached to both the tree and the control itself; it accepts only
        	// DragData payloads and locks the drag image to this control's window.
        	if(DesignMode)
			    return;
	        // Check for right data type
            if (e.Data.GetDataPresent(typeof(DragData)))
                e.Effect = DragDropEffects.Move;
            else
                e.Effect = DragDropEffects.None;
            Point point = this.PointToClient(new Point(e.X, e.Y));
            this.ImageDrag_DragEnter(this.Handle, point.X, point.Y);
        }
        /// <summary>
        /// Handles the process of reorganizing the the treenodes to their new parent
        /// </summary>
        private void tvwIMH_DragDrop(object sender, DragEventArgs e)
        {
	        // The drop target is whatever DragOver last selected, and a null selection adds the
	        // node at the top level. The moved record's ParentComplaintID is not changed;
	        // GetPracticeComplaints derives the new parent from the tree.
	        if(DesignMode)
            {
                e.Effect = DragDropEffects.None;
			    return;
            }
            try
            {
                DragData data = (DragData)e.Data.GetData(typeof(DragData));
                // Always move all dragged nodes - no matter if drop was copy or move
                data.Node.Remove();
                // Add dragged nodes to new position
                if (tvwIMH.SelectedNode == null)
                {
                    tvwIMH.Nodes.Add(data.Node);
                    tvwIMH.Nodes[0].Expand();
                }
                else
                {
                    tvwIMH.SelectedNode.Nodes.Add(data.Node);
                    tvwIMH.SelectedNode.Expand();
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Checks and determines of the destination node can be movedo under the dest node based on
        /// the dragged data objects
        /// </summary>
        private bool IsValidDropTarget(DragData dragParams, TreeNode target)
        {
            bool isValid = true;
	        List<int> lineageIds = GetLineageIds(target);
            isValid = CollectionUtility.MutuallyExclusive(dragParams.Objects, lineageIds);
            return isValid;
        }

        /// <summary>
        /// Walks from the node up to the top, with the node's own id first, and skips nodes without
        /// a record.
        /// </summary>
        private List<int> GetLineageIds(TreeNode node)
        {
            List<int> lineageIds = new List<int>();
            TreeNode parentNode = node;
            while (parentNode != null)
            {
                NGWebIMHComplaints complaint = (NGWebIMHComplaints)parentNode.Tag;
                if (complaint != null)
                    lineageIds.Add(int.Parse(complaint.Id));
                parentNode = parentNode.Parent;
            }
            return lineageIds;
        }
        /// <summary>
        /// Handles the drag drop layer when the drag exits the control window space
        /// </summary>
        private void tvwIMH_DragLeave(object sender, EventArgs e)
        {            	
	        // Releases the drag-image lock taken on this control's window in DragEnter.
	        this.ImageDrag_DragLeave(this.Handle);
        }

        

        /// <summary>
        /// These wrappers forward to ImageDrag; when image dragging is disabled, they report
        /// success so callers carry on unchanged.
        /// </summary>
        private bool ImageDrag_DragMove(int x, int y)
        {
            if (!m_ImageDraggingEnabled)
                return true;
            return ImageDrag.DragMove(x, y);
        }

        private bool ImageDrag_BeginDrag(IntPtr himlTrack, int iTrack, int dxHotspot, int dyHotspot)
        {
            if (!m_ImageDraggingEnabled)
                return true;
            return ImageDrag.BeginDrag(himlTrack, iTrack, dxHotspot, dyHotspot);
        }

        private void ImageDrag_EndDrag()
        {
            if (!m_ImageDraggingEnabled) return;
            ImageDrag.EndDrag();
        }

        private bool ImageDrag_DragEnter(IntPtr hwndLock, int x, int y)
        {
            if (!m_ImageDraggingEnabled)
                return true;
            return ImageDrag.DragEnter(hwndLock, x, y);
        }

        private bool ImageDrag_DragLeave(IntPtr hwndLock)
        {
            if (!m_ImageDraggingEnabled)
                return true;
            return ImageDrag.DragLeave(hwndLock);
        }

        private bool ImageDrag_DragShowNoLock(bool fShow)
        {
            if (!m_ImageDraggingEnabled)
                return true;
            return ImageDrag.DragShowNoLock(fShow);
        }

        

        /// <summary>
        /// Move the selected node to another control
        /// </summary>
        public void MoveSelectedNodeTo(ocxPracticeIMHTreeView control)
        {
            if (DesignMode)
                return;
	
            TreeNode node = tvwIMH.SelectedNode;

            if (node != null)
            {
                node.Remove();

                if (control.tvwIMH.SelectedNode == null)
                {
                    try
                    {
                        control.tvwIMH.Nodes[0].Nodes.Add(node);
                        control.tvwIMH.Nodes[0].Expand();
                    }
                    catch
                    {
                        control.tvwIMH.Nodes.Add(node);
                        control.tvwIMH.Nodes[0].Expand();
                    }
                }
                else
                {
                    control.tvwIMH.SelectedNode.Nodes.Add(node);
                    control.tvwIMH.SelectedNode.Expand();
                }
            }

        }

        /// <summary>
        /// components owns the drag ImageList; the tree and the loader are child controls, which
        /// the base Control.Dispose disposes.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// The tree fills the control and accepts drops, the loader stays hidden, and the control's
        /// own DragEnter is routed to the same handler as the tree's.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.tvwIMH = new TreeView();
            this.m_DragImage = new ImageList(this.components);
            this.m_sRootNodeText = new LocalizableString();
            this.m_DataLoader = new ocxAsyncLoader();
            this.SuspendLayout();
            // 
            // tvwIMH
            // 
            this.tvwIMH.AllowDrop = true;
            this.tvwIMH.BackColor = SystemColors.Window;
            this.tvwIMH.BorderStyle = BorderStyle.None;
            this.tvwIMH.Dock = DockStyle.Fill;
            this.tvwIMH.Font = Settings.Default.Std_Label_Font;
            this.tvwIMH.HideSelection = false;
            this.tvwIMH.Location = new Point(0, 0);
            this.tvwIMH.Name = "tvwIMH";
            this.tvwIMH.Size = new Size(213, 171);
            this.tvwIMH.TabIndex = 0;
            this.tvwIMH.MouseDown += new MouseEventHandler(this.tvwIMH_MouseDown);
            // 
            // m_DragImage
            // 
            this.m_DragImage.ColorDepth = ColorDepth.Depth8Bit;
            this.m_DragImage.ImageSize = new Size(16, 16);
            this.m_DragImage.TransparentColor = Color.Transparent;
            // 
            // m_sRootNodeText
            // 
            this.m_sRootNodeText.Value = "All items";
            // 
            // m_DataLoader
            // 
            this.m_DataLoader.BackColor = Color.Fuchsia;
            this.m_DataLoader.Location = new Point(0, 0);
            this.m_DataLoader.Name = "m_DataLoader";
            this.m_DataLoader.Size = new Size(77, 32);
            this.m_DataLoader.TabIndex = 1;
            this.m_DataLoader.Visible = false;
            // 
            // ocxPracticeIMHTreeView
            // 
            this.AllowDrop = true;
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.m_DataLoader);
            this.Controls.Add(this.tvwIMH);
            this.Name = "ocxPracticeIMHTreeView";
            this.Size = new Size(213, 171);
            this.DragEnter += new DragEventHandler(this.tvwIMH_DragEnter);
            this.ResumeLayout(false);
        }

        #region DragData Class

        /// <summary>
        /// Drag payload holding the dragged node and the ids of that node and all its descendants,
        /// captured when the drag starts.
        /// </summary>
        private class DragData
        {
            private TreeNode m_Node;
            private List<int> m_Objects;

            public DragData(TreeNode node)
            {
                m_Node = node;
		        m_Objects = new List<int>();
                RecordIdAndRecurse(node);
            }

            /// <summary>
            /// Pre-order walk; every node in the dragged subtree must carry a record whose Id
            /// parses as an int.
            /// </summary>
            private void RecordIdAndRecurse(TreeNode node)
            {
		        NGWebIMHComplaints complaint = (NGWebIMHComplaints) node.Tag;
                int nid = int.Parse(complaint.Id); 
                m_Objects.Add(nid);
                foreach (TreeNode child in node.Nodes)
                    RecordIdAndRecurse(child);
            }

            public TreeNode Node
            {
                get { return m_Node; }
            }

	        public List<int> Objects
            {
                get { return m_Objects; }
            }
        }

        #endregion //DragData Class

        /// <summary>
        /// Selects the source that LoadCollection queries; the constructor sets Practice.
        /// </summary>
        public enum Modes { Master, MasterExcludePractice, Practice }
    }
}
