/*
 * Wraps a TreeView selection change as an undoable command: Do selects the new node, Undo
 * reselects the old one, and Description quotes the new node's text.
 */
namespace GalraNo.GaldaRel.UI
{
	using System.Windows.Forms;

	/// <summary>
	/// An undoable command that changes the selected node of a <see cref="TreeView"/>.
	/// </summary>
	internal sealed class TreeViewSelectNodeCmd : IUndoableCommand
	{
		private TreeView m_Tree;
		private TreeNode m_OldSelectedNode;
		private TreeNode m_NewSelectedNode;

		public TreeViewSelectNodeCmd(TreeView tree, TreeNode oldSelectedNode, TreeNode newSelectedNode)
		{
			m_Tree = tree;
			m_OldSelectedNode = oldSelectedNode;
			m_NewSelectedNode = newSelectedNode;
		}

		#region - IUndoableCommand Members -

		void IUndoableCommand.Undo()
		{
			m_Tree.SelectedNode = m_OldSelectedNode;
		}

		#endregion

		#region - ICommand Members -

		string ICommand.Description
		{
			// The new node's Text is read on every call, so a null new node throws here.
			get { return string.Format("\"{0}\"", m_NewSelectedNode.Text); }
		}

		void ICommand.Do()
		{
			m_Tree.SelectedNode = m_NewSelectedNode;
		}

		#endregion
	}
}
