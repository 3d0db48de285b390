/*
 * Event data that passes one ContextMenuStrip to handlers, set in the constructor and exposed
 * read-only through Menu.
 */
using System;
using System.Windows.Forms;

namespace GalraNo.NextMD.UI
{
	internal class ExtendContextMenuEventArgs : System.EventArgs
	{
		private ContextMenuStrip m_Menu;


		public ExtendContextMenuEventArgs(ContextMenuStrip menu)
		{
			m_Menu = menu;
		}

		public ContextMenuStrip Menu
		{
			get { return m_Menu; }
		}
	}
}
