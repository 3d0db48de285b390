/*
 * Runs a seven-step configuration wizard in one form, showing one embedded user control per step
 * and hiding the rest. DisplayCurrentPage switches steps, prepares the shown control and titles
 * the form with the step number; HandleDataChanged then sets Previous and Next from that step's
 * input. Next and Previous first save the plugin settings control's data, then move one step,
 * clamped to the first and last step. DBEnvs is shared by reference with two controls and rebuilt
 * lazily on the plugins step.
 */
using System;
using System.ComponentModel;
using System.Configuration;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.ServiceProcess;
using System.Windows.Forms;

using Microsoft.Win32;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.UI;
using GalraNo.CommService.Manager;
using GalraNo.NextMD;
using GalraNo.NextMD.ComServiceObjs;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.ClientObjects;

namespace GalraNo.NextMD.UI {
    public partial class frmWizard : Form {

		/// <summary>
		/// Environment list handed by ref to the apply-configuration and plugin-settings controls;
		/// this form assigns it only on the plugins page.
		/// </summary>
		private ClientDBEnvironments           DBEnvs;
        /// <summary>
        /// True when DBEnvs and the plugin configuration must be rebuilt on the next visit to the
        /// plugins page; HandleDataChanged sets it again on the DSN page.
        /// </summary>
        private Boolean                        InitializeValues          = true;
        /// <summary>
        /// Starts at NO_PAGE so the first DisplayCurrentPage call is not dropped by its same-page
        /// check.
        /// </summary>
        private frmWizard.enumWizardPage       m_CurrentPage             = frmWizard.enumWizardPage.NO_PAGE;

        /// <summary>
        /// Pages are numbered contiguously from 1 to 7 so the buttons can step with +1 and -1 and
        /// the title can print the number; MIN_PAGE and MAX_PAGE are aliases of the first and last
        /// page.
        /// </summary>
        private enum enumWizardPage {
            NO_PAGE  = -1,
            MIN_PAGE = 1,
            pageIntro = MIN_PAGE,
            pagePassword = 2,
            pageSiteName = 3,
            pageDSN = 4,
            pagePlugins = 5,
            pageConfigOptions = 6,
            pageEnd = 7,
            MAX_PAGE = pageEnd
        }

		public frmWizard() {
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing) {
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Form Code

		private void frmWizard_Load(object sender, System.EventArgs e) {
			SetFormLabels();
			btnCancel.Height = Globals.BTN_HEIGHT;
            btnCancel.Width  = Globals.BTN_WIDTH;
			btnOk.Height     = Globals.BTN_HEIGHT;
			btnOk.Width      = Globals.BTN_WIDTH;
			btnPrevious.Height = Globals.BTN_HEIGHT;
			btnPrevious.Width  = Globals.BTN_WIDTH;

            CancelButton = btnCancel;
			AcceptButton = btnOk;
            btnOk.Select();

            // Only the DSN, deployment-directory and password controls report data changes to this
            // form; for the other pages the button states are set only when the page is displayed.
            this.selectDSNEntries2.evtDataChanged   += new DataChangedEvent(HandleDataChanged);
            this.selectDSNEntries2.evtPublishHelpText += new PublishHelpText(ShowHelpText);

            this.ocxDeploymentDirectory1.evtDataChanged   += new DataChangedEvent(this.HandleDataChanged);
            this.ocxDeploymentDirectory1.evtPublishHelpText += new PublishHelpText(this.ShowHelpText);

            this.ocxPassword1.evtDataChanged += new DataChangedEvent(this.HandleDataChanged);

            // Showing the intro page also sets the button states through HandleDataChanged; the
            // resize call then lays everything out for the current client size.
            DisplayCurrentPage(enumWizardPage.MIN_PAGE);

            frmWizard_Resize(this, e);

            System.Drawing.Bitmap B  = new System.Drawing.Bitmap(GalraNo.CommService.Properties.Resources.jump_to_18);
            Icon Ic                  = System.Drawing.Icon.FromHandle(B.GetHicon());
            this.Icon                = Ic;

        }

        private void SetFormLabels() {
			btnOk.Text         = "&Next";
			btnCancel.Text     = "&Cancel";
			btnPrevious.Text   = "&Previous";
            lblVersion.Text    = String.Empty;
		}

        /// <summary>
        /// Buttons sit in a right-aligned row at the bottom: Cancel 15 px from the right and 5 px
        /// from the bottom, Ok and Previous each 5 px to the left of the next. Example: with a
        /// client width of 634 and if BTN_WIDTH were 80, Cancel starts at 539, Ok at 454 and
        /// Previous at 369, and the label is 369 wide.
        /// </summary>
        private void frmWizard_Resize(object sender, System.EventArgs e) {
            // Size and position the wizard button
            btnCancel.SetBounds(this.ClientSize.Width - Globals.BTN_WIDTH - 15,this.ClientSize.Height - Globals.BTN_HEIGHT - 5, Globals.BTN_WIDTH, Globals.BTN_HEIGHT);
            btnOk.Top          = btnCancel.Top;
            btnOk.Left         = btnCancel.Left - btnOk.Width - 5;
            btnPrevious.Top    = btnCancel.Top;
            btnPrevious.Left   = btnOk.Left - btnPrevious.Width - 5;
            lblVersion.Width   = btnPrevious.Left;
            // Size and position the embedded user controls
            this.selectDSNEntries2.SetBounds(5, 5, this.ClientSize.Width, btnOk.Top - 5);
            this.ocxPluginSettings1.SetBounds(5, 5, this.ClientSize.Width,btnOk.Top - 5);
            this.ocxDeploymentDirectory1.SetBounds(5, 5, this.ClientSize.Width, btnOk.Top - 5);
            this.ocxApplyingConfiguration1.SetBounds(5, 5, this.ClientSize.Width, btnOk.Top - 5);
            this.ocxPassword1.SetBounds(5, 5, this.ClientSize.Width, btnOk.Top - 5);
        } // eof frmWizard_Resize

        #endregion Form Code

        #region Pagination
        /// <summary>
        /// Returns at once for the page already shown; otherwise the page is recorded and
        /// visibility switched before the setup call, so an exception from setup leaves the new
        /// page shown with the old title and button states.
        /// </summary>
        private void DisplayCurrentPage(frmWizard.enumWizardPage page) {
            if (page == m_CurrentPage) {
				return;  //Already on this page
            }
            m_CurrentPage = page;

            String webconfigStatus   = String.Empty;

            // show only the user control that belongs to the current page
            selectDSNEntries2.Visible = m_CurrentPage == frmWizard.enumWizardPage.pageDSN;
            // The plugins and configuration-options pages reuse one control, filled with a
            // different view type in each case below.
            ocxPluginSettings1.Visible = (m_CurrentPage == frmWizard.enumWizardPage.pagePlugins) || (m_CurrentPage == frmWizard.enumWizardPage.pageConfigOptions);
            // The intro and final pages share the apply-configuration control, set up with true on
            // the intro page and false on the final page.
            this.ocxApplyingConfiguration1.Visible       = (m_CurrentPage == frmWizard.enumWizardPage.MIN_PAGE) || (m_CurrentPage == frmWizard.enumWizardPage.pageEnd);
            this.ocxDeploymentDirectory1.Visible = m_CurrentPage == frmWizard.enumWizardPage.pageSiteName;
            this.ocxPassword1.Visible = m_CurrentPage == frmWizard.enumWizardPage.pagePassword;

            switch (m_CurrentPage) {
                case enumWizardPage.pageIntro:
                    webconfigStatus = "Introduction";
                    this.ocxApplyingConfiguration1.SetupControl(true,ref DBEnvs);
					HandleDataChanged(null);
                    break;

                case enumWizardPage.pageDSN:
                    webconfigStatus = "Select Practice Databases ";
                    this.selectDSNEntries2.PopulateControlWithData(Globals.DataSources);
					HandleDataChanged(null);
                    break;

                case enumWizardPage.pagePassword:
                    webconfigStatus = "Please Enter Configuration Settings Password ";
                    this.ocxPassword1.SetupControl();
                    HandleDataChanged(null);
                    break;

                case enumWizardPage.pageSiteName:
                    webconfigStatus = "Global Configuration Settings";
                    this.ocxDeploymentDirectory1.SetupControl();
					HandleDataChanged(null);
                    break;

                case enumWizardPage.pagePlugins:
                    webconfigStatus = "Configure Message Processors ";
					// Rebuilt only on the first visit and after the DSN page was shown, so moving
					// between later pages keeps the same DBEnvs object.
					if ( InitializeValues) {
                        Globals.InitPluginConfiguration(Globals.DataSources);
						DBEnvs = new ClientDBEnvironments(Globals.DataSources,Globals.Config.InstanceName);
						InitializeValues = false;
					}
                    this.ocxPluginSettings1.PopulateControlWithData(ref DBEnvs,ocxPluginSettings.enumSettingsViewType.ViewPlugins);
					HandleDataChanged(null);
                    break;

                case enumWizardPage.pageConfigOptions:
                    webconfigStatus = "Configuration Process Options ";
                    this.ocxPluginSettings1.PopulateControlWithData(ref DBEnvs ,ocxPluginSettings.enumSettingsViewType.ViewConfigurationOptions);
					HandleDataChanged(null);
                    break;


                case enumWizardPage.pageEnd:
                    webconfigStatus = "Apply Configuration Settings";
                    this.ocxApplyingConfiguration1.SetupControl(false,ref DBEnvs);
					HandleDataChanged(null);
                    break;

            // Reached only for a value outside the seven pages; the status is cleared, so the
            // title ends in an empty status.
            default:
                    webconfigStatus = "Select Client Practices ";
                    HandleDataChanged(null);
					webconfigStatus = string.Empty;
                    break;
            }

            // Example: for pageSiteName the title reads Configure Communication Services -- 3 of 7
            // -- Global Configuration Settings.
            this.Text = "Configure Communication Services -- " + System.Convert.ToInt32(m_CurrentPage).ToString() + " of " + System.Convert.ToInt32(frmWizard.enumWizardPage.pageEnd).ToString() + " -- " + webconfigStatus;
        }
        #endregion Pagination


		
        #region Button Handlers
        private void btnCancel_Click(object sender, System.EventArgs e) {
            Close();
        }

        /// <summary>
        /// Plugin settings are saved on every page, not only on the two pages that show that
        /// control.
        /// </summary>
        private void btnOk_Click(object sender, System.EventArgs e) {
            try {
                this.Cursor  = Cursors.WaitCursor;
                //Invoke the specific page's SaveData method
                this.ocxPluginSettings1.SaveCurrentCntInfo();
				this.ocxPluginSettings1.SaveGlobalOptions();

				if (m_CurrentPage == frmWizard.enumWizardPage.pagePassword) {
					// A blank new password leaves the stored one unchanged; a non-blank one is
					// stored as typed, untrimmed, although HandleDataChanged measured its trimmed
					// length.
					if (!string.IsNullOrWhiteSpace(this.ocxPassword1.NewPassword)) {
                        Globals.Config.ConfigurationPassword = ocxPassword1.NewPassword;
					} 
				}
                //Call DisplayCurrentPage with the next page in the chain
                if (m_CurrentPage == frmWizard.enumWizardPage.pageEnd) {
                    this.Cursor = Cursors.Default;
                    Close();
                } else {
                    frmWizard.enumWizardPage page = (frmWizard.enumWizardPage)m_CurrentPage + 1;
                    if ((int)page > (int)frmWizard.enumWizardPage.MAX_PAGE) {
                        page = frmWizard.enumWizardPage.pageEnd;
                    }
                    DisplayCurrentPage(page);
                }
            } catch (Exception exErr) {
                // The exception goes to ExceptionHandler and the wizard stays where
                // DisplayCurrentPage left it; the cursor is reset on every path.
                this.Cursor = Cursors.Default;
                ExceptionHandler.HandleException(exErr);
            }
            this.Cursor = Cursors.Default;
        }//eof btnOk_Click

        private void btnPrevious_Click(object sender, System.EventArgs e) {
            try {
                //Invoke the specific page's SaveData method to save
                //what was entered on the current page
                this.Cursor = Cursors.WaitCursor;
                this.ocxPluginSettings1.SaveCurrentCntInfo();
                this.ocxPluginSettings1.SaveGlobalOptions();

                //Call DisplayCurrentPage with the previous page in the chain
                frmWizard.enumWizardPage page = (frmWizard.enumWizardPage)m_CurrentPage - 1;

                // From the first page the step is clamped back to MIN_PAGE and DisplayCurrentPage
                // returns early; HandleDataChanged keeps Previous disabled there anyway.
                if ((int)page < (int)frmWizard.enumWizardPage.MIN_PAGE) {
                    page = frmWizard.enumWizardPage.MIN_PAGE;
                }

                DisplayCurrentPage(page);
            } catch (Exception exErr) {
                this.Cursor = Cursors.Default;
                ExceptionHandler.HandleException(exErr);
            }
            this.Cursor = Cursors.Default;
        }
        #endregion Button Handlers


        #region Event Handlers
        private void HandleDataChanged(object sender) {
            // Previous is enabled on every page except the intro; Next keeps its label even on the
            // final page.
            this.btnPrevious.Enabled = m_CurrentPage != frmWizard.enumWizardPage.MIN_PAGE;
            this.btnOk.Text          = "&Next";

            switch (m_CurrentPage) {
                case enumWizardPage.pagePassword:
                    // With no new password, Next needs the entered password to equal the stored
                    // one with its spaces trimmed; a new password also needs that match (an empty
                    // entry where none is stored) and at least 8 characters after trimming.
                    if (string.IsNullOrWhiteSpace(this.ocxPassword1.NewPassword)) {
                        this.btnOk.Enabled = Globals.Config.ConfigurationPassword.Trim().Equals(this.ocxPassword1.Password) && true;
                    } else {
                        this.btnOk.Enabled = (Globals.Config.ConfigurationPassword ?? string.Empty).Trim().Equals(this.ocxPassword1.Password) && this.ocxPassword1.NewPassword.Trim().Length >= 8;
                    }
                    break;

                case enumWizardPage.pageSiteName:
                    // The site-name page needs a non-blank InstallMachineName in the shared
                    // configuration.
                    this.btnOk.Enabled = Globals.Config.InstallMachineName.Trim() != String.Empty && true;
                    break;

                case enumWizardPage.pageDSN:
                    // The DSN page needs at least one selected data source, and each data change
                    // here marks the plugin configuration for rebuilding on the plugins page.
                    this.btnOk.Enabled = (selectDSNEntries2.DataSources.NumberSelected != 0) && !(m_CurrentPage == enumWizardPage.pageEnd);
                    InitializeValues   = true;
                    break;

                default:
                    // On pageEnd this leaves Next disabled; each other page not handled above
                    // enables it.
                    this.btnOk.Enabled = !(m_CurrentPage == enumWizardPage.pageEnd);
                    break;
            }
        }

        /// <summary>
        /// Help text from the DSN and deployment-directory controls is shown in lblVersion, which
        /// SetFormLabels clears on load.
        /// </summary>
        private void ShowHelpText(object sender,string txt) {
            this.lblVersion.Text=txt;
        }
        #endregion Event Handlers

    }//eof frmWizard
}
