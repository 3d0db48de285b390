using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.iFX.Utilities.LogViewer
{
    /// <summary>
    /// A small borderless wait dialog: a message, optionally a running progress bar, and a Cancel button.
    /// </summary>
    public class StatusForm : Form
    {
        private readonly Label _messageLabel;
        private readonly ProgressBar _progressBar;
        private readonly Button _cancelButton;

        public StatusForm(string message, bool showProgressBar)
        {
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.ControlBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ClientSize = new Size(320, 90);
            this.Font = new Font("Tahoma", 8.25F);

            _messageLabel = new Label { Text = message, AutoSize = false, TextAlign = ContentAlignment.MiddleCenter, Bounds = new Rectangle(10, 8, 300, 24) };
            _progressBar = new ProgressBar { Style = ProgressBarStyle.Marquee, Bounds = new Rectangle(10, 36, 300, 16), Visible = showProgressBar };
            _cancelButton = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Bounds = new Rectangle(122, 58, 75, 24) };

            this.Controls.Add(_messageLabel);
            this.Controls.Add(_progressBar);
            this.Controls.Add(_cancelButton);
        }

        public string Message
        {
            get { return _messageLabel.Text; }
            set { _messageLabel.Text = value; }
        }

        public new Button CancelButton
        {
            get { return _cancelButton; }
        }
    }
}
