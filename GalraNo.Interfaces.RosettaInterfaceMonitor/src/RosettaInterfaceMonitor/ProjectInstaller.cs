/*
 * Installer that registers the service to run as LocalSystem with automatic start. Its ServiceName
 * must match the name set in RosettaInterfaceMonitor.InitializeComponent.
 */
using System.ComponentModel;
using System.Configuration.Install;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Logging;
using System.ServiceProcess;

namespace RosettaInterfaceMonitor
{
    [RunInstaller(true)]
    public class ProjectInstaller : Installer
    {
        private IContainer components;
        private ServiceProcessInstaller serviceProcessInstaller1;
        private ServiceInstaller serviceInstaller1;

        public ProjectInstaller()
        {
            InitializeComponent();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The LocalSystem account needs no credentials, so Username and Password stay null.
        /// </summary>
        private void InitializeComponent()
        {
            this.serviceProcessInstaller1 = new ServiceProcessInstaller();
            this.serviceInstaller1 = new ServiceInstaller();
            this.serviceProcessInstaller1.Account = ServiceAccount.LocalSystem;
            this.serviceProcessInstaller1.Password = null;
            this.serviceProcessInstaller1.Username = null;
            this.serviceInstaller1.Description = "Rosetta Monitor Service";
            this.serviceInstaller1.DisplayName = "Rosetta Monitor Service";
            this.serviceInstaller1.ServiceName = "RosettaInterfaceMonitor";
            this.serviceInstaller1.StartType = ServiceStartMode.Automatic;
            this.Installers.AddRange(new Installer[] {
                this.serviceProcessInstaller1,
                this.serviceInstaller1});
        }
    }
}
