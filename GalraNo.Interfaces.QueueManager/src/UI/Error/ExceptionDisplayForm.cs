/*
 * Shows an error dialog with a summary line, a read-only details box and a Close button. The
 * exception constructor puts the exception's full text in the details and marks the error as not
 * recoverable, which adds a closing notice to the summary. The two-string constructor uses its
 * first string as the summary and its second as the details, without the notice. Both constructors
 * overwrite the designer's default title and label text through SetUIState.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;

namespace GalraNo.Interfaces.QueueManager.UI.Error
{
	public class ExceptionDisplayForm : Form
	{
        /// <summary>
        /// Read by SetSummaryText. When false, the closing notice is appended to the summary.
        /// </summary>
        private bool recoverable = false;

        private System.ComponentModel.IContainer components;
        private UltraLabel infoLabel;
		private UltraPictureBox ultraPictureBox1;
        private UltraButton closeButton;
		private UltraTextEditor detailTextBox;
        private UltraLabel ultraLabel1;

        private string errorText = string.Empty;
        private string summaryText = "Application has encountered an unhandled exception.";

        public ExceptionDisplayForm(Exception ex)
        {
            InitializeComponent();
            SetUIState("Unhandled Exception", "Application has encountered an unhandled exception", ex.ToString(), false);
        }

        public ExceptionDisplayForm(string errorTitle, string errorDescription)
        {
            InitializeComponent();
            SetUIState("Error", errorTitle, errorDescription, true);
        }

        /// <summary>
        /// The recoverability and summary setters each re-render the label, so the final text
        /// reflects both values in either order. For example, the summary "Disk full" with
        /// isRecoverable false gives "Disk full The application will have to close."
        /// </summary>
        void SetUIState(string errorTitle, string errorSummary, string errorDescription, bool isRecoverable)
        {
            ErrorIsRecoverable = isRecoverable;
            TitleBarText = errorTitle;
            SummaryText = errorSummary;
            errorText = errorDescription;
            SetSummaryText();
            SetExceptionText();
            return;
        }

        void SetExceptionText()
        {
            detailTextBox.Text = errorText;
            // Collapses the selection to the start, so the details open with nothing selected and
            // the caret at the top.
            detailTextBox.Select(0, 0);
        }

		private void closeButton_Click(object sender, EventArgs e)
		{
			Close();
		}

		public string SummaryText
		{
            set
            {
                summaryText = value;
                SetSummaryText();
            }
		}

        public string TitleBarText
        {
            get { return this.Text; }
            set { this.Text = value; }
        }

        public bool ErrorIsRecoverable
        {
            set 
            {
                recoverable = value;
                SetSummaryText();
            }
        }

        void SetSummaryText()
        {
            infoLabel.Text = summaryText;
            if(!recoverable)
            {
                infoLabel.Text += " The application will have to close.";
            }
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // components is disposed only on an explicit Dispose, not from a finalizer, and only
            // if it was created.
            if( disposing && components != null )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        #region Windows Form Designer generated code
        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ExceptionDisplayForm));
            this.infoLabel = new Infragistics.Win.Misc.UltraLabel();
            this.ultraPictureBox1 = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
            this.closeButton = new Infragistics.Win.Misc.UltraButton();
            this.detailTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            ((System.ComponentModel.ISupportInitialize)(this.detailTextBox)).BeginInit();
            this.SuspendLayout();
            // 
            // infoLabel
            // 
            this.infoLabel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.infoLabel.Font = new System.Drawing.Font("Century Gothic", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.infoLabel.Location = new System.Drawing.Point(93, 25);
            this.infoLabel.Margin = new System.Windows.Forms.Padding(4);
            this.infoLabel.Name = "infoLabel";
            this.infoLabel.Size = new System.Drawing.Size(409, 66);
            this.infoLabel.TabIndex = 7;
            this.infoLabel.Text = "Application has encountered an unhandled exception and will have to close.";
            // 
            // ultraPictureBox1
            // 
            this.ultraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty;
            this.ultraPictureBox1.Image = ((object)(resources.GetObject("ultraPictureBox1.Image")));
            this.ultraPictureBox1.Location = new System.Drawing.Point(13, 12);
            this.ultraPictureBox1.Margin = new System.Windows.Forms.Padding(4);
            this.ultraPictureBox1.Name = "ultraPictureBox1";
            this.ultraPictureBox1.Size = new System.Drawing.Size(72, 62);
            this.ultraPictureBox1.TabIndex = 6;
            // 
            // closeButton
            // 
            this.closeButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.closeButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2010Button;
            this.closeButton.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.closeButton.Location = new System.Drawing.Point(420, 290);
            this.closeButton.Name = "closeButton";
            this.closeButton.Size = new System.Drawing.Size(83, 28);
            this.closeButton.TabIndex = 1;
            this.closeButton.Text = "Close";
            this.closeButton.Click += new System.EventHandler(this.closeButton_Click);
            // 
            // detailTextBox
            // 
            this.detailTextBox.AlwaysInEditMode = true;
            this.detailTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.detailTextBox.DisplayStyle = Infragistics.Win.EmbeddableElementDisplayStyle.System;
            this.detailTextBox.Location = new System.Drawing.Point(13, 120);
            this.detailTextBox.Multiline = true;
            this.detailTextBox.Name = "detailTextBox";
            this.detailTextBox.ReadOnly = true;
            this.detailTextBox.Scrollbars = System.Windows.Forms.ScrollBars.Both;
            this.detailTextBox.Size = new System.Drawing.Size(489, 153);
            this.detailTextBox.TabIndex = 0;
            // 
            // ultraLabel1
            // 
            this.ultraLabel1.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ultraLabel1.Location = new System.Drawing.Point(11, 92);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(74, 22);
            this.ultraLabel1.TabIndex = 10;
            this.ultraLabel1.Text = "Details:";
            // 
            // ExceptionDisplayForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(515, 330);
            this.Controls.Add(this.ultraLabel1);
            this.Controls.Add(this.detailTextBox);
            this.Controls.Add(this.closeButton);
            this.Controls.Add(this.infoLabel);
            this.Controls.Add(this.ultraPictureBox1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(527, 0);
            this.Name = "ExceptionDisplayForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Unhandled Exception";
            ((System.ComponentModel.ISupportInitialize)(this.detailTextBox)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
