using System;
using System.Windows.Forms;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.UI;

namespace GalraNo.Interfaces.Installation.UI.Update
{
    /// <summary>First update screen: says what the update does; nothing to enter.</summary>
    public class UpdateIntroControl : UserControl, IInstallationStepControl
    {
        public UpdateIntroControl()
        {
            Controls.Add(new Label
            {
                Dock = DockStyle.Fill,
                Text = "This will update an existing installation of the Rosetta interface engine.\r\n\r\n" +
                       "Its applications and services are stopped, its files and configuration are backed up and " +
                       "replaced, and its configuration is upgraded. Choose Next to select the installation."
            });
        }

        public event EventHandler StepCompleted;

        public void LoadProcessState(DeploymentProcessState state)
        {
        }

        public void SaveProcessState(DeploymentProcessState state)
        {
        }

        public ValidationResult ValidateUserInput()
        {
            return new ValidationResult { Valid = true };
        }

        public bool GetEnableBack()
        {
            return false;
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
