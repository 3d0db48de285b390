/*
 * A wizard form that steps through welcome, root folder selection, environment selection,
 * confirmation, installation and results, showing one freshly created user control per step in the
 * main panel. Next validates the current control and copies its choice into ngRoot or
 * selectedEnvironments before moving on; Back rebuilds the previous step's control and pushes the
 * stored choice back into it. During installation Next is disabled, and the installation control's
 * completion event is marshalled to the UI thread, stores the installers and advances to results
 * by calling the Next handler.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace RosettaNetworkUpdate
{
    public partial class InstallerForm : Form
    {
       /// <summary>
       /// Used with BeginInvoke to re-run the completion handler on the UI thread.
       /// </summary>
       private delegate void updateUIForInstallCompleteDelegate();

        private enum InstallStep
        {
            WelcomeScreen,
            NGRootSelect,
            NGEnvironmentSelect,
            Confirm,
            Installation,
            Results,
        }

        /// <summary>
        /// The control currently in the panel; handlers cast it to the type that matches
        /// currentStep, so the two must change together, as Display does.
        /// </summary>
        private UserControl mainControl;
        private InstallStep currentStep;
        
        private string ngRoot = "";
        private GalraNoEnvironmentList selectedEnvironments = new GalraNoEnvironmentList();
        private List<EnvironmentInstaller> environmentInstalls = new List<EnvironmentInstaller>();

        #region Constructors & Destructor
        public InstallerForm()
        {
            InitializeComponent();
            Display(InstallStep.WelcomeScreen);
        }
        #endregion

        #region Button Methods
        private void cancelButton_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void nextButton_Click(object sender, EventArgs e)
        {
            if (currentStep == InstallStep.WelcomeScreen)
            {
                Display(InstallStep.NGRootSelect);
            }
                else if (currentStep == InstallStep.NGRootSelect)
                {
                    // The control shows its own error message; on failure the step does not
                    // change.
                    if (((GalraNoRootPathControl)mainControl).ValidateInput())
                    {
                        this.ngRoot = ((GalraNoRootPathControl)mainControl).SelectedPath;
                        Display(InstallStep.NGEnvironmentSelect);
                    }
                }
			        else if (currentStep == InstallStep.NGEnvironmentSelect)
			        {
				        if(((GalraNoEnvironmentSelectControl)mainControl).ValidateInput())
				        {
					        selectedEnvironments = ((GalraNoEnvironmentSelectControl)mainControl).SelectedEnvironments;
					        Display(InstallStep.Confirm);
				        }
			        }
                else if (currentStep == InstallStep.Confirm)
                {
                    Display(InstallStep.Installation);
                }
                else if (currentStep == InstallStep.Installation)
                {
                    // Reached through InstallStepComplete when installation finishes, since the
                    // button itself is disabled in this step.
                    Display(InstallStep.Results);
                }
                else if (currentStep == InstallStep.Results)
                {
                    Close();
                }
        }

        private void backButton_Click(object sender, EventArgs e)
        {
                if (currentStep == InstallStep.NGRootSelect)
                {
                    Display(InstallStep.WelcomeScreen);
                }
                else if (currentStep == InstallStep.NGEnvironmentSelect)
                {
                    // Display must come first so mainControl is the new root control before the
                    // cast; each step gets a new control, so the saved path has to be pushed back
                    // in.
                    Display(InstallStep.NGRootSelect);
                    ((GalraNoRootPathControl)mainControl).SelectedPath = this.ngRoot;
                }
                else if (currentStep == InstallStep.Confirm)
                {
                    // Restores the saved selection, including any Other name, into the rebuilt
                    // list.
                    Display(InstallStep.NGEnvironmentSelect);
                    ((GalraNoEnvironmentSelectControl)mainControl).SelectedEnvironments = this.selectedEnvironments;
                }
        }
        #endregion

        #region UI Methods
        private void Display(InstallStep installStep)
        {
            mainPanel.Controls.Clear();
            mainPanel.SuspendLayout();
            currentStep = installStep;

            if(currentStep == InstallStep.WelcomeScreen)
            {
                mainControl = new WelcomeScreenControl();
                SetPictureBoxImage(GetResourcesString() + ".RosettaBandWelcome.bmp");
            }
            else if(currentStep == InstallStep.NGRootSelect)
            {
                mainControl = new GalraNoRootPathControl();
                SetPictureBoxImage(GetResourcesString() + ".RosettaBandRoot.bmp");
            }
            else if(currentStep == InstallStep.NGEnvironmentSelect)
            {
                mainControl = new GalraNoEnvironmentSelectControl(ngRoot);
                SetPictureBoxImage(GetResourcesString() + ".RosettaBandEnvironments.bmp");
            }
            else if(currentStep == InstallStep.Confirm)
            {
                mainControl = new ConfirmInstallControl(ngRoot, selectedEnvironments.List);
                SetPictureBoxImage(GetResourcesString() + ".RosettaBandConfirm.bmp");
            }
            else if (currentStep == InstallStep.Installation)
            {
                SetPictureBoxImage(GetResourcesString() + ".RosettaBandInstalling.bmp");
                // Subscribes to the completion event, which drives the move to the results step.
                mainControl = new InstallationControl(selectedEnvironments);
                ((InstallationControl)mainControl).InstallationComplete += new EventHandler(InstallationComplete);
            }
            else if(currentStep == InstallStep.Results)
            {
                mainControl = new InstallationResultsControl(environmentInstalls);
                SetPictureBoxImage(GetResourcesString() + ".RosettaBandComplete.bmp");
            }
            else
            {
                return;
            }

            mainControl.Anchor = AnchorStyles.Bottom | AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

            // Stretches the control to the panel only along a dimension where the panel exceeds
            // the control's minimum; for example a 619 by 311 panel and the environment selector's
            // 567 by 254 minimum give a 619 by 311 control.
            if (mainPanel.Height > mainControl.MinimumSize.Height)
            {
                mainControl.Height = mainPanel.Height;
            }
            if (mainPanel.Width > mainControl.MinimumSize.Width)
            {
                mainControl.Width = mainPanel.Width;
            }

            mainPanel.Controls.Add(mainControl);
            mainPanel.ResumeLayout();

            RefreshButtons();
        }

        private string GetResourcesString()
        {
            return "GalraNo.Interfaces.RosettaNetworkUpdate.Resources";
        }

        private void SetPictureBoxImage(string resourceName)
        {
            try
            {
                // If the resource is missing or unreadable, the exception is swallowed and the
                // previous banner stays.
                topBanner.Image = Image.FromStream(GetType().Assembly.GetManifestResourceStream(resourceName));
            }
            catch { }
        }

        /// <summary>
        /// Back is off on the first step and once installation starts, Next is off only while
        /// installing, and Cancel is off only on results; the Next text becomes Update on confirm
        /// and Finish on results.
        /// </summary>
        private void RefreshButtons()
        {
            if(currentStep == InstallStep.WelcomeScreen || currentStep == InstallStep.Installation || currentStep == InstallStep.Results)
            {
                backButton.Enabled = false;
            }
            else
            {
                backButton.Enabled = true;
            }
            
            if(currentStep == InstallStep.Installation)
            {
                nextButton.Enabled = false;
             }
             else
             {
                nextButton.Enabled = true;
            }

            if(currentStep == InstallStep.Confirm)
            {
                nextButton.Text = "Update";
            }
            else if(currentStep == InstallStep.Results)
            {
                nextButton.Text = "Finish";
            }
            else
            {
                nextButton.Text = "Next >";
            }

            if (currentStep == InstallStep.Results)
            {
                cancelButton.Enabled = false;
            }
            else
            {
                cancelButton.Enabled = true;
            }
        }
        #endregion

		#region Installation Methods
		private void InstallationComplete(object sender, EventArgs e)
		{
			// Saves the installers before advancing so the results step can show them.
			environmentInstalls = ((InstallationControl)mainControl).EnvironmentInstallers;
			UpdateUIForInstallationComplete();
		}
        #endregion

        #region UI Thread Delegate Methods
        /// <summary>
        /// Reuses the Next handler so its Installation branch moves on to Results.
        /// </summary>
        private void InstallStepComplete()
		{
			nextButton_Click(null, null);
		}
        #endregion

        #region Thread Safe Calls 
        private void UpdateUIForInstallationComplete()
        {
            try
            {
                // The event may arrive on another thread; BeginInvoke queues this same method on
                // the UI thread, where InvokeRequired is false and the step advances.
                if (this.InvokeRequired)
                {
                    updateUIForInstallCompleteDelegate del = new updateUIForInstallCompleteDelegate(UpdateUIForInstallationComplete);
                    this.BeginInvoke(del, new object[] { });
                }
                else
                {
                    this.InstallStepComplete();
                }
            }
            catch
            {
            }
        }
        #endregion
		
        private void InstallerForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Closing from the results step, as Finish does, skips the prompt; any other close,
            // including Cancel or the window's close box, asks first, and a No keeps the form
            // open.
            if(currentStep != InstallStep.Results)
            {
                if (MessageBox.Show(this,
                    "Are you sure you wish to exit Rosetta Network Update?", 
                    "Rosetta Network Update",
                    MessageBoxButtons.YesNo)
                    != DialogResult.Yes)
                {
                    e.Cancel = true;
                }
            }
        }
	}
}
