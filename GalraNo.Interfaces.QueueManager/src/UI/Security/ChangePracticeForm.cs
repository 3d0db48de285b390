/*
 * Lets the session user switch to another practice from a modal WinForms dialog. The userId
 * constructor builds a controller from the session user, the embedded practice list control and a
 * logging practice repository, then initializes it. OK or Enter asks the controller to make the
 * switch, and the returned status decides what happens next: success closes the form with
 * DialogResult.OK, no selection shows an information box, and any other status shows an error
 * dialog. In the last two cases the form stays open.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Database;
using GalraNo.Interfaces.QueueManager.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Security;
using GalraNo.Interfaces.QueueManager.UI.Error;

using Infragistics.Win.Misc;

namespace GalraNo.Interfaces.QueueManager.UI.Security
{
    /// <summary>
    /// Dialog that switches the session user to another practice. It closes with OK only when the
    /// switch succeeds. Cancel and Escape close it without calling the controller.
    /// </summary>
    public class ChangePracticeForm : Form
    {
        #region Constructors

        /// <summary>
        /// Designer constructor. It builds the layout only and creates no controller.
        /// </summary>
        public ChangePracticeForm()
        {
            InitializeComponent();
        }

        public ChangePracticeForm(string userId)
        {
            InitializeComponent();
            // The controller is built for the session's current user and drives the embedded
            // practice list.
            this.controller = new ChangeEnterprisePracticeController(
                UserSession.Instance.User,
                changePracticeUserControl1,
                new EnterprisePracticeRepository(new LogWriterWrapper(Logger.DefaultLogTarget)));
            // Runs after InitializeComponent so the embedded user control already exists.
            this.controller.Initialize();
        }

        #endregion Constructors

        #region Event Handlers

        /// <summary>
        /// Treats choosing a practice like pressing OK.
        /// </summary>
        private void controller_PracticeChosen(object sender, EventArgs e)
        {
            okButton_Click(null, null);
        }

        /// <summary>
        /// Also runs on Enter, because OK is the form's AcceptButton.
        /// </summary>
        private void okButton_Click(object sender, EventArgs e)
        {
            // Each press runs the switch again through the controller. Only Success and
            // NoSelection are tested, so any other status value goes to the error branch.
            ChangePracticeReturnStatus status = this.controller.ChangeEnterprisePractice();

            // Only success closes the form. An empty selection or an error leaves it open so the
            // user can pick again or cancel.
            if (status.Status == ChangePracticeStatus.Success)
            {
                // Callers that use ShowDialog can read OK as proof that the practice changed.
                // Cancel and Escape give DialogResult.Cancel.
                DialogResult = DialogResult.OK;
                Close();
            }
            else if (status.Status == ChangePracticeStatus.NoSelection)
            {
                new InformationBox
                {
                    Text = "No Selection",
                    Info = "No practice selected. Please select a practice."
                }.ShowDialog();
            }
            else
            {
                // The controller's error text is appended after a blank line. The form stays open
                // after this dialog.
                string message = "Error logging into other practice. Your practice is unchanged."
                    + Environment.NewLine + Environment.NewLine + "Error was: " + status.ErrorText;
                new ExceptionDisplayForm("Error", message) { ErrorIsRecoverable = true }.ShowDialog();
            }
        }

        #endregion Event Handlers

        #region Disposing

        #region Component Designer generated code

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Designer components are released only on an explicit Dispose, not when the call
            // comes from a finalizer.
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #endregion Disposing

        #region Component Designer generated code

        /// <summary>
        /// The Cancel button has DialogResult.Cancel and is also the form's CancelButton, so Cancel
        /// and Escape close the dialog with no handler. The OK button has no DialogResult, so the
        /// form closes only when okButton_Click sets it.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ChangePracticeForm));
            this.messageLabel = new Infragistics.Win.Misc.UltraLabel();
            this.changePracticeUserControl1 = new GalraNo.Interfaces.QueueManager.UI.Security.ChangePracticeUserControl();
            this.cancelButton = new Infragistics.Win.Misc.UltraButton();
            this.okButton = new Infragistics.Win.Misc.UltraButton();
            this.ultraPictureBox1 = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
            this.SuspendLayout();
            // 
            // messageLabel
            // 
            this.messageLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.messageLabel.Font = new System.Drawing.Font("Century Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.messageLabel.Location = new System.Drawing.Point(89, 34);
            this.messageLabel.Margin = new System.Windows.Forms.Padding(4);
            this.messageLabel.Name = "messageLabel";
            this.messageLabel.Size = new System.Drawing.Size(298, 41);
            this.messageLabel.TabIndex = 9;
            this.messageLabel.Text = "Change Practice";
            // 
            // changePracticeUserControl1
            // 
            this.changePracticeUserControl1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.changePracticeUserControl1.Location = new System.Drawing.Point(12, 73);
            this.changePracticeUserControl1.Name = "changePracticeUserControl1";
            this.changePracticeUserControl1.Size = new System.Drawing.Size(376, 269);
            this.changePracticeUserControl1.TabIndex = 10;

            // 
            // cancelButton
            // 
            this.cancelButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cancelButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.cancelButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cancelButton.Location = new System.Drawing.Point(313, 360);
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.Size = new System.Drawing.Size(75, 23);
            this.cancelButton.TabIndex = 2;
            this.cancelButton.Text = "Cancel";
            // 
            // okButton
            // 
            this.okButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.okButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.WindowsVistaButton;
            this.okButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.okButton.Location = new System.Drawing.Point(232, 360);
            this.okButton.Name = "okButton";
            this.okButton.Size = new System.Drawing.Size(75, 23);
            this.okButton.TabIndex = 1;
            this.okButton.Text = "OK";
            this.okButton.Click += new System.EventHandler(this.okButton_Click);
            // 
            // ultraPictureBox1
            // 
            this.ultraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty;
            this.ultraPictureBox1.Image = ((object)(resources.GetObject("ultraPictureBox1.Image")));
            this.ultraPictureBox1.Location = new System.Drawing.Point(19, 13);
            this.ultraPictureBox1.Margin = new System.Windows.Forms.Padding(4);
            this.ultraPictureBox1.Name = "ultraPictureBox1";
            this.ultraPictureBox1.Size = new System.Drawing.Size(62, 62);
            this.ultraPictureBox1.TabIndex = 11;
            // 
            // ChangePracticeForm
            // 
            this.AcceptButton = this.okButton;
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.CancelButton = this.cancelButton;
            this.ClientSize = new System.Drawing.Size(400, 395);
            this.Controls.Add(this.ultraPictureBox1);
            this.Controls.Add(this.okButton);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.changePracticeUserControl1);
            this.Controls.Add(this.messageLabel);
            this.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ChangePracticeForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Change Practice";
            this.ResumeLayout(false);

        }

        #endregion Component Designer generated code

        /// <summary>
        /// Only the userId constructor assigns this field. The parameterless designer constructor
        /// leaves it null.
        /// </summary>
        private ChangeEnterprisePracticeController controller;
        private IContainer components;
        private UltraLabel messageLabel;
        /// <summary>
        /// The constructor passes this control to the controller, which fills it and reads the
        /// selected practice from it.
        /// </summary>
        private ChangePracticeUserControl changePracticeUserControl1;
        private UltraButton cancelButton;
        private UltraButton okButton;
        private Infragistics.Win.UltraWinEditors.UltraPictureBox ultraPictureBox1;

        #endregion Disposing
    }
}
