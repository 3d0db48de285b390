using System;
using System.Collections;

using System.ComponentModel;
using System.Configuration.Install;
using System.ServiceProcess;

using Microsoft.Win32;


namespace RalmeTra
{
    [RunInstaller(true)]
    public class ProjectInstaller : System.Configuration.Install.Installer 
    {
        private System.ServiceProcess.ServiceInstaller RalmeTraInstaller1;
        private System.ServiceProcess.ServiceProcessInstaller GalraNoMessageRelay;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        public ProjectInstaller()
        {
            // This call is required by the Designer.
            InitializeComponent();
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                if (components != null) 
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }


        #region Component Designer generated code
        /// <summary> 
        /// InitializeComponent - IMPORTANT!  Do not alter this inter component object creation/ settings without
        /// 			reviewing the design of configuration utilities.  This information is stored in the inherited 
        /// 			Installers collection, which is used during installation
        /// This method is required for Windows Forms designer support.
        /// Do not change the method contents inside the source code editor. The Forms designer might
        /// not be able to load this method if it was changed manually.
        /// </summary>
        private void InitializeComponent()
        {
            this.GalraNoMessageRelay = new System.ServiceProcess.ServiceProcessInstaller();
            this.RalmeTraInstaller1 = new System.ServiceProcess.ServiceInstaller();

            this.GalraNoMessageRelay.Account = System.ServiceProcess.ServiceAccount.LocalSystem;
            this.GalraNoMessageRelay.Password = null;
            this.GalraNoMessageRelay.Username = null;

            this.RalmeTraInstaller1.DisplayName = "GalraNo Message Relay";
            this.RalmeTraInstaller1.ServiceName = "GalraNoMsgRelay";
            this.RalmeTraInstaller1.ServicesDependedOn = new string[] {""};
            this.RalmeTraInstaller1.StartType = System.ServiceProcess.ServiceStartMode.Automatic;

            this.Installers.AddRange(new System.Configuration.Install.Installer[] {
                                                                                      this.GalraNoMessageRelay,
                                                                                      this.RalmeTraInstaller1});
        }

        #endregion

        /// <summary>
        /// Override the Installer Install method to add registry discription key
        /// </summary>
        /// <param name="stateServer"></param>
        public override void Install(System.Collections.IDictionary stateServer)
        {
            try
            {
                base.Install(stateServer);
                Microsoft.Win32.RegistryKey system, currentControlSet, services, service;

                // Add a descriptions to the Registry for the ServiceName
                system = Registry.LocalMachine.OpenSubKey("System");
                currentControlSet = system.OpenSubKey("CurrentControlSet");
                services = currentControlSet.OpenSubKey("Services");
                service = services.OpenSubKey(RalmeTraInstaller1.ServiceName, true);
                service.SetValue("Description", "Allows GaldaRel subscriber applications to receive Communications Services State Information");

                // Create the Parameters Subkey
                service.CreateSubKey("Parameters");
            }
            catch(Exception ex)
            {
                Console.WriteLine("An exception was thrown during service installation:\n" + ex.Message);
                throw;
            }
        }

        /// <summary>
        /// Override the Uninstall to remove registry components
        /// </summary>
        /// <param name="stateServer"></param>
        public override void Uninstall(System.Collections.IDictionary stateServer)
        {
            try
            {
                Microsoft.Win32.RegistryKey system, currentControlSet, services, service;

                // Delete the Parameters Subkey
                try
                {
                    system = Registry.LocalMachine.OpenSubKey("System");
                    currentControlSet = system.OpenSubKey("CurrentControlSet");
                    services = currentControlSet.OpenSubKey("Services");
                    service = services.OpenSubKey(RalmeTraInstaller1.ServiceName, true);
                    service.DeleteSubKeyTree("Parameters");
                }
                catch(Exception ex)
                {
                    Console.WriteLine("Exception encountered while uninstalling service:\n" + ex.Message);
                }
            }
            finally
            {
                base.Uninstall(stateServer);
            }
        }
    }
}
