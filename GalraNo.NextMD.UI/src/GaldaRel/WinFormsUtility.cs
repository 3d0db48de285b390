namespace GalraNo.GaldaRel
{
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Drawing;
	using System.Text;
	using System.Text.RegularExpressions;
	using System.Windows.Forms;

	using GalraNo.Core.ExceptionHandling;

	/// <summary>
	/// Utility methods for Windows Forms operations.
	/// </summary>
	internal static class WinFormsUtility
	{
        /// <summary>
        /// Appends text to RichTextBox
        /// </summary>
        /// <param name="newText"></param>
        /// <param name="foreColor"></param>
        public static void AppendTextToRTF(RichTextBox rtf, string newText, Color foreColor)
        {
            AppendTextToRTF(rtf, newText, rtf.Font, foreColor);
        }


        /// <summary>
        /// Appends text to RichTextBox
        /// </summary>
        /// <param name="newText"></param>
        /// <param name="newTextFont"></param>
        /// <param name="foreColor"></param>
        public static void AppendTextToRTF(RichTextBox rtf, string newText, Font newTextFont,
            Color foreColor)
        {
            // The caret and selection are saved so that appending does not move the user's
            // position.
            int s = rtf.SelectionStart;
            int l = rtf.SelectionLength;
            int e = rtf.TextLength;

            rtf.AppendText(newText);

            // Only the newly appended range is selected, so the font and color apply to the new
            // text alone. For example, with 10 characters present and "abc" appended, characters
            // 10 to 12 are styled.
            rtf.SelectionStart = e;
            rtf.SelectionLength = rtf.TextLength - e;
            rtf.SelectionFont = newTextFont;
            rtf.SelectionColor = foreColor;

            rtf.SelectionStart = s;
            rtf.SelectionLength = l;
        }


		/// <summary>
		/// Captures a <see cref="Bitmap"/> image of a given <see cref="Control"/>.
		/// </summary>
		/// <param name="c">The control to capture.</param>
		/// <param name="imageWidth">The desired width of the output image.</param>
		/// <param name="imageHeight">The desired height of the output image.</param>
		/// <returns></returns>
		/// <remarks>Captures the entire client window of the specified control.</remarks>
		public static Bitmap CaptureControl(Control c, int imageWidth, int imageHeight)
		{
			// The control is drawn at full size, then scaled. The intermediate bitmap is disposed,
			// and ScaleBitmap returns a separate bitmap that the caller owns.
			using (Bitmap b = new Bitmap(c.Width, c.Height))
			{
				c.DrawToBitmap(b, new Rectangle(0, 0, c.Width, c.Height));

                return ScaleBitmap(b, imageWidth , imageHeight);
			}
		}


		/// <summary>
		/// Searches for a focused child <see cref="Control"/> -- that is -- one with <see cref="Control.Focused "/> = <c>true</c>.
		/// </summary>
		/// <param name="parent">The control under which the focused control should be found.</param>
		/// <returns>A <see cref="Control"/> whose <see cref="Control.Focused"/> property is <c>true</c>, or a null reference if no control is focused.</returns>
		public static Control FindFocusedControl(Control parent)
		{
			// Direct children are checked before recursing, so a focused child at this level wins
			// over any deeper match.
			foreach (Control test in parent.Controls)
			{
				if (test.Focused)
					return test;
			}

			foreach (Control c in parent.Controls)
			{
				Control fc = FindFocusedControl(c);
				if (fc != null)
					return fc;
			}

			return null;
		}

		/// <summary>
		/// Generates a flat list of all child <see cref="Component"/>s of this control,
		/// including the <see cref="ToolStripItem"/>s and child <see cref="Control"/>s. 
		/// </summary>
		/// <param name="root">The root <see cref="Component"/>.</param>
		/// <returns>A <see cref="List&lt;Component&gt;"/> containing the flat list.</returns>
		public static List<Component> GetFlatControlList(Control root)
		{
			// A stack is used instead of recursion. Items are popped in LIFO order, so the list is
			// not in on-screen or tab order.
			List<Component> components = new List<Component>();
			Stack<Component> stack = new Stack<Component>();

			// push initial stack items
			foreach (Control c in root.Controls)
			{
				stack.Push(c);
			}

			// enumerate the tree of components
			while (stack.Count > 0)
			{
				Component component = stack.Pop();
				// The type tests go from most to least derived. ToolStrip is also a Control, and
				// ToolStripDropDownItem is also a ToolStripItem, so reordering these branches
				// would skip their items.
				if (component is ToolStrip)
				{
					// all items on a ToolStrip are components
					components.Add(component);

					// so are all items in the Tool Strip
					foreach (ToolStripItem subItem in ((ToolStrip)component).Items)
					{
						stack.Push(subItem);
					}
				}
				else if (component is ToolStripDropDownItem)
				{
					// if we have a dropdown list then all items on the dropdown
					// are components
					components.Add(component);
					foreach (ToolStripItem item in ((ToolStripDropDownItem)component).DropDownItems)
					{
						stack.Push(item);
					}
				}
				else if (component is ToolStripItem)
				{
					// by convention we do not enumerate sub-items within a ToolStripItem
					components.Add(component);
				}
				else if (component is Control)
				{
					// we found a control on the root control
					components.Add(component);

					// we found the child controls on this control
					foreach (Control c in ((Control)component).Controls)
					{
						// push it onto the stack
						stack.Push(c);
					}
				}
			}

			return components;
		}

        /// <summary>
        /// Generates a list of column order on a grid.
        /// </summary>
        /// <param name="grid">The grid whose columns to enumerate.</param>
        /// <returns>A list describing the column order.</returns>
        public static string GetGridColumnOrder(DataGridView grid)
        {
            StringBuilder sb = new StringBuilder();
            for (int column = 0; column < grid.Columns.Count; column++)
            {
                // Each entry is the DisplayIndex of the column at that position. For example,
                // "2,0,1" means column 0 is shown third.
                sb.Append(grid.Columns[column].DisplayIndex.ToString());
                if (column != grid.Columns.Count - 1)
                {
                    sb.Append(',');
                }
            }

            return sb.ToString();
        }

        /// <summary>
        /// Generates a list of column widths on the given grid.
        /// </summary>
        /// <param name="grid">The grid.</param>
        /// <returns>A comma-delimited series of column widths.</returns>
        public static string GetGridColumnWidths(DataGridView grid)
        {
            StringBuilder sb = new StringBuilder();
            for (int column = 0; column < grid.Columns.Count; column++)
            {
                sb.Append(grid.Columns[column].Width.ToString());
                if (column != grid.Columns.Count - 1)
                {
                    sb.Append(',');
                }
            }

            return sb.ToString();
        }

		/// <summary>
		/// Finds the first <see cref="ListViewItem"/> whose Tag is a reference-equal match to a given object reference.
		/// </summary>
		/// <param name="list">The <see cref="ListView"/> to search.</param>
		/// <param name="tagValue">The object to test Tag for.</param>
		/// <returns>The <see cref="ListViewItem"/> whose <see cref="ListViewItem.Tag"/> is a reference match, or <c>null</c> if none is found.</returns>
		public static ListViewItem LvFindItemByTag(ListView list, object tagValue)
		{
			// object.Equals is used, so an overridden Equals on the tag type applies, and a null
			// tagValue matches the first item with no tag.
			foreach (ListViewItem i in list.Items)
				if (object.Equals(i.Tag, tagValue))
					return i;

			return null;
		}

		/// <summary>
		/// Scales a given Bitmap to a specified size.
		/// </summary>
		/// <param name="original"></param>
		/// <param name="newWidth"></param>
		/// <param name="newHeight"></param>
		/// <returns>The new <see cref="Bitmap"/>.</returns>
		public static Bitmap ScaleBitmap(Bitmap original, int newWidth, int newHeight)
		{
			// The output starts as a resized copy of the original and is then redrawn over the
			// full destination rectangle. The caller must dispose the returned bitmap.
			Bitmap output = new Bitmap(original, new Size(newWidth, newHeight));
			using (Graphics g = Graphics.FromImage(output))
			{
				Rectangle srcrect = new Rectangle(0, 0, original.Width, original.Height);
				Rectangle destrect = new Rectangle(0, 0, newWidth, newHeight);
				g.DrawImage(
					original,
					destrect,
					srcrect,
					GraphicsUnit.Pixel
					);
			}

			return output;
		}

        /// <summary>
        /// Sets the column order on a grid to the specified token.
        /// </summary>
        /// <param name="grid">The grid.</param>
        /// <param name="columnOrderToken">The column order token, ordered by column index.</param>
        ///	<example>
        ///		To set the first 3 columns in order, use the following token:
        ///		<code>
        ///		string columnOrderToken = "0,1,2";
        ///		</code>
        /// </example>
        public static void SetGridColumnOrder(DataGridView grid, string columnOrderToken)
        {
            // The i-th token is the display position of column i. For example, "2,0,1" shows
            // column 0 third. A token count that differs from the column count is
            // silently ignored, and a non-numeric token throws FormatException.
            string[] columns = columnOrderToken.Split(',');
            if (columns.Length == grid.Columns.Count)
            {
                for (int index = 0; index < columns.Length; index++)
                {
                    for (int column = 0; column < columns.Length; column++)
                    {
                        if (int.Parse(columns[column]) == index)
                        {
                            grid.Columns[column].DisplayIndex = index;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Sets the column widths on a grid to the specified token.
        /// </summary>
        /// <param name="grid">The grid.</param>
        /// <param name="columnWidthToken">The column width token.</param>
        ///	<example>
        ///		To set the first 3 columns to 25, 25 and 50 pixels, use the following token:
        ///		<code>
        ///		string columnWidthToken = "25,25,50";
        ///		</code>
        /// </example>
        public static void SetGridColumnWidths(DataGridView grid, string columnWidthToken)
        {
            // Widths apply by column index. A count mismatch changes nothing, and a non-numeric
            // token throws FormatException.
            string[] widths = columnWidthToken.Split(',');
            if (widths.Length == grid.Columns.Count)
            {
                for (int index = 0; index < widths.Length; index++)
                {
                    grid.Columns[index].Width = int.Parse(widths[index]);
                }
            }
        }

		/// <summary>
		/// Toggles on the bold style attribute on a given <see cref="TreeNode"/>, if it was not on already.
		/// </summary>
		/// <param name="node">The node to bold.</param>
		public static void TvBoldNode(TreeNode node)
		{
			// A null NodeFont means the node inherits the tree font, so it still needs a bold font
			// created.
			if (node.NodeFont != null && node.NodeFont.Bold)
				return;	// no change

			// The text is blanked and restored so the TreeView re-measures the label for the wider
			// bold font. Without this, the label can be clipped.
			string save = node.Text;
			node.Text = string.Empty;

			Font newFont;
			if (node.NodeFont == null)
				newFont = new Font(node.TreeView.Font, node.TreeView.Font.Style | FontStyle.Bold);
			else
				newFont = new Font(node.NodeFont, node.NodeFont.Style | FontStyle.Bold);

			node.NodeFont = newFont;	// clears the label size cache

			node.Text = save;
		}

		/// <summary>
		/// Finds the <see cref="TreeNode"/> at a given path delineated by a given separator.
		/// </summary>
		/// <param name="tree">The <see cref="TreeView"/> in which the node resides.</param>
		/// <param name="path">The path to the node.</param>
		/// <param name="pathSeparator">The path separator character.</param>
		/// <returns>The <see cref="TreeNode"/> at the given path.</returns>
		/// <exception cref="ArgumentException"><paramref name="path"/> does not describe a complete valid path to a <see cref="TreeNode"/> with the given separator.</exception>
		/// <remarks>
		/// <para>This method does not enumerate all nodes in the tree.</para>
		///	<para>Proper operation is dependent on each node in the path having a unique <see cref="TreeNode.Name"/> property.</para>
		/// </remarks>
		public static TreeNode TvFindNode(TreeView tree, string path, Char pathSeparator)
		{
			TreeNode current = null;

			// Empty segments are skipped, so leading, trailing or doubled separators are
			// tolerated. For example, "\a\\b" finds node "b" under "a". An empty path returns null
			// rather than throwing.
			foreach (string s in path.Split(pathSeparator))
			{
				if (!string.IsNullOrEmpty(s))
				{
					if (current == null)
					{
						// the root node
						if (!tree.Nodes.ContainsKey(s))
							throw new ArgumentException("Node not found");
						current = tree.Nodes[s];
					}
					else
					{
						if (!current.Nodes.ContainsKey(s))
							throw new ArgumentException("Node not found");
						current = current.Nodes[s];
					}
				}
			}

			return current;
		}

		/// <summary>
		/// Find the first <see cref="TreeNode"/> whose Tag is a reference-equal match to a given object reference.
		/// </summary>
		/// <param name="tree">The <see cref="TreeView"/> to search.</param>
		/// <param name="tagValue">The object to test Tag for.</param>
		/// <returns>The <see cref="TreeNode"/> whose <see cref="TreeNode.Tag"/> property is a reference match to <paramref name="tagValue"/>.</returns>
		public static TreeNode TvFindNodeByTag(this TreeView tree, object tagValue)
		{
			// linear search
			foreach (TreeNode n in TvGetFlatNodeList(tree))
			{
				// object.Equals is used, so value-equal tags match and a null tagValue matches the
				// first untagged node.
				if (object.Equals(n.Tag, tagValue))
				{
					return n;
				}
			}

			return null;
		}

		/// <summary>
		/// Returns the contents of a <see cref="TreeView"/> as a <see cref="List&lt;TreeNode&gt;"/>.
		/// </summary>
		/// <param name="Tree">The <see cref="TreeView"/> to enumerate.</param>
		/// <returns>A <see cref="List&lt;TreeNode&gt;"/>.</returns>
		public static List<TreeNode> TvGetFlatNodeList(TreeView Tree)
		{
			List<TreeNode> tallyList = new List<TreeNode>();
			Stack<TreeNode> nodeStack = new Stack<TreeNode>();
			
			// note that the following has been reversed to maintain an order 
			// where root nodes are enumerated first.
			for (int i = Tree.Nodes.Count - 1; i >= 0; i--)
			{
				nodeStack.Push(Tree.Nodes[i]);
			}

			while(nodeStack.Count > 0) {
				TreeNode n = nodeStack.Pop();
				// "visit" here
				tallyList.Add(n);

				for (int i = n.Nodes.Count - 1; i >= 0; i--)
				{
					nodeStack.Push(n.Nodes[i]);
				}
			}

			return tallyList;
		}

		/// <summary>
		/// Draws the text of a given <see cref="TreeNode"/> to a <see cref="Bitmap"/> and returns it.
		/// </summary>
		/// <param name="node">The node whose text is to be drawn.</param>
		/// <returns>A <see cref="Bitmap"/> of the node's text.</returns>
		/// <remarks>The width of the output bitmap is the same as the text bounds.</remarks>
		public static Bitmap TvGetNodeImage(TreeNode node)
		{
			Bitmap bmp;
			Graphics g = null;
			Brush b = null;

			Rectangle r = node.Bounds;
			// The bitmap is sized to the node's current Bounds. A node that is not laid out has
			// zero width, which makes the Bitmap constructor throw.
			bmp = new Bitmap(r.Width, node.Bounds.Height);

			try
			{
				g = Graphics.FromImage(bmp);

				// An empty ForeColor means the node has no color of its own. Black is drawn in
				// that case, not the tree's ForeColor.
				if (node.ForeColor == Color.Empty)
					b = new SolidBrush(Color.Black);
				else
					b = new SolidBrush(node.ForeColor);

				Font nodeFont;
				if (node.NodeFont == null)
					nodeFont = node.TreeView.Font;
				else
					nodeFont = node.NodeFont;

				g.DrawString(node.Text, nodeFont, b, 0f, 0f);

				// The bitmap is returned to the caller, who owns and disposes it. Only the brush
				// and graphics are released here.
				return bmp;
			}
			finally
			{
				if (b != null)
					b.Dispose();
				if (g != null)
					g.Dispose();
			}
		}

		/// <summary>
		/// Sets the foreground color of a given node recursively.
		/// </summary>
		/// <param name="node">The root node, whose children are also set by this method.</param>
		/// <param name="value">The new foreground color.</param>
		public static void TvSetNodeForeColorRecursive(this TreeNode node, Color value)
		{
			node.ForeColor = value;

			foreach (TreeNode n in node.Nodes)
				TvSetNodeForeColorRecursive(n, value);
		}

		/// <summary>
		/// Sets the font of a given node recursively.
		/// </summary>
		/// <param name="node">The root node, whose children are also set by this method.</param>
		/// <param name="f">The new font to give to this node and children.</param>
		public static void TvSetNodeFontRecursive(this TreeNode node, Font f)
		{
			node.NodeFont = f;

			foreach (TreeNode n in node.Nodes)
				TvSetNodeFontRecursive(n, f);
		}

		/// <summary>
		/// Selects a node and expands all parent nodes.
		/// </summary>
		/// <param name="node">The node to select.</param>
		public static void TvSetSelectedNode(this TreeNode node)
		{
			if (node != null)
			{
				node.TreeView.SelectedNode = node;
				// Ancestors are expanded so the selected node is visible, and setting TopNode then
				// scrolls it to the top.
				for (TreeNode n = node.Parent; n != null; n = n.Parent)
				{
					n.Expand();
				}

				// scroll it into view
				node.TreeView.TopNode = node;
			}
		}

		/// <summary>
		/// Removes the bold style attribute from a node, if it was bold.
		/// </summary>
		/// <param name="node">The node.</param>
		public static void TvUnboldNode(TreeNode node)
		{
			// As with bolding, a null NodeFont inherits the tree font, which may itself be bold.
			if (node.NodeFont != null && !node.NodeFont.Bold)
				return;	// no change

			string save = node.Text;
			node.Text = string.Empty;

			Font newFont;
			FontStyle newStyle;
			if (node.NodeFont == null)
			{
				// Bold is cleared while every other style bit is kept. For example, Bold|Italic
				// becomes Italic.
				newStyle = node.TreeView.Font.Style & ~FontStyle.Bold;
				newFont = new Font(node.TreeView.Font, newStyle);
			}
			else
			{
				newStyle = node.NodeFont.Style & ~FontStyle.Bold;
				newFont = new Font(node.NodeFont, newStyle);
			}

			// forces re-measurement of the node size
			node.NodeFont = newFont;

			node.Text = save;

		}

        /// <summary>
        /// Formats a provided phone number.
        /// </summary>
        /// <param name="s">The phone number string to format.</param>
        /// <returns>Formatted phone number.</returns>
        public static string FormatPhoneNumber(string s)
        {
            StringBuilder sb = new StringBuilder();

            try
            {
                // Examples: "1 (555) 123-4567" gives "1-555-123-4567", "555.1234567" is left
                // unchanged because '.' is not a separator here, "5551234567" gives "(555)
                // 123-4567", and "1234567" gives "123-4567".
                string pattern =
                    @"(?<Prefix>[1]{0,1})[\s,\-\(\)]*" +
                    @"(?<AreaCode>[0-9]{3}){0,1}[\s,\-\(\)]*" +
                    @"(?<Exchange>[0-9]{3})[\s,\-\(\)]*" +
                    @"(?<Phone>[0-9]{4})[\s]*$";

                // The pattern is anchored only at the end, so leading text that does not fit the
                // pattern is dropped from the result.
                Match m = Regex.Match(s, pattern, RegexOptions.Singleline |
                    RegexOptions.IgnoreCase | RegexOptions.IgnorePatternWhitespace);
                if (m.Success)
                {
                    if (!string.IsNullOrEmpty(m.Groups["Prefix"].Value))
                    {
                        sb.Append(m.Groups["Prefix"].Value);
                        sb.Append("-");
                    }

                    if (!string.IsNullOrEmpty(m.Groups["AreaCode"].Value))
                    {
                        // A leading "1" switches the area code to dash style instead of
                        // parentheses.
                        if (string.IsNullOrEmpty(sb.ToString()))
                        {
                            sb.Append("(");
                            sb.Append(m.Groups["AreaCode"].Value);
                            sb.Append(") ");
                        }
                        else
                        {
                            sb.Append(m.Groups["AreaCode"].Value);
                            sb.Append("-");
                        }
                    }

                    sb.Append(m.Groups["Exchange"].Value);
                    sb.Append("-");
                    sb.Append(m.Groups["Phone"].Value);

                    return sb.ToString();
                }

                // Input that does not match is returned unchanged. A null input throws inside
                // Regex, which is caught, and null is returned.
                return s;
            }
            catch (Exception)
            {
                // Probably invalid phone number
                return s;
            }
        }

        /// <summary>
		/// Shows a form in the way that most forms (including MainForm) should be presented to the user.
		/// </summary>
		/// <param name="f">the form to present modally.</param>
		/// <returns>A value indicating the result of the operation.</returns>
		public static DialogResult ShowFormModal(Form f)
		{
			return ShowFormModal(f, null);
		}

		/// <summary>
		/// Shows a form in the way that most forms (including MainForm) should be presented to the user.
		/// </summary>
		/// <param name="f">the form to present modally.</param>
		/// <param name="parent">the parent of the form presented.</param>
		/// <returns>A value indicating the result of the operation.</returns>
		public static DialogResult ShowFormModal(Form f, Form parent)
		{
         try
         {
            // A null form yields DialogResult.None instead of throwing.
            if (f == null)
            {
               return DialogResult.None;
            }

            return f.ShowDialog(parent);
         }
         catch (OutOfMemoryException exc)
         {
            // Win32Exception gets the same handling as OutOfMemoryException: the form is disposed
            // and the user is told that memory is low. The caller must not reuse the form.
            if (f != null)
            {
               f.Dispose();
            }
            f = null;

            MessageBox.Show("Not Enough Memory to complete the requested action" + Environment.NewLine + 
                            "Please close unused GalraNo application windows.", 
                            "Not Enough Memory To Complete Requested Action", MessageBoxButtons.OK, 
                            MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
            // ShowGUI is switched off before logging because the user has already seen a message
            // box.
            ExceptionHandler.ShowGUI = false;
            ExceptionHandler.HandleException(exc);
            return DialogResult.None;
         }
         catch (Win32Exception exc)
         {
            if (f != null)
            {
               f.Dispose();
            }
            f = null;

            MessageBox.Show("Not Enough Memory to complete the requested action" + Environment.NewLine + 
                            "Please close unused GalraNo application windows.", 
                            "Not Enough Memory To Complete Requested Action", MessageBoxButtons.OK, 
                            MessageBoxIcon.Error, MessageBoxDefaultButton.Button1);
            ExceptionHandler.ShowGUI = false;
            ExceptionHandler.HandleException(exc);
            return DialogResult.None;
         }
		}
	}
}
