/*
 * Defines the tree grid's column and node event arguments. TreeGridColumn uses a TreeGridCell as
 * its cell template and carries a default node image. The Expanding and Collapsing arguments
 * derive from CancelEventArgs, so a handler can veto the change, while the Expanded and Collapsed
 * arguments only report the node.
 */
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.Controls;

namespace GalraNo.EMR.Dialogs.ManageUserDUR.View.AdvancedDataGridView
{
    public class TreeGridColumn : DataGridViewTextBoxColumn
    {
        internal Image _defaultNodeImage = null;
        public TreeGridColumn()
        {
            this.CellTemplate = (DataGridViewCell)(new TreeGridCell());
        }

        public override object Clone()
        {
            // base.Clone copies only the standard column settings, so without the next line a
            // cloned column would lose its default node image.
            TreeGridColumn column = (TreeGridColumn)base.Clone();
            column._defaultNodeImage = _defaultNodeImage;
            return column;
        }
        public Image DefaultNodeImage
        {
            get { return _defaultNodeImage; }
            set { _defaultNodeImage = value; }
        }
    }

    public class TreeGridNodeEventBase
    {
        private TreeGridNode _node;
        public TreeGridNodeEventBase(TreeGridNode node)
        {
            _node = node;
        }
        public TreeGridNode Node
        {
            get { return _node; }
        }
    }
    public class CollapsingEventArgs : CancelEventArgs
    {
        private TreeGridNode _node;
        /// <summary>
        /// The private parameterless constructor prevents creating these arguments without a node.
        /// </summary>
        private CollapsingEventArgs()
        {
        }
        public CollapsingEventArgs(TreeGridNode node)
        {
            _node = node;
        }
        public TreeGridNode Node
        {
            get { return _node; }
        }
    }

    public class CollapsedEventArgs : TreeGridNodeEventBase
    {
        public CollapsedEventArgs(TreeGridNode node) : base(node) { }
    }

    public class ExpandingEventArgs : CancelEventArgs
    {
        private TreeGridNode _node;
        /// <summary>
        /// As with CollapsingEventArgs, the arguments can only be built with a node.
        /// </summary>
        private ExpandingEventArgs()
        {
        }
        public ExpandingEventArgs(TreeGridNode node)
        {
            _node = node;
        }
        public TreeGridNode Node
        {
            get { return _node; }
        }
    }

    public class ExpandedEventArgs : TreeGridNodeEventBase
    {
        public ExpandedEventArgs(TreeGridNode node) : base(node) { }
    }


}
