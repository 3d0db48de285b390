// The form a presenter-driven dialog derives from: IFormView's messages and close, shown with MessageBox.
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs
{
    public class BaseDialogView : Form, IFormView
    {
        public void ShowWarning(string message, string caption)
        {
            MessageBox.Show(this, message, caption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }

        public void ShowError(string message, string caption)
        {
            MessageBox.Show(this, message, caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        public void ShowInfoMessage(string message, string caption)
        {
            MessageBox.Show(this, message, caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }

        public DialogResult ShowQuestion(string question, string caption)
        {
            return MessageBox.Show(this, question, caption, MessageBoxButtons.YesNo, MessageBoxIcon.Question);
        }

        public void CloseForm()
        {
            Close();
        }
    }
}
