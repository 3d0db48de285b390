namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing.QRDA
{
    partial class NewQRDAForm
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private Infragistics.Win.UltraWinEditors.UltraTextEditor batchNameTextBox;
        private Infragistics.Win.Misc.UltraLabel ultraLabel4;
        private Infragistics.Win.Misc.UltraLabel ultraLabel3;
        private Infragistics.Win.UltraWinEditors.UltraComboEditor agentComboBox;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor enterpriseTextBox;
        private Infragistics.Win.Misc.UltraLabel ultraLabel2;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor practiceTextBox;
        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        private Infragistics.Win.Misc.UltraButton okButton;
        private Infragistics.Win.Misc.UltraButton cancelButton;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(NewQRDAForm));
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.ucalToDate = new Infragistics.Win.UltraWinSchedule.UltraCalendarCombo();
            this.ucalFromDate = new Infragistics.Win.UltraWinSchedule.UltraCalendarCombo();
            this.ultraLabel7 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel6 = new Infragistics.Win.Misc.UltraLabel();
            this.batchNameTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ultraLabel4 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel3 = new Infragistics.Win.Misc.UltraLabel();
            this.agentComboBox = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.enterpriseTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ultraLabel2 = new Infragistics.Win.Misc.UltraLabel();
            this.practiceTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.okButton = new Infragistics.Win.Misc.UltraButton();
            this.cancelButton = new Infragistics.Win.Misc.UltraButton();
            this.ultraLabel5 = new Infragistics.Win.Misc.UltraLabel();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.groupBox1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ucalToDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucalFromDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.batchNameTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.agentComboBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.enterpriseTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.practiceTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox1.Controls.Add(this.ucalToDate);
            this.groupBox1.Controls.Add(this.ucalFromDate);
            this.groupBox1.Controls.Add(this.ultraLabel7);
            this.groupBox1.Controls.Add(this.ultraLabel6);
            this.groupBox1.Location = new System.Drawing.Point(12, 233);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(489, 119);
            this.groupBox1.TabIndex = 29;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Reporting Period";
            // 
            // ucalToDate
            // 
            Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton dateButton1 = new Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton();
            this.ucalToDate.DateButtons.Add(dateButton1);
            this.ucalToDate.Location = new System.Drawing.Point(107, 74);
            this.ucalToDate.Name = "ucalToDate";
            this.ucalToDate.NonAutoSizeHeight = 21;
            this.ucalToDate.Size = new System.Drawing.Size(149, 25);
            this.ucalToDate.TabIndex = 3;
            // 
            // ucalFromDate
            // 
            Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton dateButton2 = new Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton();
            this.ucalFromDate.DateButtons.Add(dateButton2);
            this.ucalFromDate.Location = new System.Drawing.Point(107, 32);
            this.ucalFromDate.Name = "ucalFromDate";
            this.ucalFromDate.NonAutoSizeHeight = 21;
            this.ucalFromDate.Size = new System.Drawing.Size(149, 25);
            this.ucalFromDate.TabIndex = 2;
            // 
            // ultraLabel7
            // 
            this.ultraLabel7.Location = new System.Drawing.Point(23, 79);
            this.ultraLabel7.Name = "ultraLabel7";
            this.ultraLabel7.Size = new System.Drawing.Size(78, 20);
            this.ultraLabel7.TabIndex = 18;
            this.ultraLabel7.Text = "To Date:";
            // 
            // ultraLabel6
            // 
            this.ultraLabel6.Location = new System.Drawing.Point(15, 36);
            this.ultraLabel6.Name = "ultraLabel6";
            this.ultraLabel6.Size = new System.Drawing.Size(86, 20);
            this.ultraLabel6.TabIndex = 17;
            this.ultraLabel6.Text = "From Date:";
            // 
            // batchNameTextBox
            // 
            this.batchNameTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.batchNameTextBox.Location = new System.Drawing.Point(119, 194);
            this.batchNameTextBox.Name = "batchNameTextBox";
            this.batchNameTextBox.Size = new System.Drawing.Size(382, 25);
            this.batchNameTextBox.TabIndex = 1;
            // 
            // ultraLabel4
            // 
            this.ultraLabel4.Location = new System.Drawing.Point(12, 198);
            this.ultraLabel4.Name = "ultraLabel4";
            this.ultraLabel4.Size = new System.Drawing.Size(101, 20);
            this.ultraLabel4.TabIndex = 28;
            this.ultraLabel4.Text = "Batch Name:";
            // 
            // ultraLabel3
            // 
            this.ultraLabel3.Location = new System.Drawing.Point(12, 159);
            this.ultraLabel3.Name = "ultraLabel3";
            this.ultraLabel3.Size = new System.Drawing.Size(66, 20);
            this.ultraLabel3.TabIndex = 27;
            this.ultraLabel3.Text = "Agent:";
            // 
            // agentComboBox
            // 
            this.agentComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.agentComboBox.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
            this.agentComboBox.Location = new System.Drawing.Point(119, 156);
            this.agentComboBox.Name = "agentComboBox";
            this.agentComboBox.Size = new System.Drawing.Size(382, 25);
            this.agentComboBox.TabIndex = 0;
            // 
            // enterpriseTextBox
            // 
            this.enterpriseTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.enterpriseTextBox.Location = new System.Drawing.Point(119, 72);
            this.enterpriseTextBox.Name = "enterpriseTextBox";
            this.enterpriseTextBox.ReadOnly = true;
            this.enterpriseTextBox.Size = new System.Drawing.Size(382, 25);
            this.enterpriseTextBox.TabIndex = 21;
            // 
            // ultraLabel2
            // 
            this.ultraLabel2.Location = new System.Drawing.Point(12, 76);
            this.ultraLabel2.Name = "ultraLabel2";
            this.ultraLabel2.Size = new System.Drawing.Size(76, 20);
            this.ultraLabel2.TabIndex = 26;
            this.ultraLabel2.Text = "Enterprise:";
            // 
            // practiceTextBox
            // 
            this.practiceTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.practiceTextBox.Location = new System.Drawing.Point(119, 118);
            this.practiceTextBox.Name = "practiceTextBox";
            this.practiceTextBox.ReadOnly = true;
            this.practiceTextBox.Size = new System.Drawing.Size(382, 25);
            this.practiceTextBox.TabIndex = 22;
            // 
            // ultraLabel1
            // 
            this.ultraLabel1.Location = new System.Drawing.Point(12, 123);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(66, 20);
            this.ultraLabel1.TabIndex = 23;
            this.ultraLabel1.Text = "Practice:";
            // 
            // okButton
            // 
            this.okButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.okButton.Location = new System.Drawing.Point(329, 365);
            this.okButton.Name = "okButton";
            this.okButton.Size = new System.Drawing.Size(80, 28);
            this.okButton.TabIndex = 4;
            this.okButton.Text = "OK";
            this.okButton.Click += new System.EventHandler(this.okButton_Click);
            // 
            // cancelButton
            // 
            this.cancelButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cancelButton.Location = new System.Drawing.Point(421, 365);
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.Size = new System.Drawing.Size(80, 28);
            this.cancelButton.TabIndex = 5;
            this.cancelButton.Text = "Cancel";
            this.cancelButton.Click += new System.EventHandler(this.cancelButton_Click);
            // 
            // ultraLabel5
            // 
            this.ultraLabel5.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ultraLabel5.Font = new System.Drawing.Font("Century Gothic", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ultraLabel5.Location = new System.Drawing.Point(55, 20);
            this.ultraLabel5.Name = "ultraLabel5";
            this.ultraLabel5.Size = new System.Drawing.Size(446, 33);
            this.ultraLabel5.TabIndex = 32;
            this.ultraLabel5.Text = "New QRDA";
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new System.Drawing.Point(12, 18);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(37, 42);
            this.pictureBox1.TabIndex = 47;
            this.pictureBox1.TabStop = false;
            // 
            // NewQRDAForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(513, 405);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.ultraLabel5);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.okButton);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.batchNameTextBox);
            this.Controls.Add(this.ultraLabel4);
            this.Controls.Add(this.ultraLabel3);
            this.Controls.Add(this.agentComboBox);
            this.Controls.Add(this.enterpriseTextBox);
            this.Controls.Add(this.ultraLabel2);
            this.Controls.Add(this.practiceTextBox);
            this.Controls.Add(this.ultraLabel1);
            this.Font = new System.Drawing.Font("Century Gothic", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.MinimumSize = new System.Drawing.Size(307, 450);
            this.Name = "NewQRDAForm";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "New QRDA";
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ucalToDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucalFromDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.batchNameTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.agentComboBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.enterpriseTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.practiceTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.GroupBox groupBox1;
        private Infragistics.Win.UltraWinSchedule.UltraCalendarCombo ucalToDate;
        private Infragistics.Win.UltraWinSchedule.UltraCalendarCombo ucalFromDate;
        private Infragistics.Win.Misc.UltraLabel ultraLabel7;
        private Infragistics.Win.Misc.UltraLabel ultraLabel6;
        private Infragistics.Win.Misc.UltraLabel ultraLabel5;
        private System.Windows.Forms.PictureBox pictureBox1;
    }
}
