using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using GalraNo.WebService.SNOMED.Client.Common;

namespace GalraNoSoftware.NGServer
{
    /// <summary>The browser's about box: its title and version.</summary>
    public class AboutForm : Form
    {
        public AboutForm()
        {
            Text = "About " + GlobalSettings.DTSBrowserTitle;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(300, 90);
            var label = new Label
            {
                Text = GlobalSettings.DTSBrowserTitle + System.Environment.NewLine + "Version " + Assembly.GetExecutingAssembly().GetName().Version,
                Bounds = new Rectangle(12, 12, 276, 40)
            };
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Bounds = new Rectangle(213, 58, 75, 23) };
            Controls.Add(label);
            Controls.Add(ok);
            AcceptButton = ok;
        }
    }
}
