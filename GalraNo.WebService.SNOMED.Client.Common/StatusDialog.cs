using System.Drawing;
using System.Windows.Forms;

namespace GalraNoSoftware.NGServer
{
    /// <summary>A small progress window shown while a long step runs: a message and a progress bar.</summary>
    public class StatusDialog : Form
    {
        private readonly Label m_Message = new Label();
        private readonly ProgressBar m_Progress = new ProgressBar();

        public StatusDialog()
        {
            FormBorderStyle = FormBorderStyle.FixedDialog;
            ControlBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new Size(320, 64);
            m_Message.SetBounds(8, 8, 304, 20);
            m_Progress.SetBounds(8, 34, 304, 18);
            Controls.Add(m_Message);
            Controls.Add(m_Progress);
        }

        public string Message
        {
            get { return m_Message.Text; }
            set
            {
                m_Message.Text = value;
                m_Message.Refresh();
            }
        }

        public int ProgressMin
        {
            get { return m_Progress.Minimum; }
            set { m_Progress.Minimum = value; }
        }

        public int ProgressMax
        {
            get { return m_Progress.Maximum; }
            set { m_Progress.Maximum = value; }
        }

        public int ProgressValue
        {
            get { return m_Progress.Value; }
            set { m_Progress.Value = value; }
        }

        public int ProgressStep
        {
            get { return m_Progress.Step; }
            set { m_Progress.Step = value; }
        }

        /// <summary>Setting it moves the bar on by that much.</summary>
        public int ProgressIncrement
        {
            get { return 0; }
            set
            {
                if (value != 0)
                {
                    m_Progress.Increment(value);
                    m_Progress.Refresh();
                }
            }
        }
    }
}
