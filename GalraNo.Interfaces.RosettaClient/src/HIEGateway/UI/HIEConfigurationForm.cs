using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Interfaces.RosettaClient.HIEGateway.UI
{
    /// <summary>The HIE gateway's configuration: its address, opened in the browser from a link.</summary>
    public class HIEConfigurationForm : Form
    {
        public HIEConfigurationForm(HIEGatewayWrapper wrapper)
        {
            Text = "HIE Gateway Configuration";
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(460, 90);
            LinkLabel link = new LinkLabel { Text = wrapper.ConfigUrl, Location = new Point(12, 16), AutoSize = true };
            link.LinkClicked += (s, e) => Process.Start(wrapper.ConfigUrl);
            Controls.Add(link);
            Button close = new Button { Text = "Close", DialogResult = DialogResult.OK, Location = new Point(372, 56) };
            Controls.Add(close);
            AcceptButton = close;
        }
    }
}
