namespace GalraNo.Shared.ReportSnapshot
{
    partial class frmSnapshotViewer
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.ListView lvwSnapshotReports;
        private System.Windows.Forms.GroupBox groupBoxSearchCriteria;
        private System.Windows.Forms.ComboBox cboUserNames;
        private System.Windows.Forms.Button btnCLear;
        private System.Windows.Forms.Button btnFind;
        private System.Windows.Forms.GroupBox groupBoxListView;
        private System.Windows.Forms.Label lbCreateDateTo;
        private System.Windows.Forms.Label lbCreateDateFrom;
        private System.Windows.Forms.Label lbReportName;
        private System.Windows.Forms.Label lbCreteBy;
        private System.Windows.Forms.Label lbDescription;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.PictureBox pictureBoxDisplay;
        private System.Windows.Forms.TextBox txtDescription;
        private System.Windows.Forms.ComboBox cboReportTypes;
        private GalraNo.Epm.Components.UI.MITAREXDateCombo dtpFromDate;
        private GalraNo.Epm.Components.UI.MITAREXDateCombo dtpToDate;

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
            this.lvwSnapshotReports = new System.Windows.Forms.ListView();
            this.groupBoxSearchCriteria = new System.Windows.Forms.GroupBox();
            this.dtpToDate = new GalraNo.Epm.Components.UI.MITAREXDateCombo();
            this.dtpFromDate = new GalraNo.Epm.Components.UI.MITAREXDateCombo();
            this.txtDescription = new System.Windows.Forms.TextBox();
            this.pictureBoxDisplay = new System.Windows.Forms.PictureBox();
            this.lbDescription = new System.Windows.Forms.Label();
            this.lbCreateDateTo = new System.Windows.Forms.Label();
            this.lbCreateDateFrom = new System.Windows.Forms.Label();
            this.lbReportName = new System.Windows.Forms.Label();
            this.lbCreteBy = new System.Windows.Forms.Label();
            this.cboReportTypes = new System.Windows.Forms.ComboBox();
            this.cboUserNames = new System.Windows.Forms.ComboBox();
            this.btnCLear = new System.Windows.Forms.Button();
            this.btnFind = new System.Windows.Forms.Button();
            this.groupBoxListView = new System.Windows.Forms.GroupBox();
            this.btnClose = new System.Windows.Forms.Button();
            this.groupBoxSearchCriteria.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dtpToDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtpFromDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxDisplay)).BeginInit();
            this.groupBoxListView.SuspendLayout();
            this.SuspendLayout();
            // 
            // lvwSnapshotReports
            // 
            this.lvwSnapshotReports.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lvwSnapshotReports.FullRowSelect = true;
            this.lvwSnapshotReports.Location = new System.Drawing.Point(8, 19);
            this.lvwSnapshotReports.Name = "lvwSnapshotReports";
            this.lvwSnapshotReports.Size = new System.Drawing.Size(865, 200);
            this.lvwSnapshotReports.TabIndex = 0;
            this.lvwSnapshotReports.TabStop = false;
            this.lvwSnapshotReports.UseCompatibleStateImageBehavior = false;
            this.lvwSnapshotReports.DoubleClick += new System.EventHandler(this.lvwSnapshotReports_DoubleClick);
            this.lvwSnapshotReports.MouseUp += new System.Windows.Forms.MouseEventHandler(this.lvwSnapshotReports_MouseUp);
            // 
            // groupBoxSearchCriteria
            // 
            this.groupBoxSearchCriteria.Controls.Add(this.dtpToDate);
            this.groupBoxSearchCriteria.Controls.Add(this.dtpFromDate);
            this.groupBoxSearchCriteria.Controls.Add(this.txtDescription);
            this.groupBoxSearchCriteria.Controls.Add(this.pictureBoxDisplay);
            this.groupBoxSearchCriteria.Controls.Add(this.lbDescription);
            this.groupBoxSearchCriteria.Controls.Add(this.lbCreateDateTo);
            this.groupBoxSearchCriteria.Controls.Add(this.lbCreateDateFrom);
            this.groupBoxSearchCriteria.Controls.Add(this.lbReportName);
            this.groupBoxSearchCriteria.Controls.Add(this.lbCreteBy);
            this.groupBoxSearchCriteria.Controls.Add(this.cboReportTypes);
            this.groupBoxSearchCriteria.Controls.Add(this.cboUserNames);
            this.groupBoxSearchCriteria.Location = new System.Drawing.Point(11, 3);
            this.groupBoxSearchCriteria.Name = "groupBoxSearchCriteria";
            this.groupBoxSearchCriteria.Size = new System.Drawing.Size(882, 74);
            this.groupBoxSearchCriteria.TabIndex = 1;
            this.groupBoxSearchCriteria.TabStop = false;
            this.groupBoxSearchCriteria.Text = "Search Criteria";
            // 
            // dtpToDate
            // 
            this.dtpToDate.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.dtpToDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.dtpToDate.Location = new System.Drawing.Point(710, 37);
            this.dtpToDate.Margin = new System.Windows.Forms.Padding(0);
            this.dtpToDate.MaxDate = new System.DateTime(2199, 12, 31, 0, 0, 0, 0);
            this.dtpToDate.MinDate = new System.DateTime(1850, 1, 1, 0, 0, 0, 0);
            this.dtpToDate.Name = "dtpToDate";
            this.dtpToDate.Size = new System.Drawing.Size(99, 21);
            this.dtpToDate.TabIndex = 11;
            // 
            // dtpFromDate
            // 
            this.dtpFromDate.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.dtpFromDate.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.dtpFromDate.Location = new System.Drawing.Point(597, 37);
            this.dtpFromDate.Margin = new System.Windows.Forms.Padding(0);
            this.dtpFromDate.MaxDate = new System.DateTime(2199, 12, 31, 0, 0, 0, 0);
            this.dtpFromDate.MinDate = new System.DateTime(1850, 1, 1, 0, 0, 0, 0);
            this.dtpFromDate.Name = "dtpFromDate";
            this.dtpFromDate.Size = new System.Drawing.Size(99, 21);
            this.dtpFromDate.TabIndex = 9;
            // 
            // txtDescription
            // 
            this.txtDescription.Location = new System.Drawing.Point(12, 37);
            this.txtDescription.Name = "txtDescription";
            this.txtDescription.Size = new System.Drawing.Size(227, 20);
            this.txtDescription.TabIndex = 9;
            // 
            // pictureBoxDisplay
            // 
            this.pictureBoxDisplay.Location = new System.Drawing.Point(831, 22);
            this.pictureBoxDisplay.Name = "pictureBoxDisplay";
            this.pictureBoxDisplay.Size = new System.Drawing.Size(39, 47);
            this.pictureBoxDisplay.TabIndex = 10;
            this.pictureBoxDisplay.TabStop = false;
            // 
            // lbDescription
            // 
            this.lbDescription.AutoSize = true;
            this.lbDescription.Location = new System.Drawing.Point(9, 21);
            this.lbDescription.Name = "lbDescription";
            this.lbDescription.Size = new System.Drawing.Size(60, 13);
            this.lbDescription.TabIndex = 9;
            this.lbDescription.Text = "Description";
            // 
            // lbCreateDateTo
            // 
            this.lbCreateDateTo.AutoSize = true;
            this.lbCreateDateTo.Location = new System.Drawing.Point(707, 20);
            this.lbCreateDateTo.Name = "lbCreateDateTo";
            this.lbCreateDateTo.Size = new System.Drawing.Size(71, 13);
            this.lbCreateDateTo.TabIndex = 7;
            this.lbCreateDateTo.Text = "Create Dt: To";
            // 
            // lbCreateDateFrom
            // 
            this.lbCreateDateFrom.AutoSize = true;
            this.lbCreateDateFrom.Location = new System.Drawing.Point(596, 21);
            this.lbCreateDateFrom.Name = "lbCreateDateFrom";
            this.lbCreateDateFrom.Size = new System.Drawing.Size(81, 13);
            this.lbCreateDateFrom.TabIndex = 6;
            this.lbCreateDateFrom.Text = "Create Dt: From";
            // 
            // lbReportName
            // 
            this.lbReportName.AutoSize = true;
            this.lbReportName.Location = new System.Drawing.Point(244, 20);
            this.lbReportName.Name = "lbReportName";
            this.lbReportName.Size = new System.Drawing.Size(62, 13);
            this.lbReportName.TabIndex = 5;
            this.lbReportName.Text = "Report Title";
            // 
            // lbCreteBy
            // 
            this.lbCreteBy.AutoSize = true;
            this.lbCreteBy.Location = new System.Drawing.Point(421, 20);
            this.lbCreteBy.Name = "lbCreteBy";
            this.lbCreteBy.Size = new System.Drawing.Size(59, 13);
            this.lbCreteBy.TabIndex = 4;
            this.lbCreteBy.Text = "Created By";
            // 
            // cboReportTypes
            // 
            this.cboReportTypes.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.cboReportTypes.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.cboReportTypes.FormattingEnabled = true;
            this.cboReportTypes.Location = new System.Drawing.Point(245, 37);
            this.cboReportTypes.Name = "cboReportTypes";
            this.cboReportTypes.Size = new System.Drawing.Size(170, 21);
            this.cboReportTypes.TabIndex = 2;
            // 
            // cboUserNames
            // 
            this.cboUserNames.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend;
            this.cboUserNames.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems;
            this.cboUserNames.FormattingEnabled = true;
            this.cboUserNames.Location = new System.Drawing.Point(421, 37);
            this.cboUserNames.Name = "cboUserNames";
            this.cboUserNames.Size = new System.Drawing.Size(170, 21);
            this.cboUserNames.TabIndex = 3;
            // 
            // btnCLear
            // 
            this.btnCLear.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnCLear.Location = new System.Drawing.Point(12, 312);
            this.btnCLear.Name = "btnCLear";
            this.btnCLear.Size = new System.Drawing.Size(75, 27);
            this.btnCLear.TabIndex = 6;
            this.btnCLear.Text = "Clear";
            this.btnCLear.UseVisualStyleBackColor = true;
            this.btnCLear.Click += new System.EventHandler(this.btnCLear_Click);
            // 
            // btnFind
            // 
            this.btnFind.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnFind.Location = new System.Drawing.Point(93, 312);
            this.btnFind.Name = "btnFind";
            this.btnFind.Size = new System.Drawing.Size(75, 27);
            this.btnFind.TabIndex = 7;
            this.btnFind.Text = "Find";
            this.btnFind.UseVisualStyleBackColor = true;
            this.btnFind.Click += new System.EventHandler(this.btnFind_Click);
            // 
            // groupBoxListView
            // 
            this.groupBoxListView.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBoxListView.Controls.Add(this.lvwSnapshotReports);
            this.groupBoxListView.Location = new System.Drawing.Point(12, 83);
            this.groupBoxListView.Name = "groupBoxListView";
            this.groupBoxListView.Size = new System.Drawing.Size(882, 227);
            this.groupBoxListView.TabIndex = 4;
            this.groupBoxListView.TabStop = false;
            this.groupBoxListView.Text = "Report Snapshots";
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.Location = new System.Drawing.Point(818, 312);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 27);
            this.btnClose.TabIndex = 8;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // frmSnapshotViewer
            // 
            this.AcceptButton = this.btnFind;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(896, 342);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.groupBoxListView);
            this.Controls.Add(this.btnFind);
            this.Controls.Add(this.btnCLear);
            this.Controls.Add(this.groupBoxSearchCriteria);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(912, 380);
            this.Name = "frmSnapshotViewer";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Report Snapshots";
            this.Load += new System.EventHandler(this.frmSnapshotViewer_Load);
            this.groupBoxSearchCriteria.ResumeLayout(false);
            this.groupBoxSearchCriteria.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dtpToDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtpFromDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxDisplay)).EndInit();
            this.groupBoxListView.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion
    }
}
