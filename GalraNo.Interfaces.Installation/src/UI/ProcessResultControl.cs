using System;
using System.Windows.Forms;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.UI;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.UI
{
    /// <summary>Last screen: the outcome of the process and its log.</summary>
    public class ProcessResultControl : UserControl, IInstallationStepControl
    {
        private readonly Label statusLabel = new Label();
        private readonly TextBox detailBox = new TextBox();

        public ProcessResultControl()
        {
            statusLabel.Dock = DockStyle.Top;
            statusLabel.Height = 40;
            detailBox.Dock = DockStyle.Fill;
            detailBox.Multiline = true;
            detailBox.ReadOnly = true;
            detailBox.ScrollBars = ScrollBars.Vertical;
            Controls.Add(detailBox);
            Controls.Add(statusLabel);
        }

        public event EventHandler StepCompleted;

        public void LoadProcessState(DeploymentProcessState state)
        {
            statusLabel.Text = ProcessStateDetailFormatter.GetSimpleStatusString(state.Status);
            detailBox.Text = ProcessStateDetailFormatter.GetProcessDetail(state);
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
