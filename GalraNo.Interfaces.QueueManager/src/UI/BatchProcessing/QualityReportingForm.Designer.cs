namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing
{
    partial class QualityReportingForm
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
            Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton dateButton1 = new Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton();
            Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton dateButton2 = new Infragistics.Win.UltraWinSchedule.CalendarCombo.DateButton();
            this.ultraLabel1 = new Infragistics.Win.Misc.UltraLabel();
            this.practiceTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.startButton = new Infragistics.Win.Misc.UltraButton();
            this.finishButton = new Infragistics.Win.Misc.UltraButton();
            this.enterpriseTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ultraLabel2 = new Infragistics.Win.Misc.UltraLabel();
            this.agentComboBox = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.ultraLabel3 = new Infragistics.Win.Misc.UltraLabel();
            this.batchNameTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.ultraLabel4 = new Infragistics.Win.Misc.UltraLabel();
            this.refreshButton = new Infragistics.Win.Misc.UltraButton();
            this.ucalFromDate = new Infragistics.Win.UltraWinSchedule.UltraCalendarCombo();
            this.ultraLabel6 = new Infragistics.Win.Misc.UltraLabel();
            this.ultraLabel7 = new Infragistics.Win.Misc.UltraLabel();
            this.ucalToDate = new Infragistics.Win.UltraWinSchedule.UltraCalendarCombo();
            this.batchStatusControl = new BatchStatusControl();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            ((System.ComponentModel.ISupportInitialize)(this.practiceTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.enterpriseTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.agentComboBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.batchNameTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucalFromDate)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucalToDate)).BeginInit();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // ultraLabel1
            // 
            this.ultraLabel1.Location = new System.Drawing.Point(12, 65);
            this.ultraLabel1.Name = "ultraLabel1";
            this.ultraLabel1.Size = new System.Drawing.Size(66, 19);
            this.ultraLabel1.TabIndex = 1;
            this.ultraLabel1.Text = "Practice:";
            // 
            // practiceTextBox
            // 
            this.practiceTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.practiceTextBox.Location = new System.Drawing.Point(119, 61);
            this.practiceTextBox.Name = "practiceTextBox";
            this.practiceTextBox.ReadOnly = true;
            this.practiceTextBox.Size = new System.Drawing.Size(294, 26);
            this.practiceTextBox.TabIndex = 1;
            // 
            // startButton
            // 
            this.startButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.startButton.Location = new System.Drawing.Point(12, 435);
            this.startButton.Name = "startButton";
            this.startButton.Size = new System.Drawing.Size(134, 33);
            this.startButton.TabIndex = 4;
            this.startButton.Text = "Start Processing";
            this.startButton.Click += new System.EventHandler(this.startButton_Click);
            // 
            // finishButton
            // 
            this.finishButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.finishButton.Enabled = false;
            this.finishButton.Location = new System.Drawing.Point(279, 435);
            this.finishButton.Name = "finishButton";
            this.finishButton.Size = new System.Drawing.Size(134, 33);
            this.finishButton.TabIndex = 6;
            this.finishButton.Text = "Finish";
            this.finishButton.Click += new System.EventHandler(this.finishButton_Click);
            // 
            // enterpriseTextBox
            // 
            this.enterpriseTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.enterpriseTextBox.Location = new System.Drawing.Point(119, 17);
            this.enterpriseTextBox.Name = "enterpriseTextBox";
            this.enterpriseTextBox.ReadOnly = true;
            this.enterpriseTextBox.Size = new System.Drawing.Size(294, 26);
            this.enterpriseTextBox.TabIndex = 0;
            // 
            // ultraLabel2
            // 
            this.ultraLabel2.Location = new System.Drawing.Point(12, 21);
            this.ultraLabel2.Name = "ultraLabel2";
            this.ultraLabel2.Size = new System.Drawing.Size(76, 19);
            this.ultraLabel2.TabIndex = 7;
            this.ultraLabel2.Text = "Enterprise:";
            // 
            // agentComboBox
            // 
            this.agentComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.agentComboBox.DropDownStyle = Infragistics.Win.DropDownStyle.DropDown;
            this.agentComboBox.Location = new System.Drawing.Point(119, 96);
            this.agentComboBox.Name = "agentComboBox";
            this.agentComboBox.Size = new System.Drawing.Size(294, 26);
            this.agentComboBox.TabIndex = 2;
            // 
            // ultraLabel3
            // 
            this.ultraLabel3.Location = new System.Drawing.Point(12, 99);
            this.ultraLabel3.Name = "ultraLabel3";
            this.ultraLabel3.Size = new System.Drawing.Size(66, 19);
            this.ultraLabel3.TabIndex = 10;
            this.ultraLabel3.Text = "Agent:";
            // 
            // batchNameTextBox
            // 
            this.batchNameTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.batchNameTextBox.Location = new System.Drawing.Point(119, 132);
            this.batchNameTextBox.Name = "batchNameTextBox";
            this.batchNameTextBox.Size = new System.Drawing.Size(294, 26);
            this.batchNameTextBox.TabIndex = 3;
            // 
            // ultraLabel4
            // 
            this.ultraLabel4.Location = new System.Drawing.Point(12, 136);
            this.ultraLabel4.Name = "ultraLabel4";
            this.ultraLabel4.Size = new System.Drawing.Size(101, 19);
            this.ultraLabel4.TabIndex = 11;
            this.ultraLabel4.Text = "Batch Name:";
            // 
            // refreshButton
            // 
            this.refreshButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.refreshButton.Enabled = false;
            this.refreshButton.Location = new System.Drawing.Point(155, 435);
            this.refreshButton.Name = "refreshButton";
            this.refreshButton.Size = new System.Drawing.Size(113, 33);
            this.refreshButton.TabIndex = 5;
            this.refreshButton.Text = "Refresh";
            this.refreshButton.Click += new System.EventHandler(this.refreshButton_Click);
            // 
            // ucalFromDate
            // 
            this.ucalFromDate.DateButtons.Add(dateButton1);
            this.ucalFromDate.Location = new System.Drawing.Point(111, 32);
            this.ucalFromDate.Name = "ucalFromDate";
            this.ucalFromDate.NonAutoSizeHeight = 21;
            this.ucalFromDate.Size = new System.Drawing.Size(121, 25);
            this.ucalFromDate.TabIndex = 16;
            // 
            // ultraLabel6
            // 
            this.ultraLabel6.Location = new System.Drawing.Point(15, 34);
            this.ultraLabel6.Name = "ultraLabel6";
            this.ultraLabel6.Size = new System.Drawing.Size(86, 19);
            this.ultraLabel6.TabIndex = 17;
            this.ultraLabel6.Text = "From Date:";
            // 
            // ultraLabel7
            // 
            this.ultraLabel7.Location = new System.Drawing.Point(15, 69);
            this.ultraLabel7.Name = "ultraLabel7";
            this.ultraLabel7.Size = new System.Drawing.Size(86, 19);
            this.ultraLabel7.TabIndex = 18;
            this.ultraLabel7.Text = "To Date:";
            // 
            // ucalToDate
            // 
            this.ucalToDate.DateButtons.Add(dateButton2);
            this.ucalToDate.Location = new System.Drawing.Point(111, 69);
            this.ucalToDate.Name = "ucalToDate";
            this.ucalToDate.NonAutoSizeHeight = 21;
            this.ucalToDate.Size = new System.Drawing.Size(121, 25);
            this.ucalToDate.TabIndex = 19;
            // 
            // batchStatusControl
            // 
            this.batchStatusControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.batchStatusControl.Location = new System.Drawing.Point(12, 281);
            this.batchStatusControl.MinimumSize = new System.Drawing.Size(214, 155);
            this.batchStatusControl.Name = "batchStatusControl";
            this.batchStatusControl.Size = new System.Drawing.Size(401, 155);
            this.batchStatusControl.TabIndex = 14;
            // 
            // groupBox1
            // 
            this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox1.Controls.Add(this.ucalToDate);
            this.groupBox1.Controls.Add(this.ucalFromDate);
            this.groupBox1.Controls.Add(this.ultraLabel7);
            this.groupBox1.Controls.Add(this.ultraLabel6);
            this.groupBox1.Location = new System.Drawing.Point(12, 164);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(401, 111);
            this.groupBox1.TabIndex = 20;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Reporting Period";
            // 
            // QualityReportingForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(432, 480);
            this.Controls.Add(this.groupBox1);
            this.Controls.Add(this.batchStatusControl);
            this.Controls.Add(this.refreshButton);
            this.Controls.Add(this.batchNameTextBox);
            this.Controls.Add(this.ultraLabel4);
            this.Controls.Add(this.ultraLabel3);
            this.Controls.Add(this.agentComboBox);
            this.Controls.Add(this.enterpriseTextBox);
            this.Controls.Add(this.ultraLabel2);
            this.Controls.Add(this.finishButton);
            this.Controls.Add(this.startButton);
            this.Controls.Add(this.practiceTextBox);
            this.Controls.Add(this.ultraLabel1);
            this.Font = new System.Drawing.Font("Century Gothic", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.MinimumSize = new System.Drawing.Size(450, 525);
            this.Name = "QualityReportingForm";
            this.Text = "Quality Reporting";
            ((System.ComponentModel.ISupportInitialize)(this.practiceTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.enterpriseTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.agentComboBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.batchNameTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucalFromDate)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ucalToDate)).EndInit();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private Infragistics.Win.Misc.UltraLabel ultraLabel1;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor practiceTextBox;
        private Infragistics.Win.Misc.UltraButton startButton;
        private Infragistics.Win.Misc.UltraButton finishButton;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor enterpriseTextBox;
        private Infragistics.Win.Misc.UltraLabel ultraLabel2;
        private Infragistics.Win.UltraWinEditors.UltraComboEditor agentComboBox;
        private Infragistics.Win.Misc.UltraLabel ultraLabel3;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor batchNameTextBox;
        private Infragistics.Win.Misc.UltraLabel ultraLabel4;
        private Infragistics.Win.Misc.UltraButton refreshButton;
        private BatchStatusControl batchStatusControl;
        private Infragistics.Win.UltraWinSchedule.UltraCalendarCombo ucalFromDate;
        private Infragistics.Win.Misc.UltraLabel ultraLabel6;
        private Infragistics.Win.Misc.UltraLabel ultraLabel7;
        private Infragistics.Win.UltraWinSchedule.UltraCalendarCombo ucalToDate;
        private System.Windows.Forms.GroupBox groupBox1;
    }
}
