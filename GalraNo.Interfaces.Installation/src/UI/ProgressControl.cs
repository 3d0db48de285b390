using System;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.UI;

namespace GalraNo.Interfaces.Installation.UI
{
    /// <summary>
    /// Runs the process as soon as the screen is shown, on a background thread, showing its
    /// progress; when it ends its status and log go into the shared state and the workflow moves on.
    /// </summary>
    public class ProgressControl : UserControl, IInstallationStepControl
    {
        private readonly Label stateLabel = new Label();
        private readonly ProgressBar progressBar = new ProgressBar();
        private readonly BackgroundWorker worker = new BackgroundWorker();

        public ProgressControl(IProcess process)
        {
            if (process == null)
                throw new ArgumentNullException("Process");

            Process = process;

            stateLabel.Dock = DockStyle.Top;
            stateLabel.Height = 40;
            progressBar.Dock = DockStyle.Top;
            progressBar.Style = ProgressBarStyle.Marquee;
            Controls.Add(progressBar);
            Controls.Add(stateLabel);

            worker.DoWork += (s, e) => e.Result = Process.Execute();
            worker.RunWorkerCompleted += OnProcessCompleted;
            Process.ProgressChanged += OnProcessProgressChanged;
        }

        private IProcess Process { get; set; }
        private DeploymentProcessState State { get; set; }
        private bool Running { get; set; }
        private bool Completed { get; set; }

        public event EventHandler StepCompleted;

        public void LoadProcessState(DeploymentProcessState state)
        {
            State = state;
            if (Running || Completed)
            {
                return;
            }

            Running = true;
            stateLabel.Text = "Starting...";
            Process.LoadConfiguration(state.Configuration);
            worker.RunWorkerAsync();
        }

        public void SaveProcessState(DeploymentProcessState state)
        {
        }

        public ValidationResult ValidateUserInput()
        {
            if (!Completed)
            {
                return new ValidationResult { Valid = false, Error = "Please wait until the process has finished." };
            }
            return new ValidationResult { Valid = true };
        }

        public bool GetEnableBack()
        {
            return false;
        }

        public bool GetEnableNext()
        {
            return Completed;
        }

        public void Cancel()
        {
            if (Running)
            {
                Process.Cancel();
            }
        }

        private void OnProcessProgressChanged(object sender, ProgressEventArgs e)
        {
            if (InvokeRequired)
            {
                BeginInvoke(new EventHandler<ProgressEventArgs>(OnProcessProgressChanged), sender, e);
                return;
            }

            stateLabel.Text = e.CurrentStateInfo;
            if (e.PercentComplete >= 0 && e.PercentComplete <= 100)
            {
                progressBar.Style = ProgressBarStyle.Continuous;
                progressBar.Value = e.PercentComplete;
            }
        }

        private void OnProcessCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            Running = false;
            Completed = true;
            progressBar.Style = ProgressBarStyle.Continuous;
            progressBar.Value = 100;

            if (e.Error != null)
            {
                State.Status = DeploymentProcessStateStatus.ErrorExecuting;
                State.Log.Add(e.Error.ToString());
            }
            else
            {
                var result = (DeploymentProcessState)e.Result;
                State.Status = result.Status;
                if (!ReferenceEquals(result.Log, State.Log))
                {
                    State.Log.AddRange(result.Log);
                }
            }

            stateLabel.Text = "Finished.";
            if (StepCompleted != null)
            {
                StepCompleted(this, EventArgs.Empty);
            }
        }
    }
}
