namespace GalraNo.Interfaces.QueueManager.UI.BatchProcessing.ClinicalSummary
{
    partial class NewClinicalSummaryForm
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
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(NewClinicalSummaryForm));
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance25 = new Infragistics.Win.Appearance();
            this.lblNewClinicalSummary = new Infragistics.Win.Misc.UltraLabel();
            this.practiceTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.batchNameTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.lblLocationsToExport = new Infragistics.Win.Misc.UltraLabel();
            this.lblAgent = new Infragistics.Win.Misc.UltraLabel();
            this.lblOnBehalfOf = new Infragistics.Win.Misc.UltraLabel();
            this.reasonTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.lblReasonForTransfer = new Infragistics.Win.Misc.UltraLabel();
            this.lblPractice = new Infragistics.Win.Misc.UltraLabel();
            this.enterpriseTextBox = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.lblEnterprise = new Infragistics.Win.Misc.UltraLabel();
            this.cancelButton = new Infragistics.Win.Misc.UltraButton();
            this.okButton = new Infragistics.Win.Misc.UltraButton();
            this.behalfOfProviderCombo = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.agentComboBox = new Infragistics.Win.UltraWinEditors.UltraComboEditor();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.gbNumOfProviders = new System.Windows.Forms.GroupBox();
            this.rbAllProviders = new System.Windows.Forms.RadioButton();
            this.rbMultipleProviders = new System.Windows.Forms.RadioButton();
            this.rbSingleProvider = new System.Windows.Forms.RadioButton();
            this.gbProviderOptions = new System.Windows.Forms.GroupBox();
            this.gbSearchFields = new System.Windows.Forms.GroupBox();
            this.lblProvidersToExport = new Infragistics.Win.Misc.UltraLabel();
            this.cbLocationsToExport = new Infragistics.Win.UltraWinGrid.UltraCombo();
            this.cbProvidersToExport = new Infragistics.Win.UltraWinGrid.UltraCombo();
            this.pnlEncounterRenderingRadioButtons = new System.Windows.Forms.Panel();
            this.lblEncounterRendering = new Infragistics.Win.Misc.UltraLabel();
            this.rbEncounterRenderingNo = new System.Windows.Forms.RadioButton();
            this.rbEncounterRenderingYes = new System.Windows.Forms.RadioButton();
            this.pnlPatientsPCPRadioButtons = new System.Windows.Forms.Panel();
            this.lblPatientsPCP = new Infragistics.Win.Misc.UltraLabel();
            this.rbPatientsPCPYes = new System.Windows.Forms.RadioButton();
            this.rbPatientsPCPNo = new System.Windows.Forms.RadioButton();
            this.lblBatchName = new Infragistics.Win.Misc.UltraLabel();
            ((System.ComponentModel.ISupportInitialize)(this.practiceTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.batchNameTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.reasonTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.enterpriseTextBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.behalfOfProviderCombo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.agentComboBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.gbNumOfProviders.SuspendLayout();
            this.gbProviderOptions.SuspendLayout();
            this.gbSearchFields.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cbLocationsToExport)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbProvidersToExport)).BeginInit();
            this.pnlEncounterRenderingRadioButtons.SuspendLayout();
            this.pnlPatientsPCPRadioButtons.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblNewClinicalSummary
            // 
            this.lblNewClinicalSummary.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            appearance1.TextHAlignAsString = "Left";
            appearance1.TextVAlignAsString = "Middle";
            this.lblNewClinicalSummary.Appearance = appearance1;
            this.lblNewClinicalSummary.Font = new System.Drawing.Font("Segoe UI", 12.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblNewClinicalSummary.Location = new System.Drawing.Point(55, 18);
            this.lblNewClinicalSummary.Name = "lblNewClinicalSummary";
            this.lblNewClinicalSummary.Size = new System.Drawing.Size(428, 42);
            this.lblNewClinicalSummary.TabIndex = 1;
            this.lblNewClinicalSummary.Text = "New Clinical Summary";
            // 
            // practiceTextBox
            // 
            this.practiceTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.practiceTextBox.Enabled = false;
            this.practiceTextBox.Location = new System.Drawing.Point(118, 101);
            this.practiceTextBox.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.practiceTextBox.Name = "practiceTextBox";
            this.practiceTextBox.ReadOnly = true;
            this.practiceTextBox.Size = new System.Drawing.Size(365, 24);
            this.practiceTextBox.TabIndex = 5;
            // 
            // batchNameTextBox
            // 
            this.batchNameTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.batchNameTextBox.Location = new System.Drawing.Point(118, 246);
            this.batchNameTextBox.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.batchNameTextBox.MaxLength = 20;
            this.batchNameTextBox.Name = "batchNameTextBox";
            this.batchNameTextBox.Size = new System.Drawing.Size(365, 24);
            this.batchNameTextBox.TabIndex = 11;
            // 
            // lblLocationsToExport
            // 
            this.lblLocationsToExport.Location = new System.Drawing.Point(3, 21);
            this.lblLocationsToExport.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lblLocationsToExport.Name = "lblLocationsToExport";
            this.lblLocationsToExport.Size = new System.Drawing.Size(108, 14);
            this.lblLocationsToExport.TabIndex = 20;
            this.lblLocationsToExport.Text = "Locations To Export:";
            // 
            // lblAgent
            // 
            this.lblAgent.Location = new System.Drawing.Point(12, 220);
            this.lblAgent.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lblAgent.Name = "lblAgent";
            this.lblAgent.Size = new System.Drawing.Size(100, 14);
            this.lblAgent.TabIndex = 8;
            this.lblAgent.Text = "Agent:";
            // 
            // lblOnBehalfOf
            // 
            this.lblOnBehalfOf.Location = new System.Drawing.Point(6, 23);
            this.lblOnBehalfOf.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lblOnBehalfOf.Name = "lblOnBehalfOf";
            this.lblOnBehalfOf.Size = new System.Drawing.Size(78, 14);
            this.lblOnBehalfOf.TabIndex = 17;
            this.lblOnBehalfOf.Text = "On Behalf Of:";
            // 
            // reasonTextBox
            // 
            this.reasonTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.reasonTextBox.Location = new System.Drawing.Point(118, 130);
            this.reasonTextBox.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.reasonTextBox.Multiline = true;
            this.reasonTextBox.Name = "reasonTextBox";
            this.reasonTextBox.Size = new System.Drawing.Size(365, 79);
            this.reasonTextBox.TabIndex = 7;
            // 
            // lblReasonForTransfer
            // 
            this.lblReasonForTransfer.Location = new System.Drawing.Point(12, 130);
            this.lblReasonForTransfer.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lblReasonForTransfer.Name = "lblReasonForTransfer";
            this.lblReasonForTransfer.Size = new System.Drawing.Size(93, 35);
            this.lblReasonForTransfer.TabIndex = 6;
            this.lblReasonForTransfer.Text = "Reason For Transfer:";
            // 
            // lblPractice
            // 
            this.lblPractice.Location = new System.Drawing.Point(12, 104);
            this.lblPractice.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lblPractice.Name = "lblPractice";
            this.lblPractice.Size = new System.Drawing.Size(78, 14);
            this.lblPractice.TabIndex = 4;
            this.lblPractice.Text = "Practice:";
            // 
            // enterpriseTextBox
            // 
            this.enterpriseTextBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.enterpriseTextBox.Enabled = false;
            this.enterpriseTextBox.Location = new System.Drawing.Point(118, 72);
            this.enterpriseTextBox.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.enterpriseTextBox.Name = "enterpriseTextBox";
            this.enterpriseTextBox.ReadOnly = true;
            this.enterpriseTextBox.Size = new System.Drawing.Size(365, 24);
            this.enterpriseTextBox.TabIndex = 3;
            // 
            // lblEnterprise
            // 
            this.lblEnterprise.Location = new System.Drawing.Point(12, 75);
            this.lblEnterprise.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lblEnterprise.Name = "lblEnterprise";
            this.lblEnterprise.Size = new System.Drawing.Size(78, 14);
            this.lblEnterprise.TabIndex = 2;
            this.lblEnterprise.Text = "Enterprise:";
            // 
            // cancelButton
            // 
            this.cancelButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cancelButton.Location = new System.Drawing.Point(403, 556);
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.Size = new System.Drawing.Size(80, 28);
            this.cancelButton.TabIndex = 101;
            this.cancelButton.Text = "Cancel";
            this.cancelButton.Click += new System.EventHandler(this.cancelButton_Click);
            // 
            // okButton
            // 
            this.okButton.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.okButton.Location = new System.Drawing.Point(311, 556);
            this.okButton.Name = "okButton";
            this.okButton.Size = new System.Drawing.Size(80, 28);
            this.okButton.TabIndex = 100;
            this.okButton.Text = "OK";
            this.okButton.Click += new System.EventHandler(this.okButton_Click);
            // 
            // behalfOfProviderCombo
            // 
            this.behalfOfProviderCombo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.behalfOfProviderCombo.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
            this.behalfOfProviderCombo.Location = new System.Drawing.Point(106, 20);
            this.behalfOfProviderCombo.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.behalfOfProviderCombo.Name = "behalfOfProviderCombo";
            this.behalfOfProviderCombo.Size = new System.Drawing.Size(359, 24);
            this.behalfOfProviderCombo.TabIndex = 18;
            // 
            // agentComboBox
            // 
            this.agentComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.agentComboBox.DropDownStyle = Infragistics.Win.DropDownStyle.DropDownList;
            this.agentComboBox.Location = new System.Drawing.Point(118, 217);
            this.agentComboBox.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.agentComboBox.Name = "agentComboBox";
            this.agentComboBox.Size = new System.Drawing.Size(365, 24);
            this.agentComboBox.TabIndex = 9;
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
            this.pictureBox1.Location = new System.Drawing.Point(12, 18);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(37, 42);
            this.pictureBox1.TabIndex = 46;
            this.pictureBox1.TabStop = false;
            // 
            // gbNumOfProviders
            // 
            this.gbNumOfProviders.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbNumOfProviders.Controls.Add(this.rbAllProviders);
            this.gbNumOfProviders.Controls.Add(this.rbMultipleProviders);
            this.gbNumOfProviders.Controls.Add(this.rbSingleProvider);
            this.gbNumOfProviders.Location = new System.Drawing.Point(12, 277);
            this.gbNumOfProviders.Name = "gbNumOfProviders";
            this.gbNumOfProviders.Size = new System.Drawing.Size(471, 54);
            this.gbNumOfProviders.TabIndex = 12;
            this.gbNumOfProviders.TabStop = false;
            this.gbNumOfProviders.Text = "Is this Batch For a Single Provider or a Group of Providers?";
            // 
            // rbAllProviders
            // 
            this.rbAllProviders.AutoSize = true;
            this.rbAllProviders.Location = new System.Drawing.Point(303, 19);
            this.rbAllProviders.Name = "rbAllProviders";
            this.rbAllProviders.Size = new System.Drawing.Size(88, 17);
            this.rbAllProviders.TabIndex = 15;
            this.rbAllProviders.Text = "All Providers";
            this.rbAllProviders.UseVisualStyleBackColor = true;
            this.rbAllProviders.CheckedChanged += new System.EventHandler(this.rbNumOfProviders_CheckedChanged);
            // 
            // rbMultipleProviders
            // 
            this.rbMultipleProviders.AutoSize = true;
            this.rbMultipleProviders.Location = new System.Drawing.Point(159, 19);
            this.rbMultipleProviders.Name = "rbMultipleProviders";
            this.rbMultipleProviders.Size = new System.Drawing.Size(118, 17);
            this.rbMultipleProviders.TabIndex = 14;
            this.rbMultipleProviders.Text = "Multiple Providers";
            this.rbMultipleProviders.UseVisualStyleBackColor = true;
            this.rbMultipleProviders.CheckedChanged += new System.EventHandler(this.rbNumOfProviders_CheckedChanged);
            // 
            // rbSingleProvider
            // 
            this.rbSingleProvider.AutoSize = true;
            this.rbSingleProvider.Checked = true;
            this.rbSingleProvider.Location = new System.Drawing.Point(31, 19);
            this.rbSingleProvider.Name = "rbSingleProvider";
            this.rbSingleProvider.Size = new System.Drawing.Size(102, 17);
            this.rbSingleProvider.TabIndex = 13;
            this.rbSingleProvider.TabStop = true;
            this.rbSingleProvider.Text = "Single Provider";
            this.rbSingleProvider.UseVisualStyleBackColor = true;
            this.rbSingleProvider.CheckedChanged += new System.EventHandler(this.rbNumOfProviders_CheckedChanged);
            // 
            // gbProviderOptions
            // 
            this.gbProviderOptions.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbProviderOptions.Controls.Add(this.lblOnBehalfOf);
            this.gbProviderOptions.Controls.Add(this.behalfOfProviderCombo);
            this.gbProviderOptions.Controls.Add(this.gbSearchFields);
            this.gbProviderOptions.Location = new System.Drawing.Point(12, 337);
            this.gbProviderOptions.Name = "gbProviderOptions";
            this.gbProviderOptions.Size = new System.Drawing.Size(471, 213);
            this.gbProviderOptions.TabIndex = 16;
            this.gbProviderOptions.TabStop = false;
            this.gbProviderOptions.Text = " Single Provider ";
            // 
            // gbSearchFields
            // 
            this.gbSearchFields.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gbSearchFields.Controls.Add(this.lblProvidersToExport);
            this.gbSearchFields.Controls.Add(this.lblLocationsToExport);
            this.gbSearchFields.Controls.Add(this.cbLocationsToExport);
            this.gbSearchFields.Controls.Add(this.cbProvidersToExport);
            this.gbSearchFields.Controls.Add(this.pnlEncounterRenderingRadioButtons);
            this.gbSearchFields.Controls.Add(this.pnlPatientsPCPRadioButtons);
            this.gbSearchFields.Location = new System.Drawing.Point(7, 51);
            this.gbSearchFields.Name = "gbSearchFields";
            this.gbSearchFields.Size = new System.Drawing.Size(458, 148);
            this.gbSearchFields.TabIndex = 19;
            this.gbSearchFields.TabStop = false;
            this.gbSearchFields.Text = " Search Fields ";
            // 
            // lblProvidersToExport
            // 
            this.lblProvidersToExport.Location = new System.Drawing.Point(3, 54);
            this.lblProvidersToExport.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lblProvidersToExport.Name = "lblProvidersToExport";
            this.lblProvidersToExport.Size = new System.Drawing.Size(108, 14);
            this.lblProvidersToExport.TabIndex = 22;
            this.lblProvidersToExport.Text = "Providers To Export:";
            // 
            // cbLocationsToExport
            // 
            this.cbLocationsToExport.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbLocationsToExport.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest;
            this.cbLocationsToExport.CheckedListSettings.CheckStateMember = "";
            appearance2.BackColor = System.Drawing.SystemColors.Window;
            appearance2.BorderColor = System.Drawing.SystemColors.InactiveCaption;
            this.cbLocationsToExport.DisplayLayout.Appearance = appearance2;
            this.cbLocationsToExport.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns;
            this.cbLocationsToExport.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this.cbLocationsToExport.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder;
            appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance3.BorderColor = System.Drawing.SystemColors.Window;
            this.cbLocationsToExport.DisplayLayout.GroupByBox.Appearance = appearance3;
            appearance4.ForeColor = System.Drawing.SystemColors.GrayText;
            this.cbLocationsToExport.DisplayLayout.GroupByBox.BandLabelAppearance = appearance4;
            this.cbLocationsToExport.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight;
            appearance5.BackColor2 = System.Drawing.SystemColors.Control;
            appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance5.ForeColor = System.Drawing.SystemColors.GrayText;
            this.cbLocationsToExport.DisplayLayout.GroupByBox.PromptAppearance = appearance5;
            this.cbLocationsToExport.DisplayLayout.MaxColScrollRegions = 1;
            this.cbLocationsToExport.DisplayLayout.MaxRowScrollRegions = 1;
            appearance6.BackColor = System.Drawing.SystemColors.Window;
            appearance6.ForeColor = System.Drawing.SystemColors.ControlText;
            this.cbLocationsToExport.DisplayLayout.Override.ActiveCellAppearance = appearance6;
            appearance7.BackColor = System.Drawing.SystemColors.Highlight;
            appearance7.ForeColor = System.Drawing.SystemColors.HighlightText;
            this.cbLocationsToExport.DisplayLayout.Override.ActiveRowAppearance = appearance7;
            this.cbLocationsToExport.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True;
            this.cbLocationsToExport.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
            this.cbLocationsToExport.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
            appearance8.BackColor = System.Drawing.SystemColors.Window;
            this.cbLocationsToExport.DisplayLayout.Override.CardAreaAppearance = appearance8;
            appearance9.BorderColor = System.Drawing.Color.Silver;
            appearance9.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.cbLocationsToExport.DisplayLayout.Override.CellAppearance = appearance9;
            this.cbLocationsToExport.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;
            this.cbLocationsToExport.DisplayLayout.Override.CellPadding = 0;
            this.cbLocationsToExport.DisplayLayout.Override.ColumnAutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.VisibleRows;
            this.cbLocationsToExport.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.EntireColumn;
            appearance10.BackColor = System.Drawing.SystemColors.Control;
            appearance10.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance10.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance10.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance10.BorderColor = System.Drawing.SystemColors.Window;
            this.cbLocationsToExport.DisplayLayout.Override.GroupByRowAppearance = appearance10;
            appearance11.TextHAlignAsString = "Left";
            this.cbLocationsToExport.DisplayLayout.Override.HeaderAppearance = appearance11;
            this.cbLocationsToExport.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
            this.cbLocationsToExport.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
            appearance12.BackColor = System.Drawing.SystemColors.Window;
            appearance12.BorderColor = System.Drawing.Color.Silver;
            this.cbLocationsToExport.DisplayLayout.Override.RowAppearance = appearance12;
            this.cbLocationsToExport.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.cbLocationsToExport.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree;
            appearance13.BackColor = System.Drawing.SystemColors.ControlLight;
            this.cbLocationsToExport.DisplayLayout.Override.TemplateAddRowAppearance = appearance13;
            this.cbLocationsToExport.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
            this.cbLocationsToExport.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.cbLocationsToExport.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy;
            this.cbLocationsToExport.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList;
            this.cbLocationsToExport.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cbLocationsToExport.Location = new System.Drawing.Point(120, 16);
            this.cbLocationsToExport.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cbLocationsToExport.MaxDropDownItems = 10;
            this.cbLocationsToExport.Name = "cbLocationsToExport";
            this.cbLocationsToExport.NullText = "[ No Selection ]";
            this.cbLocationsToExport.PreferredDropDownSize = new System.Drawing.Size(0, 0);
            this.cbLocationsToExport.Size = new System.Drawing.Size(332, 21);
            this.cbLocationsToExport.TabIndex = 21;
            // 
            // cbProvidersToExport
            // 
            this.cbProvidersToExport.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbProvidersToExport.AutoCompleteMode = Infragistics.Win.AutoCompleteMode.Suggest;
            this.cbProvidersToExport.CheckedListSettings.CheckStateMember = "";
            appearance14.BackColor = System.Drawing.SystemColors.Window;
            appearance14.BorderColor = System.Drawing.SystemColors.InactiveCaption;
            this.cbProvidersToExport.DisplayLayout.Appearance = appearance14;
            this.cbProvidersToExport.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns;
            this.cbProvidersToExport.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this.cbProvidersToExport.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            appearance15.BackColor = System.Drawing.SystemColors.ActiveBorder;
            appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance15.BorderColor = System.Drawing.SystemColors.Window;
            this.cbProvidersToExport.DisplayLayout.GroupByBox.Appearance = appearance15;
            appearance16.ForeColor = System.Drawing.SystemColors.GrayText;
            this.cbProvidersToExport.DisplayLayout.GroupByBox.BandLabelAppearance = appearance16;
            this.cbProvidersToExport.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            appearance17.BackColor = System.Drawing.SystemColors.ControlLightLight;
            appearance17.BackColor2 = System.Drawing.SystemColors.Control;
            appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance17.ForeColor = System.Drawing.SystemColors.GrayText;
            this.cbProvidersToExport.DisplayLayout.GroupByBox.PromptAppearance = appearance17;
            this.cbProvidersToExport.DisplayLayout.MaxColScrollRegions = 1;
            this.cbProvidersToExport.DisplayLayout.MaxRowScrollRegions = 1;
            appearance18.BackColor = System.Drawing.SystemColors.Window;
            appearance18.ForeColor = System.Drawing.SystemColors.ControlText;
            this.cbProvidersToExport.DisplayLayout.Override.ActiveCellAppearance = appearance18;
            appearance19.BackColor = System.Drawing.SystemColors.Highlight;
            appearance19.ForeColor = System.Drawing.SystemColors.HighlightText;
            this.cbProvidersToExport.DisplayLayout.Override.ActiveRowAppearance = appearance19;
            this.cbProvidersToExport.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True;
            this.cbProvidersToExport.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
            this.cbProvidersToExport.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
            appearance20.BackColor = System.Drawing.SystemColors.Window;
            this.cbProvidersToExport.DisplayLayout.Override.CardAreaAppearance = appearance20;
            appearance21.BorderColor = System.Drawing.Color.Silver;
            appearance21.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.cbProvidersToExport.DisplayLayout.Override.CellAppearance = appearance21;
            this.cbProvidersToExport.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;
            this.cbProvidersToExport.DisplayLayout.Override.CellPadding = 0;
            this.cbProvidersToExport.DisplayLayout.Override.ColumnAutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.VisibleRows;
            this.cbProvidersToExport.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.EntireColumn;
            appearance22.BackColor = System.Drawing.SystemColors.Control;
            appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance22.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance22.BorderColor = System.Drawing.SystemColors.Window;
            this.cbProvidersToExport.DisplayLayout.Override.GroupByRowAppearance = appearance22;
            appearance23.TextHAlignAsString = "Left";
            this.cbProvidersToExport.DisplayLayout.Override.HeaderAppearance = appearance23;
            this.cbProvidersToExport.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
            this.cbProvidersToExport.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
            appearance24.BackColor = System.Drawing.SystemColors.Window;
            appearance24.BorderColor = System.Drawing.Color.Silver;
            this.cbProvidersToExport.DisplayLayout.Override.RowAppearance = appearance24;
            this.cbProvidersToExport.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.cbProvidersToExport.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.AutoFree;
            appearance25.BackColor = System.Drawing.SystemColors.ControlLight;
            this.cbProvidersToExport.DisplayLayout.Override.TemplateAddRowAppearance = appearance25;
            this.cbProvidersToExport.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
            this.cbProvidersToExport.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.cbProvidersToExport.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy;
            this.cbProvidersToExport.DropDownStyle = Infragistics.Win.UltraWinGrid.UltraComboStyle.DropDownList;
            this.cbProvidersToExport.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.cbProvidersToExport.Location = new System.Drawing.Point(120, 49);
            this.cbProvidersToExport.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.cbProvidersToExport.MaxDropDownItems = 10;
            this.cbProvidersToExport.Name = "cbProvidersToExport";
            this.cbProvidersToExport.NullText = "[ No Selection ]";
            this.cbProvidersToExport.PreferredDropDownSize = new System.Drawing.Size(0, 0);
            this.cbProvidersToExport.Size = new System.Drawing.Size(332, 25);
            this.cbProvidersToExport.TabIndex = 23;
            // 
            // pnlEncounterRenderingRadioButtons
            // 
            this.pnlEncounterRenderingRadioButtons.Controls.Add(this.lblEncounterRendering);
            this.pnlEncounterRenderingRadioButtons.Controls.Add(this.rbEncounterRenderingNo);
            this.pnlEncounterRenderingRadioButtons.Controls.Add(this.rbEncounterRenderingYes);
            this.pnlEncounterRenderingRadioButtons.Location = new System.Drawing.Point(3, 81);
            this.pnlEncounterRenderingRadioButtons.Name = "pnlEncounterRenderingRadioButtons";
            this.pnlEncounterRenderingRadioButtons.Size = new System.Drawing.Size(214, 26);
            this.pnlEncounterRenderingRadioButtons.TabIndex = 22;
            // 
            // lblEncounterRendering
            // 
            this.lblEncounterRendering.Location = new System.Drawing.Point(3, 3);
            this.lblEncounterRendering.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lblEncounterRendering.Name = "lblEncounterRendering";
            this.lblEncounterRendering.Size = new System.Drawing.Size(117, 16);
            this.lblEncounterRendering.TabIndex = 23;
            this.lblEncounterRendering.Text = "Encounter Rendering:";
            // 
            // rbEncounterRenderingNo
            // 
            this.rbEncounterRenderingNo.AutoSize = true;
            this.rbEncounterRenderingNo.Location = new System.Drawing.Point(171, 3);
            this.rbEncounterRenderingNo.Name = "rbEncounterRenderingNo";
            this.rbEncounterRenderingNo.Size = new System.Drawing.Size(40, 17);
            this.rbEncounterRenderingNo.TabIndex = 25;
            this.rbEncounterRenderingNo.TabStop = true;
            this.rbEncounterRenderingNo.Text = "No";
            this.rbEncounterRenderingNo.UseVisualStyleBackColor = true;
            this.rbEncounterRenderingNo.CheckedChanged += new System.EventHandler(this.rbEncounterRendering_CheckedChanged);
            // 
            // rbEncounterRenderingYes
            // 
            this.rbEncounterRenderingYes.AutoSize = true;
            this.rbEncounterRenderingYes.Checked = true;
            this.rbEncounterRenderingYes.Location = new System.Drawing.Point(124, 3);
            this.rbEncounterRenderingYes.Name = "rbEncounterRenderingYes";
            this.rbEncounterRenderingYes.Size = new System.Drawing.Size(41, 17);
            this.rbEncounterRenderingYes.TabIndex = 24;
            this.rbEncounterRenderingYes.TabStop = true;
            this.rbEncounterRenderingYes.Text = "Yes";
            this.rbEncounterRenderingYes.UseVisualStyleBackColor = true;
            this.rbEncounterRenderingYes.CheckedChanged += new System.EventHandler(this.rbEncounterRendering_CheckedChanged);
            // 
            // pnlPatientsPCPRadioButtons
            // 
            this.pnlPatientsPCPRadioButtons.Controls.Add(this.lblPatientsPCP);
            this.pnlPatientsPCPRadioButtons.Controls.Add(this.rbPatientsPCPYes);
            this.pnlPatientsPCPRadioButtons.Controls.Add(this.rbPatientsPCPNo);
            this.pnlPatientsPCPRadioButtons.Location = new System.Drawing.Point(3, 113);
            this.pnlPatientsPCPRadioButtons.Name = "pnlPatientsPCPRadioButtons";
            this.pnlPatientsPCPRadioButtons.Size = new System.Drawing.Size(214, 26);
            this.pnlPatientsPCPRadioButtons.TabIndex = 26;
            // 
            // lblPatientsPCP
            // 
            this.lblPatientsPCP.Location = new System.Drawing.Point(3, 3);
            this.lblPatientsPCP.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lblPatientsPCP.Name = "lblPatientsPCP";
            this.lblPatientsPCP.Size = new System.Drawing.Size(117, 16);
            this.lblPatientsPCP.TabIndex = 27;
            this.lblPatientsPCP.Text = "Patients PCP:";
            // 
            // rbPatientsPCPYes
            // 
            this.rbPatientsPCPYes.AutoSize = true;
            this.rbPatientsPCPYes.Checked = true;
            this.rbPatientsPCPYes.Location = new System.Drawing.Point(124, 3);
            this.rbPatientsPCPYes.Name = "rbPatientsPCPYes";
            this.rbPatientsPCPYes.Size = new System.Drawing.Size(41, 17);
            this.rbPatientsPCPYes.TabIndex = 28;
            this.rbPatientsPCPYes.TabStop = true;
            this.rbPatientsPCPYes.Text = "Yes";
            this.rbPatientsPCPYes.UseVisualStyleBackColor = true;
            this.rbPatientsPCPYes.CheckedChanged += new System.EventHandler(this.rbPatientsPCP_CheckedChanged);
            // 
            // rbPatientsPCPNo
            // 
            this.rbPatientsPCPNo.AutoSize = true;
            this.rbPatientsPCPNo.Location = new System.Drawing.Point(171, 3);
            this.rbPatientsPCPNo.Name = "rbPatientsPCPNo";
            this.rbPatientsPCPNo.Size = new System.Drawing.Size(40, 17);
            this.rbPatientsPCPNo.TabIndex = 29;
            this.rbPatientsPCPNo.TabStop = true;
            this.rbPatientsPCPNo.Text = "No";
            this.rbPatientsPCPNo.UseVisualStyleBackColor = true;
            this.rbPatientsPCPNo.CheckedChanged += new System.EventHandler(this.rbPatientsPCP_CheckedChanged);
            // 
            // lblBatchName
            // 
            this.lblBatchName.Location = new System.Drawing.Point(12, 249);
            this.lblBatchName.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lblBatchName.Name = "lblBatchName";
            this.lblBatchName.Size = new System.Drawing.Size(100, 14);
            this.lblBatchName.TabIndex = 10;
            this.lblBatchName.Text = "Batch Name:";
            // 
            // NewClinicalSummaryForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.ClientSize = new System.Drawing.Size(495, 596);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.lblNewClinicalSummary);
            this.Controls.Add(this.lblEnterprise);
            this.Controls.Add(this.enterpriseTextBox);
            this.Controls.Add(this.lblPractice);
            this.Controls.Add(this.practiceTextBox);
            this.Controls.Add(this.lblReasonForTransfer);
            this.Controls.Add(this.reasonTextBox);
            this.Controls.Add(this.lblAgent);
            this.Controls.Add(this.agentComboBox);
            this.Controls.Add(this.lblBatchName);
            this.Controls.Add(this.batchNameTextBox);
            this.Controls.Add(this.gbNumOfProviders);
            this.Controls.Add(this.gbProviderOptions);
            this.Controls.Add(this.okButton);
            this.Controls.Add(this.cancelButton);
            this.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.MinimumSize = new System.Drawing.Size(320, 438);
            this.Name = "NewClinicalSummaryForm";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "New Clinical Summary";
            ((System.ComponentModel.ISupportInitialize)(this.practiceTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.batchNameTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.reasonTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.enterpriseTextBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.behalfOfProviderCombo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.agentComboBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.gbNumOfProviders.ResumeLayout(false);
            this.gbNumOfProviders.PerformLayout();
            this.gbProviderOptions.ResumeLayout(false);
            this.gbProviderOptions.PerformLayout();
            this.gbSearchFields.ResumeLayout(false);
            this.gbSearchFields.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cbLocationsToExport)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbProvidersToExport)).EndInit();
            this.pnlEncounterRenderingRadioButtons.ResumeLayout(false);
            this.pnlEncounterRenderingRadioButtons.PerformLayout();
            this.pnlPatientsPCPRadioButtons.ResumeLayout(false);
            this.pnlPatientsPCPRadioButtons.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        private Infragistics.Win.Misc.UltraLabel lblNewClinicalSummary;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor practiceTextBox;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor batchNameTextBox;
        private Infragistics.Win.Misc.UltraLabel lblLocationsToExport;
        private Infragistics.Win.Misc.UltraLabel lblAgent;
        private Infragistics.Win.Misc.UltraLabel lblOnBehalfOf;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor reasonTextBox;
        private Infragistics.Win.Misc.UltraLabel lblReasonForTransfer;
        private Infragistics.Win.Misc.UltraLabel lblPractice;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor enterpriseTextBox;
        private Infragistics.Win.Misc.UltraLabel lblEnterprise;
        private Infragistics.Win.Misc.UltraButton cancelButton;
        private Infragistics.Win.Misc.UltraButton okButton;
        private Infragistics.Win.UltraWinEditors.UltraComboEditor behalfOfProviderCombo;
        private Infragistics.Win.UltraWinEditors.UltraComboEditor agentComboBox;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.GroupBox gbNumOfProviders;
        private System.Windows.Forms.RadioButton rbAllProviders;
        private System.Windows.Forms.RadioButton rbMultipleProviders;
        private System.Windows.Forms.RadioButton rbSingleProvider;
        private System.Windows.Forms.GroupBox gbProviderOptions;
        private System.Windows.Forms.GroupBox gbSearchFields;
        private Infragistics.Win.UltraWinGrid.UltraCombo cbLocationsToExport;
        private Infragistics.Win.UltraWinGrid.UltraCombo cbProvidersToExport;
        private Infragistics.Win.Misc.UltraLabel lblBatchName;
        private System.Windows.Forms.Panel pnlPatientsPCPRadioButtons;
        private System.Windows.Forms.RadioButton rbPatientsPCPNo;
        private System.Windows.Forms.RadioButton rbPatientsPCPYes;
        private System.Windows.Forms.Panel pnlEncounterRenderingRadioButtons;
        private System.Windows.Forms.RadioButton rbEncounterRenderingYes;
        private System.Windows.Forms.RadioButton rbEncounterRenderingNo;
        private Infragistics.Win.Misc.UltraLabel lblPatientsPCP;
        private Infragistics.Win.Misc.UltraLabel lblEncounterRendering;
        private Infragistics.Win.Misc.UltraLabel lblProvidersToExport;

    }
}
