using System;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.Popups
{
    /// <summary>Shows the monograph text of a drug or lab interaction, read-only, with its title as caption.</summary>
    public class MonographForm : Form
    {
        private readonly TextBox txtMonograph;
        private readonly Button btnClose;

        public MonographForm()
        {
            txtMonograph = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Vertical, Dock = DockStyle.Fill, BackColor = SystemColors.Window };
            btnClose = new Button { Text = "Close", Dock = DockStyle.Bottom, DialogResult = DialogResult.OK };
            Controls.Add(txtMonograph);
            Controls.Add(btnClose);
            AcceptButton = btnClose;
            CancelButton = btnClose;
            StartPosition = FormStartPosition.CenterParent;
            Size = new Size(560, 480);
            MinimizeBox = false;
            ShowInTaskbar = false;
        }

        public MonographForm(string monographText)
            : this()
        {
            MonographText = monographText;
        }

        public string Title
        {
            get { return Text; }
            set { Text = value; }
        }

        public string MonographText
        {
            get { return txtMonograph.Text; }
            set { txtMonograph.Text = value; }
        }
    }
}
