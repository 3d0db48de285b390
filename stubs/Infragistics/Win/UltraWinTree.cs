// Stand-in for Infragistics' tree (Infragistics.Win.UltraWinTree): nodes with text, check state,
// expansion and per-node override (style, appearance), selection raising AfterSelect, checking raising
// AfterCheck, drawn as an indented list with check boxes where a node's style asks for one; hidden nodes,
// sorted child lists, expand/collapse events, and label editing in a text box over the node (BeforeLabelEdit,
// ValidateLabelEdit, AfterLabelEdit).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    public enum ViewStyle { Default, Standard, Classic }
    public enum NodeConnectorStyle { Default, Solid }
    public enum NodeStyle { Default, Standard, CheckBox, CheckBoxTriState, Synchronized }
    public enum SelectType { Default, None, Single, Extended, SingleAutoDrag }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill, NoneOrFirst, Default }
    public enum SortType { Default, None, Ascending, Descending }
    public enum NodeDoubleClickAction { Default, None }

    /// <summary>Settings of a tree or of one node (a node's own override wins over the tree's).</summary>
    public class Override
    {
        public NodeStyle NodeStyle { get; set; }
        public SelectType SelectionType { get; set; }
        public Appearance NodeAppearance { get; set; } = new Appearance();
        public DefaultableBoolean LabelEdit { get; set; }
        public Appearance LabelEditAppearance { get; set; } = new Appearance();
        public SortType Sort { get; set; }
        public NodeDoubleClickAction NodeDoubleClickAction { get; set; }
        public int MaxLabelWidth { get; set; }
        public DefaultableBoolean ShowColumns { get; set; }
        public DefaultableBoolean HotTracking { get; set; }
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
        public UltraTreeNode Add() => Add(new UltraTreeNode());

        /// <summary>Adds a node whose key and text are the text given.</summary>
        public UltraTreeNode Add(string keyAndText) => Add(new UltraTreeNode(keyAndText, keyAndText));

        public UltraTreeNode Add(string key, string text) => Add(new UltraTreeNode(key, text));

        /// <summary>Adds the node (in text order when the parent's override sorts).</summary>
        /// <summary>Adds a node made beforehand, with the nodes under it (in text order when the parent's override sorts).</summary>
        public UltraTreeNode Add(UltraTreeNode node)
        {
            node.Parent = parent;
            node.SetTree(parent != null ? parent.Tree : tree);
            list.Add(node);
            Sort();
            node.Tree?.Invalidate();
            return node;
        }

        public void Remove(UltraTreeNode node)
        {
            list.Remove(node);
            var owner = tree ?? parent?.Tree;
            owner?.SelectedNodes.Remove(node);
            owner?.Invalidate();
        }

        public int IndexOf(UltraTreeNode node) => list.IndexOf(node);

        internal void Sort()
        {
            var sort = parent?.Override.Sort ?? SortType.Default;
            if (sort == SortType.Ascending)
                list.Sort((a, b) => string.Compare(a.Text, b.Text, StringComparison.CurrentCulture));
            else if (sort == SortType.Descending)
                list.Sort((a, b) => string.Compare(b.Text, a.Text, StringComparison.CurrentCulture));
            foreach (var n in list) n.Nodes.Sort();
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

        public UltraTreeNode(string key, string text) : this() { Key = key; Text = text; }

        internal void SetTree(UltraTree tree)
        {
            Tree = tree;
            foreach (var n in Nodes) n.SetTree(tree);
        }

        internal UltraTree Tree { get; set; }

        /// <summary>A node not visible is not drawn, nor are its children.</summary>
        public bool Visible { get => visible; set { visible = value; Tree?.Invalidate(); } }
        private bool visible = true;

        /// <summary>The node's place in its parent's (or the tree's) nodes.</summary>
        public int Index => Parent != null ? Parent.Nodes.IndexOf(this) : Tree != null ? Tree.Nodes.IndexOf(this) : -1;

        /// <summary>Where the node's label is drawn in the tree (empty while it is not shown).</summary>
        public Rectangle Bounds => Tree != null ? Tree.NodeBounds(this) : Rectangle.Empty;

        /// <summary>Opens the label editor on the node (after the tree's BeforeLabelEdit, which may cancel).</summary>
        public void BeginEdit() { Tree?.BeginEdit(this); }
        public string Text { get; set; }
        public string Key { get; set; }
        public object Tag { get; set; }
        public UltraTreeNode Parent { get; internal set; }
        public TreeNodesCollection Nodes { get; }
        public Override Override { get; } = new Override();

        /// <summary>The texts of the node and its ancestors, joined by a backslash.</summary>
        public string FullPath => Parent == null ? Text : Parent.FullPath + "\\" + Text;

        public bool Expanded
        {
            get => expanded;
            set
            {
                if (expanded == value) return;
                expanded = value;
                Tree?.RaiseExpansion(this);
            }
        }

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

    /// <summary>A node event that the handler can cancel (BeforeLabelEdit and the like).</summary>
    public class CancelableNodeEventArgs : System.ComponentModel.CancelEventArgs
    {
        public CancelableNodeEventArgs(UltraTreeNode node) { TreeNode = node; }
        public UltraTreeNode TreeNode { get; }
    }

    /// <summary>The text a node's label edit ends with; StayInEditMode keeps the editor open.</summary>
    public class ValidateLabelEditEventArgs : System.ComponentModel.CancelEventArgs
    {
        public ValidateLabelEditEventArgs(UltraTreeNode node, string labelEditText) { Node = node; LabelEditText = labelEditText; }
        public UltraTreeNode Node { get; }
        public string LabelEditText { get; set; }
        public bool StayInEditMode { get; set; }
    }

    public delegate void AfterNodeChangedEventHandler(object sender, NodeEventArgs e);
    public delegate void BeforeNodeChangedEventHandler(object sender, CancelableNodeEventArgs e);
    public delegate void ValidateLabelEditEventHandler(object sender, ValidateLabelEditEventArgs e);
    public delegate void AfterNodeSelectEventHandler(object sender, SelectEventArgs e);

    public class UltraTree : Control, ISupportInitialize
    {
        /// <summary>Drawing settings kept for callers; the stand-in draws the same way whatever they hold.</summary>
        public ViewStyle ViewStyle { get; set; }
        public NodeConnectorStyle NodeConnectorStyle { get; set; }
        public System.Drawing.Color NodeConnectorColor { get; set; }
        public System.Drawing.Color ImageTransparentColor { get; set; }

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
        public event AfterNodeChangedEventHandler AfterExpand;
        public event AfterNodeChangedEventHandler AfterCollapse;
        public event BeforeNodeChangedEventHandler BeforeLabelEdit;
        public event ValidateLabelEditEventHandler ValidateLabelEdit;
        public event AfterNodeChangedEventHandler AfterLabelEdit;

        public bool FullRowSelect { get; set; }
        public bool ShowLines { get; set; } = true;
        public Image ExpansionIndicatorImageCollapsed { get; set; }
        public Image ExpansionIndicatorImageExpanded { get; set; }
        public Size ExpansionIndicatorSize { get; set; }
        public AppearancesCollection Appearances { get; } = new AppearancesCollection();

        /// <summary>The root of the tree's elements (the tree's own area).</summary>
        public UIElement UIElement => new ControlUIElementBase(this) { Rect = ClientRectangle };

        public void ExpandAll()
        {
            foreach (var n in Nodes) n.ExpandAll();
        }

        /// <summary>The number of nodes at the top (or, with includeSubTrees, of every node).</summary>
        public int GetNodeCount(bool includeSubTrees)
        {
            int count = 0;
            foreach (var n in Nodes) count += 1 + (includeSubTrees ? Count(n) : 0);
            return count;
        }

        private static int Count(UltraTreeNode node)
        {
            int count = 0;
            foreach (var n in node.Nodes) count += 1 + Count(n);
            return count;
        }

        /// <summary>Sorts again the child lists whose parent's override sorts.</summary>
        public void RefreshSort()
        {
            foreach (var n in Nodes) n.Nodes.Sort();
            Invalidate();
        }

        internal void RaiseExpansion(UltraTreeNode node)
        {
            if (node.Expanded) AfterExpand?.Invoke(this, new NodeEventArgs(node));
            else AfterCollapse?.Invoke(this, new NodeEventArgs(node));
            Invalidate();
        }

        internal Rectangle NodeBounds(UltraTreeNode node)
        {
            Layout(shown, Nodes);
            int row = shown.IndexOf(node);
            if (row < 0) return Rectangle.Empty;
            int x = 2 + Depth(node) * Indent + 10;
            int width = TextRenderer.MeasureText(node.Text ?? "", Font).Width;
            return new Rectangle(x, row * RowHeight, width, RowHeight);
        }

        private TextBox editor;
        private UltraTreeNode editing;

        internal void BeginEdit(UltraTreeNode node)
        {
            var before = new CancelableNodeEventArgs(node);
            BeforeLabelEdit?.Invoke(this, before);
            if (before.Cancel) return;
            var bounds = NodeBounds(node);
            editing = node;
            editor = new TextBox { Text = node.Text ?? "", Bounds = new Rectangle(bounds.X, bounds.Y, Math.Max(bounds.Width + 40, 100), RowHeight) };
            editor.KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.Enter) { e.SuppressKeyPress = true; EndEdit(false); }
                else if (e.KeyCode == Keys.Escape) { e.SuppressKeyPress = true; EndEdit(true); }
            };
            editor.LostFocus += (s, e) => EndEdit(false);
            Controls.Add(editor);
            editor.Focus();
            editor.SelectAll();
        }

        /// <summary>Ends the label edit: the new text is validated (ValidateLabelEdit may keep the editor open or cancel) and then set.</summary>
        public void EndEdit(bool cancel)
        {
            if (editor == null || editing == null) return;
            var node = editing;
            if (!cancel)
            {
                var validate = new ValidateLabelEditEventArgs(node, editor.Text);
                ValidateLabelEdit?.Invoke(this, validate);
                if (validate.StayInEditMode) return;
                if (!validate.Cancel) node.Text = validate.LabelEditText;
            }
            var box = editor;
            editor = null;
            editing = null;
            Controls.Remove(box);
            box.Dispose();
            if (!cancel) AfterLabelEdit?.Invoke(this, new NodeEventArgs(node));
            Invalidate();
        }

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
                if (!n.Visible) continue;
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
