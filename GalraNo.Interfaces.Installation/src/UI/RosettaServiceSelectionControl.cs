using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.UI;
using GalraNo.Interfaces.Installation.Contracts.Version;
using GalraNo.Interfaces.MRI.Contracts.Services;
using GalraNo.Interfaces.MRI.Helpers;
using GalraNo.Interfaces.MRI.Services;

namespace GalraNo.Interfaces.Installation.UI
{
    /// <summary>
    /// Lists the installed main services of the engine; the one chosen names the installation
    /// (its folder is the service program's folder). Its database must be at the version this
    /// release needs.
    /// </summary>
    public class RosettaServiceSelectionControl : UserControl, IInstallationStepControl
    {
        private readonly ListBox serviceList = new ListBox();
        private readonly Label captionLabel = new Label();

        public RosettaServiceSelectionControl(IServiceDatabaseVersionChecker serviceDatabaseVersionChecker)
            : this(serviceDatabaseVersionChecker, new DefaultWindowsServiceProvider())
        {
        }

        public RosettaServiceSelectionControl(IServiceDatabaseVersionChecker serviceDatabaseVersionChecker, IWindowsServiceProvider windowsServiceProvider)
        {
            if (serviceDatabaseVersionChecker == null)
                throw new ArgumentNullException("ServiceDatabaseVersionChecker");

            if (windowsServiceProvider == null)
                throw new ArgumentNullException("WindowsServiceProvider");

            VersionChecker = serviceDatabaseVersionChecker;
            ServiceProvider = windowsServiceProvider;

            serviceList.Dock = DockStyle.Fill;
            serviceList.DisplayMember = "Name";
            Controls.Add(serviceList);
            captionLabel.Dock = DockStyle.Top;
            captionLabel.Height = 32;
            Controls.Add(captionLabel);
        }

        private IServiceDatabaseVersionChecker VersionChecker { get; set; }
        private IWindowsServiceProvider ServiceProvider { get; set; }

        public event EventHandler StepCompleted;

        public void LoadProcessState(DeploymentProcessState state)
        {
            serviceList.Items.Clear();
            try
            {
                foreach (var service in ServiceProvider.GetRosettaServices().OrderBy(s => s))
                {
                    serviceList.Items.Add(service);
                    if (service.Name == state.Configuration.SelectedMainServiceName)
                    {
                        serviceList.SelectedItem = service;
                    }
                }
                captionLabel.Text = "Select the installation to update:";
            }
            catch (Exception ex)
            {
                captionLabel.Text = "Unable to list the installed services: " + ex.Message;
            }
        }

        public void SaveProcessState(DeploymentProcessState state)
        {
            var service = SelectedService;
            state.Configuration.SelectedMainServiceName = service.Name;
            state.Configuration.InstallPath = GetInstallPath(service);
            state.Configuration.InstanceNumber = Convert.ToInt32(RosettaServiceNameHelper.GetInstanceNumberFromMainServiceName(service.Name));
        }

        public ValidationResult ValidateUserInput()
        {
            var service = SelectedService;
            if (service == null)
            {
                return new ValidationResult { Valid = false, Error = "No installation selected. Please select one." };
            }

            try
            {
                if (!VersionChecker.CheckVersionIsUpToDate(GetInstallPath(service)))
                {
                    return new ValidationResult
                    {
                        Valid = false,
                        Error = "The database of this installation is at version " + VersionChecker.GetVersionString() +
                                ", which this update does not support. Please update the database first."
                    };
                }
            }
            catch (Exception ex)
            {
                return new ValidationResult { Valid = false, Error = "Unable to check the database version: " + ex.Message };
            }

            return new ValidationResult { Valid = true };
        }

        public bool GetEnableBack()
        {
            return true;
        }

        public bool GetEnableNext()
        {
            return true;
        }

        public void Cancel()
        {
        }

        private WindowsServiceSummary SelectedService
        {
            get { return serviceList.SelectedItem as WindowsServiceSummary; }
        }

        /// <summary>The service's path may be quoted and carry arguments; its folder is the installation.</summary>
        private static string GetInstallPath(WindowsServiceSummary service)
        {
            string path = service.Path ?? string.Empty;
            if (path.StartsWith("\""))
            {
                int end = path.IndexOf('"', 1);
                path = end > 0 ? path.Substring(1, end - 1) : path.Trim('"');
            }
            return Path.GetDirectoryName(path);
        }
    }
}
