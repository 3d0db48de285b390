using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;

namespace GalraNo.Interfaces.Installation.Contracts.UI
{
    /// <summary>What the installer calls on DatabaseSelectionControl, InstallConfirmationControl (the members its implementations share).</summary>
    public interface IInstallationStepControl
    {
        void Cancel();
        bool GetEnableBack();
        bool GetEnableNext();
        void LoadProcessState(DeploymentProcessState state);
        void SaveProcessState(DeploymentProcessState state);
        event EventHandler StepCompleted;
        ValidationResult ValidateUserInput();
    }
}
