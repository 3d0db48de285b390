// Stand-in for Infragistics' tree (Infragistics.Win.UltraWinTree): nodes with text, check state,
// expansion and per-node override (style, appearance), selection raising AfterSelect, checking raising
// AfterCheck, drawn as an indented list with check boxes where a node's style asks for one.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    public enum NodeStyle { Default, Standard, CheckBox, CheckBoxTriState, OptionButton, Synchronized }
    public enum SelectType { Default, None, Single, Extended, SingleAutoDrag, ExtendedAutoDrag }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill }

    /// <summary>Settings of a tree or of one node (a node's own override wins over the tree's).</summary>
    public class Override
    {
        public NodeStyle NodeStyle { get; set; }
        public SelectType SelectionType { get; set; }
        public Appearance NodeAppearance { get; set; } = new Appearance();
    }

    public class TreeNodesCollection : IEnumerable<UltraTreeNode>
    {
        private readonly List<UltraTreeNode> list = new List<UltraTreeNode>();
        private readonly UltraTree tree;
        private readonly UltraTreeNode parent;
        internal TreeNodesCollection(UltraTree tree, UltraTreeNode parent) { this.tree = tree; this.parent = parent; }
        public int Count => list.Count;
        public UltraTreeNode this[int index] => list[index];

        /// <summary>Adds an empty node and returns it.</summary>
        public UltraTreeNode Add()
        {
            var node = new UltraTreeNode { Parent = parent };
            node.Tree = parent != null ? parent.Tree : tree;
            list.Add(node);
            node.Tree?.Invalidate();
            return node;
        }

        /// <summary>Adds a node made beforehand, with the nodes under it.</summary>
        public UltraTreeNode Add(UltraTreeNode node)
        {
            node.Parent = parent;
            node.SetTree(parent != null ? parent.Tree : tree);
            list.Add(node);
            node.Tree?.Invalidate();
            return node;
        }

        public void Clear()
        {
            list.Clear();
            if (tree != null) { tree.ActiveNode = null; tree.TopNode = null; tree.SelectedNodes.Clear(); }
            (tree ?? parent?.Tree)?.Invalidate();
        }

        public IEnumerator<UltraTreeNode> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class SelectedNodesCollection : IEnumerable<UltraTreeNode>
    {
        private readonly List<UltraTreeNode> list = new List<UltraTreeNode>();
        public int Count => list.Count;
        public UltraTreeNode this[int index] => list[index];
        internal void Add(UltraTreeNode node) { if (!list.Contains(node)) list.Add(node); }
        internal void Remove(UltraTreeNode node) => list.Remove(node);
        public void Clear() => list.Clear();
        /// <summary>The selected nodes as an array.</summary>
        public object[] All => list.Cast<object>().ToArray();
        public IEnumerator<UltraTreeNode> GetEnumerator() => list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class UltraTreeNode
    {
        private CheckState checkedState;
        private bool expanded;

        public UltraTreeNode() { Nodes = new TreeNodesCollection(null, this); }

        /// <summary>A node of the given key, which is its text too until a text is set.</summary>
        public UltraTreeNode(string key) : this() { Key = key; Text = key; }

        internal void SetTree(UltraTree tree)
        {
            Tree = tree;
            foreach (var n in Nodes) n.SetTree(tree);
        }

        internal UltraTree Tree { get; set; }
        public string Text { get; set; }
        public string Key { get; set; }
        public object Tag { get; set; }
        public UltraTreeNode Parent { get; internal set; }
        public TreeNodesCollection Nodes { get; }
        public Override Override { get; } = new Override();

        /// <summary>The texts of the node and its ancestors, joined by a backslash.</summary>
        public string FullPath => Parent == null ? Text : Parent.FullPath + "\\" + Text;

        public bool Expanded { get => expanded; set { expanded = value; Tree?.Invalidate(); } }

        public void ExpandAll()
        {
            Expanded = true;
            foreach (var n in Nodes) n.ExpandAll();
        }

        /// <summary>Checking a node raises the tree's AfterCheck.</summary>
        public CheckState CheckedState
        {
            get => checkedState;
            set
            {
                if (checkedState == value) return;
                checkedState = value;
                Tree?.RaiseAfterCheck(this);
            }
        }

        /// <summary>Selecting a node (alone) raises the tree's AfterSelect.</summary>
        public bool Selected
        {
            get => Tree != null && Tree.IsSelected(this);
            set { if (Tree != null) Tree.Select(this, value); }
        }

        internal NodeStyle Style(Override tree) => Override.NodeStyle != NodeStyle.Default ? Override.NodeStyle : tree.NodeStyle;
    }

    public class NodeEventArgs : EventArgs
    {
        public NodeEventArgs(UltraTreeNode node) { TreeNode = node; }
        public UltraTreeNode TreeNode { get; }
    }

    public class SelectEventArgs : EventArgs
    {
        public SelectEventArgs(SelectedNodesCollection newSelections) { NewSelections = newSelections; }
        public SelectedNodesCollection NewSelections { get; }
    }

    public delegate void AfterNodeChangedEventHandler(object sender, NodeEventArgs e);
    public delegate void AfterNodeSelectEventHandler(object sender, SelectEventArgs e);

    public class UltraTree : Control, ISupportInitialize
    {
        private const int Indent = 16;
        private readonly List<UltraTreeNode> shown = new List<UltraTreeNode>();
        private int updating;

        public UltraTree()
        {
            Nodes = new TreeNodesCollection(this, null);
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
        }

        public event AfterNodeChangedEventHandler AfterCheck;
        public event AfterNodeSelectEventHandler AfterSelect;

        public TreeNodesCollection Nodes { get; }
        public SelectedNodesCollection SelectedNodes { get; } = new SelectedNodesCollection();
        public Override Override { get; set; } = new Override();
        public Appearance Appearance { get; set; } = new Appearance();
        public ImageList ImageList { get; set; }
        public bool HideSelection { get; set; } = true;
        public ScrollBounds ScrollBounds { get; set; }
        public UltraTreeNode ActiveNode { get; set; }
        public UltraTreeNode TopNode { get; set; }

        public void BeginUpdate() => updating++;
        public void EndUpdate() { if (updating > 0) updating--; Invalidate(); }
        public void BeginInit() { }
        public void EndInit() { }

        internal bool IsSelected(UltraTreeNode node) => SelectedNodes.Contains(node);

        /// <summary>The node of the given key at any depth, or null.</summary>
        public UltraTreeNode GetNodeByKey(string key) => Find(Nodes, key);

        private static UltraTreeNode Find(TreeNodesCollection nodes, string key)
        {
            foreach (var n in nodes)
            {
                if (n.Key == key) return n;
                var found = Find(n.Nodes, key);
                if (found != null) return found;
            }
            return null;
        }

        internal void Select(UltraTreeNode node, bool select)
        {
            if (select)
            {
                SelectedNodes.Clear();
                SelectedNodes.Add(node);
                ActiveNode = node;
                AfterSelect?.Invoke(this, new SelectEventArgs(SelectedNodes));
            }
            else SelectedNodes.Remove(node);
            Invalidate();
        }

        internal void RaiseAfterCheck(UltraTreeNode node)
        {
            AfterCheck?.Invoke(this, new NodeEventArgs(node));
            Invalidate();
        }

        /// <summary>The node drawn at a point of the control, or null.</summary>
        public UltraTreeNode GetNodeFromPoint(Point point)
        {
            Layout(shown, Nodes);
            int row = point.Y / RowHeight;
            return row >= 0 && row < shown.Count ? shown[row] : null;
        }

        private int RowHeight => Font.Height + 4;

        private static void Layout(List<UltraTreeNode> rows, TreeNodesCollection nodes)
        {
            if (nodes.Count > 0 && nodes[0].Parent == null) rows.Clear();
            foreach (var n in nodes)
            {
                rows.Add(n);
                if (n.Expanded) Layout(rows, n.Nodes);
            }
        }

        private static int Depth(UltraTreeNode n) { int d = 0; for (var p = n.Parent; p != null; p = p.Parent) d++; return d; }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (updating > 0) return;
            e.Graphics.Clear(Appearance.BackColor.IsEmpty ? SystemColors.Window : Appearance.BackColor);
            Layout(shown, Nodes);
            for (int i = 0; i < shown.Count; i++)
            {
                var n = shown[i];
                int x = 2 + Depth(n) * Indent, y = i * RowHeight;
                if (n.Nodes.Count > 0) TextRenderer.DrawText(e.Graphics, n.Expanded ? "-" : "+", Font, new Point(x, y), ForeColor);
                x += 10;
                var style = n.Style(Override);
                if (style == NodeStyle.CheckBox || style == NodeStyle.CheckBoxTriState)
                {
                    ControlPaint.DrawCheckBox(e.Graphics, x, y + 2, 12, 12, n.CheckedState == CheckState.Checked ? ButtonState.Checked : ButtonState.Normal);
                    x += 16;
                }
                if (n.Override.NodeAppearance.Image is int || n.Override.NodeAppearance.Image is Enum)
                {
                    int index = Convert.ToInt32(n.Override.NodeAppearance.Image);
                    if (ImageList != null && index >= 0 && index < ImageList.Images.Count) e.Graphics.DrawImage(ImageList.Images[index], x, y + 1, 16, 16);
                    x += 18;
                }
                var rect = new Rectangle(x, y, Width - x, RowHeight);
                if (IsSelected(n)) e.Graphics.FillRectangle(SystemBrushes.Highlight, rect);
                TextRenderer.DrawText(e.Graphics, n.Text ?? "", Font, rect, IsSelected(n) ? SystemColors.HighlightText : ForeColor, TextFormatFlags.Left | TextFormatFlags.VerticalCenter);
            }
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            var node = GetNodeFromPoint(e.Location);
            if (node == null) return;
            int x = 2 + Depth(node) * Indent;
            if (e.X < x + 10 && node.Nodes.Count > 0) { node.Expanded = !node.Expanded; return; }
            var style = node.Style(Override);
            if ((style == NodeStyle.CheckBox || style == NodeStyle.CheckBoxTriState) && e.X < x + 26)
                node.CheckedState = node.CheckedState == CheckState.Checked ? CheckState.Unchecked : CheckState.Checked;
            else if (e.Button == MouseButtons.Left) node.Selected = true;
        }
    }
}
