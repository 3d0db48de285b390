using System;
using System.Windows.Forms;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.HIE;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Contracts.UI;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.MRI.Helpers;

namespace GalraNo.Interfaces.Installation.UI.Update
{
    /// <summary>
    /// Last screen before the update runs: shows the installation, its database (from its
    /// configuration file) and whether an HIE gateway is installed for it; where none is, the
    /// gateway can be installed with the update.
    /// </summary>
    public class UpdateConfirmationControl : UserControl, IInstallationStepControl
    {
        private readonly Label summary = new Label();
        private readonly CheckBox hieCheckBox = new CheckBox();

        public UpdateConfirmationControl(IHIEInstallationDetector hieInstallationDetector, IRosettaConfigDatabaseRepository configRepository)
        {
            if (hieInstallationDetector == null)
                throw new ArgumentNullException("HIEInstallationDetector");

            if (configRepository == null)
                throw new ArgumentNullException("RosettaConfigDatabaseRepository");

            HIEDetector = hieInstallationDetector;
            ConfigRepository = configRepository;

            summary.Dock = DockStyle.Fill;
            hieCheckBox.Dock = DockStyle.Bottom;
            hieCheckBox.Text = "Install the HIE Gateway";
            Controls.Add(summary);
            Controls.Add(hieCheckBox);
        }

        private IHIEInstallationDetector HIEDetector { get; set; }
        private IRosettaConfigDatabaseRepository ConfigRepository { get; set; }
        private bool HIEInstalled { get; set; }

        public event EventHandler StepCompleted;

        public void LoadProcessState(DeploymentProcessState state)
        {
            var configuration = state.Configuration;
            var databaseInfo = ConfigRepository.GetDatabaseInfo(ConfigFileHelper.CreateFullConfigPath(configuration.InstallPath));
            string environment = HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment(
                RosettaServiceNameHelper.GetDatabasePrefixFromMainServiceName(configuration.SelectedMainServiceName));
            HIEInstalled = HIEDetector.HIEInstallationExistsFor(environment);

            summary.Text = "Installation: " + configuration.SelectedMainServiceName + "\r\n" +
                           "Folder: " + configuration.InstallPath + "\r\n" +
                           "Database: " + (databaseInfo == null ? "(not found in the configuration file)" : databaseInfo.DSN + " (" + databaseInfo.Server + "." + databaseInfo.DatabaseName + ")") + "\r\n" +
                           "HIE Gateway: " + (HIEInstalled ? "installed, will be updated" : "not installed") + "\r\n\r\n" +
                           "Choose Next to start the update.";
            hieCheckBox.Enabled = !HIEInstalled;
            hieCheckBox.Checked = !HIEInstalled && configuration.ShouldInstallHIEGateway;
        }

        public void SaveProcessState(DeploymentProcessState state)
        {
            var databaseInfo = ConfigRepository.GetDatabaseInfo(ConfigFileHelper.CreateFullConfigPath(state.Configuration.InstallPath));
            if (databaseInfo != null)
            {
                state.Configuration.DatabaseConnection = DatabaseHelper.GetConnectionInfoFromDatabaseInfo(databaseInfo);
            }
            state.Configuration.ShouldInstallHIEGateway = !HIEInstalled && hieCheckBox.Checked;
        }

        public ValidationResult ValidateUserInput()
        {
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
    }
}
