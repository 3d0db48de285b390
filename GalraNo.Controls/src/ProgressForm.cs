using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Controls
{
    /// <summary>
    /// A small borderless window with a message and a running progress bar, shown modally while a long call runs
    /// and closed by the caller when the call ends.
    /// </summary>
    public class ProgressForm : Form
    {
        private readonly Label m_label = new Label();

        public ProgressForm()
        {
            FormBorderStyle = FormBorderStyle.FixedSingle;
            ControlBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(320, 70);
            m_label.SetBounds(10, 8, 300, 20);
            var bar = new ProgressBar { Style = ProgressBarStyle.Marquee };
            bar.SetBounds(10, 36, 300, 20);
            Controls.Add(m_label);
            Controls.Add(bar);
        }

        /// <summary>The text shown above the bar.</summary>
        public string Message
        {
            get { return m_label.Text; }
            set { m_label.Text = value; }
        }
    }
}
