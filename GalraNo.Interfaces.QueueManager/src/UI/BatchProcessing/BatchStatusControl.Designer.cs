namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing
{
	partial class BatchStatusControl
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

		private void InitializeComponent()
		{
			this.batchSizeLabel = new Infragistics.Win.Misc.UltraLabel();
			this.batchSizeValueLabel = new Infragistics.Win.Misc.UltraLabel();
			this.successValueLabel = new Infragistics.Win.Misc.UltraLabel();
			this.successesLabel = new Infragistics.Win.Misc.UltraLabel();
			this.progressBar = new Infragistics.Win.UltraWinProgressBar.UltraProgressBar();
			this.pendingValueLabel = new Infragistics.Win.Misc.UltraLabel();
			this.pendingLabel = new Infragistics.Win.Misc.UltraLabel();
			this.failuresValueLabel = new Infragistics.Win.Misc.UltraLabel();
			this.failuresLabel = new Infragistics.Win.Misc.UltraLabel();
			this.SuspendLayout();
			// 
			// batchSizeLabel
			// 
			this.batchSizeLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.batchSizeLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.batchSizeLabel.Location = new System.Drawing.Point(6, 32);
			this.batchSizeLabel.Name = "batchSizeLabel";
			this.batchSizeLabel.Size = new System.Drawing.Size(67, 23);
			this.batchSizeLabel.TabIndex = 0;
			this.batchSizeLabel.Text = "Batch Size:";
			// 
			// batchSizeValueLabel
			// 
			this.batchSizeValueLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.batchSizeValueLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.batchSizeValueLabel.Location = new System.Drawing.Point(79, 32);
			this.batchSizeValueLabel.Name = "batchSizeValueLabel";
			this.batchSizeValueLabel.Size = new System.Drawing.Size(100, 23);
			this.batchSizeValueLabel.TabIndex = 1;
			this.batchSizeValueLabel.Text = "0";
			// 
			// successValueLabel
			// 
			this.successValueLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.successValueLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.successValueLabel.Location = new System.Drawing.Point(79, 61);
			this.successValueLabel.Name = "successValueLabel";
			this.successValueLabel.Size = new System.Drawing.Size(100, 23);
			this.successValueLabel.TabIndex = 3;
			this.successValueLabel.Text = "0";
			// 
			// successesLabel
			// 
			this.successesLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.successesLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.successesLabel.Location = new System.Drawing.Point(6, 61);
			this.successesLabel.Name = "successesLabel";
			this.successesLabel.Size = new System.Drawing.Size(67, 23);
			this.successesLabel.TabIndex = 2;
			this.successesLabel.Text = "Successes:";
			// 
			// progressBar
			// 
			this.progressBar.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
			| System.Windows.Forms.AnchorStyles.Right)));
			this.progressBar.Location = new System.Drawing.Point(6, 176);
			this.progressBar.Name = "progressBar";
			this.progressBar.Size = new System.Drawing.Size(286, 23);
			this.progressBar.TabIndex = 4;
			this.progressBar.Text = "[Formatted]";
			// 
			// pendingValueLabel
			// 
			this.pendingValueLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.pendingValueLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.pendingValueLabel.Location = new System.Drawing.Point(79, 90);
			this.pendingValueLabel.Name = "pendingValueLabel";
			this.pendingValueLabel.Size = new System.Drawing.Size(100, 23);
			this.pendingValueLabel.TabIndex = 6;
			this.pendingValueLabel.Text = "0";
			// 
			// pendingLabel
			// 
			this.pendingLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.pendingLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.pendingLabel.Location = new System.Drawing.Point(6, 90);
			this.pendingLabel.Name = "pendingLabel";
			this.pendingLabel.Size = new System.Drawing.Size(67, 23);
			this.pendingLabel.TabIndex = 5;
			this.pendingLabel.Text = "Pending:";
			// 
			// failuresValueLabel
			// 
			this.failuresValueLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.failuresValueLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.failuresValueLabel.Location = new System.Drawing.Point(79, 119);
			this.failuresValueLabel.Name = "failuresValueLabel";
			this.failuresValueLabel.Size = new System.Drawing.Size(100, 23);
			this.failuresValueLabel.TabIndex = 8;
			this.failuresValueLabel.Text = "0";
			// 
			// failuresLabel
			// 
			this.failuresLabel.Anchor = System.Windows.Forms.AnchorStyles.Left;
			this.failuresLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.failuresLabel.Location = new System.Drawing.Point(6, 119);
			this.failuresLabel.Name = "failuresLabel";
			this.failuresLabel.Size = new System.Drawing.Size(67, 23);
			this.failuresLabel.TabIndex = 7;
			this.failuresLabel.Text = "Failures:";
			// 
			// BatchStatusControl
			// 
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
			this.Controls.Add(this.failuresValueLabel);
			this.Controls.Add(this.failuresLabel);
			this.Controls.Add(this.pendingValueLabel);
			this.Controls.Add(this.pendingLabel);
			this.Controls.Add(this.progressBar);
			this.Controls.Add(this.successValueLabel);
			this.Controls.Add(this.successesLabel);
			this.Controls.Add(this.batchSizeValueLabel);
			this.Controls.Add(this.batchSizeLabel);
			this.MinimumSize = new System.Drawing.Size(214, 155);
			this.Name = "BatchStatusControl";
			this.Size = new System.Drawing.Size(295, 213);
			this.ResumeLayout(false);
		}

		#endregion

		private Infragistics.Win.Misc.UltraLabel batchSizeLabel;
		private Infragistics.Win.Misc.UltraLabel batchSizeValueLabel;
		private Infragistics.Win.Misc.UltraLabel successValueLabel;
		private Infragistics.Win.Misc.UltraLabel successesLabel;
		private Infragistics.Win.UltraWinProgressBar.UltraProgressBar progressBar;
		private Infragistics.Win.Misc.UltraLabel pendingValueLabel;
		private Infragistics.Win.Misc.UltraLabel pendingLabel;
		private Infragistics.Win.Misc.UltraLabel failuresValueLabel;
		private Infragistics.Win.Misc.UltraLabel failuresLabel;
	}
}
