namespace GalraNo.Erx.SureScripts.ClientConfirmation
{
    partial class frmMain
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
            this.label1 = new System.Windows.Forms.Label();
            this.txtExportURL = new System.Windows.Forms.TextBox();
            this.cmdGetConfirmation = new System.Windows.Forms.Button();
            this.gbStep2 = new System.Windows.Forms.GroupBox();
            this.cmdSiteID = new System.Windows.Forms.Button();
            this.label5 = new System.Windows.Forms.Label();
            this.txtKey = new System.Windows.Forms.TextBox();
            this.txtSiteID = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.gbStep3 = new System.Windows.Forms.GroupBox();
            this.cmdCommit = new System.Windows.Forms.Button();
            this.txtSiteName = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.txtServerName = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.gbStatus = new System.Windows.Forms.GroupBox();
            this.txtStatus = new System.Windows.Forms.TextBox();
            this.gbStep1 = new System.Windows.Forms.GroupBox();
            this.cmdAddDSN = new System.Windows.Forms.Button();
            this.DSN = new System.Windows.Forms.Label();
            this.cboDSN = new System.Windows.Forms.ComboBox();
            this.gbStep2.SuspendLayout();
            this.gbStep3.SuspendLayout();
            this.gbStatus.SuspendLayout();
            this.gbStep1.SuspendLayout();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 16);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(62, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Export URL";
            // 
            // txtExportURL
            // 
            this.txtExportURL.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)); 
            this.txtExportURL.Location = new System.Drawing.Point(6, 32);
            this.txtExportURL.MaxLength = 255;
            this.txtExportURL.Name = "txtExportURL";
            this.txtExportURL.Size = new System.Drawing.Size(222, 20);
            this.txtExportURL.TabIndex = 1;
            this.txtExportURL.Text = "https://service.example/ClientConfirmation.asmx";
            // 
            // cmdGetConfirmation
            // 
            this.cmdGetConfirmation.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cmdGetConfirmation.Location = new System.Drawing.Point(90, 137);
            this.cmdGetConfirmation.Name = "cmdGetConfirmation";
            this.cmdGetConfirmation.Size = new System.Drawing.Size(122, 23);
            this.cmdGetConfirmation.TabIndex = 7;
            this.cmdGetConfirmation.Text = "Get Confirmation";
            this.cmdGetConfirmation.UseVisualStyleBackColor = true;
            this.cmdGetConfirmation.Click += new System.EventHandler(this.cmdGetConfirmation_Click);
            // 
            // gbStep2
            // 
            this.gbStep2.Controls.Add(this.cmdSiteID);
            this.gbStep2.Controls.Add(this.label5);
            this.gbStep2.Controls.Add(this.txtKey);
            this.gbStep2.Controls.Add(this.label1);
            this.gbStep2.Controls.Add(this.cmdGetConfirmation);
            this.gbStep2.Controls.Add(this.txtExportURL);
            this.gbStep2.Controls.Add(this.txtSiteID);
            this.gbStep2.Controls.Add(this.label2);
            this.gbStep2.Location = new System.Drawing.Point(12, 83);
            this.gbStep2.Name = "gbStep2";
            this.gbStep2.Size = new System.Drawing.Size(234, 166);
            this.gbStep2.TabIndex = 1;
            this.gbStep2.TabStop = false;
            this.gbStep2.Text = "Step 2 - Confirmation";
            // 
            // cmdSiteID
            // 
            this.cmdSiteID.Location = new System.Drawing.Point(9, 136);
            this.cmdSiteID.Name = "cmdSiteID";
            this.cmdSiteID.Size = new System.Drawing.Size(75, 23);
            this.cmdSiteID.TabIndex = 6;
            this.cmdSiteID.Text = "New Site ID";
            this.cmdSiteID.UseVisualStyleBackColor = true;
            this.cmdSiteID.Click += new System.EventHandler(this.cmdSiteID_Click);
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(6, 94);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(25, 13);
            this.label5.TabIndex = 4;
            this.label5.Text = "Key";
            // 
            // txtKey
            // 
            this.txtKey.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)); 
            this.txtKey.Location = new System.Drawing.Point(6, 110);
            this.txtKey.MaxLength = 20;
            this.txtKey.Name = "txtKey";
            this.txtKey.PasswordChar = '*';
            this.txtKey.Size = new System.Drawing.Size(222, 20);
            this.txtKey.TabIndex = 5;
            // 
            // txtSiteID
            // 
            this.txtSiteID.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)); 
            this.txtSiteID.Location = new System.Drawing.Point(6, 71);
            this.txtSiteID.MaxLength = 36;
            this.txtSiteID.Name = "txtSiteID";
            this.txtSiteID.Size = new System.Drawing.Size(222, 20);
            this.txtSiteID.TabIndex = 3;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(6, 55);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(39, 13);
            this.label2.TabIndex = 2;
            this.label2.Text = "Site ID";
            // 
            // gbStep3
            // 
            this.gbStep3.Controls.Add(this.cmdCommit);
            this.gbStep3.Controls.Add(this.txtSiteName);
            this.gbStep3.Controls.Add(this.label4);
            this.gbStep3.Controls.Add(this.txtServerName);
            this.gbStep3.Controls.Add(this.label3);
            this.gbStep3.Enabled = false;
            this.gbStep3.Location = new System.Drawing.Point(252, 83);
            this.gbStep3.Name = "gbStep3";
            this.gbStep3.Size = new System.Drawing.Size(234, 166);
            this.gbStep3.TabIndex = 2;
            this.gbStep3.TabStop = false;
            this.gbStep3.Text = "Step 3 - Verify Details";
            // 
            // cmdCommit
            // 
            this.cmdCommit.Location = new System.Drawing.Point(9, 97);
            this.cmdCommit.Name = "cmdCommit";
            this.cmdCommit.Size = new System.Drawing.Size(119, 23);
            this.cmdCommit.TabIndex = 4;
            this.cmdCommit.Text = "Commit Details";
            this.cmdCommit.UseVisualStyleBackColor = true;
            this.cmdCommit.Click += new System.EventHandler(this.cmdCommit_Click);
            // 
            // txtSiteName
            // 
            this.txtSiteName.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)); 
            this.txtSiteName.Location = new System.Drawing.Point(6, 32);
            this.txtSiteName.MaxLength = 100;
            this.txtSiteName.Name = "txtSiteName";
            this.txtSiteName.Size = new System.Drawing.Size(222, 20);
            this.txtSiteName.TabIndex = 1;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(6, 16);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(122, 13);
            this.label4.TabIndex = 0;
            this.label4.Text = "Site Name (Client Name)";
            // 
            // txtServerName
            // 
            this.txtServerName.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)); 
            this.txtServerName.Location = new System.Drawing.Point(6, 71);
            this.txtServerName.MaxLength = 40;
            this.txtServerName.Name = "txtServerName";
            this.txtServerName.Size = new System.Drawing.Size(222, 20);
            this.txtServerName.TabIndex = 3;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(6, 55);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(94, 13);
            this.label3.TabIndex = 2;
            this.label3.Text = "ZENDAVO Server Name";
            // 
            // gbStatus
            // 
            this.gbStatus.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbStatus.Controls.Add(this.txtStatus);
            this.gbStatus.Location = new System.Drawing.Point(12, 255);
            this.gbStatus.Name = "gbStatus";
            this.gbStatus.Size = new System.Drawing.Size(473, 149);
            this.gbStatus.TabIndex = 3;
            this.gbStatus.TabStop = false;
            this.gbStatus.Text = "Status";
            // 
            // txtStatus
            // 
            this.txtStatus.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtStatus.Location = new System.Drawing.Point(6, 19);
            this.txtStatus.Multiline = true;
            this.txtStatus.Name = "txtStatus";
            this.txtStatus.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.txtStatus.Size = new System.Drawing.Size(461, 124);
            this.txtStatus.TabIndex = 0;
            // 
            // gbStep1
            // 
            this.gbStep1.Controls.Add(this.cmdAddDSN);
            this.gbStep1.Controls.Add(this.DSN);
            this.gbStep1.Controls.Add(this.cboDSN);
            this.gbStep1.Location = new System.Drawing.Point(12, 12);
            this.gbStep1.Name = "gbStep1";
            this.gbStep1.Size = new System.Drawing.Size(473, 65);
            this.gbStep1.TabIndex = 0;
            this.gbStep1.TabStop = false;
            this.gbStep1.Text = "Step 1 - Connection";
            // 
            // cmdAddDSN
            // 
            this.cmdAddDSN.Location = new System.Drawing.Point(178, 32);
            this.cmdAddDSN.Name = "cmdAddDSN";
            this.cmdAddDSN.Size = new System.Drawing.Size(70, 23);
            this.cmdAddDSN.TabIndex = 2;
            this.cmdAddDSN.Text = "Add...";
            this.cmdAddDSN.UseVisualStyleBackColor = true;
            this.cmdAddDSN.Click += new System.EventHandler(this.cmdAddDSN_Click);
            // 
            // DSN
            // 
            this.DSN.AutoSize = true;
            this.DSN.Location = new System.Drawing.Point(6, 16);
            this.DSN.Name = "DSN";
            this.DSN.Size = new System.Drawing.Size(30, 13);
            this.DSN.TabIndex = 1;
            this.DSN.Text = "DSN";
            // 
            // cboDSN
            // 
            this.cboDSN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboDSN.FormattingEnabled = true;
            this.cboDSN.Location = new System.Drawing.Point(9, 32);
            this.cboDSN.Name = "cboDSN";
            this.cboDSN.Size = new System.Drawing.Size(163, 21);
            this.cboDSN.TabIndex = 0;
            this.cboDSN.SelectedIndexChanged += new System.EventHandler(this.cboDSN_SelectedIndexChanged);
            // 
            // frmMain
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(497, 416);
            this.Controls.Add(this.gbStep1);
            this.Controls.Add(this.gbStatus);
            this.Controls.Add(this.gbStep3);
            this.Controls.Add(this.gbStep2);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "frmMain";
            this.Text = "ePrescribing Retail Client Confirmation";
            this.Load += new System.EventHandler(this.frmMain_Load);
            this.gbStep2.ResumeLayout(false);
            this.gbStep2.PerformLayout();
            this.gbStep3.ResumeLayout(false);
            this.gbStep3.PerformLayout();
            this.gbStatus.ResumeLayout(false);
            this.gbStatus.PerformLayout();
            this.gbStep1.ResumeLayout(false);
            this.gbStep1.PerformLayout();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtExportURL;
        private System.Windows.Forms.Button cmdGetConfirmation;
        private System.Windows.Forms.GroupBox gbStep2;
        private System.Windows.Forms.GroupBox gbStep3;
        private System.Windows.Forms.TextBox txtSiteName;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.TextBox txtServerName;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.TextBox txtSiteID;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Button cmdCommit;
        private System.Windows.Forms.GroupBox gbStatus;
        private System.Windows.Forms.TextBox txtStatus;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.TextBox txtKey;
        private System.Windows.Forms.GroupBox gbStep1;
        private System.Windows.Forms.Label DSN;
        private System.Windows.Forms.ComboBox cboDSN;
        private System.Windows.Forms.Button cmdSiteID;
        private System.Windows.Forms.Button cmdAddDSN;
    }
}
