namespace GalraNo.GaldaRel.UI
{
    partial class frmCommunications : FormBase
    {
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCommunications));
            this.Tabs = new System.Windows.Forms.TabControl();
            this.m_tpMessage = new System.Windows.Forms.TabPage();
            this.btn_From = new System.Windows.Forms.Button();
            this.contextMenuTo = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_btnAddPatient = new System.Windows.Forms.ToolStripMenuItem();
            this.m_btnAddUserOrGroup = new System.Windows.Forms.ToolStripMenuItem();
            this.m_btnAddReportResults = new System.Windows.Forms.ToolStripMenuItem();
            this.m_btnAddReportResultsFromRepSerever = new System.Windows.Forms.ToolStripMenuItem();
            this.m_btnAdHocReport = new System.Windows.Forms.ToolStripMenuItem();
            this.m_btnAddMsgPatient = new System.Windows.Forms.ToolStripMenuItem();
            this.m_richTextEditor = new RichTextEditor();
            this.contextMenuDefaultResponses1 = new ContextMenuDefaultResponses();
            this.m_lblProxyName = new System.Windows.Forms.Label();
            this.m_ctlToList = new ctlHorizontalList();
            this.m_pnlSentAndRecv = new System.Windows.Forms.FlowLayoutPanel();
            this.m_lblSentCaption = new System.Windows.Forms.Label();
            this.m_lblSent = new System.Windows.Forms.Label();
            this.m_lblReceivedCaption = new System.Windows.Forms.Label();
            this.m_lblReceived = new System.Windows.Forms.Label();
            this.m_txtBody = new System.Windows.Forms.TextBox();
            this.m_lblFrom = new System.Windows.Forms.Label();
            this.m_lblSubject = new System.Windows.Forms.Label();
            this.m_btnTo = new System.Windows.Forms.Button();
            this.m_txtFrom = new System.Windows.Forms.TextBox();
            this.m_txtSubject = new System.Windows.Forms.TextBox();
            this.m_tpProperties = new System.Windows.Forms.TabPage();
            this.m_SchdlCheck = new System.Windows.Forms.CheckBox();
            this.m_ScheduleBox = new System.Windows.Forms.GroupBox();
            this.label1 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.m_SchdlNotifHours = new System.Windows.Forms.NumericUpDown();
            this.label2 = new System.Windows.Forms.Label();
            this.m_SchdlTimeUnitBox = new System.Windows.Forms.ComboBox();
            this.m_SchdlSelectionBox = new System.Windows.Forms.ComboBox();
            this.m_SchdlTimePicker1 = new System.Windows.Forms.DateTimePicker();
            this.m_grpReadReceipt = new System.Windows.Forms.GroupBox();
            this.m_pnlReadReceipt1 = new System.Windows.Forms.Panel();
            this.m_lblReadReceipt = new System.Windows.Forms.Label();
            this.m_chkReadReceiptPref = new System.Windows.Forms.CheckBox();
            this.m_chkReadReceipt = new System.Windows.Forms.CheckBox();
            this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            this.chkUnreadNotif = new System.Windows.Forms.CheckBox();
            this.m_txtNotifyHours = new System.Windows.Forms.NumericUpDown();
            this.lblUnreadNotifHours = new System.Windows.Forms.Label();
            this.m_lblUnreadNotification = new System.Windows.Forms.Label();
            this.chk_NoReply = new System.Windows.Forms.CheckBox();
            this.pnlSendAtPriority = new System.Windows.Forms.GroupBox();
            this.m_rbHighPriority = new System.Windows.Forms.RadioButton();
            this.m_rbNormalPriority = new System.Windows.Forms.RadioButton();
            this.m_tpAttachments = new System.Windows.Forms.TabPage();
            this.m_grdAttachments = new System.Windows.Forms.DataGridView();
            this.m_colType = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.m_colName = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.AttachmentsToolbar = new System.Windows.Forms.ToolStrip();
            this.m_btnAddAttachmentDocument = new System.Windows.Forms.ToolStripButton();
            this.m_btnAddAttachmentIMH = new System.Windows.Forms.ToolStripButton();
            this.m_btnAddAttachmentTemplate = new System.Windows.Forms.ToolStripButton();
            this.m_btnAddAttachmentFile = new System.Windows.Forms.ToolStripButton();
            this.m_btnDeleteAttachments = new System.Windows.Forms.ToolStripButton();
            this.MainMenu = new System.Windows.Forms.MenuStrip();
            this.m_mnuMessage = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddRecipient = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddRecipPatient = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddRecipUserOrGroup = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuMemorizedReportResult = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuSearchForPatients = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddRecipOriSender = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuSend = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuSendAndChart = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.m_mnuReply = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuReplyToSender = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuReplyToPatient = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuReplyToAll = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuForward = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.m_mnuSave = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuSendToDo = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuMarkAsCompleted = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuPrint = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuReadReceipt = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAttachments = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddAttachmentDocument = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddAttachmentIMH = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddAttachmentTemplate = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuAddAttachmentFile = new System.Windows.Forms.ToolStripMenuItem();
            this.m_mnuDeleteAttachments = new System.Windows.Forms.ToolStripMenuItem();
            this.ToolTip = new System.Windows.Forms.ToolTip(this.components);
            this.toolStripButton1 = new System.Windows.Forms.ToolStripButton();
            this.m_btnReply = new System.Windows.Forms.ToolStripButton();
            this.m_btnSave = new System.Windows.Forms.ToolStripButton();
            this.Toolbar = new System.Windows.Forms.ToolStrip();
            this.m_btnSendAndChart = new System.Windows.Forms.ToolStripButton();
            this.m_btnSendAndCharts = new System.Windows.Forms.ToolStripSplitButton();
            this.contextMenuAddToChart = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.m_btnReplys = new System.Windows.Forms.ToolStripSplitButton();
            this.m_btnReplyToSender = new System.Windows.Forms.ToolStripMenuItem();
            this.m_btnReplytoPatient = new System.Windows.Forms.ToolStripMenuItem();
            this.m_btnReplyToAll = new System.Windows.Forms.ToolStripMenuItem();
            this.m_btnForward = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.m_btnAddToChart = new System.Windows.Forms.ToolStripButton();
            this.m_btnAddToCharts = new System.Windows.Forms.ToolStripSplitButton();
            this.m_mnuAddToChart = new GalraNo.NextMD.UI.Plugins.EMR.ctlEncoulterContextMenu();
            this.m_btnAddToDoTask = new System.Windows.Forms.ToolStripButton();
            this.m_btnOpenChart = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.m_btnPriority = new System.Windows.Forms.ToolStripButton();
            this.m_btnMarkAsCompleted = new System.Windows.Forms.ToolStripButton();
            this.m_dlgFileAttachment = new System.Windows.Forms.OpenFileDialog();
            this.m_Config = new NextMDConfig();
            this.m_SchdlMessage = new System.Windows.Forms.Label();
            this.m_btnSchedule = new System.Windows.Forms.ToolStripButton();
            this.Tabs.SuspendLayout();
            this.m_tpMessage.SuspendLayout();
            this.contextMenuTo.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_richTextEditor)).BeginInit();
            this.m_pnlSentAndRecv.SuspendLayout();
            this.m_tpProperties.SuspendLayout();
            this.m_ScheduleBox.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_SchdlNotifHours)).BeginInit();
            this.m_grpReadReceipt.SuspendLayout();
            this.m_pnlReadReceipt1.SuspendLayout();
            this.flowLayoutPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_txtNotifyHours)).BeginInit();
            this.pnlSendAtPriority.SuspendLayout();
            this.m_tpAttachments.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_grdAttachments)).BeginInit();
            this.AttachmentsToolbar.SuspendLayout();
            this.MainMenu.SuspendLayout();
            this.Toolbar.SuspendLayout();
            this.SuspendLayout();
            // 
            // Tabs
            // 
            resources.ApplyResources(this.Tabs, "Tabs");
            this.Tabs.Controls.Add(this.m_tpMessage);
            this.Tabs.Controls.Add(this.m_tpProperties);
            this.Tabs.Controls.Add(this.m_tpAttachments);
            this.Tabs.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.Tabs.Name = "Tabs";
            this.Tabs.SelectedIndex = 0;
            // 
            // m_tpMessage
            // 
            this.m_tpMessage.Controls.Add(this.btn_From);
            this.m_tpMessage.Controls.Add(this.m_richTextEditor);
            this.m_tpMessage.Controls.Add(this.m_lblProxyName);
            this.m_tpMessage.Controls.Add(this.m_ctlToList);
            this.m_tpMessage.Controls.Add(this.m_pnlSentAndRecv);
            this.m_tpMessage.Controls.Add(this.m_txtBody);
            this.m_tpMessage.Controls.Add(this.m_lblFrom);
            this.m_tpMessage.Controls.Add(this.m_lblSubject);
            this.m_tpMessage.Controls.Add(this.m_btnTo);
            this.m_tpMessage.Controls.Add(this.m_txtFrom);
            this.m_tpMessage.Controls.Add(this.m_txtSubject);
            this.m_tpMessage.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            resources.ApplyResources(this.m_tpMessage, "m_tpMessage");
            this.m_tpMessage.Name = "m_tpMessage";
            this.m_tpMessage.UseVisualStyleBackColor = true;
            // 
            // btn_From
            // 
            this.btn_From.ContextMenuStrip = this.contextMenuTo;
            this.btn_From.FlatAppearance.BorderColor = System.Drawing.Color.Silver;
            resources.ApplyResources(this.btn_From, "btn_From");
            this.btn_From.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.btn_From.Name = "btn_From";
            this.btn_From.Tag = CMD_ADD_PATIENT;
            // 
            // contextMenuTo
            // 
            this.contextMenuTo.BackColor = System.Drawing.SystemColors.Window;
            resources.ApplyResources(this.contextMenuTo, "contextMenuTo");
            this.contextMenuTo.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_btnAddPatient,
            this.m_btnAddUserOrGroup,
            this.m_btnAddReportResults,
            this.m_btnAddReportResultsFromRepSerever,
            this.m_btnAdHocReport,
            this.m_btnAddMsgPatient});
            this.contextMenuTo.Name = "contextMenuTo";
            // 
            // m_btnAddPatient
            // 
            resources.ApplyResources(this.m_btnAddPatient, "m_btnAddPatient");
            this.m_btnAddPatient.Name = "m_btnAddPatient";
            this.m_btnAddPatient.Tag = CMD_ADD_PATIENT;
            this.m_btnAddPatient.Click += new System.EventHandler(this.m_btnAddPatient_Click);
            // 
            // m_btnAddUserOrGroup
            // 
            resources.ApplyResources(this.m_btnAddUserOrGroup, "m_btnAddUserOrGroup");
            this.m_btnAddUserOrGroup.Name = "m_btnAddUserOrGroup";
            this.m_btnAddUserOrGroup.Tag = CMD_ADD_USER_OR_GROUP;
            this.m_btnAddUserOrGroup.Click += new System.EventHandler(this.m_btnAddUserOrGroup_Click);
            // 
            // m_btnAddReportResults
            // 
            resources.ApplyResources(this.m_btnAddReportResults, "m_btnAddReportResults");
            this.m_btnAddReportResults.Name = "m_btnAddReportResults";
            this.m_btnAddReportResults.Tag = CMD_ADD_USER_OR_GROUP;
            this.m_btnAddReportResults.Click += new System.EventHandler(this.m_btnAddReportResults_Click);
            // 
            // m_btnAddReportResultsFromRepSerever
            // 
            resources.ApplyResources(this.m_btnAddReportResultsFromRepSerever, "m_btnAddReportResultsFromRepSerever");
            this.m_btnAddReportResultsFromRepSerever.Name = "m_btnAddReportResultsFromRepSerever";
            this.m_btnAddReportResultsFromRepSerever.Tag = CMD_ADD_USER_OR_GROUP;
            this.m_btnAddReportResultsFromRepSerever.Click += new System.EventHandler(this.m_btnAddReportResultsFromRepSerever_Click);
            // 
            // m_btnAdHocReport
            // 
            resources.ApplyResources(this.m_btnAdHocReport, "m_btnAdHocReport");
            this.m_btnAdHocReport.Name = "m_btnAdHocReport";
            this.m_btnAdHocReport.Click += new System.EventHandler(this.m_btnAdHocReport_Click);
            // 
            // m_btnAddMsgPatient
            // 
            resources.ApplyResources(this.m_btnAddMsgPatient, "m_btnAddMsgPatient");
            this.m_btnAddMsgPatient.Name = "m_btnAddMsgPatient";
            this.m_btnAddMsgPatient.Tag = CMD_ADD_ORI_PATIENT;
            // 
            // m_richTextEditor
            // 
            this.m_richTextEditor.AllowDrop = true;
            resources.ApplyResources(this.m_richTextEditor, "m_richTextEditor");
            this.m_richTextEditor.AutoAddNewLine = false;
            this.m_richTextEditor.ContextMenuStrip = this.contextMenuDefaultResponses1;
            this.m_richTextEditor.CurrentCategory = GalraNo.GaldaRel.Practice.DefaultResponseCategory.enNotes;
            this.m_richTextEditor.InitialDockingState = RichTextEditor.DockedLocation.enFloatLeft;
            this.m_richTextEditor.MaxLength = 2147483647;
            this.m_richTextEditor.Name = "m_richTextEditor";
            this.m_richTextEditor.ReadOnly = false;
            this.m_richTextEditor.SelectedText = "";
            this.m_richTextEditor.SelectionLength = 0;
            this.m_richTextEditor.SelectionStart = 0;
            this.m_richTextEditor.VariablesSubstituionData = null;
            this.m_richTextEditor.Leave += new System.EventHandler(this.m_richTextEditor_Leave);
            // 
            // contextMenuDefaultResponses1
            // 
            this.contextMenuDefaultResponses1.CurrentLocation = null;
            this.contextMenuDefaultResponses1.CurrentPerson = null;
            this.contextMenuDefaultResponses1.CurrentProvider = null;
            this.contextMenuDefaultResponses1.Name = "contextMenuDefaultResponses1";
            resources.ApplyResources(this.contextMenuDefaultResponses1, "contextMenuDefaultResponses1");
            // 
            // m_lblProxyName
            // 
            resources.ApplyResources(this.m_lblProxyName, "m_lblProxyName");
            this.m_lblProxyName.Name = "m_lblProxyName";
            // 
            // m_ctlToList
            // 
            resources.ApplyResources(this.m_ctlToList, "m_ctlToList");
            this.m_ctlToList.BackColor = System.Drawing.SystemColors.Window;
            this.m_ctlToList.Name = "m_ctlToList";
            this.m_ctlToList.ReadOnly = false;
            // 
            // m_pnlSentAndRecv
            // 
            resources.ApplyResources(this.m_pnlSentAndRecv, "m_pnlSentAndRecv");
            this.m_pnlSentAndRecv.Controls.Add(this.m_lblSentCaption);
            this.m_pnlSentAndRecv.Controls.Add(this.m_lblSent);
            this.m_pnlSentAndRecv.Controls.Add(this.m_lblReceivedCaption);
            this.m_pnlSentAndRecv.Controls.Add(this.m_lblReceived);
            this.m_pnlSentAndRecv.Name = "m_pnlSentAndRecv";
            // 
            // m_lblSentCaption
            // 
            this.m_lblSentCaption.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            resources.ApplyResources(this.m_lblSentCaption, "m_lblSentCaption");
            this.m_lblSentCaption.Name = "m_lblSentCaption";
            // 
            // m_lblSent
            // 
            this.m_lblSent.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            resources.ApplyResources(this.m_lblSent, "m_lblSent");
            this.m_lblSent.Name = "m_lblSent";
            // 
            // m_lblReceivedCaption
            // 
            this.m_lblReceivedCaption.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            resources.ApplyResources(this.m_lblReceivedCaption, "m_lblReceivedCaption");
            this.m_lblReceivedCaption.Name = "m_lblReceivedCaption";
            // 
            // m_lblReceived
            // 
            this.m_lblReceived.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            resources.ApplyResources(this.m_lblReceived, "m_lblReceived");
            this.m_lblReceived.Name = "m_lblReceived";
            // 
            // m_txtBody
            // 
            resources.ApplyResources(this.m_txtBody, "m_txtBody");
            this.m_txtBody.ContextMenuStrip = this.contextMenuDefaultResponses1;
            this.m_txtBody.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Multiline_TextBox_Font;
            this.m_txtBody.Name = "m_txtBody";
            this.m_txtBody.Leave += new System.EventHandler(this.m_txtBody_Leave);
            // 
            // m_lblFrom
            // 
            this.m_lblFrom.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            resources.ApplyResources(this.m_lblFrom, "m_lblFrom");
            this.m_lblFrom.Name = "m_lblFrom";
            // 
            // m_lblSubject
            // 
            this.m_lblSubject.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            resources.ApplyResources(this.m_lblSubject, "m_lblSubject");
            this.m_lblSubject.Name = "m_lblSubject";
            // 
            // m_btnTo
            // 
            this.m_btnTo.ContextMenuStrip = this.contextMenuTo;
            this.m_btnTo.FlatAppearance.BorderColor = System.Drawing.Color.Silver;
            resources.ApplyResources(this.m_btnTo, "m_btnTo");
            this.m_btnTo.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_btnTo.Name = "m_btnTo";
            this.m_btnTo.Tag = CMD_ADD_PATIENT;
            // 
            // m_txtFrom
            // 
            resources.ApplyResources(this.m_txtFrom, "m_txtFrom");
            this.m_txtFrom.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_TextBox_Font;
            this.m_txtFrom.Name = "m_txtFrom";
            // 
            // m_txtSubject
            // 
            resources.ApplyResources(this.m_txtSubject, "m_txtSubject");
            this.m_txtSubject.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_TextBox_Font;
            this.m_txtSubject.Name = "m_txtSubject";
            // 
            // m_tpProperties
            // 
            this.m_tpProperties.Controls.Add(this.m_SchdlCheck);
            this.m_tpProperties.Controls.Add(this.m_ScheduleBox);
            this.m_tpProperties.Controls.Add(this.m_grpReadReceipt);
            this.m_tpProperties.Controls.Add(this.chk_NoReply);
            this.m_tpProperties.Controls.Add(this.pnlSendAtPriority);
            this.m_tpProperties.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            resources.ApplyResources(this.m_tpProperties, "m_tpProperties");
            this.m_tpProperties.Name = "m_tpProperties";
            this.m_tpProperties.UseVisualStyleBackColor = true;
            // 
            // m_SchdlCheck
            // 
            resources.ApplyResources(this.m_SchdlCheck, "m_SchdlCheck");
            this.m_SchdlCheck.ForeColor = System.Drawing.Color.Blue;
            this.m_SchdlCheck.Name = "m_SchdlCheck";
            this.m_SchdlCheck.UseVisualStyleBackColor = true;
            // 
            // m_ScheduleBox
            // 
            this.m_ScheduleBox.Controls.Add(this.label1);
            this.m_ScheduleBox.Controls.Add(this.label4);
            this.m_ScheduleBox.Controls.Add(this.label3);
            this.m_ScheduleBox.Controls.Add(this.m_SchdlNotifHours);
            this.m_ScheduleBox.Controls.Add(this.label2);
            this.m_ScheduleBox.Controls.Add(this.m_SchdlTimeUnitBox);
            this.m_ScheduleBox.Controls.Add(this.m_SchdlSelectionBox);
            this.m_ScheduleBox.Controls.Add(this.m_SchdlTimePicker1);
            this.m_ScheduleBox.ForeColor = System.Drawing.SystemColors.ActiveCaptionText;
            resources.ApplyResources(this.m_ScheduleBox, "m_ScheduleBox");
            this.m_ScheduleBox.Name = "m_ScheduleBox";
            this.m_ScheduleBox.TabStop = false;
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.ForeColor = System.Drawing.Color.Blue;
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // label4
            // 
            resources.ApplyResources(this.label4, "label4");
            this.label4.Name = "label4";
            // 
            // label3
            // 
            resources.ApplyResources(this.label3, "label3");
            this.label3.Name = "label3";
            // 
            // m_SchdlNotifHours
            // 
            this.m_SchdlNotifHours.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.m_SchdlNotifHours, "m_SchdlNotifHours");
            this.m_SchdlNotifHours.Maximum = new decimal(new int[] {
            9999,
            0,
            0,
            0});
            this.m_SchdlNotifHours.Name = "m_SchdlNotifHours";
            // 
            // label2
            // 
            resources.ApplyResources(this.label2, "label2");
            this.label2.Name = "label2";
            // 
            // m_SchdlTimeUnitBox
            // 
            this.m_SchdlTimeUnitBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.m_SchdlTimeUnitBox.FormattingEnabled = true;
            this.m_SchdlTimeUnitBox.Items.AddRange(new object[] {
            resources.GetString("m_SchdlTimeUnitBox.Items"),
            resources.GetString("m_SchdlTimeUnitBox.Items1"),
            resources.GetString("m_SchdlTimeUnitBox.Items2"),
            resources.GetString("m_SchdlTimeUnitBox.Items3")});
            resources.ApplyResources(this.m_SchdlTimeUnitBox, "m_SchdlTimeUnitBox");
            this.m_SchdlTimeUnitBox.Name = "m_SchdlTimeUnitBox";
            // 
            // m_SchdlSelectionBox
            // 
            this.m_SchdlSelectionBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.m_SchdlSelectionBox.FormattingEnabled = true;
            this.m_SchdlSelectionBox.Items.AddRange(new object[] {
            resources.GetString("m_SchdlSelectionBox.Items"),
            resources.GetString("m_SchdlSelectionBox.Items1"),
            resources.GetString("m_SchdlSelectionBox.Items2"),
            resources.GetString("m_SchdlSelectionBox.Items3"),
            resources.GetString("m_SchdlSelectionBox.Items4"),
            resources.GetString("m_SchdlSelectionBox.Items5")});
            resources.ApplyResources(this.m_SchdlSelectionBox, "m_SchdlSelectionBox");
            this.m_SchdlSelectionBox.Name = "m_SchdlSelectionBox";
            // 
            // m_SchdlTimePicker1
            // 
            this.m_SchdlTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            resources.ApplyResources(this.m_SchdlTimePicker1, "m_SchdlTimePicker1");
            this.m_SchdlTimePicker1.Name = "m_SchdlTimePicker1";
            // 
            // m_grpReadReceipt
            // 
            this.m_grpReadReceipt.Controls.Add(this.m_pnlReadReceipt1);
            this.m_grpReadReceipt.Controls.Add(this.flowLayoutPanel1);
            resources.ApplyResources(this.m_grpReadReceipt, "m_grpReadReceipt");
            this.m_grpReadReceipt.Name = "m_grpReadReceipt";
            this.m_grpReadReceipt.TabStop = false;
            // 
            // m_pnlReadReceipt1
            // 
            this.m_pnlReadReceipt1.Controls.Add(this.m_SchdlMessage);
            this.m_pnlReadReceipt1.Controls.Add(this.m_lblReadReceipt);
            this.m_pnlReadReceipt1.Controls.Add(this.m_chkReadReceiptPref);
            this.m_pnlReadReceipt1.Controls.Add(this.m_chkReadReceipt);
            resources.ApplyResources(this.m_pnlReadReceipt1, "m_pnlReadReceipt1");
            this.m_pnlReadReceipt1.Name = "m_pnlReadReceipt1";
            // 
            // m_lblReadReceipt
            // 
            resources.ApplyResources(this.m_lblReadReceipt, "m_lblReadReceipt");
            this.m_lblReadReceipt.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblReadReceipt.Name = "m_lblReadReceipt";
            // 
            // m_chkReadReceiptPref
            // 
            resources.ApplyResources(this.m_chkReadReceiptPref, "m_chkReadReceiptPref");
            this.m_chkReadReceiptPref.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_chkReadReceiptPref.Name = "m_chkReadReceiptPref";
            this.m_chkReadReceiptPref.Tag = CMD_TOGGLE_READ_RECEIPT;
            this.m_chkReadReceiptPref.UseVisualStyleBackColor = true;
            // 
            // m_chkReadReceipt
            // 
            resources.ApplyResources(this.m_chkReadReceipt, "m_chkReadReceipt");
            this.m_chkReadReceipt.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_chkReadReceipt.Name = "m_chkReadReceipt";
            this.m_chkReadReceipt.Tag = CMD_TOGGLE_READ_RECEIPT;
            this.m_chkReadReceipt.UseVisualStyleBackColor = true;
            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.Controls.Add(this.chkUnreadNotif);
            this.flowLayoutPanel1.Controls.Add(this.m_txtNotifyHours);
            this.flowLayoutPanel1.Controls.Add(this.lblUnreadNotifHours);
            this.flowLayoutPanel1.Controls.Add(this.m_lblUnreadNotification);
            resources.ApplyResources(this.flowLayoutPanel1, "flowLayoutPanel1");
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            // 
            // chkUnreadNotif
            // 
            resources.ApplyResources(this.chkUnreadNotif, "chkUnreadNotif");
            this.chkUnreadNotif.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.chkUnreadNotif.Name = "chkUnreadNotif";
            this.chkUnreadNotif.Tag = CMD_TOGGLE_READ_RECEIPT;
            this.chkUnreadNotif.UseVisualStyleBackColor = true;
            // 
            // m_txtNotifyHours
            // 
            this.m_txtNotifyHours.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            resources.ApplyResources(this.m_txtNotifyHours, "m_txtNotifyHours");
            this.m_txtNotifyHours.Maximum = new decimal(new int[] {
            9999,
            0,
            0,
            0});
            this.m_txtNotifyHours.Name = "m_txtNotifyHours";
            // 
            // lblUnreadNotifHours
            // 
            resources.ApplyResources(this.lblUnreadNotifHours, "lblUnreadNotifHours");
            this.lblUnreadNotifHours.Name = "lblUnreadNotifHours";
            // 
            // m_lblUnreadNotification
            // 
            resources.ApplyResources(this.m_lblUnreadNotification, "m_lblUnreadNotification");
            this.m_lblUnreadNotification.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_lblUnreadNotification.Name = "m_lblUnreadNotification";
            // 
            // chk_NoReply
            // 
            resources.ApplyResources(this.chk_NoReply, "chk_NoReply");
            this.chk_NoReply.Name = "chk_NoReply";
            this.chk_NoReply.UseVisualStyleBackColor = true;
            // 
            // pnlSendAtPriority
            // 
            this.pnlSendAtPriority.Controls.Add(this.m_rbHighPriority);
            this.pnlSendAtPriority.Controls.Add(this.m_rbNormalPriority);
            this.pnlSendAtPriority.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            resources.ApplyResources(this.pnlSendAtPriority, "pnlSendAtPriority");
            this.pnlSendAtPriority.Name = "pnlSendAtPriority";
            this.pnlSendAtPriority.TabStop = false;
            // 
            // m_rbHighPriority
            // 
            resources.ApplyResources(this.m_rbHighPriority, "m_rbHighPriority");
            this.m_rbHighPriority.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_rbHighPriority.Name = "m_rbHighPriority";
            this.m_rbHighPriority.Tag = CMD_SET_PRIORITY_HIGH;
            this.m_rbHighPriority.UseVisualStyleBackColor = true;
            // 
            // m_rbNormalPriority
            // 
            resources.ApplyResources(this.m_rbNormalPriority, "m_rbNormalPriority");
            this.m_rbNormalPriority.Checked = true;
            this.m_rbNormalPriority.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.m_rbNormalPriority.Name = "m_rbNormalPriority";
            this.m_rbNormalPriority.TabStop = true;
            this.m_rbNormalPriority.Tag = CMD_SET_PRIORITY_NORMAL;
            this.m_rbNormalPriority.UseVisualStyleBackColor = true;
            // 
            // m_tpAttachments
            // 
            this.m_tpAttachments.Controls.Add(this.m_grdAttachments);
            this.m_tpAttachments.Controls.Add(this.AttachmentsToolbar);
            this.m_tpAttachments.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            resources.ApplyResources(this.m_tpAttachments, "m_tpAttachments");
            this.m_tpAttachments.Name = "m_tpAttachments";
            this.m_tpAttachments.UseVisualStyleBackColor = true;
            // 
            // m_grdAttachments
            // 
            this.m_grdAttachments.AllowUserToAddRows = false;
            this.m_grdAttachments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.m_grdAttachments.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.m_colType,
            this.m_colName});
            resources.ApplyResources(this.m_grdAttachments, "m_grdAttachments");
            this.m_grdAttachments.Name = "m_grdAttachments";
            this.m_grdAttachments.ReadOnly = true;
            this.m_grdAttachments.RowHeadersVisible = false;
            this.m_grdAttachments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            // 
            // m_colType
            // 
            this.m_colType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            resources.ApplyResources(this.m_colType, "m_colType");
            this.m_colType.Name = "m_colType";
            this.m_colType.ReadOnly = true;
            // 
            // m_colName
            // 
            this.m_colName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            resources.ApplyResources(this.m_colName, "m_colName");
            this.m_colName.Name = "m_colName";
            this.m_colName.ReadOnly = true;
            // 
            // AttachmentsToolbar
            // 
            this.AttachmentsToolbar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_btnAddAttachmentDocument,
            this.m_btnAddAttachmentIMH,
            this.m_btnAddAttachmentTemplate,
            this.m_btnAddAttachmentFile,
            this.m_btnDeleteAttachments});
            resources.ApplyResources(this.AttachmentsToolbar, "AttachmentsToolbar");
            this.AttachmentsToolbar.Name = "AttachmentsToolbar";
            // 
            // m_btnAddAttachmentDocument
            // 
            this.m_btnAddAttachmentDocument.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.m_btnAddAttachmentDocument, "m_btnAddAttachmentDocument");
            this.m_btnAddAttachmentDocument.Name = "m_btnAddAttachmentDocument";
            this.m_btnAddAttachmentDocument.Tag = CMD_ADD_ATTACHMENT;
            // 
            // m_btnAddAttachmentIMH
            // 
            this.m_btnAddAttachmentIMH.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.m_btnAddAttachmentIMH, "m_btnAddAttachmentIMH");
            this.m_btnAddAttachmentIMH.Name = "m_btnAddAttachmentIMH";
            this.m_btnAddAttachmentIMH.Tag = CMD_ADD_ATTACHMENT;
            // 
            // m_btnAddAttachmentTemplate
            // 
            this.m_btnAddAttachmentTemplate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.m_btnAddAttachmentTemplate, "m_btnAddAttachmentTemplate");
            this.m_btnAddAttachmentTemplate.Name = "m_btnAddAttachmentTemplate";
            this.m_btnAddAttachmentTemplate.Tag = CMD_ADD_ATTACHMENT;
            // 
            // m_btnAddAttachmentFile
            // 
            this.m_btnAddAttachmentFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.m_btnAddAttachmentFile, "m_btnAddAttachmentFile");
            this.m_btnAddAttachmentFile.Name = "m_btnAddAttachmentFile";
            this.m_btnAddAttachmentFile.Tag = CMD_ADD_ATTACHMENT;
            // 
            // m_btnDeleteAttachments
            // 
            this.m_btnDeleteAttachments.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            resources.ApplyResources(this.m_btnDeleteAttachments, "m_btnDeleteAttachments");
            this.m_btnDeleteAttachments.Name = "m_btnDeleteAttachments";
            this.m_btnDeleteAttachments.Tag = CMD_REMOVE_ATTACHMENT;
            // 
            // MainMenu
            // 
            this.MainMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuMessage,
            this.m_mnuAttachments});
            resources.ApplyResources(this.MainMenu, "MainMenu");
            this.MainMenu.Name = "MainMenu";
            // 
            // m_mnuMessage
            // 
            this.m_mnuMessage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.m_mnuMessage.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuAddRecipient,
            this.m_mnuSend,
            this.m_mnuSendAndChart,
            this.toolStripSeparator4,
            this.m_mnuReply,
            this.m_mnuForward,
            this.toolStripSeparator5,
            this.m_mnuSave,
            this.m_mnuSendToDo,
            this.m_mnuMarkAsCompleted,
            this.m_mnuDelete,
            this.m_mnuPrint,
            this.m_mnuReadReceipt});
            this.m_mnuMessage.Name = "m_mnuMessage";
            resources.ApplyResources(this.m_mnuMessage, "m_mnuMessage");
            // 
            // m_mnuAddRecipient
            // 
            this.m_mnuAddRecipient.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuAddRecipPatient,
            this.m_mnuAddRecipUserOrGroup,
            this.m_mnuMemorizedReportResult,
            this.m_mnuSearchForPatients,
            this.m_mnuAddRecipOriSender});
            this.m_mnuAddRecipient.Name = "m_mnuAddRecipient";
            resources.ApplyResources(this.m_mnuAddRecipient, "m_mnuAddRecipient");
            // 
            // m_mnuAddRecipPatient
            // 
            resources.ApplyResources(this.m_mnuAddRecipPatient, "m_mnuAddRecipPatient");
            this.m_mnuAddRecipPatient.Name = "m_mnuAddRecipPatient";
            this.m_mnuAddRecipPatient.Tag = CMD_ADD_PATIENT;
            // 
            // m_mnuAddRecipUserOrGroup
            // 
            resources.ApplyResources(this.m_mnuAddRecipUserOrGroup, "m_mnuAddRecipUserOrGroup");
            this.m_mnuAddRecipUserOrGroup.Name = "m_mnuAddRecipUserOrGroup";
            this.m_mnuAddRecipUserOrGroup.Tag = CMD_ADD_USER_OR_GROUP;
            // 
            // m_mnuMemorizedReportResult
            // 
            resources.ApplyResources(this.m_mnuMemorizedReportResult, "m_mnuMemorizedReportResult");
            this.m_mnuMemorizedReportResult.Name = "m_mnuMemorizedReportResult";
            this.m_mnuMemorizedReportResult.Tag = CMD_ADD_USER_OR_GROUP;
            this.m_mnuMemorizedReportResult.Click += new System.EventHandler(this.m_mnuMemorizedReportResult_Click);
            // 
            // m_mnuSearchForPatients
            // 
            resources.ApplyResources(this.m_mnuSearchForPatients, "m_mnuSearchForPatients");
            this.m_mnuSearchForPatients.Name = "m_mnuSearchForPatients";
            this.m_mnuSearchForPatients.Tag = CMD_ADD_USER_OR_GROUP;
            this.m_mnuSearchForPatients.Click += new System.EventHandler(this.m_mnuSearchForPatients_Click);
            // 
            // m_mnuAddRecipOriSender
            // 
            resources.ApplyResources(this.m_mnuAddRecipOriSender, "m_mnuAddRecipOriSender");
            this.m_mnuAddRecipOriSender.Name = "m_mnuAddRecipOriSender";
            this.m_mnuAddRecipOriSender.Tag = CMD_ADD_ORI_PATIENT;
            // 
            // m_mnuSend
            // 
            this.m_mnuSend.Name = "m_mnuSend";
            resources.ApplyResources(this.m_mnuSend, "m_mnuSend");
            this.m_mnuSend.Tag = CMD_SEND;
            // 
            // m_mnuSendAndChart
            // 
            this.m_mnuSendAndChart.Name = "m_mnuSendAndChart";
            resources.ApplyResources(this.m_mnuSendAndChart, "m_mnuSendAndChart");
            this.m_mnuSendAndChart.Tag = CMD_SEND;
            this.m_mnuSendAndChart.Click += new System.EventHandler(this.m_mnuSendAndChart_Click);
            // 
            // toolStripSeparator4
            // 
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            resources.ApplyResources(this.toolStripSeparator4, "toolStripSeparator4");
            // 
            // m_mnuReply
            // 
            this.m_mnuReply.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuReplyToSender,
            this.m_mnuReplyToPatient,
            this.m_mnuReplyToAll});
            this.m_mnuReply.Name = "m_mnuReply";
            resources.ApplyResources(this.m_mnuReply, "m_mnuReply");
            this.m_mnuReply.Tag = CMD_REPLY;
            // 
            // m_mnuReplyToSender
            // 
            resources.ApplyResources(this.m_mnuReplyToSender, "m_mnuReplyToSender");
            this.m_mnuReplyToSender.Name = "m_mnuReplyToSender";
            // 
            // m_mnuReplyToPatient
            // 
            resources.ApplyResources(this.m_mnuReplyToPatient, "m_mnuReplyToPatient");
            this.m_mnuReplyToPatient.Name = "m_mnuReplyToPatient";
            this.m_mnuReplyToPatient.Tag = CMD_REPLY_TO_PATIENT;
            // 
            // m_mnuReplyToAll
            // 
            resources.ApplyResources(this.m_mnuReplyToAll, "m_mnuReplyToAll");
            this.m_mnuReplyToAll.Name = "m_mnuReplyToAll";
            // 
            // m_mnuForward
            // 
            this.m_mnuForward.Name = "m_mnuForward";
            resources.ApplyResources(this.m_mnuForward, "m_mnuForward");
            this.m_mnuForward.Click += new System.EventHandler(this.m_mnuForward_Click);
            // 
            // toolStripSeparator5
            // 
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            resources.ApplyResources(this.toolStripSeparator5, "toolStripSeparator5");
            // 
            // m_mnuSave
            // 
            this.m_mnuSave.Name = "m_mnuSave";
            resources.ApplyResources(this.m_mnuSave, "m_mnuSave");
            this.m_mnuSave.Tag = CMD_SAVE_DRAFT;
            // 
            // m_mnuSendToDo
            // 
            this.m_mnuSendToDo.Name = "m_mnuSendToDo";
            resources.ApplyResources(this.m_mnuSendToDo, "m_mnuSendToDo");
            this.m_mnuSendToDo.Click += new System.EventHandler(this.m_mnuSendToDo_Click);
            // 
            // m_mnuMarkAsCompleted
            // 
            this.m_mnuMarkAsCompleted.CheckOnClick = true;
            this.m_mnuMarkAsCompleted.Name = "m_mnuMarkAsCompleted";
            resources.ApplyResources(this.m_mnuMarkAsCompleted, "m_mnuMarkAsCompleted");
            this.m_mnuMarkAsCompleted.Tag = "MarkAsCompleted";
            this.m_mnuMarkAsCompleted.Click += new System.EventHandler(this.m_mnuMarkAsCompleted_Click);
            // 
            // m_mnuDelete
            // 
            this.m_mnuDelete.Name = "m_mnuDelete";
            resources.ApplyResources(this.m_mnuDelete, "m_mnuDelete");
            this.m_mnuDelete.Tag = CMD_DELETE;
            this.m_mnuDelete.Click += new System.EventHandler(this.m_mnuDelete_Click);
            // 
            // m_mnuPrint
            // 
            resources.ApplyResources(this.m_mnuPrint, "m_mnuPrint");
            this.m_mnuPrint.Name = "m_mnuPrint";
            this.m_mnuPrint.Tag = CMD_PRINT;
            this.m_mnuPrint.Click += new System.EventHandler(this.m_mnuPrint_Click);
            // 
            // m_mnuReadReceipt
            // 
            this.m_mnuReadReceipt.CheckOnClick = true;
            this.m_mnuReadReceipt.Name = "m_mnuReadReceipt";
            resources.ApplyResources(this.m_mnuReadReceipt, "m_mnuReadReceipt");
            // 
            // m_mnuAttachments
            // 
            this.m_mnuAttachments.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_mnuAddAttachmentDocument,
            this.m_mnuAddAttachmentIMH,
            this.m_mnuAddAttachmentTemplate,
            this.m_mnuAddAttachmentFile,
            this.m_mnuDeleteAttachments});
            this.m_mnuAttachments.Name = "m_mnuAttachments";
            resources.ApplyResources(this.m_mnuAttachments, "m_mnuAttachments");
            this.m_mnuAttachments.Tag = CMD_ADD_ATTACHMENT;
            // 
            // m_mnuAddAttachmentDocument
            // 
            this.m_mnuAddAttachmentDocument.Name = "m_mnuAddAttachmentDocument";
            resources.ApplyResources(this.m_mnuAddAttachmentDocument, "m_mnuAddAttachmentDocument");
            this.m_mnuAddAttachmentDocument.Tag = CMD_ADD_ATTACHMENT;
            // 
            // m_mnuAddAttachmentIMH
            // 
            this.m_mnuAddAttachmentIMH.Name = "m_mnuAddAttachmentIMH";
            resources.ApplyResources(this.m_mnuAddAttachmentIMH, "m_mnuAddAttachmentIMH");
            this.m_mnuAddAttachmentIMH.Tag = CMD_ADD_ATTACHMENT;
            // 
            // m_mnuAddAttachmentTemplate
            // 
            this.m_mnuAddAttachmentTemplate.Name = "m_mnuAddAttachmentTemplate";
            resources.ApplyResources(this.m_mnuAddAttachmentTemplate, "m_mnuAddAttachmentTemplate");
            this.m_mnuAddAttachmentTemplate.Tag = CMD_ADD_ATTACHMENT;
            // 
            // m_mnuAddAttachmentFile
            // 
            this.m_mnuAddAttachmentFile.Name = "m_mnuAddAttachmentFile";
            resources.ApplyResources(this.m_mnuAddAttachmentFile, "m_mnuAddAttachmentFile");
            this.m_mnuAddAttachmentFile.Tag = CMD_ADD_ATTACHMENT;
            // 
            // m_mnuDeleteAttachments
            // 
            resources.ApplyResources(this.m_mnuDeleteAttachments, "m_mnuDeleteAttachments");
            this.m_mnuDeleteAttachments.Name = "m_mnuDeleteAttachments";
            this.m_mnuDeleteAttachments.Tag = CMD_REMOVE_ATTACHMENT;
            // 
            // ToolTip
            // 
            this.ToolTip.AutomaticDelay = 150;
            this.ToolTip.ShowAlways = true;
            // 
            // toolStripButton1
            // 
            resources.ApplyResources(this.toolStripButton1, "toolStripButton1");
            this.toolStripButton1.Name = "toolStripButton1";
            this.toolStripButton1.Tag = CMD_SEND;
            this.toolStripButton1.Click += new System.EventHandler(this.toolStripButton1_Click);
            // 
            // m_btnReply
            // 
            resources.ApplyResources(this.m_btnReply, "m_btnReply");
            this.m_btnReply.Name = "m_btnReply";
            this.m_btnReply.Tag = CMD_REPLY;
            // 
            // m_btnSave
            // 
            resources.ApplyResources(this.m_btnSave, "m_btnSave");
            this.m_btnSave.Name = "m_btnSave";
            this.m_btnSave.Tag = CMD_SAVE_DRAFT;
            // 
            // Toolbar
            // 
            resources.ApplyResources(this.Toolbar, "Toolbar");
            this.Toolbar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_btnSchedule,
            this.toolStripButton1,
            this.m_btnSendAndChart,
            this.m_btnSendAndCharts,
            this.m_btnReply,
            this.m_btnReplys,
            this.m_btnForward,
            this.toolStripSeparator1,
            this.m_btnSave,
            this.toolStripSeparator3,
            this.m_btnAddToChart,
            this.m_btnAddToCharts,
            this.m_btnAddToDoTask,
            this.m_btnOpenChart,
            this.toolStripSeparator2,
            this.m_btnPriority,
            this.m_btnMarkAsCompleted});
            this.Toolbar.Name = "Toolbar";
            // 
            // m_btnSendAndChart
            // 
            resources.ApplyResources(this.m_btnSendAndChart, "m_btnSendAndChart");
            this.m_btnSendAndChart.Name = "m_btnSendAndChart";
            this.m_btnSendAndChart.Tag = CMD_SEND;
            this.m_btnSendAndChart.Click += new System.EventHandler(this.m_btnSendAndChart_Click);
            // 
            // m_btnSendAndCharts
            // 
            this.m_btnSendAndCharts.DropDown = this.contextMenuAddToChart;
            resources.ApplyResources(this.m_btnSendAndCharts, "m_btnSendAndCharts");
            this.m_btnSendAndCharts.Name = "m_btnSendAndCharts";
            this.m_btnSendAndCharts.Tag = CMD_SEND;
            // 
            // contextMenuAddToChart
            // 
            this.contextMenuAddToChart.Name = "contextMenuAddToChart";
            this.contextMenuAddToChart.OwnerItem = this.m_btnSendAndCharts;
            resources.ApplyResources(this.contextMenuAddToChart, "contextMenuAddToChart");
            // 
            // m_btnReplys
            // 
            this.m_btnReplys.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_btnReplyToSender,
            this.m_btnReplytoPatient,
            this.m_btnReplyToAll});
            this.m_btnReplys.ForeColor = System.Drawing.SystemColors.ControlText;
            resources.ApplyResources(this.m_btnReplys, "m_btnReplys");
            this.m_btnReplys.Name = "m_btnReplys";
            this.m_btnReplys.Tag = CMD_REPLY;
            // 
            // m_btnReplyToSender
            // 
            resources.ApplyResources(this.m_btnReplyToSender, "m_btnReplyToSender");
            this.m_btnReplyToSender.Name = "m_btnReplyToSender";
            // 
            // m_btnReplytoPatient
            // 
            resources.ApplyResources(this.m_btnReplytoPatient, "m_btnReplytoPatient");
            this.m_btnReplytoPatient.Name = "m_btnReplytoPatient";
            this.m_btnReplytoPatient.Tag = CMD_REPLY_TO_PATIENT;
            // 
            // m_btnReplyToAll
            // 
            resources.ApplyResources(this.m_btnReplyToAll, "m_btnReplyToAll");
            this.m_btnReplyToAll.Name = "m_btnReplyToAll";
            // 
            // m_btnForward
            // 
            resources.ApplyResources(this.m_btnForward, "m_btnForward");
            this.m_btnForward.Name = "m_btnForward";
            this.m_btnForward.Click += new System.EventHandler(this.m_btnForward_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            resources.ApplyResources(this.toolStripSeparator1, "toolStripSeparator1");
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            resources.ApplyResources(this.toolStripSeparator3, "toolStripSeparator3");
            // 
            // m_btnAddToChart
            // 
            resources.ApplyResources(this.m_btnAddToChart, "m_btnAddToChart");
            this.m_btnAddToChart.Name = "m_btnAddToChart";
            this.m_btnAddToChart.Click += new System.EventHandler(this.m_btnAddToChart_Click);
            // 
            // m_btnAddToCharts
            // 
            this.m_btnAddToCharts.DropDown = this.m_mnuAddToChart;
            resources.ApplyResources(this.m_btnAddToCharts, "m_btnAddToCharts");
            this.m_btnAddToCharts.Name = "m_btnAddToCharts";
            // 
            // m_mnuAddToChart
            // 
            this.m_mnuAddToChart.CurrentEmrLocationId = null;
            this.m_mnuAddToChart.CurrentEmrProviderId = null;
            this.m_mnuAddToChart.CurrentEnterpriseEmrId = null;
            this.m_mnuAddToChart.CurrentPracticeEmrId = null;
            this.m_mnuAddToChart.CurrentUser = null;
            this.m_mnuAddToChart.CurrentUserId = null;
            this.m_mnuAddToChart.Name = "m_mnuAddToChart";
            this.m_mnuAddToChart.OwnerItem = this.m_btnAddToCharts;
            this.m_mnuAddToChart.ShowNewEncLocked = false;
            this.m_mnuAddToChart.ShowNewEncUnlocked = false;
            this.m_mnuAddToChart.ShowUpdateOriginalEnc = false;
            resources.ApplyResources(this.m_mnuAddToChart, "m_mnuAddToChart");
            // 
            // m_btnAddToDoTask
            // 
            resources.ApplyResources(this.m_btnAddToDoTask, "m_btnAddToDoTask");
            this.m_btnAddToDoTask.Name = "m_btnAddToDoTask";
            this.m_btnAddToDoTask.Click += new System.EventHandler(this.m_btnAddToDoTask_Click);
            // 
            // m_btnOpenChart
            // 
            resources.ApplyResources(this.m_btnOpenChart, "m_btnOpenChart");
            this.m_btnOpenChart.Name = "m_btnOpenChart";
            this.m_btnOpenChart.Click += new System.EventHandler(this.m_btnOpenChart_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            resources.ApplyResources(this.toolStripSeparator2, "toolStripSeparator2");
            // 
            // m_btnPriority
            // 
            this.m_btnPriority.CheckOnClick = true;
            resources.ApplyResources(this.m_btnPriority, "m_btnPriority");
            this.m_btnPriority.Margin = new System.Windows.Forms.Padding(2, 1, 2, 2);
            this.m_btnPriority.Name = "m_btnPriority";
            this.m_btnPriority.Tag = CMD_SET_PRIORITY_HIGH;
            // 
            // m_btnMarkAsCompleted
            // 
            this.m_btnMarkAsCompleted.CheckOnClick = true;
            resources.ApplyResources(this.m_btnMarkAsCompleted, "m_btnMarkAsCompleted");
            this.m_btnMarkAsCompleted.Margin = new System.Windows.Forms.Padding(2, 1, 2, 2);
            this.m_btnMarkAsCompleted.Name = "m_btnMarkAsCompleted";
            this.m_btnMarkAsCompleted.Tag = "MarkAsCompleted";
            this.m_btnMarkAsCompleted.Click += new System.EventHandler(this.m_btnMarkAsCompleted_Click);
            // 
            // m_dlgFileAttachment
            // 
            resources.ApplyResources(this.m_dlgFileAttachment, "m_dlgFileAttachment");
            // 
            // m_Config
            // 
            this.m_Config.Schema = "Communication";
            this.m_Config.UserId = null;
            // 
            // m_SchdlMessage
            // 
            this.m_SchdlMessage.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            resources.ApplyResources(this.m_SchdlMessage, "m_SchdlMessage");
            this.m_SchdlMessage.Name = "m_SchdlMessage";
            // 
            // m_btnSchedule
            // 
            this.m_btnSchedule.Name = "m_btnSchedule";
            resources.ApplyResources(this.m_btnSchedule, "m_btnSchedule");
            this.m_btnSchedule.Tag = CMD_SCHEDULE;
            // 
            // frmCommunications
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.Toolbar);
            this.Controls.Add(this.MainMenu);
            this.Controls.Add(this.Tabs);
            this.MainMenuStrip = this.MainMenu;
            this.Name = "frmCommunications";
            this.PersistState = true;
            this.RightToLeftLayout = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_RTL;
            this.Tabs.ResumeLayout(false);
            this.m_tpMessage.ResumeLayout(false);
            this.m_tpMessage.PerformLayout();
            this.contextMenuTo.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_richTextEditor)).EndInit();
            this.m_pnlSentAndRecv.ResumeLayout(false);
            this.m_tpProperties.ResumeLayout(false);
            this.m_tpProperties.PerformLayout();
            this.m_ScheduleBox.ResumeLayout(false);
            this.m_ScheduleBox.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_SchdlNotifHours)).EndInit();
            this.m_grpReadReceipt.ResumeLayout(false);
            this.m_pnlReadReceipt1.ResumeLayout(false);
            this.m_pnlReadReceipt1.PerformLayout();
            this.flowLayoutPanel1.ResumeLayout(false);
            this.flowLayoutPanel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_txtNotifyHours)).EndInit();
            this.pnlSendAtPriority.ResumeLayout(false);
            this.pnlSendAtPriority.PerformLayout();
            this.m_tpAttachments.ResumeLayout(false);
            this.m_tpAttachments.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_grdAttachments)).EndInit();
            this.AttachmentsToolbar.ResumeLayout(false);
            this.AttachmentsToolbar.PerformLayout();
            this.MainMenu.ResumeLayout(false);
            this.MainMenu.PerformLayout();
            this.Toolbar.ResumeLayout(false);
            this.Toolbar.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
