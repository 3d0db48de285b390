namespace GalraNo.GaldaRel
{
	using System.Windows.Forms;

	using UI;
	using UI.Properties;

	/// <summary>
	/// An undoable command that changes the selected <see cref="TabPage"/> of a <see cref="TabControl"/>.
	/// </summary>
	internal sealed class TabChangeCmd : IUndoableCommand
	{
		#region - Fields -

		private int m_OldTabIndex;
		private int m_NewTabIndex;
		private string m_NewTabText;
		private TabControl m_Tabs;

		#endregion

		#region - Constructors & Destructor -

		/// <summary>
		/// Initializes a new instance of the <see cref="TabChangeCmd"/> class.
		/// </summary>
		/// <param name="Tabs">The <see cref="TabControl"/> whose <see cref="TabPage"/>s is the subject of the command.</param>
		/// <param name="oldTabIndex">The index of the original Tab.</param>
		/// <param name="newTabIndex">The index of the new, selected Tab.</param>
		public TabChangeCmd(TabControl Tabs, int oldTabIndex, int newTabIndex)
		{
			m_Tabs = Tabs;
			m_OldTabIndex = oldTabIndex;
			m_NewTabIndex = newTabIndex;
			// The tab text is captured here so Description keeps naming the original tab even if
			// it is later renamed. newTabIndex must already be a valid index, or this line throws.
			m_NewTabText = Tabs.TabPages[m_NewTabIndex].Text;
		}

		#endregion

		#region - IUndoableCommand Members -

		/// <summary>
		/// Undo the change to the selected <see cref="TabPage"/>.
		/// </summary>
		void IUndoableCommand.Undo()
		{
			// Setting SelectedIndex raises the TabControl's selection events, so handlers see an
			// undo the same way they see a user's tab change.
			m_Tabs.SelectedIndex = m_OldTabIndex;
		}

		#endregion

		#region - ICommand Members -

		/// <summary>
		/// Gets a string describing this command.
		/// </summary>
		string ICommand.Description
		{
			get
			{
				return string.Format(Resources.TabChangeCmd_Description, m_NewTabText);
			}
		}

		/// <summary>
		/// Change the selected <see cref="TabPage"/>.
		/// </summary>
		void ICommand.Do()
		{
			m_Tabs.SelectedIndex = m_NewTabIndex;
		}

		#endregion
	}
}
