using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// A list of the practice's routing nodes (users, groups, lists) to pick from: the node types shown are
    /// those Display marks true; the checked (or, single-select, the selected) nodes are SelectedItems.
    /// </summary>
    public class ocxRoutingTreePicklist : UserControl, System.ComponentModel.ISupportInitialize
    {
        // The designers of the forms that hold the control begin and end its initialization; it has nothing to defer.
        public void BeginInit() { }

        public void EndInit() { }

        private TreeView m_tvNodes;
        private IEnumerable<GaldaRelRoutingNode> m_Nodes;
        private bool m_AllowMultiSelect;
        private Dictionary<GaldaRelRoutingNodeTypes, bool> m_Display = new Dictionary<GaldaRelRoutingNodeTypes, bool>();

        public event EventHandler ItemDoubleClick;

        public ocxRoutingTreePicklist()
        {
            foreach (GaldaRelRoutingNodeTypes type in Enum.GetValues(typeof(GaldaRelRoutingNodeTypes)))
                m_Display[type] = true;
            m_tvNodes = new TreeView();
            m_tvNodes.Name = "m_tvNodes";
            m_tvNodes.Dock = DockStyle.Fill;
            m_tvNodes.DoubleClick += delegate(object sender, EventArgs e) { if (ItemDoubleClick != null) ItemDoubleClick(this, e); };
            Controls.Add(m_tvNodes);
        }

        /// <summary>Which node types are listed.</summary>
        public Dictionary<GaldaRelRoutingNodeTypes, bool> Display
        {
            get { return m_Display; }
        }

        public bool AllowMultiSelect
        {
            get { return m_AllowMultiSelect; }
            set
            {
                m_AllowMultiSelect = value;
                m_tvNodes.CheckBoxes = value;
            }
        }

        /// <summary>The nodes offered (a tree, or the child nodes of one of its nodes).</summary>
        public IEnumerable<GaldaRelRoutingNode> Nodes
        {
            get { return m_Nodes; }
            set
            {
                m_Nodes = value;
                m_tvNodes.Nodes.Clear();
                if (value == null)
                    return;
                foreach (GaldaRelRoutingNode node in value)
                {
                    bool shown;
                    if (m_Display.TryGetValue(node.NodeType, out shown) && !shown)
                        continue;
                    TreeNode treeNode = new TreeNode(node.Name);
                    treeNode.Tag = node;
                    m_tvNodes.Nodes.Add(treeNode);
                }
            }
        }

        /// <summary>The nodes picked.</summary>
        public GaldaRelRoutingTree SelectedItems
        {
            get
            {
                GaldaRelRoutingTree selected = new GaldaRelRoutingTree();
                foreach (TreeNode treeNode in m_tvNodes.Nodes)
                    if (m_AllowMultiSelect ? treeNode.Checked : treeNode == m_tvNodes.SelectedNode)
                        selected.Add((GaldaRelRoutingTreeNode)treeNode.Tag);
                return selected;
            }
        }
    }
}
