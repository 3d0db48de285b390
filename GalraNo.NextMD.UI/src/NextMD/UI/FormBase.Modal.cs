using System.Windows.Forms;

namespace GalraNo.NextMD.UI
{
    partial class FormBase
    {
        /// <summary>Shows the form modally, as WinFormsUtility.ShowFormModal does.</summary>
        public DialogResult ShowFormModal()
        {
            return WinFormsUtility.ShowFormModal(this);
        }

        /// <summary>Shows the form modally over its parent, as WinFormsUtility.ShowFormModal does.</summary>
        public DialogResult ShowFormModal(Form parent)
        {
            return WinFormsUtility.ShowFormModal(this, parent);
        }
    }
}
