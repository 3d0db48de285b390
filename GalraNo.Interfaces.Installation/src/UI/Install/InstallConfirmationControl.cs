/*
 * Installer confirmation step that copies two options, installing the HIE gateway and creating
 * desktop shortcuts, between its check boxes and the shared configuration. LoadProcessState fills
 * the boxes from the flags and SaveProcessState writes them back, so the user's choices persist
 * when moving Back and Next.
 */
using System;
using System.Windows.Forms;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.UI;

namespace GalraNo.Interfaces.Installation.UI.Install
{
    public partial class InstallConfirmationControl : UserControl, IInstallationStepControl
    {
        public InstallConfirmationControl()
        {
            InitializeComponent();
        }

        public void LoadProcessState(DeploymentProcessState state)
        {
            hieCheckBox.Checked = state.Configuration.ShouldInstallHIEGateway;
            shortcutCheckBox.Checked = state.Configuration.ShouldCreateDesktopShortcuts;
        }

        public void SaveProcessState(DeploymentProcessState state)
        {
            state.Configuration.ShouldInstallHIEGateway = hieCheckBox.Checked;
            state.Configuration.ShouldCreateDesktopShortcuts = shortcutCheckBox.Checked;
        }

        /// <summary>
        /// There is no input to check here, so the step always reports valid.
        /// </summary>
        public ValidationResult ValidateUserInput()
        {
            return new ValidationResult()
            {
                Valid = true
            };
        }

        /// <summary>
        /// Both navigation buttons stay enabled.
        /// </summary>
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

        public event EventHandler StepCompleted;
    }
}
