using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Core.UI;
using GalraNo.GaldaRel.ClientObjects;

namespace GalraNo.NextMD.UI
{
    /// <summary>
    /// The wizard's global settings page: the machine the services are installed on and the site's
    /// root directory, written into the manager's configuration (Globals.Config) as they are typed.
    /// </summary>
    public class ocxDeploymentDirectory : UserControl
    {
        public DataChangedEvent evtDataChanged;
        public PublishHelpText evtPublishHelpText;

        private readonly TextBox txtMachineName = new TextBox();
        private readonly TextBox txtRootDirectory = new TextBox();

        public ocxDeploymentDirectory()
        {
            Controls.Add(new Label { Text = "Install machine name:", Location = new Point(10, 12), AutoSize = true });
            txtMachineName.SetBounds(10, 32, 220, 20);
            Controls.Add(txtMachineName);
            Controls.Add(new Label { Text = "Root directory:", Location = new Point(10, 64), AutoSize = true });
            txtRootDirectory.SetBounds(10, 84, 300, 20);
            Controls.Add(txtRootDirectory);
            txtMachineName.TextChanged += delegate { Globals.Config.InstallMachineName = txtMachineName.Text; Changed(); };
            txtRootDirectory.TextChanged += delegate { Globals.Config.RootDirectory = txtRootDirectory.Text; Changed(); };
            txtMachineName.Enter += delegate { Help("The machine the communication services are installed on."); };
            txtRootDirectory.Enter += delegate { Help("The directory the services keep their files in."); };
        }

        /// <summary>Shows the configured values.</summary>
        public void SetupControl()
        {
            txtMachineName.Text = Globals.Config.InstallMachineName;
            txtRootDirectory.Text = Globals.Config.RootDirectory;
        }

        private void Changed()
        {
            if (evtDataChanged != null) evtDataChanged(this);
        }

        private void Help(string text)
        {
            if (evtPublishHelpText != null) evtPublishHelpText(this, text);
        }
    }
}
