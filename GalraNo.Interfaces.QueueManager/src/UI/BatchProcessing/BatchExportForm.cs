/*
 * Runs one batch export through its lifecycle in a modal form: the constructor fills the
 * enterprise, agent and provider fields from the user and business logic, Start validates input
 * and asks the logic to start a batch, and the returned batch id then drives Refresh, which polls
 * the batch state into the status control, and Finish, which closes the batch and the form.
 * BatchId is shared state set only by a successful start, and Refresh and Finish stay disabled
 * until then. Mode decides whether a practice is shown and sent with the batch.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using Infragistics.Win;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;

namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing
{
    public class BatchExportForm : Form
    {
        /// <summary>
        /// Backing field for Mode; it is set through the property so the practice box is refreshed.
        /// </summary>
        private BatchExportTypes mode;

        /// <summary>
        /// Sets Enterprise mode, in which RefreshModeUI does not touch User, which is still null at
        /// this point.
        /// </summary>
        public BatchExportForm()
        {
            InitializeComponent();
            Mode = BatchExportTypes.Enterprise;
        }

        /// <summary>
        /// Chains to the parameterless constructor first, so the controls exist before any field is
        /// filled.
        /// </summary>
        public BatchExportForm(IUser user, IBatchExportBL bl, BatchExportTypes mode)
            : this()
        {
            if (user == null)
            {
                throw new ArgumentNullException("User");
            }
            if (bl == null)
            {
                throw new ArgumentNullException("IBatchExportBL");
            }

            // User must be assigned before Mode, because setting Mode to Practice reads
            // User.PracticeName.
            User = user;
            BusinessLogic = bl;
            Mode = mode;

            // LoadUI runs last because it reads both User and BusinessLogic.
            LoadUI();
        }

        private IBatchExportBL BusinessLogic { get; set; }
        private IUser User { get; set; }
        /// <summary>
        /// Id of the batch started by this form; it stays Guid.Empty until StartProcessing
        /// succeeds, and Refresh and Finish both use it.
        /// </summary>
        private Guid BatchId { get; set; }

        /// <summary>
        /// Hidden from the designer so it is not serialized into InitializeComponent; the setter
        /// refreshes the practice field on every change.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public BatchExportTypes Mode
        {
            get { return mode; }
            set
            {
                mode = value;
                RefreshModeUI();
            }
        }

        /// <summary>
        /// Only Practice mode writes a practice name; other modes leave the box unchanged.
        /// </summary>
        private void RefreshModeUI()
        {
            if (mode == BatchExportTypes.Practice)
            {
                practiceTextBox.Text = User.PracticeName;
            }
        }

        /// <summary>
        /// Provider items show FullNameText and carry ProviderId as their value, which
        /// StartProcessing reads back as the on-behalf-of id; the list is sorted ascending.
        /// </summary>
        private void LoadUI()
        {
            enterpriseTextBox.Text = User.EnterpriseId;

            agentComboBox.DataSource = BusinessLogic.GetAllBatchExportAgents();

            behalfOfProviderCombo.DataSource = BusinessLogic.GetAllProviders();
            behalfOfProviderCombo.DisplayMember = "FullNameText";
            behalfOfProviderCombo.ValueMember = "ProviderId";
            behalfOfProviderCombo.SortStyle = ValueListSortStyle.Ascending;
        }

        /// <summary>
        /// Expects CheckValidUserInput to have passed, so both combos have a selected item.
        /// practiceId stays empty unless Mode is Practice; in Provider mode, for example, the logic
        /// receives the enterprise id and an empty practice id.
        /// </summary>
        private void StartProcessing()
        {
            var enterpriseId = User.EnterpriseId;
            var practiceId = string.Empty;
            var reason = reasonTextBox.Text.Trim();
            // DataValue holds the ProviderId bound in LoadUI.
            var onBehalfOfProviderId = (string)behalfOfProviderCombo.SelectedItem.DataValue;
            var agentName = agentComboBox.SelectedItem.DisplayText;
            var batchName = batchNameTextBox.Text.Trim();

            if (Mode == BatchExportTypes.Practice)
            {
                practiceId = User.PracticeId;
            }

            var result = BusinessLogic.StartProcessing(enterpriseId, practiceId, reason, onBehalfOfProviderId, User.UserId, agentName, batchName);

            // Any status other than Started leaves BatchId and the buttons as they were.
            if (result.Status != StartStatus.Started)
            {
                HandleError(result);
                return;
            }

            BatchId = result.BatchId;
            EnableRefreshControl();

            refreshButton.Enabled = true;
            finishButton.Enabled = true;
            // Calls the refresh handler directly, with null arguments it does not use, to show the
            // new batch's state at once.
            refreshButton_Click(null, null);
        }

        /// <summary>
        /// Cancelled is silent, Error shows the logic's message, and any other non-started status,
        /// such as ZeroPatients, is reported as no patients found.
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

        /// <summary>
        /// Initializes the status control before the first state of the new batch is shown.
        /// </summary>
        private void EnableRefreshControl()
        {
            batchStatusControl.Initialize();
            refreshButton.Enabled = true;
        }

        /// <summary>
        /// Shows a message for the first failed check and returns false; reason and batch name are
        /// trimmed, so whitespace alone counts as empty.
        /// </summary>
        private bool CheckValidUserInput()
        {
            //Check agent selected
            if (agentComboBox.SelectedIndex < 0)
            {
                MessageBox.Show("No Agent Selected. Select an Agent.", "Validation Error", MessageBoxButtons.OK);
                return false;
            }

            //Check reason not empty
            if (reasonTextBox.Text.Trim() == string.Empty)
            {
                MessageBox.Show("No Reason Entered. Please Enter a Reason For Transfer.", "Validation Error", MessageBoxButtons.OK);
                return false;
            }

            //Check provider selected
            if (behalfOfProviderCombo.SelectedIndex < 0)
            {
                MessageBox.Show("No \"Behalf Of\" Provider Selected. Please Select A Provider.", "Validation Error", MessageBoxButtons.OK);
                return false;
            }


            //Check agent selected
            if (agentComboBox.SelectedIndex < 0)
            {
                MessageBox.Show("No Agent Selected. Please Select An Agent.", "Validation Error", MessageBoxButtons.OK);
                return false;
            }

            //Check batch name entered
            if (batchNameTextBox.Text.Trim() == string.Empty)
            {
                MessageBox.Show("No Batch Name Entered. Please Enter A Name.", "Validation Error", MessageBoxButtons.OK);
                return false;
            }

            return true;
        }

        /// <summary>
        /// The button stays disabled until a batch starts, and StartProcessing calls this handler
        /// only after setting BatchId.
        /// </summary>
        private void refreshButton_Click(object sender, EventArgs e)
        {
            var state = BusinessLogic.GetBatchProcessStateForBatch(BatchId);
            batchStatusControl.State = state;
        }

        /// <summary>
        /// Only a status other than Cancelled or Error counts as success and closes the form;
        /// otherwise the form stays open with its batch id kept.
        /// </summary>
        private void finishButton_Click(object sender, EventArgs e)
        {
            var result = BusinessLogic.FinishProcessing(BatchId);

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

        /// <summary>
        /// Validation must run before StartProcessing, which reads the combos' selected items.
        /// </summary>
        private void startButton_Click(object sender, EventArgs e)
        {
            if (!CheckValidUserInput())
            {
                return;
            }

            StartProcessing();
        }

        /// <summary>
        /// When disposing from code, releases the component container if one exists, then the base
        /// form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Lays out the controls; the enterprise and practice boxes are disabled and read-only, and
        /// Finish and Refresh start disabled until a batch starts.
        /// </summary>
        private void InitializeComponent()
        {
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.enterpriseTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ultraLabel2 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel4 = new Infragistics.Win.Misc.UltraLabel();
            this.reasonTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ultraLabel5 = new Infragistics.Win.Misc.UltraLabel();
            this.behalfOfProviderCombo = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.startButton = new Infragistics.Win.Misc.UltraButton();
            this.finishButton = new Infragistics.Win.Misc.UltraButton();
            this.refreshButton = new Infragistics.Win.Misc.UltraButton();
            this.agentComboBox = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ultraLabel6 = new Infragistics.Win.Misc.UltraLabel();
            this.batchNameTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ultraLabel7 = new Infragistics.Win.Misc.UltraLabel();
            this.practiceTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.batchStatusControl = new GalraNo.Interfaces.QueueManager.UI.BatchProcessing.BatchStatusControl();
            ((System.ComponentModel.ISupportInitialize)(this.enterpriseTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.reasonTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.behalfOfProviderCombo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.agentComboBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.batchNameTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.practiceTextBox)).BeginInit();
            this.SuspendLayout();
            // 
            // ultraLabel1
            // 
            this.ultraLabel1.Location = new System.Drawing.Point(14, 31);
            this.ultraLabel1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(100, 28);
            this.ultraLabel1.TabIndex = 1;
            this.ultraLabel1.Text = "Enterprise:";
            // 
            // enterpriseTextBox
            // 
            this.enterpriseTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.enterpriseTextBox.Enabled = false;
            this.enterpriseTextBox.Location = new System.Drawing.Point(120, 27);
            this.enterpriseTextBox.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.enterpriseTextBox.Name = "enterpriseTextBox";
            this.enterpriseTextBox.ReadOnly = true;
            this.enterpriseTextBox.Size = new System.Drawing.Size(434, 26);
            this.enterpriseTextBox.TabIndex = 2;
            // 
            // ultraLabel2
            // 
            this.ultraLabel2.Location = new System.Drawing.Point(14, 68);
            this.ultraLabel2.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ultraLabel2.Name = "ultraLabel2";
            this.ultraLabel2.Size = new System.Drawing.Size(100, 28);
            this.ultraLabel2.TabIndex = 4;
            this.ultraLabel2.Text = "Practice:";
            // 
            // ultraLabel4
            // 
            this.ultraLabel4.Location = new System.Drawing.Point(14, 103);
            this.ultraLabel4.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ultraLabel4.Name = "ultraLabel4";
            this.ultraLabel4.Size = new System.Drawing.Size(93, 74);
            this.ultraLabel4.TabIndex = 7;
            this.ultraLabel4.Text = "Reason For Transfer:";
            // 
            // reasonTextBox
            // 
            this.reasonTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.reasonTextBox.Location = new System.Drawing.Point(120, 98);
            this.reasonTextBox.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.reasonTextBox.Multiline = true;
            this.reasonTextBox.Name = "reasonTextBox";
            this.reasonTextBox.Size = new System.Drawing.Size(434, 79);
            this.reasonTextBox.TabIndex = 8;
            // 
            // ultraLabel5
            // 
            this.ultraLabel5.Location = new System.Drawing.Point(14, 190);
            this.ultraLabel5.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ultraLabel5.Name = "ultraLabel5";
            this.ultraLabel5.Size = new System.Drawing.Size(100, 28);
            this.ultraLabel5.TabIndex = 9;
            this.ultraLabel5.Text = "On Behalf Of:";
            // 
            // behalfOfProviderCombo
            // 
            this.behalfOfProviderCombo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.behalfOfProviderCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
            this.behalfOfProviderCombo.Location = new System.Drawing.Point(120, 185);
            this.behalfOfProviderCombo.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.behalfOfProviderCombo.Name = "behalfOfProviderCombo";
            this.behalfOfProviderCombo.Size = new System.Drawing.Size(434, 26);
            this.behalfOfProviderCombo.TabIndex = 10;
            // 
            // startButton
            // 
            this.startButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.startButton.Location = new System.Drawing.Point(20, 519);
            this.startButton.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.startButton.Name = "startButton";
            this.startButton.Size = new System.Drawing.Size(87, 31);
            this.startButton.TabIndex = 11;
            this.startButton.Text = "Start";
            this.startButton.Click += new System.EventHandler(this.startButton_Click);
            // 
            // finishButton
            // 
            this.finishButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.finishButton.Enabled = false;
            this.finishButton.Location = new System.Drawing.Point(467, 519);
            this.finishButton.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.finishButton.Name = "finishButton";
            this.finishButton.Size = new System.Drawing.Size(87, 31);
            this.finishButton.TabIndex = 12;
            this.finishButton.Text = "Finish";
            this.finishButton.Click += new System.EventHandler(this.finishButton_Click);
            // 
            // refreshButton
            // 
            this.refreshButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom)));
            this.refreshButton.Enabled = false;
            this.refreshButton.Location = new System.Drawing.Point(239, 519);
            this.refreshButton.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.refreshButton.Name = "refreshButton";
            this.refreshButton.Size = new System.Drawing.Size(87, 31);
            this.refreshButton.TabIndex = 13;
            this.refreshButton.Text = "Refresh";
            this.refreshButton.Click += new System.EventHandler(this.refreshButton_Click);
            // 
            // agentComboBox
            // 
            this.agentComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.agentComboBox.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
            this.agentComboBox.Location = new System.Drawing.Point(120, 218);
            this.agentComboBox.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.agentComboBox.Name = "agentComboBox";
            this.agentComboBox.Size = new System.Drawing.Size(434, 26);
            this.agentComboBox.TabIndex = 15;
            // 
            // ultraLabel6
            // 
            this.ultraLabel6.Location = new System.Drawing.Point(14, 223);
            this.ultraLabel6.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ultraLabel6.Name = "ultraLabel6";
            this.ultraLabel6.Size = new System.Drawing.Size(100, 28);
            this.ultraLabel6.TabIndex = 14;
            this.ultraLabel6.Text = "Agent:";
            // 
            // batchNameTextBox
            // 
            this.batchNameTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.batchNameTextBox.Location = new System.Drawing.Point(120, 254);
            this.batchNameTextBox.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.batchNameTextBox.Name = "batchNameTextBox";
            this.batchNameTextBox.Size = new System.Drawing.Size(434, 26);
            this.batchNameTextBox.TabIndex = 18;
            // 
            // ultraLabel7
            // 
            this.ultraLabel7.Location = new System.Drawing.Point(14, 258);
            this.ultraLabel7.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.ultraLabel7.Name = "ultraLabel7";
            this.ultraLabel7.Size = new System.Drawing.Size(100, 28);
            this.ultraLabel7.TabIndex = 17;
            this.ultraLabel7.Text = "Batch Name:";
            // 
            // practiceTextBox
            // 
            this.practiceTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.practiceTextBox.Enabled = false;
            this.practiceTextBox.Location = new System.Drawing.Point(120, 64);
            this.practiceTextBox.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.practiceTextBox.Name = "practiceTextBox";
            this.practiceTextBox.ReadOnly = true;
            this.practiceTextBox.Size = new System.Drawing.Size(434, 26);
            this.practiceTextBox.TabIndex = 19;
            // 
            // batchStatusControl
            // 
            this.batchStatusControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.batchStatusControl.Location = new System.Drawing.Point(14, 294);
            this.batchStatusControl.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.batchStatusControl.MinimumSize = new System.Drawing.Size(250, 191);
            this.batchStatusControl.Name = "batchStatusControl";
            this.batchStatusControl.Size = new System.Drawing.Size(540, 217);
            this.batchStatusControl.TabIndex = 16;
            // 
            // BatchExportForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(568, 565);
            this.Controls.Add(this.practiceTextBox);
            this.Controls.Add(this.batchNameTextBox);
            this.Controls.Add(this.ultraLabel7);
            this.Controls.Add(this.batchStatusControl);
            this.Controls.Add(this.agentComboBox);
            this.Controls.Add(this.ultraLabel6);
            this.Controls.Add(this.refreshButton);
            this.Controls.Add(this.finishButton);
            this.Controls.Add(this.startButton);
            this.Controls.Add(this.behalfOfProviderCombo);
            this.Controls.Add(this.ultraLabel5);
            this.Controls.Add(this.reasonTextBox);
            this.Controls.Add(this.ultraLabel4);
            this.Controls.Add(this.ultraLabel2);
            this.Controls.Add(this.enterpriseTextBox);
            this.Controls.Add(this.ultraLabel1);
            this.Font = new System.Drawing.Font("Century Gothic", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.MinimumSize = new System.Drawing.Size(364, 603);
            this.Name = "BatchExportForm";
            this.Text = "Batch Export";
            ((System.ComponentModel.ISupportInitialize)(this.enterpriseTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.reasonTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.behalfOfProviderCombo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.agentComboBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.batchNameTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.practiceTextBox)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private System.ComponentModel.IContainer components;
        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor enterpriseTextBox;
        private Infragistics.Win.Misc.UltraLabel ultraLabel2;
        private Infragistics.Win.Misc.UltraLabel ultraLabel4;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor reasonTextBox;
        private Infragistics.Win.Misc.UltraLabel ultraLabel5;
        private Infragistics.Win.UltraWinEditors.UltraComboEditor behalfOfProviderCombo;
        private Infragistics.Win.Misc.UltraButton startButton;
        private Infragistics.Win.Misc.UltraButton finishButton;
        private Infragistics.Win.Misc.UltraButton refreshButton;
        private Infragistics.Win.UltraWinEditors.UltraComboEditor agentComboBox;
        private Infragistics.Win.Misc.UltraLabel ultraLabel6;
        private BatchStatusControl batchStatusControl;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor batchNameTextBox;
        private Infragistics.Win.Misc.UltraLabel ultraLabel7;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor practiceTextBox;
    }
}
