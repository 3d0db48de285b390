/*
 * Shows install progress for a list of environments, with one EnvironmentInstaller per environment
 * created at construction. Loading the control starts a worker thread that runs the installers in
 * order. Progress events from that thread are passed to the UI thread before the labels and bar
 * change. InstallationComplete is raised on the worker thread after all have run.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Threading;

namespace RosettaNetworkUpdate
{
    public partial class InstallationControl : UserControl
    {
        List<EnvironmentInstaller> environmentInstallers = new List<EnvironmentInstaller>();

        public InstallationControl(GalraNoEnvironmentList installToEnvironmentsList)
        {
            InitializeComponent();
            BuildInstallerList(installToEnvironmentsList);
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // Installation starts when the control is loaded, on a worker thread, so
            // handlers attached after construction are in place before any environment is updated.
            InstallAll();
        }

        public List<EnvironmentInstaller> EnvironmentInstallers
        {
            get { return environmentInstallers; }
        }

        private void BuildInstallerList(GalraNoEnvironmentList installToEnvironmentsList)
        {
            foreach (GalraNoEnvironment environment in installToEnvironmentsList.List)
            {
                environmentInstallers.Add(new EnvironmentInstaller(environment));
            }
        }

        private void InstallAll()
        {
            Thread installerThread = new Thread(InstallAllEnvironments);
            installerThread.Start();
        }

        /// <summary>
        /// Installers run one after another, each subscribed just before it starts, so the labels
        /// follow one environment at a time. A failed installer does not stop the next.
        /// </summary>
        private void InstallAllEnvironments()
        {
            foreach (EnvironmentInstaller installer in environmentInstallers)
            {
                installer.Updated += new EventHandler(InstallUpdateReceived);
                installer.Install();
            }
            // This is raised on the worker thread with null args, so handlers that touch controls
            // must marshal to the UI thread themselves.
            OnInstallationComplete(null);
        }

        public event EventHandler InstallationComplete;

        protected virtual void OnInstallationComplete(EventArgs e)
        {
            if (InstallationComplete != null)
            {
                InstallationComplete(this, e);
            }
        }

        private void InstallUpdateReceived(object sender, EventArgs e)
        {
            // The cast holds because EnvironmentInstaller raises Updated only with
            // InstallUpdateEventArgs.
            InstallUpdateEventArgs installArgs = (InstallUpdateEventArgs)e;
            RefreshControlUI(installArgs.EnvironmentName, installArgs.Phase, installArgs.PercentComplete);
        }

        private delegate void refreshControlUIDelegate(
            string environmentName, string phase, int percent);

        private void UpdateUI(string name, string phase, int percentComplete)
        {
            environmentLabel.Text = name;
            phaseLabel.Text = phase;
            progressBar.Value = percentComplete;
        }

        /// <summary>
        /// From the worker thread this posts a call to itself with BeginInvoke and returns at once.
        /// On the UI thread InvokeRequired is false, so the controls update. The empty catch covers
        /// both paths, such as a disposed control.
        /// </summary>
        private void RefreshControlUI(
            string environmentName, string phase, int percent)
        {
            try
            {
                if (this.InvokeRequired)
                {
                    refreshControlUIDelegate method =
                        new refreshControlUIDelegate(
                            RefreshControlUI);
                    this.BeginInvoke(
                        method,
                        environmentName, phase, percent);
                }
                else
                {
                    UpdateUI(environmentName, phase, percent);
                }
            }
            catch { }
        }
    }
}
