/*
 * Reports errors as a modal message box with only an OK button, using the title as caption and the
 * description as body.
 */
using GalraNo.Interfaces.Common.Remoting.UI;
using System.Windows.Forms;

namespace GalraNo.Interfaces.RosettaClient.UI
{
    public class MessageBoxErrorDisplay : IErrorDisplay
    {
        public void ShowError(string title, string description)
        {
            MessageBox.Show(description, title, MessageBoxButtons.OK);
        }
    }
}
