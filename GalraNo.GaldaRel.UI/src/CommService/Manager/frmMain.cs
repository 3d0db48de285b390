using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.ClientObjects;
using GalraNo.GaldaRel.Remoting;
using GalraNo.GaldaRel.UI;
using GalraNo.NextMD.UI;

namespace GalraNo.CommService.Manager
{
    /// <summary>
    /// The communication-service manager console: a list of its views on the left, the view chosen
    /// shown beside it (services, statistics, settings, global settings, contact information, about),
    /// and the configuration wizard.
    /// </summary>
    public class frmMain : Form
    {
        private readonly ListBox lstViews = new ListBox { Dock = DockStyle.Left, Width = 160, IntegralHeight = false };
        private readonly Button btnWizard = new Button { Text = "Configure...", Dock = DockStyle.Bottom };
        private readonly StatusBar statusBar = new StatusBar();
        private readonly Control[] m_Views;

        public frmMain()
        {
            Text = "Communication Services Manager";
            ClientSize = new Size(900, 560);
            m_Views = new Control[] { new ocxServices(), new ocxStatistics(), new ocxSettings(), new ocxGlobalSettings(), new ocxZENDAVOContactInfo(), new ocxAbout() };
            string[] names = { "Services", "Statistics", "Settings", "Global Settings", "Contact Information", "About" };
            for (int i = 0; i < m_Views.Length; i++)
            {
                m_Views[i].Dock = DockStyle.Fill;
                m_Views[i].Visible = false;
                Controls.Add(m_Views[i]);
                lstViews.Items.Add(names[i]);
            }
            Panel pnlLeft = new Panel { Dock = DockStyle.Left, Width = 160 };
            pnlLeft.Controls.Add(lstViews);
            pnlLeft.Controls.Add(btnWizard);
            Controls.Add(pnlLeft);
            Controls.Add(statusBar);
            lstViews.SelectedIndexChanged += delegate { ShowView(lstViews.SelectedIndex); };
            btnWizard.Click += delegate
            {
                using (frmWizard wizard = new frmWizard())
                    wizard.ShowDialog(this);
            };
            SetFormLabels();
        }

        public Control CurrentView { get; private set; }

        /// <summary>Shows the view of that index, filling it with its data.</summary>
        public void ShowView(int index)
        {
            if (index < 0 || index >= m_Views.Length)
                return;
            try
            {
                foreach (Control c in m_Views)
                    c.Visible = false;
                CurrentView = m_Views[index];
                CurrentView.Visible = true;
                CurrentView.BringToFront();
                if (CurrentView is ocxServices)
                    ((ocxServices)CurrentView).PopulateControlWithData();
                else if (CurrentView is ocxStatistics)
                    ((ocxStatistics)CurrentView).PopulateControlWithData();
                else if (CurrentView is ocxSettings)
                    ((ocxSettings)CurrentView).PopulateControlWithData();
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
            SetFormLabels();
        }

        /// <summary>Shows the view picked and the configured instance in the status bar.</summary>
        public void SetFormLabels()
        {
            string view = lstViews.SelectedItem as string;
            statusBar.Text = (string.IsNullOrEmpty(view) ? "Ready" : view) + " - " + Globals.Config.InstanceName;
        }
    }

    /// <summary>Starts the manager console.</summary>
    public static class Program
    {
        [STAThread]
        public static void Main()
        {
            Application.EnableVisualStyles();
            // As the console's main form does when it starts: the connection profile of this machine (the relay's
            // object name and port in the application settings), then the services' list and the relay connection.
            Globals.RemotingSettings = new RemotingProfile("Default");
            Globals.InitializeRemoting();
            Application.Run(new frmMain());
        }
    }
}
