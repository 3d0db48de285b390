/*
 * Modal dialog that gathers an agent, a batch name and a reporting period for a new QRDA batch.
 * The two-argument constructor fills the read-only enterprise and practice boxes from the user and
 * binds the agent list from the repository. The OK handler validates the fields, builds Result and
 * closes with DialogResult.OK, while Cancel clears Result before closing.
 */
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.QRDA;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using System;
using System.Windows.Forms;

namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing.QRDA
{
    public partial class NewQRDAForm : Form
    {
        public NewQRDAForm()
        {
            InitializeComponent();
        }

        public NewQRDAForm(IUser user, IBatchProcessingRepository repository)
            : this()
        {
            if (user == null) { throw new ArgumentNullException("User"); }
            if (repository == null) { throw new ArgumentNullException("BatchProcessingRepository"); }

            User = user;
            Repository = repository;

            // Runs after InitializeComponent, called through this(), so the controls already
            // exist; the parameterless constructor leaves the boxes empty and the agent list
            // unbound.
            LoadUI();
        }

        private IUser User { get; set; }
        private IBatchProcessingRepository Repository { get; set; }
        public QRDAInputResult Result { get; set; }

        private void LoadUI()
        {
            enterpriseTextBox.Text = User.EnterpriseId;
            practiceTextBox.Text = User.PracticeId;
            agentComboBox.DataSource = Repository.GetAllQualityReportingAgentNames();
        }

        /// <summary>
        /// Checks the fields in order, stops at the first problem and shows a single message box
        /// for it; an agent counts as chosen only when SelectedIndex is 0 or more.
        /// </summary>
        private bool GetWhetherInputIsValid()
        {
            if (agentComboBox.SelectedIndex < 0)
            {
                MessageBox.Show("No Agent Selected. Please Select An Agent", "No Agent Selected");
                return false;
            }

            if (batchNameTextBox.Text.Trim() == string.Empty)
            {
                MessageBox.Show("No Batch Name Entered. Please Enter a Batch Name.", "No Batch Name");
                return false;
            }

            // An empty text and the text "(none)" are both treated as no date chosen.
            if (string.IsNullOrEmpty(ucalFromDate.Text) || ucalFromDate.Text.Equals("(none)"))
            {
                MessageBox.Show("Incorrect Reporting Period. Please Select From Date", "No From Date Selected");
                return false;
            }

            if (string.IsNullOrEmpty(ucalToDate.Text) || ucalToDate.Text.Equals("(none)"))
            {
                MessageBox.Show("Incorrect Reporting Period. Please Select To Date", "No To Date Selected");
                return false;
            }

            // Equal dates pass, so a one-day period is accepted; only a To date earlier than the
            // From date is rejected.
            if (Convert.ToDateTime(ucalToDate.Text) < Convert.ToDateTime(ucalFromDate.Text))
            {
                MessageBox.Show("Incorrect Reporting Period. To Date Should Be Greater Than From Date", "Incorrect Dates");
                return false;
            }

            return true;
        }

        private void okButton_Click(object sender, EventArgs e)
        {
            if (!GetWhetherInputIsValid())
            {
                return;
            }

            // SelectedItem is non-null here because validation required an index of 0 or more;
            // both dates are parsed again from the combo text and written as eight-digit yyyyMMdd
            // strings: a four-digit year, then a two-digit month and day.
            Result = new QRDAInputResult
            {
                AgentName = agentComboBox.SelectedItem.DisplayText,
                BatchName = batchNameTextBox.Text.Trim(),
                EnterpriseId = enterpriseTextBox.Text,
                PracticeId = practiceTextBox.Text,
                FromDate = Convert.ToDateTime(ucalFromDate.Text).ToString("yyyyMMdd"),
                ToDate = Convert.ToDateTime(ucalToDate.Text).ToString("yyyyMMdd"),
                IsCancelled = false,
                UserId = User.UserId
            };

            // Setting DialogResult makes the caller's ShowDialog return OK; when validation fails
            // the method returns early and the dialog stays open for correction.
            DialogResult = System.Windows.Forms.DialogResult.OK;
            Close();
        }

        private void cancelButton_Click(object sender, EventArgs e)
        {
            // Cleared so that a dialog cancelled after an earlier result can never hand that
            // result back.
            Result = null;
            DialogResult = System.Windows.Forms.DialogResult.Cancel;
            Close();
        }
    }
}
