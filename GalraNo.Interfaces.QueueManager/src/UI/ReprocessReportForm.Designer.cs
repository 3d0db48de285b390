namespace GalraNo.Interfaces.QueueManager.UI
{
    partial class ReprocessReportForm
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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ReprocessReportForm));
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            this.holdTitleLabel = new Infragistics.Win.Misc.UltraLabel();
            this.holdLabel = new Infragistics.Win.Misc.UltraLabel();
            this.successTitleLabel = new Infragistics.Win.Misc.UltraLabel();
            this.successLabel = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel2 = new Infragistics.Win.Misc.UltraLabel();
            this.okButton = new Infragistics.Win.Misc.UltraButton();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.titleLabel = new Infragistics.Win.Misc.UltraLabel();
            this.ultraPictureBox1 = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
            this.ultraLabel3 = new Infragistics.Win.Misc.UltraLabel();
            this.skipLabel = new Infragistics.Win.Misc.UltraLabel();
            this.skipTitleLabel = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel5 = new Infragistics.Win.Misc.UltraLabel();
            this.deleteLabel = new Infragistics.Win.Misc.UltraLabel();
            this.deleteTitleLabel = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel6 = new Infragistics.Win.Misc.UltraLabel();
            this.SuspendLayout();
            //
            // holdTitleLabel
            //
            this.holdTitleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.2F);
            this.holdTitleLabel.Location = new System.Drawing.Point(140, 181);
            this.holdTitleLabel.Margin = new System.Windows.Forms.Padding(4);
            this.holdTitleLabel.Name = "holdTitleLabel";
            this.holdTitleLabel.Size = new System.Drawing.Size(133, 21);
            this.holdTitleLabel.TabIndex = 32;
            this.holdTitleLabel.Text = "Holds";
            //
            // holdLabel
            //
            appearance1.TextHAlignAsString = "Right";
            this.holdLabel.Appearance = appearance1;
            this.holdLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.2F);
            this.holdLabel.Location = new System.Drawing.Point(97, 181);
            this.holdLabel.Margin = new System.Windows.Forms.Padding(4);
            this.holdLabel.Name = "holdLabel";
            this.holdLabel.Size = new System.Drawing.Size(35, 18);
            this.holdLabel.TabIndex = 31;
            this.holdLabel.Text = "0";
            //
            // successTitleLabel
            //
            this.successTitleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.2F);
            this.successTitleLabel.Location = new System.Drawing.Point(140, 118);
            this.successTitleLabel.Margin = new System.Windows.Forms.Padding(4);
            this.successTitleLabel.Name = "successTitleLabel";
            this.successTitleLabel.Size = new System.Drawing.Size(133, 21);
            this.successTitleLabel.TabIndex = 28;
            this.successTitleLabel.Text = "Successes";
            //
            // successLabel
            //
            appearance2.TextHAlignAsString = "Right";
            this.successLabel.Appearance = appearance2;
            this.successLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.2F);
            this.successLabel.Location = new System.Drawing.Point(97, 118);
            this.successLabel.Margin = new System.Windows.Forms.Padding(4);
            this.successLabel.Name = "successLabel";
            this.successLabel.Size = new System.Drawing.Size(35, 18);
            this.successLabel.TabIndex = 27;
            this.successLabel.Text = "0";
            //
            // ultraLabel2
            //
            this.ultraLabel2.Font = new System.Drawing.Font("Century Gothic", 8.25F);
            this.ultraLabel2.Location = new System.Drawing.Point(96, 69);
            this.ultraLabel2.Margin = new System.Windows.Forms.Padding(4);
            this.ultraLabel2.Name = "ultraLabel2";
            this.ultraLabel2.Size = new System.Drawing.Size(477, 40);
            this.ultraLabel2.TabIndex = 22;
            this.ultraLabel2.Text = "Queued message processing has completed with the following results:";
            //
            // okButton
            //
            this.okButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.okButton.ButtonStyle = Infragistics.Win.UIElementButtonStyle.VisualStudio2005Button;
            this.okButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.okButton.Location = new System.Drawing.Point(261, 383);
            this.okButton.Margin = new System.Windows.Forms.Padding(4);
            this.okButton.Name = "okButton";
            this.okButton.Size = new System.Drawing.Size(100, 28);
            this.okButton.TabIndex = 0;
            this.okButton.Text = "Close";
            //
            // ultraLabel1
            //
            this.ultraLabel1.Font = new System.Drawing.Font("Century Gothic", 7.8F);
            this.ultraLabel1.Location = new System.Drawing.Point(140, 202);
            this.ultraLabel1.Margin = new System.Windows.Forms.Padding(4);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(470, 34);
            this.ultraLabel1.TabIndex = 21;
            this.ultraLabel1.Text = "Messages sent back to the Rosetta Holding Tank will appear selected when this window is closed.";
            //
            // titleLabel
            //
            this.titleLabel.Font = new System.Drawing.Font("Century Gothic", 14.25F);
            this.titleLabel.Location = new System.Drawing.Point(13, 13);
            this.titleLabel.Margin = new System.Windows.Forms.Padding(4);
            this.titleLabel.Name = "titleLabel";
            this.titleLabel.Size = new System.Drawing.Size(561, 41);
            this.titleLabel.TabIndex = 20;
            this.titleLabel.Text = "Message Processing Complete";
            //
            // ultraPictureBox1
            //
            this.ultraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty;
            this.ultraPictureBox1.Image = ((object)(resources.GetObject("ultraPictureBox1.Image")));
            this.ultraPictureBox1.Location = new System.Drawing.Point(13, 53);
            this.ultraPictureBox1.Margin = new System.Windows.Forms.Padding(4);
            this.ultraPictureBox1.Name = "ultraPictureBox1";
            this.ultraPictureBox1.Size = new System.Drawing.Size(72, 62);
            this.ultraPictureBox1.TabIndex = 18;
            //
            // ultraLabel3
            //
            this.ultraLabel3.Font = new System.Drawing.Font("Century Gothic", 7.8F);
            this.ultraLabel3.Location = new System.Drawing.Point(140, 139);
            this.ultraLabel3.Margin = new System.Windows.Forms.Padding(4);
            this.ultraLabel3.Name = "ultraLabel3";
            this.ultraLabel3.Size = new System.Drawing.Size(470, 34);
            this.ultraLabel3.TabIndex = 33;
            this.ultraLabel3.Text = "Messages successfully processed will no longer appear in the Rosetta Holding Tank.";
            //
            // skipLabel
            //
            appearance3.TextHAlignAsString = "Right";
            this.skipLabel.Appearance = appearance3;
            this.skipLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.2F);
            this.skipLabel.Location = new System.Drawing.Point(97, 244);
            this.skipLabel.Margin = new System.Windows.Forms.Padding(4);
            this.skipLabel.Name = "skipLabel";
            this.skipLabel.Size = new System.Drawing.Size(35, 20);
            this.skipLabel.TabIndex = 36;
            this.skipLabel.Text = "0";
            //
            // skipTitleLabel
            //
            this.skipTitleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.2F);
            this.skipTitleLabel.Location = new System.Drawing.Point(140, 244);
            this.skipTitleLabel.Margin = new System.Windows.Forms.Padding(4);
            this.skipTitleLabel.Name = "skipTitleLabel";
            this.skipTitleLabel.Size = new System.Drawing.Size(133, 21);
            this.skipTitleLabel.TabIndex = 35;
            this.skipTitleLabel.Text = "Skipped";
            //
            // ultraLabel5
            //
            this.ultraLabel5.Font = new System.Drawing.Font("Century Gothic", 7.8F);
            this.ultraLabel5.Location = new System.Drawing.Point(140, 266);
            this.ultraLabel5.Margin = new System.Windows.Forms.Padding(4);
            this.ultraLabel5.Name = "ultraLabel5";
            this.ultraLabel5.Size = new System.Drawing.Size(470, 35);
            this.ultraLabel5.TabIndex = 37;
            this.ultraLabel5.Text = "Messages which were skipped were previously removed from the Rosetta Holding Tank by another user and could not be reprocessed.";
            //
            // deleteLabel
            //
            appearance4.TextHAlignAsString = "Right";
            this.deleteLabel.Appearance = appearance4;
            this.deleteLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.2F);
            this.deleteLabel.Location = new System.Drawing.Point(97, 309);
            this.deleteLabel.Margin = new System.Windows.Forms.Padding(4);
            this.deleteLabel.Name = "deleteLabel";
            this.deleteLabel.Size = new System.Drawing.Size(35, 20);
            this.deleteLabel.TabIndex = 39;
            this.deleteLabel.Text = "0";
            //
            // deleteTitleLabel
            //
            this.deleteTitleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 10.2F);
            this.deleteTitleLabel.Location = new System.Drawing.Point(140, 309);
            this.deleteTitleLabel.Margin = new System.Windows.Forms.Padding(4);
            this.deleteTitleLabel.Name = "deleteTitleLabel";
            this.deleteTitleLabel.Size = new System.Drawing.Size(133, 21);
            this.deleteTitleLabel.TabIndex = 38;
            this.deleteTitleLabel.Text = "Deleted";
            //
            // ultraLabel6
            //
            this.ultraLabel6.Font = new System.Drawing.Font("Century Gothic", 7.8F);
            this.ultraLabel6.Location = new System.Drawing.Point(140, 331);
            this.ultraLabel6.Margin = new System.Windows.Forms.Padding(4);
            this.ultraLabel6.Name = "ultraLabel6";
            this.ultraLabel6.Size = new System.Drawing.Size(470, 21);
            this.ultraLabel6.TabIndex = 40;
            this.ultraLabel6.Text = "Deleted messages will no longer appear in the Rosetta Holding Tank.";
            //
            // ReprocessReportForm
            //
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(623, 424);
            this.Controls.Add(this.ultraLabel6);
            this.Controls.Add(this.deleteLabel);
            this.Controls.Add(this.deleteTitleLabel);
            this.Controls.Add(this.ultraLabel5);
            this.Controls.Add(this.skipLabel);
            this.Controls.Add(this.skipTitleLabel);
            this.Controls.Add(this.ultraLabel3);
            this.Controls.Add(this.holdTitleLabel);
            this.Controls.Add(this.holdLabel);
            this.Controls.Add(this.successTitleLabel);
            this.Controls.Add(this.successLabel);
            this.Controls.Add(this.ultraLabel2);
            this.Controls.Add(this.okButton);
            this.Controls.Add(this.ultraLabel1);
            this.Controls.Add(this.titleLabel);
            this.Controls.Add(this.ultraPictureBox1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ReprocessReportForm";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Queued Message Reprocess Complete";
            this.ResumeLayout(false);

        }

        #endregion

        private Infragistics.Win.Misc.UltraLabel holdTitleLabel;
        private Infragistics.Win.Misc.UltraLabel holdLabel;
        private Infragistics.Win.Misc.UltraLabel successTitleLabel;
        private Infragistics.Win.Misc.UltraLabel successLabel;
        private Infragistics.Win.Misc.UltraLabel ultraLabel2;
        private Infragistics.Win.Misc.UltraButton okButton;
        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        private Infragistics.Win.Misc.UltraLabel titleLabel;
        private Infragistics.Win.UltraWinEditors.UltraPictureBox ultraPictureBox1;
        private Infragistics.Win.Misc.UltraLabel ultraLabel3;
        private Infragistics.Win.Misc.UltraLabel skipLabel;
        private Infragistics.Win.Misc.UltraLabel skipTitleLabel;
        private Infragistics.Win.Misc.UltraLabel ultraLabel5;
        private Infragistics.Win.Misc.UltraLabel deleteLabel;
        private Infragistics.Win.Misc.UltraLabel deleteTitleLabel;
        private Infragistics.Win.Misc.UltraLabel ultraLabel6;
    }
}
