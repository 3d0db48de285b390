namespace GalraNo.Erx
{
	partial class frmERxHistory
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
			this.cmdClose = new System.Windows.Forms.Button();
			this.lstSentTime = new System.Windows.Forms.ListBox();
			this.label1 = new System.Windows.Forms.Label();
			this.lblErrorLabel = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.label6 = new System.Windows.Forms.Label();
			this.panel1 = new System.Windows.Forms.Panel();
			this.lblSentBy = new System.Windows.Forms.Label();
			this.lblStatus = new System.Windows.Forms.Label();
			this.lblSentThrough = new System.Windows.Forms.Label();
			this.lblSentTo = new System.Windows.Forms.Label();
			this.lblError = new System.Windows.Forms.Label();
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// cmdClose
			// 
			this.cmdClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.cmdClose.Location = new System.Drawing.Point(397, 199);
			this.cmdClose.Name = "cmdClose";
			this.cmdClose.Size = new System.Drawing.Size(75, 23);
			this.cmdClose.TabIndex = 3;
			this.cmdClose.Text = "Close";
			this.cmdClose.UseVisualStyleBackColor = true;
			this.cmdClose.Click += new System.EventHandler(this.cmdClose_Click);
			// 
			// lstSentTime
			// 
			this.lstSentTime.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
			this.lstSentTime.FormattingEnabled = true;
			this.lstSentTime.Location = new System.Drawing.Point(12, 25);
			this.lstSentTime.Name = "lstSentTime";
			this.lstSentTime.Size = new System.Drawing.Size(160, 173);
			this.lstSentTime.TabIndex = 1;
			this.lstSentTime.SelectedIndexChanged += new System.EventHandler(this.lstSentTime_SelectedIndexChanged);
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(12, 9);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(55, 13);
			this.label1.TabIndex = 0;
			this.label1.Text = "Sent Time";
			// 
			// lblErrorLabel
			// 
			this.lblErrorLabel.AutoSize = true;
			this.lblErrorLabel.Location = new System.Drawing.Point(42, 122);
			this.lblErrorLabel.Name = "lblErrorLabel";
			this.lblErrorLabel.Size = new System.Drawing.Size(32, 13);
			this.lblErrorLabel.TabIndex = 8;
			this.lblErrorLabel.Text = "Error:";
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.Location = new System.Drawing.Point(30, 96);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(44, 13);
			this.label3.TabIndex = 6;
			this.label3.Text = "Sent to:";
			// 
			// label4
			// 
			this.label4.AutoSize = true;
			this.label4.Location = new System.Drawing.Point(3, 70);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(71, 13);
			this.label4.TabIndex = 4;
			this.label4.Text = "Sent through:";
			// 
			// label5
			// 
			this.label5.AutoSize = true;
			this.label5.Location = new System.Drawing.Point(34, 44);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(40, 13);
			this.label5.TabIndex = 2;
			this.label5.Text = "Status:";
			// 
			// label6
			// 
			this.label6.AutoSize = true;
			this.label6.Location = new System.Drawing.Point(27, 18);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(47, 13);
			this.label6.TabIndex = 0;
			this.label6.Text = "Sent By:";
			// 
			// panel1
			// 
			this.panel1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.panel1.Controls.Add(this.lblError);
			this.panel1.Controls.Add(this.lblSentTo);
			this.panel1.Controls.Add(this.lblSentThrough);
			this.panel1.Controls.Add(this.lblStatus);
			this.panel1.Controls.Add(this.lblSentBy);
			this.panel1.Controls.Add(this.label6);
			this.panel1.Controls.Add(this.lblErrorLabel);
			this.panel1.Controls.Add(this.label5);
			this.panel1.Controls.Add(this.label3);
			this.panel1.Controls.Add(this.label4);
			this.panel1.Location = new System.Drawing.Point(178, 25);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(294, 174);
			this.panel1.TabIndex = 2;
			// 
			// lblSentBy
			// 
			this.lblSentBy.AutoSize = true;
			this.lblSentBy.Location = new System.Drawing.Point(80, 18);
			this.lblSentBy.Name = "lblSentBy";
			this.lblSentBy.Size = new System.Drawing.Size(59, 13);
			this.lblSentBy.TabIndex = 1;
			this.lblSentBy.Text = "Some User";
			// 
			// lblStatus
			// 
			this.lblStatus.AutoSize = true;
			this.lblStatus.Location = new System.Drawing.Point(80, 44);
			this.lblStatus.Name = "lblStatus";
			this.lblStatus.Size = new System.Drawing.Size(29, 13);
			this.lblStatus.TabIndex = 3;
			this.lblStatus.Text = "Sent";
			// 
			// lblSentThrough
			// 
			this.lblSentThrough.AutoSize = true;
			this.lblSentThrough.Location = new System.Drawing.Point(80, 70);
			this.lblSentThrough.Name = "lblSentThrough";
			this.lblSentThrough.Size = new System.Drawing.Size(61, 13);
			this.lblSentThrough.TabIndex = 5;
			this.lblSentThrough.Text = "SureScripts";
			// 
			// lblSentTo
			// 
			this.lblSentTo.AutoSize = true;
			this.lblSentTo.Location = new System.Drawing.Point(80, 96);
			this.lblSentTo.Name = "lblSentTo";
			this.lblSentTo.Size = new System.Drawing.Size(84, 13);
			this.lblSentTo.TabIndex = 7;
			this.lblSentTo.Text = "Some Pharmacy";
			// 
			// lblError
			// 
			this.lblError.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.lblError.Location = new System.Drawing.Point(80, 122);
			this.lblError.Name = "lblError";
			this.lblError.Size = new System.Drawing.Size(211, 49);
			this.lblError.TabIndex = 9;
			this.lblError.Text = "None";
			// 
			// frmERxHistory
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(484, 234);
			this.Controls.Add(this.panel1);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.lstSentTime);
			this.Controls.Add(this.cmdClose);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "frmERxHistory";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "ERx Dispense History";
			this.Load += new System.EventHandler(this.frmERxHistory_Load);
			this.panel1.ResumeLayout(false);
			this.panel1.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#endregion

		private System.Windows.Forms.Button cmdClose;
		private System.Windows.Forms.ListBox lstSentTime;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label lblErrorLabel;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Panel panel1;
		private System.Windows.Forms.Label lblError;
		private System.Windows.Forms.Label lblSentTo;
		private System.Windows.Forms.Label lblSentThrough;
		private System.Windows.Forms.Label lblStatus;
		private System.Windows.Forms.Label lblSentBy;

		private string msMedicationID;

		
	}
}
