namespace GalraNo.EMR.Dialogs.Popups
{
    partial class MedHistoryConsentForm
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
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
        /// Required method for Designer support.
        /// </summary>
        private void InitializeComponent()
        {
            GalraNo.Controls.Grids.NG_OLDataGridViewData nG_OLDataGridViewData1 = new GalraNo.Controls.Grids.NG_OLDataGridViewData();
            this.gradPan1 = new GalraNo.Controls.GradientPanel();
            this.gradientPanel1 = new GalraNo.Controls.GradientPanel();
            this.label4 = new System.Windows.Forms.Label();
            this.cboUOM = new System.Windows.Forms.ComboBox();
            this.txtExpiresInDays = new System.Windows.Forms.MaskedTextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.lblCurrentStatus = new GalraNo.Controls.Labels.HotTrackLabel();
            this.label9 = new System.Windows.Forms.Label();
            this.txtMemo = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.cboStatusString = new System.Windows.Forms.ComboBox();
            this.dtExpiryDate = new System.Windows.Forms.DateTimePicker();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.nG_OLDataGridViewConsentHistory = new GalraNo.Controls.Grids.NG_OLDataGridView();
            this.btnHistory = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            this.gradPan1.SuspendLayout();
            this.gradientPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // gradPan1
            // 
            this.gradPan1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.gradPan1.ColorBegin = System.Drawing.Color.Empty;
            this.gradPan1.ColorEnd = System.Drawing.Color.Empty;
            this.gradPan1.Controls.Add(this.gradientPanel1);
            this.gradPan1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradPan1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradPan1.Location = new System.Drawing.Point(0, 0);
            this.gradPan1.MatchParentSize = false;
            this.gradPan1.Name = "gradPan1";
            this.gradPan1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradPan1.NGBorderWidth = 1;
            this.gradPan1.RoundedEdgeRadius = 0;
            this.gradPan1.Size = new System.Drawing.Size(557, 180);
            this.gradPan1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradPan1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradPan1.TabIndex = 1;
            // 
            // gradientPanel1
            // 
            this.gradientPanel1.ColorBegin = System.Drawing.Color.White;
            this.gradientPanel1.ColorEnd = System.Drawing.Color.FromArgb(192, 211, 243);
            this.gradientPanel1.Controls.Add(this.label4);
            this.gradientPanel1.Controls.Add(this.cboUOM);
            this.gradientPanel1.Controls.Add(this.txtExpiresInDays);
            this.gradientPanel1.Controls.Add(this.label3);
            this.gradientPanel1.Controls.Add(this.lblCurrentStatus);
            this.gradientPanel1.Controls.Add(this.label9);
            this.gradientPanel1.Controls.Add(this.txtMemo);
            this.gradientPanel1.Controls.Add(this.label1);
            this.gradientPanel1.Controls.Add(this.cboStatusString);
            this.gradientPanel1.Controls.Add(this.dtExpiryDate);
            this.gradientPanel1.Controls.Add(this.groupBox1);
            this.gradientPanel1.Controls.Add(this.nG_OLDataGridViewConsentHistory);
            this.gradientPanel1.Controls.Add(this.btnHistory);
            this.gradientPanel1.Controls.Add(this.btnCancel);
            this.gradientPanel1.Controls.Add(this.btnOK);
            this.gradientPanel1.Controls.Add(this.label2);
            this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientPanel1.Location = new System.Drawing.Point(0, 0);
            this.gradientPanel1.Margin = new System.Windows.Forms.Padding(0);
            this.gradientPanel1.MatchParentSize = false;
            this.gradientPanel1.Name = "gradientPanel1";
            this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel1.NGBorderWidth = 1;
            this.gradientPanel1.RoundedEdgeRadius = 0;
            this.gradientPanel1.Size = new System.Drawing.Size(555, 178);
            this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.TabIndex = 5;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.BackColor = System.Drawing.Color.Transparent;
            this.label4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.label4.Location = new System.Drawing.Point(121, 153);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(231, 13);
            this.label4.TabIndex = 186;
            this.label4.Text = "Note: Consent is required for Medication History";
            // 
            // cboUOM
            // 
            this.cboUOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboUOM.FormattingEnabled = true;
            this.cboUOM.Location = new System.Drawing.Point(233, 63);
            this.cboUOM.Name = "cboUOM";
            this.cboUOM.Size = new System.Drawing.Size(70, 21);
            this.cboUOM.TabIndex = 185;
            this.cboUOM.SelectedIndexChanged += new System.EventHandler(this.cboUOM_SelectedIndexChanged);
            // 
            // txtExpiresInDays
            // 
            this.txtExpiresInDays.Location = new System.Drawing.Point(192, 64);
            this.txtExpiresInDays.Mask = "0000";
            this.txtExpiresInDays.Name = "txtExpiresInDays";
            this.txtExpiresInDays.Size = new System.Drawing.Size(38, 20);
            this.txtExpiresInDays.TabIndex = 184;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.BackColor = System.Drawing.Color.Transparent;
            this.label3.Location = new System.Drawing.Point(173, 68);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(15, 13);
            this.label3.TabIndex = 181;
            this.label3.Text = "in";
            // 
            // lblCurrentStatus
            // 
            this.lblCurrentStatus.AutoEllipsis = true;
            this.lblCurrentStatus.AutoSize = true;
            this.lblCurrentStatus.BackColor = System.Drawing.Color.Transparent;
            this.lblCurrentStatus.ColorBegin = System.Drawing.Color.Empty;
            this.lblCurrentStatus.ColorEnd = System.Drawing.Color.Empty;
            this.lblCurrentStatus.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, 0);
            this.lblCurrentStatus.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.lblCurrentStatus.HotTrackBackColor = System.Drawing.Color.Empty;
            this.lblCurrentStatus.HotTrackBorderColor = System.Drawing.Color.Black;
            this.lblCurrentStatus.HotTrackBorderSize = 1;
            this.lblCurrentStatus.HotTrackBorderStyle = GalraNo.Controls.Drawing.NGBorderStyles.None;
            this.lblCurrentStatus.HotTrackColorBegin = System.Drawing.Color.Empty;
            this.lblCurrentStatus.HotTrackColorEnd = System.Drawing.Color.Empty;
            this.lblCurrentStatus.Location = new System.Drawing.Point(12, 8);
            this.lblCurrentStatus.MatchParentSize = false;
            this.lblCurrentStatus.Name = "lblCurrentStatus";
            this.lblCurrentStatus.NGBorderBeginColor = System.Drawing.Color.Black;
            this.lblCurrentStatus.NGBorderWidth = 1;
            this.lblCurrentStatus.ReadOnly = false;
            this.lblCurrentStatus.RoundedEdgeRadius = 0;
            this.lblCurrentStatus.Size = new System.Drawing.Size(207, 16);
            this.lblCurrentStatus.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.lblCurrentStatus.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.lblCurrentStatus.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Center;
            this.lblCurrentStatus.TabIndex = 180;
            this.lblCurrentStatus.TabStop = true;
            this.lblCurrentStatus.Text = "Status:Memo:Expiration Date";
            this.lblCurrentStatus.WordWrap = true;
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.BackColor = System.Drawing.Color.Transparent;
            this.label9.Location = new System.Drawing.Point(14, 67);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(44, 13);
            this.label9.TabIndex = 170;
            this.label9.Text = "Expires:";
            // 
            // txtMemo
            // 
            this.txtMemo.Location = new System.Drawing.Point(62, 90);
            this.txtMemo.MaxLength = 255;
            this.txtMemo.Multiline = true;
            this.txtMemo.Name = "txtMemo";
            this.txtMemo.Size = new System.Drawing.Size(486, 46);
            this.txtMemo.TabIndex = 178;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Location = new System.Drawing.Point(19, 93);
            this.label1.Name = "label1";
            this.label1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.label1.Size = new System.Drawing.Size(39, 13);
            this.label1.TabIndex = 179;
            this.label1.Text = "Memo:";
            // 
            // cboStatusString
            // 
            this.cboStatusString.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboStatusString.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            this.cboStatusString.FormattingEnabled = true;
            this.cboStatusString.Items.AddRange(new object[] {
            "Consent has not been requested",
            "Consent has been granted",
            "Consent has been denied",
            "Consent has expired",
            "Consent has been withdrawn",
            "Consent implied by other means"});
            this.cboStatusString.Location = new System.Drawing.Point(62, 35);
            this.cboStatusString.Name = "cboStatusString";
            this.cboStatusString.Size = new System.Drawing.Size(486, 23);
            this.cboStatusString.TabIndex = 168;
            this.cboStatusString.SelectedIndexChanged += new System.EventHandler(this.cboStatusString_SelectedIndexChanged);
            // 
            // dtExpiryDate
            // 
            this.dtExpiryDate.CustomFormat = "MM/dd/yyyy";
            this.dtExpiryDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtExpiryDate.Location = new System.Drawing.Point(62, 64);
            this.dtExpiryDate.Name = "dtExpiryDate";
            this.dtExpiryDate.ShowCheckBox = true;
            this.dtExpiryDate.Size = new System.Drawing.Size(97, 20);
            this.dtExpiryDate.TabIndex = 177;
            this.dtExpiryDate.ValueChanged += new System.EventHandler(this.dtExpiryDate_ValueChanged);
            // 
            // groupBox1
            // 
            this.groupBox1.BackColor = System.Drawing.Color.FromArgb(192, 211, 243);
            this.groupBox1.Location = new System.Drawing.Point(8, 142);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(540, 3);
            this.groupBox1.TabIndex = 176;
            this.groupBox1.TabStop = false;
            // 
            // nG_OLDataGridViewConsentHistory
            // 
            this.nG_OLDataGridViewConsentHistory.AlternatingRowColor = System.Drawing.SystemColors.Window;
            this.nG_OLDataGridViewConsentHistory.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.nG_OLDataGridViewConsentHistory.BackColor = System.Drawing.SystemColors.Window;
            nG_OLDataGridViewData1.AdditionalColumns = null;
            nG_OLDataGridViewData1.DateTime = new System.DateTime(2008, 3, 21, 0, 0, 0, 0);
            nG_OLDataGridViewData1.DefaultCellStyle = null;
            nG_OLDataGridViewData1.Description = "what do you want for this?";
            nG_OLDataGridViewData1.Description2 = "";
            nG_OLDataGridViewData1.Description3 = "";
            nG_OLDataGridViewData1.EditControl = null;
            nG_OLDataGridViewData1.EditControlHeight = 0;
            nG_OLDataGridViewData1.Image = null;
            nG_OLDataGridViewData1.ImageSortOrder = 0;
            nG_OLDataGridViewData1.ImageText = "";
            nG_OLDataGridViewData1.ImageTextColor = System.Drawing.Color.Black;
            nG_OLDataGridViewData1.ImageTextSize = 9F;
            nG_OLDataGridViewData1.Tag = null;
            nG_OLDataGridViewData1.Title = "does this really work?";
            this.nG_OLDataGridViewConsentHistory.Data = new GalraNo.Controls.Grids.NG_OLDataGridViewData[] {
            nG_OLDataGridViewData1};
            this.nG_OLDataGridViewConsentHistory.DateColumnHeaderText = "Expiration Date";
            this.nG_OLDataGridViewConsentHistory.DateColumnVisible = true;
            this.nG_OLDataGridViewConsentHistory.DisplayAlternatingRowColors = true;
            this.nG_OLDataGridViewConsentHistory.Font = new System.Drawing.Font("Segoe UI", 9F);
            this.nG_OLDataGridViewConsentHistory.Location = new System.Drawing.Point(4, 190);
            this.nG_OLDataGridViewConsentHistory.MinimumSize = new System.Drawing.Size(100, 100);
            this.nG_OLDataGridViewConsentHistory.MultiLineFontColor = System.Drawing.Color.DarkGray;
            this.nG_OLDataGridViewConsentHistory.Name = "nG_OLDataGridViewConsentHistory";
            this.nG_OLDataGridViewConsentHistory.PointerIcon = null;
            this.nG_OLDataGridViewConsentHistory.Size = new System.Drawing.Size(544, 262);
            this.nG_OLDataGridViewConsentHistory.TabIndex = 175;
            this.nG_OLDataGridViewConsentHistory.TextLinesInRow = 2;
            this.nG_OLDataGridViewConsentHistory.TitleColumnHeaderText = "Status";
            this.nG_OLDataGridViewConsentHistory.ItemDoubleClickedEvent += new GalraNo.Controls.Grids.NG_OLDataGridView.ItemDoubleClickedEventHandler(this.nG_OLDataGridViewConsentHistory_ItemDoubleClickedEvent);
            // 
            // btnHistory
            // 
            this.btnHistory.Image = global::GalraNo.EMR.Dialogs.Properties.Resources.expand;
            this.btnHistory.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnHistory.Location = new System.Drawing.Point(4, 148);
            this.btnHistory.Name = "btnHistory";
            this.btnHistory.Size = new System.Drawing.Size(111, 23);
            this.btnHistory.TabIndex = 174;
            this.btnHistory.Text = "Show History";
            this.btnHistory.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.btnHistory.UseVisualStyleBackColor = true;
            this.btnHistory.Click += new System.EventHandler(this.btnHistory_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(473, 148);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 173;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnOK
            // 
            this.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Enabled = false;
            this.btnOK.Location = new System.Drawing.Point(395, 148);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 172;
            this.btnOK.Text = "Accept";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Location = new System.Drawing.Point(12, 38);
            this.label2.Name = "label2";
            this.label2.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.label2.Size = new System.Drawing.Size(49, 13);
            this.label2.TabIndex = 169;
            this.label2.Text = "Consent:";
            // 
            // MedHistoryConsentForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(557, 180);
            this.Controls.Add(this.gradPan1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "MedHistoryConsentForm";
            this.ShowIcon = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Medication History Consent";
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.OnFormClosed);
            this.Load += new System.EventHandler(this.MedHistoryConsentForm_Load);
            this.gradPan1.ResumeLayout(false);
            this.gradientPanel1.ResumeLayout(false);
            this.gradientPanel1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private GalraNo.Controls.GradientPanel gradPan1;
        private GalraNo.Controls.GradientPanel gradientPanel1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.ComboBox cboStatusString;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnHistory;
        private GalraNo.Controls.Grids.NG_OLDataGridView nG_OLDataGridViewConsentHistory;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.DateTimePicker dtExpiryDate;
        private System.Windows.Forms.TextBox txtMemo;
        private System.Windows.Forms.Label label1;
        private GalraNo.Controls.Labels.HotTrackLabel lblCurrentStatus;
        private System.Windows.Forms.MaskedTextBox txtExpiresInDays;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.ComboBox cboUOM;
        private System.Windows.Forms.Label label4;
    }
}
