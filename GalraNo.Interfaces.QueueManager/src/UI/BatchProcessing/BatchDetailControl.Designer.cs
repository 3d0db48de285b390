using Infragistics.Win;
namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing
{
    partial class BatchDetailControl
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.failuresValueLabel = new Infragistics.Win.Misc.UltraLabel();
            this.failuresLabel = new Infragistics.Win.Misc.UltraLabel();
            this.pendingValueLabel = new Infragistics.Win.Misc.UltraLabel();
            this.pendingLabel = new Infragistics.Win.Misc.UltraLabel();
            this.progressBar = new Infragistics.Win.UltraWinProgressBar.UltraProgressBar();
            this.successValueLabel = new Infragistics.Win.Misc.UltraLabel();
            this.successesLabel = new Infragistics.Win.Misc.UltraLabel();
            this.batchSizeValueLabel = new Infragistics.Win.Misc.UltraLabel();
            this.batchSizeLabel = new Infragistics.Win.Misc.UltraLabel();
            this.batchNameLabel = new Infragistics.Win.Misc.UltraLabel();
            this.SuspendLayout();
            // 
            // ultraLabel1
            // 
            this.ultraLabel1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right));
            this.ultraLabel1.Font = new System.Drawing.Font("Century Gothic", 13.8F);
            this.ultraLabel1.Location = new System.Drawing.Point(1, 6);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(912, 33);
            this.ultraLabel1.TabIndex = 1;
            this.ultraLabel1.Text = "Batch Detail";
            // 
            // failuresValueLabel
            // 
            this.failuresValueLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.failuresValueLabel.Font = new System.Drawing.Font("Century Gothic", 10.2F);
            this.failuresValueLabel.Location = new System.Drawing.Point(140, 208);
            this.failuresValueLabel.Name = "failuresValueLabel";
            this.failuresValueLabel.Size = new System.Drawing.Size(100, 23);
            this.failuresValueLabel.TabIndex = 17;
            this.failuresValueLabel.Text = "0";
            // 
            // failuresLabel
            // 
            this.failuresLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.failuresLabel.Font = new System.Drawing.Font("Century Gothic", 10.2F);
            this.failuresLabel.Location = new System.Drawing.Point(22, 208);
            this.failuresLabel.Name = "failuresLabel";
            this.failuresLabel.Size = new System.Drawing.Size(112, 23);
            this.failuresLabel.TabIndex = 16;
            this.failuresLabel.Text = "Failures:";
            // 
            // pendingValueLabel
            // 
            this.pendingValueLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.pendingValueLabel.Font = new System.Drawing.Font("Century Gothic", 10.2F);
            this.pendingValueLabel.Location = new System.Drawing.Point(140, 179);
            this.pendingValueLabel.Name = "pendingValueLabel";
            this.pendingValueLabel.Size = new System.Drawing.Size(100, 23);
            this.pendingValueLabel.TabIndex = 15;
            this.pendingValueLabel.Text = "0";
            // 
            // pendingLabel
            // 
            this.pendingLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.pendingLabel.Font = new System.Drawing.Font("Century Gothic", 10.2F);
            this.pendingLabel.Location = new System.Drawing.Point(22, 179);
            this.pendingLabel.Name = "pendingLabel";
            this.pendingLabel.Size = new System.Drawing.Size(112, 23);
            this.pendingLabel.TabIndex = 14;
            this.pendingLabel.Text = "Pending:";
            // 
            // progressBar
            // 
            this.progressBar.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.progressBar.Location = new System.Drawing.Point(3, 265);
            this.progressBar.Name = "progressBar";
            this.progressBar.Size = new System.Drawing.Size(910, 23);
            this.progressBar.TabIndex = 13;
            this.progressBar.Text = "[Formatted]";
            // 
            // successValueLabel
            // 
            this.successValueLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.successValueLabel.Font = new System.Drawing.Font("Century Gothic", 10.2F);
            this.successValueLabel.Location = new System.Drawing.Point(140, 150);
            this.successValueLabel.Name = "successValueLabel";
            this.successValueLabel.Size = new System.Drawing.Size(100, 23);
            this.successValueLabel.TabIndex = 12;
            this.successValueLabel.Text = "0";
            // 
            // successesLabel
            // 
            this.successesLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.successesLabel.Font = new System.Drawing.Font("Century Gothic", 10.2F);
            this.successesLabel.Location = new System.Drawing.Point(22, 150);
            this.successesLabel.Name = "successesLabel";
            this.successesLabel.Size = new System.Drawing.Size(112, 23);
            this.successesLabel.TabIndex = 11;
            this.successesLabel.Text = "Successes:";
            // 
            // batchSizeValueLabel
            // 
            this.batchSizeValueLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.batchSizeValueLabel.Font = new System.Drawing.Font("Century Gothic", 10.2F);
            this.batchSizeValueLabel.Location = new System.Drawing.Point(140, 104);
            this.batchSizeValueLabel.Name = "batchSizeValueLabel";
            this.batchSizeValueLabel.Size = new System.Drawing.Size(100, 23);
            this.batchSizeValueLabel.TabIndex = 10;
            this.batchSizeValueLabel.Text = "0";
            // 
            // batchSizeLabel
            // 
            this.batchSizeLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
            this.batchSizeLabel.Font = new System.Drawing.Font("Century Gothic", 10.2F);
            this.batchSizeLabel.Location = new System.Drawing.Point(22, 104);
            this.batchSizeLabel.Name = "batchSizeLabel";
            this.batchSizeLabel.Size = new System.Drawing.Size(112, 23);
            this.batchSizeLabel.TabIndex = 9;
            this.batchSizeLabel.Text = "Batch Size:";
            // 
            // batchNameLabel
            // 
            this.batchNameLabel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right));
            appearance2.TextVAlignAsString = "Middle";
            this.batchNameLabel.Appearance = appearance2;
            this.batchNameLabel.Font = new System.Drawing.Font("Century Gothic", 10.2F);
            this.batchNameLabel.Location = new System.Drawing.Point(3, 53);
            this.batchNameLabel.Name = "batchNameLabel";
            this.batchNameLabel.Size = new System.Drawing.Size(899, 30);
            this.batchNameLabel.TabIndex = 18;
            this.batchNameLabel.Text = "Batch Name";
            // 
            // BatchDetailControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.BackColor = System.Drawing.Color.Gainsboro;
            this.Controls.Add(this.batchNameLabel);
            this.Controls.Add(this.failuresValueLabel);
            this.Controls.Add(this.failuresLabel);
            this.Controls.Add(this.pendingValueLabel);
            this.Controls.Add(this.pendingLabel);
            this.Controls.Add(this.progressBar);
            this.Controls.Add(this.successValueLabel);
            this.Controls.Add(this.successesLabel);
            this.Controls.Add(this.batchSizeValueLabel);
            this.Controls.Add(this.batchSizeLabel);
            this.Controls.Add(this.ultraLabel1);
            this.MinimumSize = new System.Drawing.Size(300, 295);
            this.Name = "BatchDetailControl";
            this.Size = new System.Drawing.Size(916, 314);
            this.Load += new System.EventHandler(this.BatchDetailControl_Load);
            this.ResumeLayout(false);

        }

        #endregion

        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        private Infragistics.Win.Misc.UltraLabel failuresValueLabel;
        private Infragistics.Win.Misc.UltraLabel failuresLabel;
        private Infragistics.Win.Misc.UltraLabel pendingValueLabel;
        private Infragistics.Win.Misc.UltraLabel pendingLabel;
        private Infragistics.Win.UltraWinProgressBar.UltraProgressBar progressBar;
        private Infragistics.Win.Misc.UltraLabel successValueLabel;
        private Infragistics.Win.Misc.UltraLabel successesLabel;
        private Infragistics.Win.Misc.UltraLabel batchSizeValueLabel;
        private Infragistics.Win.Misc.UltraLabel batchSizeLabel;
        private Infragistics.Win.Misc.UltraLabel batchNameLabel;
    }
}
