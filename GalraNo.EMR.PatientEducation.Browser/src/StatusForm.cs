using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.PatientEducation
{
    /// <summary>
    /// A small wait dialog: a message and, where asked for, a progress bar that the caller styles.
    /// </summary>
    public class StatusForm : Form
    {
        private readonly Label _messageLabel;
        private readonly ProgressBar _progressBar;

        public StatusForm(string message, bool showProgressBar)
        {
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.ControlBox = false;
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.ClientSize = new Size(320, 64);
            this.Font = new Font("Tahoma", 8.25F);
            this.Text = "Patient Education";

            _messageLabel = new Label { Text = message, AutoSize = false, TextAlign = ContentAlignment.MiddleCenter, Bounds = new Rectangle(10, 8, 300, 24) };
            _progressBar = new ProgressBar { Bounds = new Rectangle(10, 36, 300, 16), Visible = showProgressBar };
            this.Controls.Add(_messageLabel);
            this.Controls.Add(_progressBar);
        }

        public Label MessageLabel
        {
            get { return _messageLabel; }
        }

        public ProgressBar ProgressBar
        {
            get { return _progressBar; }
        }
    }
}
