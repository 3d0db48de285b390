namespace GalraNo.GaldaRel.UI
{
    partial class frmCancelNotification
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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCancelNotification));
            this.m_ToolStripContainer = new System.Windows.Forms.ToolStripContainer();
            this.m_pnlFormFill = new System.Windows.Forms.Panel();
            this.m_lblProxyName = new System.Windows.Forms.Label();
            this.m_btnAddComment = new System.Windows.Forms.Button();
            this.m_Tabs = new System.Windows.Forms.TabControl();
            this.m_tpRequested = new System.Windows.Forms.TabPage();
            this.panel2 = new System.Windows.Forms.Panel();
            this.m_btnNext = new System.Windows.Forms.Button();
            this.m_btnBack = new System.Windows.Forms.Button();
            this.m_pnlRequestDetails = new System.Windows.Forms.Panel();
            this.panel3 = new System.Windows.Forms.Panel();
            this.m_WebBrowser = new System.Windows.Forms.WebBrowser();
            this.m_pnlRequest = new System.Windows.Forms.GroupBox();
            this.m_txtReason = new System.Windows.Forms.TextBox();
            this.m_lblRequestedLocation = new System.Windows.Forms.Label();
            this.m_lblReqDateTimeCaption = new System.Windows.Forms.Label();
            this.m_lblRequestedLocationCaption = new System.Windows.Forms.Label();
            this.m_lblRequestedDateTime = new System.Windows.Forms.Label();
            this.m_lblReasonCaption = new System.Windows.Forms.Label();
            this.m_pnlStatus = new System.Windows.Forms.Panel();
            this.m_lblStatusValue = new System.Windows.Forms.Label();
            this.m_lblStatus = new System.Windows.Forms.Label();
            this.m_lblApptSubCategory = new System.Windows.Forms.Label();
            this.m_lblPriority = new System.Windows.Forms.Label();
            this.m_lblMsgSubCategoryCaption = new System.Windows.Forms.Label();
            this.m_lblPriorityValue = new System.Windows.Forms.Label();
            this.m_lblReceivedValue = new System.Windows.Forms.Label();
            this.m_lblReceived = new System.Windows.Forms.Label();
            this.m_pnlPatientInfo = new System.Windows.Forms.Panel();
            this.m_lblWorkPhone = new System.Windows.Forms.Label();
            this.m_lblWorkPhoneCap = new System.Windows.Forms.Label();
            this.m_lblHomePhone = new System.Windows.Forms.Label();
            this.m_lblHomePhoneCaption = new System.Windows.Forms.Label();
            this.m_lblDateOfBirth = new System.Windows.Forms.Label();
            this.m_lblDateOfBirthCaption = new System.Windows.Forms.Label();
            this.m_lblNameCaption = new System.Windows.Forms.Label();
            this.m_lblPatientName = new System.Windows.Forms.Label();
            this.m_Toolbar = new System.Windows.Forms.ToolStrip();
            this.m_btnCancelSave = new System.Windows.Forms.ToolStripButton();
            this.m_btnCancelForward = new System.Windows.Forms.ToolStripButton();
            this.m_btnCancelToolbarReply = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.m_btnCancelAddToDoTask = new System.Windows.Forms.ToolStripButton();
            this.m_btnCancelOpenChart = new System.Windows.Forms.ToolStripButton();
            this.m_btnAddCancelComments = new System.Windows.Forms.ToolStripButton();
            this.m_sStatusPending = new LocalizableString();
            this.m_sStatusAwaitingPractice = new LocalizableString();
            this.m_sBadTime = new LocalizableString();
            this.m_sAppointmentRequestFrom = new LocalizableString();
            this.m_Tooltips = new System.Windows.Forms.ToolTip(this.components);
            this.m_sNotSpecified = new LocalizableString();
            this.m_ilButtonImages = new System.Windows.Forms.ImageList(this.components);
            this.m_sNoProviderRequested = new LocalizableString();
            this.m_sStatusAccepted = new LocalizableString();
            this.m_tmrNextLoaded = new System.Windows.Forms.Timer(this.components);
            this.m_ToolStripContainer.ContentPanel.SuspendLayout();
            this.m_ToolStripContainer.TopToolStripPanel.SuspendLayout();
            this.m_ToolStripContainer.SuspendLayout();
            this.m_pnlFormFill.SuspendLayout();
            this.m_Tabs.SuspendLayout();
            this.m_tpRequested.SuspendLayout();
            this.panel2.SuspendLayout();
            this.m_pnlRequestDetails.SuspendLayout();
            this.panel3.SuspendLayout();
            this.m_pnlRequest.SuspendLayout();
            this.m_pnlStatus.SuspendLayout();
            this.m_pnlPatientInfo.SuspendLayout();
            this.m_Toolbar.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_ToolStripContainer
            // 
            // 
            // m_ToolStripContainer.ContentPanel
            // 
            this.m_ToolStripContainer.ContentPanel.Controls.Add(this.m_pnlFormFill);
            this.m_ToolStripContainer.ContentPanel.Margin = new System.Windows.Forms.Padding(2);
            this.m_ToolStripContainer.ContentPanel.Size = new System.Drawing.Size(566, 552);
            this.m_ToolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ToolStripContainer.Location = new System.Drawing.Point(0, 0);
            this.m_ToolStripContainer.Margin = new System.Windows.Forms.Padding(2);
            this.m_ToolStripContainer.Name = "m_ToolStripContainer";
            this.m_ToolStripContainer.Size = new System.Drawing.Size(566, 588);
            this.m_ToolStripContainer.TabIndex = 2;
            this.m_ToolStripContainer.TopToolStripPanel.Controls.Add(this.m_Toolbar);
            // 
            // m_pnlFormFill
            // 
            this.m_pnlFormFill.Controls.Add(this.m_lblProxyName);
            this.m_pnlFormFill.Controls.Add(this.m_btnAddComment);
            this.m_pnlFormFill.Controls.Add(this.m_Tabs);
            this.m_pnlFormFill.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlFormFill.Location = new System.Drawing.Point(0, 0);
            this.m_pnlFormFill.Margin = new System.Windows.Forms.Padding(2);
            this.m_pnlFormFill.Name = "m_pnlFormFill";
            this.m_pnlFormFill.Size = new System.Drawing.Size(566, 552);
            this.m_pnlFormFill.TabIndex = 5;
            // 
            // m_lblProxyName
            // 
            this.m_lblProxyName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblProxyName.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold);
            this.m_lblProxyName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblProxyName.Location = new System.Drawing.Point(127, 4);
            this.m_lblProxyName.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblProxyName.Name = "m_lblProxyName";
            this.m_lblProxyName.Size = new System.Drawing.Size(418, 15);
            this.m_lblProxyName.TabIndex = 89;
            // 
            // m_btnAddComment
            // 
            this.m_btnAddComment.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnAddComment.AutoSize = true;
            this.m_btnAddComment.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_btnAddComment.Location = new System.Drawing.Point(476, 506);
            this.m_btnAddComment.Margin = new System.Windows.Forms.Padding(2);
            this.m_btnAddComment.Name = "m_btnAddComment";
            this.m_btnAddComment.Size = new System.Drawing.Size(85, 32);
            this.m_btnAddComment.TabIndex = 3;
            this.m_btnAddComment.Text = "Add Comment";
            this.m_btnAddComment.UseVisualStyleBackColor = true;
            this.m_btnAddComment.Visible = false;
            // 
            // m_Tabs
            // 
            this.m_Tabs.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_Tabs.Controls.Add(this.m_tpRequested);
            this.m_Tabs.Location = new System.Drawing.Point(0, 5);
            this.m_Tabs.Margin = new System.Windows.Forms.Padding(2);
            this.m_Tabs.Name = "m_Tabs";
            this.m_Tabs.SelectedIndex = 0;
            this.m_Tabs.Size = new System.Drawing.Size(566, 533);
            this.m_Tabs.TabIndex = 2;
            // 
            // m_tpRequested
            // 
            this.m_tpRequested.Controls.Add(this.panel2);
            this.m_tpRequested.Controls.Add(this.m_pnlRequestDetails);
            this.m_tpRequested.Controls.Add(this.m_pnlStatus);
            this.m_tpRequested.Controls.Add(this.m_pnlPatientInfo);
            this.m_tpRequested.Location = new System.Drawing.Point(4, 22);
            this.m_tpRequested.Margin = new System.Windows.Forms.Padding(2);
            this.m_tpRequested.Name = "m_tpRequested";
            this.m_tpRequested.Padding = new System.Windows.Forms.Padding(2);
            this.m_tpRequested.Size = new System.Drawing.Size(558, 507);
            this.m_tpRequested.TabIndex = 0;
            this.m_tpRequested.Text = "Patient Data";
            this.m_tpRequested.UseVisualStyleBackColor = true;
            // 
            // panel2
            // 
            this.panel2.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.panel2.Controls.Add(this.m_btnNext);
            this.panel2.Controls.Add(this.m_btnBack);
            this.panel2.Location = new System.Drawing.Point(534, 2);
            this.panel2.Margin = new System.Windows.Forms.Padding(2);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(26, 80);
            this.panel2.TabIndex = 85;
            // 
            // m_btnNext
            // 
            this.m_btnNext.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.m_btnNext.Font = new System.Drawing.Font("Marlett", 11.25F);
            this.m_btnNext.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_btnNext.Location = new System.Drawing.Point(2, 24);
            this.m_btnNext.Margin = new System.Windows.Forms.Padding(2);
            this.m_btnNext.Name = "m_btnNext";
            this.m_btnNext.Size = new System.Drawing.Size(21, 19);
            this.m_btnNext.TabIndex = 2;
            this.m_btnNext.Text = "6";
            this.m_btnNext.UseVisualStyleBackColor = true;
            // 
            // m_btnBack
            // 
            this.m_btnBack.Enabled = false;
            this.m_btnBack.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
            this.m_btnBack.Font = new System.Drawing.Font("Marlett", 11.25F);
            this.m_btnBack.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_btnBack.Location = new System.Drawing.Point(2, 2);
            this.m_btnBack.Margin = new System.Windows.Forms.Padding(2);
            this.m_btnBack.Name = "m_btnBack";
            this.m_btnBack.Size = new System.Drawing.Size(21, 19);
            this.m_btnBack.TabIndex = 1;
            this.m_btnBack.Text = "5";
            this.m_btnBack.UseVisualStyleBackColor = true;
            // 
            // m_pnlRequestDetails
            // 
            this.m_pnlRequestDetails.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_pnlRequestDetails.AutoScroll = true;
            this.m_pnlRequestDetails.BackColor = System.Drawing.SystemColors.Control;
            this.m_pnlRequestDetails.Controls.Add(this.panel3);
            this.m_pnlRequestDetails.Controls.Add(this.m_pnlRequest);
            this.m_pnlRequestDetails.Location = new System.Drawing.Point(2, 113);
            this.m_pnlRequestDetails.Margin = new System.Windows.Forms.Padding(2);
            this.m_pnlRequestDetails.Name = "m_pnlRequestDetails";
            this.m_pnlRequestDetails.Size = new System.Drawing.Size(558, 397);
            this.m_pnlRequestDetails.TabIndex = 84;
            // 
            // panel3
            // 
            this.panel3.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panel3.Controls.Add(this.m_WebBrowser);
            this.panel3.Location = new System.Drawing.Point(-1, 172);
            this.panel3.Margin = new System.Windows.Forms.Padding(2);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(558, 380);
            this.panel3.TabIndex = 76;
            // 
            // m_WebBrowser
            // 
            this.m_WebBrowser.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_WebBrowser.Location = new System.Drawing.Point(0, 0);
            this.m_WebBrowser.Margin = new System.Windows.Forms.Padding(2);
            this.m_WebBrowser.MinimumSize = new System.Drawing.Size(15, 16);
            this.m_WebBrowser.Name = "m_WebBrowser";
            this.m_WebBrowser.Size = new System.Drawing.Size(554, 376);
            this.m_WebBrowser.TabIndex = 0;
            // 
            // m_pnlRequest
            // 
            this.m_pnlRequest.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_pnlRequest.Controls.Add(this.m_txtReason);
            this.m_pnlRequest.Controls.Add(this.m_lblRequestedLocation);
            this.m_pnlRequest.Controls.Add(this.m_lblReqDateTimeCaption);
            this.m_pnlRequest.Controls.Add(this.m_lblRequestedLocationCaption);
            this.m_pnlRequest.Controls.Add(this.m_lblRequestedDateTime);
            this.m_pnlRequest.Controls.Add(this.m_lblReasonCaption);
            this.m_pnlRequest.Location = new System.Drawing.Point(0, 2);
            this.m_pnlRequest.Margin = new System.Windows.Forms.Padding(2);
            this.m_pnlRequest.Name = "m_pnlRequest";
            this.m_pnlRequest.Padding = new System.Windows.Forms.Padding(2);
            this.m_pnlRequest.Size = new System.Drawing.Size(552, 238);
            this.m_pnlRequest.TabIndex = 75;
            this.m_pnlRequest.TabStop = false;
            this.m_pnlRequest.Text = "Appointment Details";
            // 
            // m_txtReason
            // 
            this.m_txtReason.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_txtReason.BackColor = System.Drawing.SystemColors.Control;
            this.m_txtReason.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.m_txtReason.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold);
            this.m_txtReason.Location = new System.Drawing.Point(127, 92);
            this.m_txtReason.Margin = new System.Windows.Forms.Padding(2);
            this.m_txtReason.Multiline = true;
            this.m_txtReason.Name = "m_txtReason";
            this.m_txtReason.ReadOnly = true;
            this.m_txtReason.Size = new System.Drawing.Size(392, 17);
            this.m_txtReason.TabIndex = 81;
            this.m_txtReason.TabStop = false;
            // 
            // m_lblRequestedLocation
            // 
            this.m_lblRequestedLocation.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblRequestedLocation.AutoSize = true;
            this.m_lblRequestedLocation.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Large_Label_Font;
            this.m_lblRequestedLocation.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblRequestedLocation.Location = new System.Drawing.Point(126, 36);
            this.m_lblRequestedLocation.Margin = new System.Windows.Forms.Padding(0);
            this.m_lblRequestedLocation.Name = "m_lblRequestedLocation";
            this.m_lblRequestedLocation.Size = new System.Drawing.Size(32, 15);
            this.m_lblRequestedLocation.TabIndex = 79;
            this.m_lblRequestedLocation.Text = "xxxxx";
            this.m_lblRequestedLocation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // m_lblReqDateTimeCaption
            // 
            this.m_lblReqDateTimeCaption.AutoSize = true;
            this.m_lblReqDateTimeCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblReqDateTimeCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblReqDateTimeCaption.Location = new System.Drawing.Point(9, 56);
            this.m_lblReqDateTimeCaption.Margin = new System.Windows.Forms.Padding(0);
            this.m_lblReqDateTimeCaption.Name = "m_lblReqDateTimeCaption";
            this.m_lblReqDateTimeCaption.Size = new System.Drawing.Size(33, 13);
            this.m_lblReqDateTimeCaption.TabIndex = 82;
            this.m_lblReqDateTimeCaption.Text = "Time:";
            this.m_lblReqDateTimeCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // m_lblRequestedLocationCaption
            // 
            this.m_lblRequestedLocationCaption.AutoSize = true;
            this.m_lblRequestedLocationCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblRequestedLocationCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblRequestedLocationCaption.Location = new System.Drawing.Point(9, 37);
            this.m_lblRequestedLocationCaption.Margin = new System.Windows.Forms.Padding(0);
            this.m_lblRequestedLocationCaption.Name = "m_lblRequestedLocationCaption";
            this.m_lblRequestedLocationCaption.Size = new System.Drawing.Size(51, 13);
            this.m_lblRequestedLocationCaption.TabIndex = 75;
            this.m_lblRequestedLocationCaption.Text = "Location:";
            this.m_lblRequestedLocationCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // m_lblRequestedDateTime
            // 
            this.m_lblRequestedDateTime.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblRequestedDateTime.AutoSize = true;
            this.m_lblRequestedDateTime.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Large_Label_Font;
            this.m_lblRequestedDateTime.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblRequestedDateTime.Location = new System.Drawing.Point(126, 55);
            this.m_lblRequestedDateTime.Margin = new System.Windows.Forms.Padding(0);
            this.m_lblRequestedDateTime.Name = "m_lblRequestedDateTime";
            this.m_lblRequestedDateTime.Size = new System.Drawing.Size(32, 15);
            this.m_lblRequestedDateTime.TabIndex = 83;
            this.m_lblRequestedDateTime.Text = "xxxxx";
            this.m_lblRequestedDateTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // m_lblReasonCaption
            // 
            this.m_lblReasonCaption.AutoSize = true;
            this.m_lblReasonCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblReasonCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblReasonCaption.Location = new System.Drawing.Point(9, 92);
            this.m_lblReasonCaption.Margin = new System.Windows.Forms.Padding(0);
            this.m_lblReasonCaption.Name = "m_lblReasonCaption";
            this.m_lblReasonCaption.Size = new System.Drawing.Size(108, 13);
            this.m_lblReasonCaption.TabIndex = 80;
            this.m_lblReasonCaption.Text = "Cancellation Reason:";
            this.m_lblReasonCaption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // m_pnlStatus
            // 
            this.m_pnlStatus.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_pnlStatus.Controls.Add(this.m_lblStatusValue);
            this.m_pnlStatus.Controls.Add(this.m_lblStatus);
            this.m_pnlStatus.Controls.Add(this.m_lblApptSubCategory);
            this.m_pnlStatus.Controls.Add(this.m_lblPriority);
            this.m_pnlStatus.Controls.Add(this.m_lblMsgSubCategoryCaption);
            this.m_pnlStatus.Controls.Add(this.m_lblPriorityValue);
            this.m_pnlStatus.Controls.Add(this.m_lblReceivedValue);
            this.m_pnlStatus.Controls.Add(this.m_lblReceived);
            this.m_pnlStatus.Location = new System.Drawing.Point(228, 2);
            this.m_pnlStatus.Margin = new System.Windows.Forms.Padding(2);
            this.m_pnlStatus.Name = "m_pnlStatus";
            this.m_pnlStatus.Size = new System.Drawing.Size(311, 379);
            this.m_pnlStatus.TabIndex = 83;
            // 
            // m_lblStatusValue
            // 
            this.m_lblStatusValue.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblStatusValue.AutoSize = true;
            this.m_lblStatusValue.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblStatusValue.Location = new System.Drawing.Point(68, 11);
            this.m_lblStatusValue.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblStatusValue.Name = "m_lblStatusValue";
            this.m_lblStatusValue.Size = new System.Drawing.Size(172, 13);
            this.m_lblStatusValue.TabIndex = 1;
            this.m_lblStatusValue.Text = "Cancelled Appointment Notification";
            this.m_lblStatusValue.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            // 
            // m_lblStatus
            // 
            this.m_lblStatus.AutoSize = true;
            this.m_lblStatus.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblStatus.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblStatus.Location = new System.Drawing.Point(4, 11);
            this.m_lblStatus.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblStatus.Name = "m_lblStatus";
            this.m_lblStatus.Size = new System.Drawing.Size(40, 13);
            this.m_lblStatus.TabIndex = 0;
            this.m_lblStatus.Text = "Status:";
            this.m_lblStatus.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            // 
            // m_lblApptSubCategory
            // 
            this.m_lblApptSubCategory.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblApptSubCategory.AutoSize = true;
            this.m_lblApptSubCategory.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblApptSubCategory.Location = new System.Drawing.Point(62, 61);
            this.m_lblApptSubCategory.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblApptSubCategory.Name = "m_lblApptSubCategory";
            this.m_lblApptSubCategory.Size = new System.Drawing.Size(75, 13);
            this.m_lblApptSubCategory.TabIndex = 81;
            this.m_lblApptSubCategory.Text = "(Not specified)";
            this.m_lblApptSubCategory.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            this.m_lblApptSubCategory.Visible = false;
            // 
            // m_lblPriority
            // 
            this.m_lblPriority.AutoSize = true;
            this.m_lblPriority.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblPriority.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblPriority.Location = new System.Drawing.Point(4, 74);
            this.m_lblPriority.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblPriority.Name = "m_lblPriority";
            this.m_lblPriority.Size = new System.Drawing.Size(41, 13);
            this.m_lblPriority.TabIndex = 2;
            this.m_lblPriority.Text = "Priority:";
            this.m_lblPriority.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            this.m_lblPriority.Visible = false;
            // 
            // m_lblMsgSubCategoryCaption
            // 
            this.m_lblMsgSubCategoryCaption.AutoSize = true;
            this.m_lblMsgSubCategoryCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblMsgSubCategoryCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblMsgSubCategoryCaption.Location = new System.Drawing.Point(4, 61);
            this.m_lblMsgSubCategoryCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblMsgSubCategoryCaption.Name = "m_lblMsgSubCategoryCaption";
            this.m_lblMsgSubCategoryCaption.Size = new System.Drawing.Size(34, 13);
            this.m_lblMsgSubCategoryCaption.TabIndex = 6;
            this.m_lblMsgSubCategoryCaption.Text = "Type:";
            this.m_lblMsgSubCategoryCaption.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            this.m_lblMsgSubCategoryCaption.Visible = false;
            // 
            // m_lblPriorityValue
            // 
            this.m_lblPriorityValue.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblPriorityValue.AutoSize = true;
            this.m_lblPriorityValue.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblPriorityValue.Location = new System.Drawing.Point(62, 74);
            this.m_lblPriorityValue.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblPriorityValue.Name = "m_lblPriorityValue";
            this.m_lblPriorityValue.Size = new System.Drawing.Size(40, 13);
            this.m_lblPriorityValue.TabIndex = 3;
            this.m_lblPriorityValue.Text = "Normal";
            this.m_lblPriorityValue.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            this.m_lblPriorityValue.Visible = false;
            // 
            // m_lblReceivedValue
            // 
            this.m_lblReceivedValue.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblReceivedValue.AutoSize = true;
            this.m_lblReceivedValue.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblReceivedValue.Location = new System.Drawing.Point(68, 29);
            this.m_lblReceivedValue.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblReceivedValue.Name = "m_lblReceivedValue";
            this.m_lblReceivedValue.Size = new System.Drawing.Size(57, 13);
            this.m_lblReceivedValue.TabIndex = 5;
            this.m_lblReceivedValue.Text = "(unknown)";
            this.m_lblReceivedValue.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            // 
            // m_lblReceived
            // 
            this.m_lblReceived.AutoSize = true;
            this.m_lblReceived.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblReceived.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblReceived.Location = new System.Drawing.Point(4, 29);
            this.m_lblReceived.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblReceived.Name = "m_lblReceived";
            this.m_lblReceived.Size = new System.Drawing.Size(56, 13);
            this.m_lblReceived.TabIndex = 4;
            this.m_lblReceived.Text = "Received:";
            this.m_lblReceived.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            // 
            // m_pnlPatientInfo
            // 
            this.m_pnlPatientInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
            this.m_pnlPatientInfo.Controls.Add(this.m_lblWorkPhone);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblWorkPhoneCap);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblHomePhone);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblHomePhoneCaption);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblDateOfBirth);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblDateOfBirthCaption);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblNameCaption);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblPatientName);
            this.m_pnlPatientInfo.Location = new System.Drawing.Point(2, 2);
            this.m_pnlPatientInfo.Margin = new System.Windows.Forms.Padding(2);
            this.m_pnlPatientInfo.Name = "m_pnlPatientInfo";
            this.m_pnlPatientInfo.Size = new System.Drawing.Size(222, 379);
            this.m_pnlPatientInfo.TabIndex = 82;
            // 
            // m_lblWorkPhone
            // 
            this.m_lblWorkPhone.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblWorkPhone.AutoSize = true;
            this.m_lblWorkPhone.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblWorkPhone.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblWorkPhone.Location = new System.Drawing.Point(82, 66);
            this.m_lblWorkPhone.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblWorkPhone.Name = "m_lblWorkPhone";
            this.m_lblWorkPhone.Size = new System.Drawing.Size(32, 13);
            this.m_lblWorkPhone.TabIndex = 88;
            this.m_lblWorkPhone.Text = "xxxxx";
            this.m_lblWorkPhone.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            // 
            // m_lblWorkPhoneCap
            // 
            this.m_lblWorkPhoneCap.AutoSize = true;
            this.m_lblWorkPhoneCap.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblWorkPhoneCap.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblWorkPhoneCap.Location = new System.Drawing.Point(4, 66);
            this.m_lblWorkPhoneCap.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblWorkPhoneCap.Name = "m_lblWorkPhoneCap";
            this.m_lblWorkPhoneCap.Size = new System.Drawing.Size(61, 13);
            this.m_lblWorkPhoneCap.TabIndex = 87;
            this.m_lblWorkPhoneCap.Text = "Phone (W):";
            this.m_lblWorkPhoneCap.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            // 
            // m_lblHomePhone
            // 
            this.m_lblHomePhone.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblHomePhone.AutoSize = true;
            this.m_lblHomePhone.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblHomePhone.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblHomePhone.Location = new System.Drawing.Point(82, 47);
            this.m_lblHomePhone.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblHomePhone.Name = "m_lblHomePhone";
            this.m_lblHomePhone.Size = new System.Drawing.Size(32, 13);
            this.m_lblHomePhone.TabIndex = 86;
            this.m_lblHomePhone.Text = "xxxxx";
            this.m_lblHomePhone.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            // 
            // m_lblHomePhoneCaption
            // 
            this.m_lblHomePhoneCaption.AutoSize = true;
            this.m_lblHomePhoneCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblHomePhoneCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblHomePhoneCaption.Location = new System.Drawing.Point(4, 47);
            this.m_lblHomePhoneCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblHomePhoneCaption.Name = "m_lblHomePhoneCaption";
            this.m_lblHomePhoneCaption.Size = new System.Drawing.Size(58, 13);
            this.m_lblHomePhoneCaption.TabIndex = 85;
            this.m_lblHomePhoneCaption.Text = "Phone (H):";
            this.m_lblHomePhoneCaption.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            // 
            // m_lblDateOfBirth
            // 
            this.m_lblDateOfBirth.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblDateOfBirth.AutoSize = true;
            this.m_lblDateOfBirth.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblDateOfBirth.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblDateOfBirth.Location = new System.Drawing.Point(82, 29);
            this.m_lblDateOfBirth.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblDateOfBirth.Name = "m_lblDateOfBirth";
            this.m_lblDateOfBirth.Size = new System.Drawing.Size(32, 13);
            this.m_lblDateOfBirth.TabIndex = 84;
            this.m_lblDateOfBirth.Text = "xxxxx";
            this.m_lblDateOfBirth.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            // 
            // m_lblDateOfBirthCaption
            // 
            this.m_lblDateOfBirthCaption.AutoSize = true;
            this.m_lblDateOfBirthCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblDateOfBirthCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblDateOfBirthCaption.Location = new System.Drawing.Point(4, 29);
            this.m_lblDateOfBirthCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblDateOfBirthCaption.Name = "m_lblDateOfBirthCaption";
            this.m_lblDateOfBirthCaption.Size = new System.Drawing.Size(68, 13);
            this.m_lblDateOfBirthCaption.TabIndex = 83;
            this.m_lblDateOfBirthCaption.Text = "Date of birth:";
            this.m_lblDateOfBirthCaption.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            // 
            // m_lblNameCaption
            // 
            this.m_lblNameCaption.AutoSize = true;
            this.m_lblNameCaption.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblNameCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblNameCaption.Location = new System.Drawing.Point(4, 11);
            this.m_lblNameCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblNameCaption.Name = "m_lblNameCaption";
            this.m_lblNameCaption.Size = new System.Drawing.Size(43, 13);
            this.m_lblNameCaption.TabIndex = 81;
            this.m_lblNameCaption.Text = "Patient:";
            this.m_lblNameCaption.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            // 
            // m_lblPatientName
            // 
            this.m_lblPatientName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblPatientName.AutoSize = true;
            this.m_lblPatientName.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblPatientName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblPatientName.Location = new System.Drawing.Point(82, 11);
            this.m_lblPatientName.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblPatientName.Name = "m_lblPatientName";
            this.m_lblPatientName.Size = new System.Drawing.Size(32, 13);
            this.m_lblPatientName.TabIndex = 82;
            this.m_lblPatientName.Text = "xxxxx";
            this.m_lblPatientName.TextAlign = System.Drawing.ContentAlignment.BottomLeft;
            // 
            // m_Toolbar
            // 
            this.m_Toolbar.AllowMerge = false;
            this.m_Toolbar.CanOverflow = false;
            this.m_Toolbar.Dock = System.Windows.Forms.DockStyle.None;
            this.m_Toolbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.m_Toolbar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_btnCancelSave,
            this.m_btnCancelForward,
            this.m_btnCancelToolbarReply,
            this.toolStripSeparator1,
            this.m_btnCancelAddToDoTask,
            this.m_btnCancelOpenChart,
            this.m_btnAddCancelComments});
            this.m_Toolbar.Location = new System.Drawing.Point(3, 0);
            this.m_Toolbar.Name = "m_Toolbar";
            this.m_Toolbar.Size = new System.Drawing.Size(394, 36);
            this.m_Toolbar.TabIndex = 4;
            // 
            // m_btnCancelSave
            // 
            this.m_btnCancelSave.Enabled = false;
            this.m_btnCancelSave.Font = new System.Drawing.Font("Arial", 7.2F);
            this.m_btnCancelSave.Image = ((System.Drawing.Image)(resources.GetObject("m_btnCancelSave.Image")));
            this.m_btnCancelSave.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnCancelSave.Name = "m_btnCancelSave";
            this.m_btnCancelSave.Size = new System.Drawing.Size(35, 33);
            this.m_btnCancelSave.Text = "Save";
            this.m_btnCancelSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnCancelSave.Click += new System.EventHandler(this.m_btnCancelSave_Click);
            // 
            // m_btnCancelForward
            // 
            this.m_btnCancelForward.Font = new System.Drawing.Font("Arial", 7.2F);
            this.m_btnCancelForward.Image = ((System.Drawing.Image)(resources.GetObject("m_btnCancelForward.Image")));
            this.m_btnCancelForward.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnCancelForward.Name = "m_btnCancelForward";
            this.m_btnCancelForward.Size = new System.Drawing.Size(48, 33);
            this.m_btnCancelForward.Text = "Forward";
            this.m_btnCancelForward.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnCancelForward.Click += new System.EventHandler(this.m_btnCancelForward_Click);
            // 
            // m_btnCancelToolbarReply
            // 
            this.m_btnCancelToolbarReply.Font = new System.Drawing.Font("Arial", 7.2F);
            this.m_btnCancelToolbarReply.Image = ((System.Drawing.Image)(resources.GetObject("m_btnCancelToolbarReply.Image")));
            this.m_btnCancelToolbarReply.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnCancelToolbarReply.Margin = new System.Windows.Forms.Padding(0, 1, 2, 2);
            this.m_btnCancelToolbarReply.Name = "m_btnCancelToolbarReply";
            this.m_btnCancelToolbarReply.Size = new System.Drawing.Size(66, 33);
            this.m_btnCancelToolbarReply.Text = "Send Reply";
            this.m_btnCancelToolbarReply.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnCancelToolbarReply.Visible = false;
            this.m_btnCancelToolbarReply.Click += new System.EventHandler(this.m_btnCancelToolbarReply_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 36);
            // 
            // m_btnCancelAddToDoTask
            // 
            this.m_btnCancelAddToDoTask.Font = new System.Drawing.Font("Arial", 7.2F);
            this.m_btnCancelAddToDoTask.Image = ((System.Drawing.Image)(resources.GetObject("m_btnCancelAddToDoTask.Image")));
            this.m_btnCancelAddToDoTask.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnCancelAddToDoTask.Name = "m_btnCancelAddToDoTask";
            this.m_btnCancelAddToDoTask.Size = new System.Drawing.Size(59, 33);
            this.m_btnCancelAddToDoTask.Text = "Send Task";
            this.m_btnCancelAddToDoTask.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnCancelAddToDoTask.Click += new System.EventHandler(this.m_btnCancelAddToDoTask_Click);
            // 
            // m_btnCancelOpenChart
            // 
            this.m_btnCancelOpenChart.Font = new System.Drawing.Font("Arial", 7.2F);
            this.m_btnCancelOpenChart.Image = ((System.Drawing.Image)(resources.GetObject("m_btnCancelOpenChart.Image")));
            this.m_btnCancelOpenChart.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnCancelOpenChart.Name = "m_btnCancelOpenChart";
            this.m_btnCancelOpenChart.Size = new System.Drawing.Size(65, 33);
            this.m_btnCancelOpenChart.Text = "Open Chart";
            this.m_btnCancelOpenChart.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnCancelOpenChart.Click += new System.EventHandler(this.m_btnCancelOpenChart_Click);
            // 
            // m_btnAddCancelComments
            // 
            this.m_btnAddCancelComments.Font = new System.Drawing.Font("Arial", 7.2F);
            this.m_btnAddCancelComments.Image = ((System.Drawing.Image)(resources.GetObject("m_btnAddCancelComments.Image")));
            this.m_btnAddCancelComments.ImageTransparentColor = System.Drawing.Color.Black;
            this.m_btnAddCancelComments.Name = "m_btnAddCancelComments";
            this.m_btnAddCancelComments.Size = new System.Drawing.Size(79, 33);
            this.m_btnAddCancelComments.Text = "Add Comment";
            this.m_btnAddCancelComments.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnAddCancelComments.Click += new System.EventHandler(this.m_btnAddCancelComments_Click);
            // 
            // m_sStatusPending
            // 
            this.m_sStatusPending.Description = null;
            this.m_sStatusPending.Value = "New";
            // 
            // m_sStatusAwaitingPractice
            // 
            this.m_sStatusAwaitingPractice.Description = null;
            this.m_sStatusAwaitingPractice.Value = "Replied To";
            // 
            // m_sBadTime
            // 
            this.m_sBadTime.Description = null;
            this.m_sBadTime.Value = "\"{0}\" was not recognized as a date && time.";
            // 
            // m_sAppointmentRequestFrom
            // 
            this.m_sAppointmentRequestFrom.Description = null;
            this.m_sAppointmentRequestFrom.Value = "Appointment request from {0}.";
            // 
            // m_Tooltips
            // 
            this.m_Tooltips.AutomaticDelay = 75;
            this.m_Tooltips.AutoPopDelay = 5000000;
            this.m_Tooltips.InitialDelay = 75;
            this.m_Tooltips.IsBalloon = true;
            this.m_Tooltips.ReshowDelay = 15;
            // 
            // m_sNotSpecified
            // 
            this.m_sNotSpecified.Description = null;
            this.m_sNotSpecified.Value = "(Not specified)";
            // 
            // m_ilButtonImages
            // 
            this.m_ilButtonImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.m_ilButtonImages.ImageSize = new System.Drawing.Size(16, 16);
            this.m_ilButtonImages.TransparentColor = System.Drawing.Color.Magenta;
            // 
            // m_sNoProviderRequested
            // 
            this.m_sNoProviderRequested.Description = "This is the value that appears for requested provider if the patient did not reque" +
                "st a specific provider.";
            this.m_sNoProviderRequested.Value = "(no preference)";
            // 
            // m_sStatusAccepted
            // 
            this.m_sStatusAccepted.Description = null;
            this.m_sStatusAccepted.Value = "Accepted by Patient";
            // 
            // m_tmrNextLoaded
            // 
            this.m_tmrNextLoaded.Interval = 350;
            // 
            // frmCancelNotification
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(566, 588);
            this.Controls.Add(this.m_ToolStripContainer);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "frmCancelNotification";
            this.Text = "Cancel Notifications";
            this.m_ToolStripContainer.ContentPanel.ResumeLayout(false);
            this.m_ToolStripContainer.TopToolStripPanel.ResumeLayout(false);
            this.m_ToolStripContainer.TopToolStripPanel.PerformLayout();
            this.m_ToolStripContainer.ResumeLayout(false);
            this.m_ToolStripContainer.PerformLayout();
            this.m_pnlFormFill.ResumeLayout(false);
            this.m_pnlFormFill.PerformLayout();
            this.m_Tabs.ResumeLayout(false);
            this.m_tpRequested.ResumeLayout(false);
            this.panel2.ResumeLayout(false);
            this.m_pnlRequestDetails.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.m_pnlRequest.ResumeLayout(false);
            this.m_pnlRequest.PerformLayout();
            this.m_pnlStatus.ResumeLayout(false);
            this.m_pnlStatus.PerformLayout();
            this.m_pnlPatientInfo.ResumeLayout(false);
            this.m_pnlPatientInfo.PerformLayout();
            this.m_Toolbar.ResumeLayout(false);
            this.m_Toolbar.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Label m_lblHomePhoneCaption;
        private System.Windows.Forms.Label m_lblDateOfBirth;
        private System.Windows.Forms.ToolStripContainer m_ToolStripContainer;
        private System.Windows.Forms.Panel m_pnlFormFill;
        private System.Windows.Forms.Label m_lblProxyName;
        private System.Windows.Forms.Button m_btnAddComment;
        private System.Windows.Forms.TabControl m_Tabs;
        private System.Windows.Forms.TabPage m_tpRequested;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Button m_btnNext;
        private System.Windows.Forms.Button m_btnBack;
        private System.Windows.Forms.Panel m_pnlRequestDetails;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.WebBrowser m_WebBrowser;
        private System.Windows.Forms.GroupBox m_pnlRequest;
        private System.Windows.Forms.TextBox m_txtReason;
        private System.Windows.Forms.Label m_lblRequestedLocation;
        private System.Windows.Forms.Label m_lblReqDateTimeCaption;
        private System.Windows.Forms.Label m_lblRequestedLocationCaption;
        private System.Windows.Forms.Label m_lblRequestedDateTime;
        private System.Windows.Forms.Label m_lblReasonCaption;
        private System.Windows.Forms.Panel m_pnlStatus;
        private System.Windows.Forms.Label m_lblStatusValue;
        private System.Windows.Forms.Label m_lblStatus;
        private System.Windows.Forms.Label m_lblApptSubCategory;
        private System.Windows.Forms.Label m_lblPriority;
        private System.Windows.Forms.Label m_lblMsgSubCategoryCaption;
        private System.Windows.Forms.Label m_lblPriorityValue;
        private System.Windows.Forms.Label m_lblReceivedValue;
        private System.Windows.Forms.Label m_lblReceived;
        private System.Windows.Forms.Panel m_pnlPatientInfo;
        private System.Windows.Forms.Label m_lblWorkPhone;
        private System.Windows.Forms.Label m_lblWorkPhoneCap;
        private System.Windows.Forms.Label m_lblHomePhone;
        private System.Windows.Forms.Label m_lblDateOfBirthCaption;
        private System.Windows.Forms.Label m_lblNameCaption;
        private System.Windows.Forms.Label m_lblPatientName;
        private System.Windows.Forms.ToolStrip m_Toolbar;
        private System.Windows.Forms.ToolStripButton m_btnCancelSave;
        private System.Windows.Forms.ToolStripButton m_btnCancelForward;
        private System.Windows.Forms.ToolStripButton m_btnCancelToolbarReply;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton m_btnCancelAddToDoTask;
        private System.Windows.Forms.ToolStripButton m_btnCancelOpenChart;
        private System.Windows.Forms.ToolStripButton m_btnAddCancelComments;

        private LocalizableString m_sStatusPending;
        private LocalizableString m_sStatusAwaitingPractice;
        private LocalizableString m_sBadTime;
        private LocalizableString m_sAppointmentRequestFrom;
        private System.Windows.Forms.ToolTip m_Tooltips;
        private LocalizableString m_sNotSpecified;
        private System.Windows.Forms.ImageList m_ilButtonImages;
        private LocalizableString m_sNoProviderRequested;
        private LocalizableString m_sStatusAccepted;
        private System.Windows.Forms.Timer m_tmrNextLoaded;
    }
}
