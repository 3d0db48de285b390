namespace GalraNo.Interfaces.QueueManager.UI.Processing
{
    partial class QueueMessageProcessForm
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(QueueMessageProcessForm));
            this.progressBar = new Infragistics.Win.UltraWinProgressBar.UltraProgressBar();
            this.messageLabel = new Infragistics.Win.Misc.UltraLabel();
            this.ultraPictureBox1 = new Infragistics.Win.UltraWinEditors.UltraPictureBox();
            this.SuspendLayout();
            //
            // progressBar
            //
            appearance1.BackColor = System.Drawing.Color.Gray;
            this.progressBar.FillAppearance = appearance1;
            this.progressBar.Location = new System.Drawing.Point(16, 118);
            this.progressBar.Margin = new System.Windows.Forms.Padding(4);
            this.progressBar.Name = "progressBar";
            this.progressBar.Size = new System.Drawing.Size(583, 28);
            this.progressBar.Style = Infragistics.Win.UltraWinProgressBar.ProgressBarStyle.Continuous;
            this.progressBar.TabIndex = 7;
            this.progressBar.Text = "[Formatted]";
            this.progressBar.Value = 50;
            //
            // messageLabel
            //
            this.messageLabel.Font = new System.Drawing.Font("Century Gothic", 9.75F);
            this.messageLabel.Location = new System.Drawing.Point(96, 36);
            this.messageLabel.Margin = new System.Windows.Forms.Padding(4);
            this.messageLabel.Name = "messageLabel";
            this.messageLabel.Size = new System.Drawing.Size(503, 41);
            this.messageLabel.TabIndex = 6;
            this.messageLabel.Text = "Reprocessing updated messages...";
            //
            // ultraPictureBox1
            //
            this.ultraPictureBox1.BorderShadowColor = System.Drawing.Color.Empty;
            this.ultraPictureBox1.Image = ((object)(resources.GetObject("ultraPictureBox1.Image")));
            this.ultraPictureBox1.Location = new System.Drawing.Point(16, 15);
            this.ultraPictureBox1.Margin = new System.Windows.Forms.Padding(4);
            this.ultraPictureBox1.Name = "ultraPictureBox1";
            this.ultraPictureBox1.Size = new System.Drawing.Size(72, 62);
            this.ultraPictureBox1.TabIndex = 5;
            //
            // QueueMessageProcessForm
            //
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(615, 199);
            this.Controls.Add(this.progressBar);
            this.Controls.Add(this.messageLabel);
            this.Controls.Add(this.ultraPictureBox1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "QueueMessageProcessForm";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Message Processing";
            this.Shown += new System.EventHandler(this.QueueMessageProcessForm_Shown);
            this.ResumeLayout(false);

        }

        #endregion

        private Infragistics.Win.UltraWinProgressBar.UltraProgressBar progressBar;
        private Infragistics.Win.Misc.UltraLabel messageLabel;
        private Infragistics.Win.UltraWinEditors.UltraPictureBox ultraPictureBox1;
    }
}
