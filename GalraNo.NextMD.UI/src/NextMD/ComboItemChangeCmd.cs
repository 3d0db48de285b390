using GalraNo.NextMD.UI.Properties;

namespace GalraNo.NextMD
{
    using System.Windows.Forms;


    /// <summary>
    /// Command that will allow the undo of a combo item change
    /// </summary>
    internal sealed class ComboItemChangeCmd : IUndoableCommand
    {
        private ComboBox m_Combo;
        private int      m_OldIndex;
        private int      m_NewIndex;
        private string   m_NewText;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="combo">combo box</param>
        /// <param name="oldIndex">originating index in combo</param>
        /// <param name="newIndex">final item selection index</param>
        public ComboItemChangeCmd( ComboBox combo, int oldIndex, int newIndex )
        {
            m_Combo    = combo;
            m_OldIndex = oldIndex;
            m_NewIndex = newIndex;
            // The text is taken once at construction so that the description still names the
            // chosen item even if the combo items change later.
            m_NewText  = combo.Items[m_NewIndex].ToString();
        }

        /// <summary>
        /// Undo we restore the previous selection index.
        /// </summary>
        void IUndoableCommand.Undo()
        {
            // Setting SelectedIndex raises the combo's change events again, so their handlers must
            // not add a new command while undo is running.
            m_Combo.SelectedIndex = m_OldIndex;
        }

        /// <summary> The description for the undo list</summary>
        string ICommand.Description
        {
            get
            {
                return string.Format(Resources.ComboItemChangeCmd_Description, m_NewText);
            }
        }

        void ICommand.Do()
        {
            // Do can run again after Undo for a redo, and it sets the same index each time.
            m_Combo.SelectedIndex = m_NewIndex;
        }
    }
}
