/*
 * A WinForms dialog that collects an agent, a batch name and a reporting period, then starts a
 * quality-reporting batch through IQualityReportingBL. It shows the batch's progress and finishes
 * the batch on request. The parameterless constructor only builds the controls. The handlers rely
 * on User and QualityReportingBL, which only the second constructor sets. BatchId is stored after
 * a successful start and read by refresh and finish, whose buttons stay disabled until then.
 */
using System;
using System.Windows.Forms;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;

namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing
{
    public partial class QualityReportingForm : Form
    {
        public QualityReportingForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Chains to the parameterless constructor so the controls exist before LoadUI fills them.
        /// </summary>
        public QualityReportingForm(IUser user, IQualityReportingBL qualityReportingBL) : this()
        {
            if (user == null)
            {
                throw new ArgumentNullException("User");
            }
            if (qualityReportingBL == null)
            {
                throw new ArgumentNullException("QualityReportingBL");
            }

            QualityReportingBL = qualityReportingBL;
            User = user;
            LoadUI();
        }

        #region Properties

        private IUser User { get; set; }

        private IQualityReportingBL QualityReportingBL { get; set; }

        /// <summary>
        /// Stays Guid.Empty until StartProcessing gets a Started result.
        /// </summary>
        private Guid BatchId { get; set; }
        #endregion

        #region Load

        private void LoadUI()
        {
            enterpriseTextBox.Text = User.EnterpriseId;
            practiceTextBox.Text = User.PracticeId;
            
            // The agent list is bound once at load; the combo's selection drives both validation
            // and the reason text.
            agentComboBox.DataSource = QualityReportingBL.GetAllQualityReportingAgents();
        }

        private void startButton_Click(object sender, EventArgs e)
        {
            if(!GetWhetherInputIsValid())
            {
                return;
            }

            StartProcessing();
        }

        /// <summary>
        /// Checks run in order; the first failing one shows its message and returns false. "(none)"
        /// in a calendar combo counts as no date. Equal from and to dates pass, since only to
        /// earlier than from is rejected. The dates are parsed with Convert.ToDateTime under the
        /// current culture.
        /// </summary>
        private bool GetWhetherInputIsValid()
        {
            if (agentComboBox.SelectedIndex < 0)
            {
                MessageBox.Show("No Agent Selected. Please Select An Agent","No Agent Selected");
                return false;
            }

            if (batchNameTextBox.Text.Trim() == string.Empty)
            {
                MessageBox.Show("No Batch Name Entered. Please Enter a Batch Name.","No Batch Name");
                return false;
            }

            if (String.IsNullOrEmpty(ucalFromDate.Text) || ucalFromDate.Text.Equals("(none)"))
            {
                MessageBox.Show("Incorrect Reporting Period. Please Select From Date", "No From Date Selected");
                return false;
            }

            if (String.IsNullOrEmpty(ucalToDate.Text) || ucalToDate.Text.Equals("(none)"))
            {
                MessageBox.Show("Incorrect Reporting Period. Please Select To Date", "No To Date Selected");
                return false;
            }

            if (Convert.ToDateTime(ucalToDate.Text) < Convert.ToDateTime(ucalFromDate.Text))
            {
                MessageBox.Show("Incorrect Reporting Period. To Date Should Be Greater Than From Date", "Incorrect Dates");
                return false;
            }

            return true;
        }

        private void StartProcessing()
        {
            string enterpriseId = enterpriseTextBox.Text;
            string practiceId = practiceTextBox.Text;
            // The reason sent is the selected agent's display text.
            string reason = agentComboBox.SelectedItem.DisplayText;
            string batchName = batchNameTextBox.Text.Trim();
            string onBehalfOfProviderId = User.UserId;

            // Both dates are sent as eight-digit year-month-day strings.
            string fromDate = Convert.ToDateTime(ucalFromDate.Text).ToString("yyyyMMdd");
            string toDate = Convert.ToDateTime(ucalToDate.Text).ToString("yyyyMMdd");

            // Arguments go by position, so their order here decides which value each
            // StartProcessing parameter receives.
            ProcessStartResult startResult = QualityReportingBL.StartProcessing(enterpriseId,
                practiceId,
                onBehalfOfProviderId,
                reason,
                batchName,
                fromDate,
                toDate);

            // Cancelled, Error and ZeroPatients all leave BatchId and the buttons untouched.
            if (startResult.Status != StartStatus.Started)
            {
                HandleError(startResult);
                return;
            }

            BatchId = startResult.BatchId;

            EnableRefreshControl();
            EnableFinishButton();

            // Calls the handler directly to show the new batch's first counts; the handler ignores
            // sender and e, so nulls are fine.
            refreshButton_Click(null, null);
        }

        /// <summary>
        /// Cancelled stays silent, Error shows the text, and any other non-Started status is
        /// reported as no patients found.
        /// </summary>
        private void HandleError(ProcessStartResult result)
        {
            if (result.Status == StartStatus.Cancelled)
            {
                return;
            }

            if (result.Status == StartStatus.Error)
            {
                MessageBox.Show("Starting Encountered an Error: " + result.Error, "Error");
                return;
            }

            MessageBox.Show("No Patients Found. Start Cancelled.", "No Patients.");
        }

        private void EnableRefreshControl()
        {
            // Initializes the status control before the first state is assigned to it.
            batchStatusControl.Initialize();
            refreshButton.Enabled = true;
        }

        private void EnableFinishButton()
        {
            finishButton.Enabled = true;
        }

        #endregion

        #region Refresh

        private void refreshButton_Click(object sender, EventArgs e)
        {
            // Each click fetches fresh counts for the stored batch.
            BatchProcessState state = QualityReportingBL.GetBatchProcessStateForBatch(BatchId);
            batchStatusControl.State = state;
        }

        #endregion

        #region Finish

        /// <summary>
        /// Only a Finished result closes the form; after Cancelled or Error it stays open, so the
        /// user can refresh and try again.
        /// </summary>
        private void finishButton_Click(object sender, EventArgs e)
        {
            ProcessFinishResult result = QualityReportingBL.FinishProcessing(BatchId);
            if (result.Status == FinishStatus.Cancelled)
            {
                return;
            }

            if (result.Status == FinishStatus.Error)
            {
                MessageBox.Show(result.Error, "Error Finishing");
                return;
            }

            MessageBox.Show("Finish Was Successful", "Success");
            Close();
        }

        #endregion
    }
}
