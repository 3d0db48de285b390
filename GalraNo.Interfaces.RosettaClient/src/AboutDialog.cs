using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

namespace GalraNo.Interfaces.RosettaClient
{
    /// <summary>The console's name and version.</summary>
    public class AboutDialog : Form
    {
        public AboutDialog()
        {
            Text = "About " + Application.ProductName;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(320, 110);
            Controls.Add(new Label { Text = "Rosetta Management Console", Location = new Point(12, 14), AutoSize = true });
            Controls.Add(new Label { Text = "Version " + Assembly.GetExecutingAssembly().GetName().Version, Location = new Point(12, 40), AutoSize = true });
            Button ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Location = new Point(232, 76) };
            Controls.Add(ok);
            AcceptButton = ok;
        }
    }
}
