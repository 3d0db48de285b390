namespace GalraNo.Interfaces.QueueManager
{
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// A small modal notice: the Info text and an OK button. (The holding tank's own notice box;
    /// its source was not in the repo, so it is written here from its uses: Text, Info, ShowDialog.)
    /// </summary>
    public class InformationBox : Form
    {
        private readonly Label infoLabel;

        public InformationBox()
        {
            Text = "Information";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(360, 120);

            infoLabel = new Label { Location = new Point(12, 12), Size = new Size(336, 60), AutoSize = false };
            var okButton = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(273, 85), Size = new Size(75, 23) };
            Controls.Add(infoLabel);
            Controls.Add(okButton);
            AcceptButton = okButton;
            CancelButton = okButton;
        }

        /// <summary>The notice shown.</summary>
        public string Info
        {
            get { return infoLabel.Text; }
            set { infoLabel.Text = value; }
        }
    }
}
