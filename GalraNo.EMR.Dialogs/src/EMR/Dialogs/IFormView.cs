/*
 * Messaging calls shared by form views: warning, error and info boxes, a question that returns the
 * chosen DialogResult, and closing the form.
 */
using System.Windows.Forms;
namespace GalraNo.EMR.Dialogs
{
    public interface IFormView
    {
        void ShowWarning(string message, string caption);
        void ShowError(string message, string caption);
        void ShowInfoMessage(string message, string caption);
        System.Windows.Forms.DialogResult ShowQuestion(string question, string caption);
        void CloseForm();
    }
}
