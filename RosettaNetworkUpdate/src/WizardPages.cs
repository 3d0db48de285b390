using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace RosettaNetworkUpdate
{
    /// <summary>First page of the wizard: what the update does.</summary>
    public class WelcomeScreenControl : UserControl
    {
        public WelcomeScreenControl()
        {
            Size = new Size(567, 254);
            Controls.Add(new Label
            {
                Dock = DockStyle.Fill,
                Text = "This wizard updates the Rosetta queue manager in the environments you choose: it backs up " +
                       "the installed files, copies the new ones, installs the database triggers and tells the " +
                       "services to reload.\n\nClick Next to continue."
            });
        }
    }

    /// <summary>Second page: the root folder the environments' configuration files sit under.</summary>
    public class GalraNoRootPathControl : UserControl
    {
        private readonly TextBox pathTextBox = new TextBox();
        private readonly Button browseButton = new Button();

        public GalraNoRootPathControl()
        {
            Size = new Size(567, 254);
            Controls.Add(new Label { Text = "Root folder:", Location = new Point(12, 15), AutoSize = true });
            pathTextBox.Location = new Point(100, 12);
            pathTextBox.Width = 360;
            browseButton.Text = "Browse...";
            browseButton.Location = new Point(470, 10);
            browseButton.Click += BrowseButton_Click;
            Controls.Add(pathTextBox);
            Controls.Add(browseButton);
        }

        public string SelectedPath
        {
            get { return pathTextBox.Text.Trim(); }
            set { pathTextBox.Text = value ?? string.Empty; }
        }

        /// <summary>True when the folder exists; otherwise the user is told and false returned.</summary>
        public bool ValidateInput()
        {
            if (SelectedPath.Length > 0 && Directory.Exists(SelectedPath))
            {
                return true;
            }
            MessageBox.Show("Please select an existing root folder.", "Invalid Selection", MessageBoxButtons.OK, MessageBoxIcon.Error);
            return false;
        }

        private void BrowseButton_Click(object sender, EventArgs e)
        {
            using (FolderBrowserDialog dialog = new FolderBrowserDialog { SelectedPath = SelectedPath })
            {
                if (dialog.ShowDialog(this) == DialogResult.OK)
                {
                    SelectedPath = dialog.SelectedPath;
                }
            }
        }
    }

    /// <summary>Fourth page: the root and the environments about to be updated.</summary>
    public class ConfirmInstallControl : UserControl
    {
        public ConfirmInstallControl(string ngRoot, List<GalraNoEnvironment> environments)
        {
            Size = new Size(567, 254);
            ListBox list = new ListBox { Location = new Point(12, 40), Size = new Size(540, 200) };
            foreach (GalraNoEnvironment environment in environments)
            {
                list.Items.Add(string.Format("{0} ({1})", environment.NGConfigInfo.SourceOne, environment.EnvironmentPath));
            }
            Controls.Add(new Label { Text = "Root: " + ngRoot + ". Click Next to update these environments:", Location = new Point(12, 12), AutoSize = true });
            Controls.Add(list);
        }
    }
}
