using System.Drawing;
using System.Windows.Forms;
using GalraNo.Interfaces.QueueManager.Contracts.UI;

namespace GalraNo.Interfaces.QueueManager.UI
{
    /// <summary>Shows the message a queue row carries from outside the holding tank (read-only, as sent).</summary>
    public class ExternalMessageControl : UserControl, IExternalMessageUI
    {
        private readonly TextBox txtMessage;

        public ExternalMessageControl()
        {
            txtMessage = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Dock = DockStyle.Fill,
                BackColor = SystemColors.Window, Font = new Font(FontFamily.GenericMonospace, 9f) };
            Controls.Add(txtMessage);
        }

        public void SetExternalMessage(string message)
        {
            txtMessage.Text = message ?? string.Empty;
        }
    }
}
