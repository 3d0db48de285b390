using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Interfaces.Installation.CommandLine;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.UI.Workflow;
using GalraNo.Interfaces.Installation.UI.Workflow;

namespace GalraNo.Interfaces.Installation.UI
{
    /// <summary>
    /// The installer window: shows the current screen of the update workflow with Back, Next and
    /// Cancel. The support switch of the command line puts the run in support mode.
    /// </summary>
    public class MainForm : Form
    {
        private readonly Label titleLabel = new Label();
        private readonly Label descriptionLabel = new Label();
        private readonly Panel stepPanel = new Panel();
        private readonly Button backButton = new Button();
        private readonly Button nextButton = new Button();
        private readonly Button cancelButton = new Button();

        public MainForm(CommandLineResult commandLineResult)
        {
            var state = new DeploymentProcessState();
            state.Configuration.IsInSupportMode = commandLineResult != null && commandLineResult.SupportMode;
            Workflow = new UpdateWorkflow(state);

            Text = "Rosetta Installation";
            ClientSize = new Size(520, 420);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;

            titleLabel.Font = new Font(Font, FontStyle.Bold);
            titleLabel.SetBounds(12, 8, 496, 20);
            descriptionLabel.SetBounds(12, 30, 496, 32);
            stepPanel.SetBounds(12, 66, 496, 310);
            backButton.Text = "< Back";
            backButton.SetBounds(264, 386, 75, 25);
            nextButton.Text = "Next >";
            nextButton.SetBounds(346, 386, 75, 25);
            cancelButton.Text = "Cancel";
            cancelButton.SetBounds(433, 386, 75, 25);
            Controls.AddRange(new Control[] { titleLabel, descriptionLabel, stepPanel, backButton, nextButton, cancelButton });

            backButton.Click += (s, e) => ShowResult(Workflow.MoveBack());
            nextButton.Click += (s, e) => ShowResult(Workflow.MoveNext());
            cancelButton.Click += (s, e) => CancelWorkflow();
            Workflow.CurrentStepChanged += (s, e) => ShowResult(e.MoveResult);
            Load += (s, e) =>
            {
                Workflow.Initialize();
                ShowCurrentStep();
            };
        }

        private IWorkflow Workflow { get; set; }

        private void ShowResult(MoveResult result)
        {
            if (result.Status == MoveStatus.Failed)
            {
                MessageBox.Show(this, result.Error, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            else if (result.Status == MoveStatus.Finished)
            {
                Close();
                return;
            }

            ShowCurrentStep();
        }

        private void ShowCurrentStep()
        {
            titleLabel.Text = Workflow.Title;
            descriptionLabel.Text = Workflow.Description;

            var control = (Control)Workflow.GetCurrentControl();
            if (stepPanel.Controls.Count == 0 || stepPanel.Controls[0] != control)
            {
                stepPanel.Controls.Clear();
                control.Dock = DockStyle.Fill;
                stepPanel.Controls.Add(control);
            }

            backButton.Enabled = Workflow.GetEnableBack();
            nextButton.Enabled = Workflow.GetEnableNext();
            nextButton.Text = Workflow.IsAtEnd() ? "Finish" : "Next >";
            cancelButton.Enabled = Workflow.GetEnableCancel();
        }

        private void CancelWorkflow()
        {
            if (!Workflow.GetEnableCancel())
            {
                return;
            }

            Workflow.GetCurrentControl().Cancel();
            Close();
        }
    }
}
