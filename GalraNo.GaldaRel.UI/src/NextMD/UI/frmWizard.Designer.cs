namespace GalraNo.NextMD.UI {
    partial class frmWizard {
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		private void InitializeComponent() {
			this.btnPrevious = new System.Windows.Forms.Button();
			this.btnOk = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.lblVersion = new System.Windows.Forms.Label();
			this.selectDSNEntries2 = new GalraNo.NextMD.UI.SelectDSNEntries();
			this.ocxPluginSettings1 = new GalraNo.NextMD.UI.ocxPluginSettings();
			this.ocxApplyingConfiguration1 = new GalraNo.NextMD.UI.ocxApplyingConfiguration();
			this.ocxDeploymentDirectory1 = new GalraNo.NextMD.UI.ocxDeploymentDirectory();
			this.ocxPassword1 = new GalraNo.NextMD.UI.ocxPassword();
			this.SuspendLayout();
			// 
			// btnPrevious
			// 
			this.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnPrevious.Location = new System.Drawing.Point(394, 344);
			this.btnPrevious.Name = "btnPrevious";
			this.btnPrevious.Size = new System.Drawing.Size(80, 16);
			this.btnPrevious.TabIndex = 3;
			this.btnPrevious.Text = "btnPrevious";
			this.btnPrevious.Click += new System.EventHandler(this.btnPrevious_Click);
			// 
			// btnOk
			// 
			this.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnOk.Location = new System.Drawing.Point(482, 344);
			this.btnOk.Name = "btnOk";
			this.btnOk.Size = new System.Drawing.Size(80, 16);
			this.btnOk.TabIndex = 0;
			this.btnOk.Text = "Button2";
			this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnCancel.Location = new System.Drawing.Point(570, 344);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(100, 24);
			this.btnCancel.TabIndex = 1;
			this.btnCancel.Text = "Button1";
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// lblVersion
			// 
			this.lblVersion.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.lblVersion.Enabled = false;
			this.lblVersion.Location = new System.Drawing.Point(6, 338);
			this.lblVersion.Name = "lblVersion";
			this.lblVersion.Size = new System.Drawing.Size(360, 28);
			this.lblVersion.TabIndex = 26;
			this.lblVersion.Text = "label1";
			this.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// selectDSNEntries2
			// 
			this.selectDSNEntries2.Location = new System.Drawing.Point(8, 10);
			this.selectDSNEntries2.Name = "selectDSNEntries2";
			this.selectDSNEntries2.Size = new System.Drawing.Size(362, 260);
			this.selectDSNEntries2.TabIndex = 27;
			// 
			// ocxPluginSettings1
			// 
			this.ocxPluginSettings1.Location = new System.Drawing.Point(340, 40);
			this.ocxPluginSettings1.Name = "ocxPluginSettings1";
			this.ocxPluginSettings1.Padding = new System.Windows.Forms.Padding(3);
			this.ocxPluginSettings1.Size = new System.Drawing.Size(236, 194);
			this.ocxPluginSettings1.TabIndex = 28;
			// 
			// ocxApplyingConfiguration1
			// 
			this.ocxApplyingConfiguration1.Location = new System.Drawing.Point(398, 200);
			this.ocxApplyingConfiguration1.Name = "ocxApplyingConfiguration1";
			this.ocxApplyingConfiguration1.Size = new System.Drawing.Size(184, 92);
			this.ocxApplyingConfiguration1.TabIndex = 29;
			// 
			// ocxDeploymentDirectory1
			// 
			this.ocxDeploymentDirectory1.Location = new System.Drawing.Point(522, 238);
			this.ocxDeploymentDirectory1.Name = "ocxDeploymentDirectory1";
			this.ocxDeploymentDirectory1.Size = new System.Drawing.Size(138, 92);
			this.ocxDeploymentDirectory1.TabIndex = 30;
			// 
			// ocxPassword1
			// 
			this.ocxPassword1.Location = new System.Drawing.Point(246, 78);
			this.ocxPassword1.Name = "ocxPassword1";
			this.ocxPassword1.Size = new System.Drawing.Size(486, 252);
			this.ocxPassword1.TabIndex = 31;
			// 
			// frmWizard
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(634, 370);
			this.Controls.Add(this.ocxPassword1);
			this.Controls.Add(this.ocxDeploymentDirectory1);
			this.Controls.Add(this.ocxApplyingConfiguration1);
			this.Controls.Add(this.ocxPluginSettings1);
			this.Controls.Add(this.selectDSNEntries2);
			this.Controls.Add(this.btnPrevious);
			this.Controls.Add(this.btnOk);
			this.Controls.Add(this.btnCancel);
			this.Controls.Add(this.lblVersion);
			this.Name = "frmWizard";
			this.Text = "frmWizard";
			this.Resize += new System.EventHandler(this.frmWizard_Resize);
			this.Load += new System.EventHandler(this.frmWizard_Load);
			this.ResumeLayout(false);
		}

		internal System.Windows.Forms.Button btnPrevious;
		internal System.Windows.Forms.Button btnOk;
		internal System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Label lblVersion;
		private GalraNo.NextMD.UI.SelectDSNEntries selectDSNEntries2;
		private GalraNo.NextMD.UI.ocxPluginSettings ocxPluginSettings1;
		private GalraNo.NextMD.UI.ocxApplyingConfiguration ocxApplyingConfiguration1;
		private GalraNo.NextMD.UI.ocxDeploymentDirectory ocxDeploymentDirectory1;
		private GalraNo.NextMD.UI.ocxPassword ocxPassword1;
	}
}
