/*
 * Event data that passes one ToolStripDropDownItem to handlers; it is set once in the constructor
 * and read back through Menu.
 */
using System;
using System.Windows.Forms;

namespace GalraNo.NextMD.UI
{
	public class ExtendToolStripDropDownItemArgs : System.EventArgs
	{
		private ToolStripDropDownItem m_Menu;

		public ExtendToolStripDropDownItemArgs(ToolStripDropDownItem menu)
		{
			m_Menu = menu;
		}

		public ToolStripDropDownItem Menu
		{
			get { return m_Menu; }
		}
	}
}
