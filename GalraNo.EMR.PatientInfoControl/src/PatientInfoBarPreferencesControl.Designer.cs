namespace GalraNo.EMR.PatientInfoControl
{
    partial class PatientInfoBarPreferencesControl
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PatientInfoBarPreferencesControl));
            this.chkInfoBarEnabled = new System.Windows.Forms.CheckBox();
            this.chkEnterpriseChart = new System.Windows.Forms.CheckBox();
            this.chkNextMD = new System.Windows.Forms.CheckBox();
            this.lblSeparator1 = new System.Windows.Forms.Label();
            this.chkPreferredLanguage = new System.Windows.Forms.CheckBox();
            this.chkParentGuardian = new System.Windows.Forms.CheckBox();
            this.chkNickname = new System.Windows.Forms.CheckBox();
            this.lblSelect3_2 = new System.Windows.Forms.Label();
            this.lblPatientDemoInfo = new System.Windows.Forms.Label();
            this.chkInsurance = new System.Windows.Forms.CheckBox();
            this.lblTemplateCustomization = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.lblPopupTemplate1 = new System.Windows.Forms.Label();
            this.lblPopupTemplate2 = new System.Windows.Forms.Label();
            this.lblPopupTemplate3 = new System.Windows.Forms.Label();
            this.tbPopupTemplate1 = new System.Windows.Forms.TextBox();
            this.lblTemplate = new System.Windows.Forms.Label();
            this.tbPopupTemplate2 = new System.Windows.Forms.TextBox();
            this.tbPopupTemplate3 = new System.Windows.Forms.TextBox();
            this.lblDisplayLabel = new System.Windows.Forms.Label();
            this.tbDisplayLabelPopup1 = new System.Windows.Forms.TextBox();
            this.tbDisplayLabelPopup2 = new System.Windows.Forms.TextBox();
            this.tbDisplayLabelPopup3 = new System.Windows.Forms.TextBox();
            this.lblField = new System.Windows.Forms.Label();
            this.tbTemplateFieldTable3 = new System.Windows.Forms.TextBox();
            this.tbTemplateFieldTable2 = new System.Windows.Forms.TextBox();
            this.lblTableName = new System.Windows.Forms.Label();
            this.tbTemplateFieldTable1 = new System.Windows.Forms.TextBox();
            this.lblTableField3 = new System.Windows.Forms.Label();
            this.lblTableField2 = new System.Windows.Forms.Label();
            this.lblTableField1 = new System.Windows.Forms.Label();
            this.cbFieldName1 = new System.Windows.Forms.ComboBox();
            this.cbFieldName2 = new System.Windows.Forms.ComboBox();
            this.cbFieldName3 = new System.Windows.Forms.ComboBox();
            this.tbDisplayLabelField3 = new System.Windows.Forms.TextBox();
            this.tbDisplayLabelField2 = new System.Windows.Forms.TextBox();
            this.lblDisplayLabel2 = new System.Windows.Forms.Label();
            this.tbDisplayLabelField1 = new System.Windows.Forms.TextBox();
            this.ilSmallIcons = new System.Windows.Forms.ImageList(this.components);
            this.btnTemplateField3 = new System.Windows.Forms.Button();
            this.btnTemplateField2 = new System.Windows.Forms.Button();
            this.btnTemplateField1 = new System.Windows.Forms.Button();
            this.btnPopupTemplate3 = new System.Windows.Forms.Button();
            this.btnPopupTemplate2 = new System.Windows.Forms.Button();
            this.btnPopupTemplate1 = new System.Windows.Forms.Button();
            this.chkMRN = new System.Windows.Forms.CheckBox();
            this.btnClearPopupTemplate1 = new System.Windows.Forms.Button();
            this.btnClearPopupTemplate2 = new System.Windows.Forms.Button();
            this.btnClearPopupTemplate3 = new System.Windows.Forms.Button();
            this.btnClearTemplateField3 = new System.Windows.Forms.Button();
            this.btnClearTemplateField2 = new System.Windows.Forms.Button();
            this.btnClearTemplateField1 = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.lblAlerts = new System.Windows.Forms.Label();
            this.chkboxShowEPMAlerts = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            // 
            // chkInfoBarEnabled
            // 
            this.chkInfoBarEnabled.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkInfoBarEnabled.Location = new System.Drawing.Point(7, 9);
            this.chkInfoBarEnabled.Name = "chkInfoBarEnabled";
            this.chkInfoBarEnabled.Size = new System.Drawing.Size(431, 20);
            this.chkInfoBarEnabled.TabIndex = 0;
            this.chkInfoBarEnabled.Text = "Show Patient Information Bar";
            this.chkInfoBarEnabled.UseVisualStyleBackColor = true;
            this.chkInfoBarEnabled.CheckedChanged += new System.EventHandler(this.chkInfoBarEnabled_CheckedChanged);
            // 
            // chkEnterpriseChart
            // 
            this.chkEnterpriseChart.Location = new System.Drawing.Point(359, 76);
            this.chkEnterpriseChart.Name = "chkEnterpriseChart";
            this.chkEnterpriseChart.Size = new System.Drawing.Size(157, 17);
            this.chkEnterpriseChart.TabIndex = 10;
            this.chkEnterpriseChart.Text = "Enterprise Chart Indicator";
            this.chkEnterpriseChart.UseVisualStyleBackColor = true;
            this.chkEnterpriseChart.CheckedChanged += new System.EventHandler(this.chkEnterpriseChart_CheckedChanged);
            // 
            // chkNextMD
            // 
            this.chkNextMD.Location = new System.Drawing.Point(187, 122);
            this.chkNextMD.Name = "chkNextMD";
            this.chkNextMD.Size = new System.Drawing.Size(145, 17);
            this.chkNextMD.TabIndex = 9;
            this.chkNextMD.Text = "NextMD Indicator";
            this.chkNextMD.UseVisualStyleBackColor = true;
            this.chkNextMD.CheckedChanged += new System.EventHandler(this.chkNextMD_CheckedChanged);
            // 
            // lblSeparator1
            // 
            this.lblSeparator1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.lblSeparator1.Location = new System.Drawing.Point(6, 38);
            this.lblSeparator1.Name = "lblSeparator1";
            this.lblSeparator1.Size = new System.Drawing.Size(609, 2);
            this.lblSeparator1.TabIndex = 1;
            // 
            // chkPreferredLanguage
            // 
            this.chkPreferredLanguage.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.chkPreferredLanguage.Location = new System.Drawing.Point(187, 99);
            this.chkPreferredLanguage.Name = "chkPreferredLanguage";
            this.chkPreferredLanguage.Size = new System.Drawing.Size(145, 17);
            this.chkPreferredLanguage.TabIndex = 8;
            this.chkPreferredLanguage.Text = "Preferred Language";
            this.chkPreferredLanguage.UseVisualStyleBackColor = true;
            this.chkPreferredLanguage.CheckedChanged += new System.EventHandler(this.chkPreferredLanguage_CheckedChanged);
            // 
            // chkParentGuardian
            // 
            this.chkParentGuardian.Location = new System.Drawing.Point(187, 76);
            this.chkParentGuardian.Name = "chkParentGuardian";
            this.chkParentGuardian.Size = new System.Drawing.Size(145, 17);
            this.chkParentGuardian.TabIndex = 7;
            this.chkParentGuardian.Text = "Parent/Guardian";
            this.chkParentGuardian.UseVisualStyleBackColor = true;
            this.chkParentGuardian.CheckedChanged += new System.EventHandler(this.chkParentGuardian_CheckedChanged);
            // 
            // chkNickname
            // 
            this.chkNickname.Location = new System.Drawing.Point(15, 122);
            this.chkNickname.Name = "chkNickname";
            this.chkNickname.Size = new System.Drawing.Size(145, 17);
            this.chkNickname.TabIndex = 6;
            this.chkNickname.Text = "Nickname";
            this.chkNickname.UseVisualStyleBackColor = true;
            this.chkNickname.CheckedChanged += new System.EventHandler(this.chkNickname_CheckedChanged);
            // 
            // lblSelect3_2
            // 
            this.lblSelect3_2.AutoSize = true;
            this.lblSelect3_2.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSelect3_2.ForeColor = System.Drawing.SystemColors.ControlDarkDark;
            this.lblSelect3_2.Location = new System.Drawing.Point(217, 50);
            this.lblSelect3_2.Name = "lblSelect3_2";
            this.lblSelect3_2.Size = new System.Drawing.Size(96, 16);
            this.lblSelect3_2.TabIndex = 3;
            this.lblSelect3_2.Text = "(Select up to 3)";
            // 
            // lblPatientDemoInfo
            // 
            this.lblPatientDemoInfo.AutoSize = true;
            this.lblPatientDemoInfo.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblPatientDemoInfo.Location = new System.Drawing.Point(4, 50);
            this.lblPatientDemoInfo.Name = "lblPatientDemoInfo";
            this.lblPatientDemoInfo.Size = new System.Drawing.Size(202, 16);
            this.lblPatientDemoInfo.TabIndex = 2;
            this.lblPatientDemoInfo.Text = "Patient Demographic Information";
            // 
            // chkInsurance
            // 
            this.chkInsurance.Location = new System.Drawing.Point(15, 99);
            this.chkInsurance.Name = "chkInsurance";
            this.chkInsurance.Size = new System.Drawing.Size(157, 17);
            this.chkInsurance.TabIndex = 5;
            this.chkInsurance.Text = "Insurance";
            this.chkInsurance.UseVisualStyleBackColor = true;
            this.chkInsurance.CheckedChanged += new System.EventHandler(this.chkInsurance_CheckedChanged);
            // 
            // lblTemplateCustomization
            // 
            this.lblTemplateCustomization.AutoSize = true;
            this.lblTemplateCustomization.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTemplateCustomization.Location = new System.Drawing.Point(4, 167);
            this.lblTemplateCustomization.Name = "lblTemplateCustomization";
            this.lblTemplateCustomization.Size = new System.Drawing.Size(152, 16);
            this.lblTemplateCustomization.TabIndex = 12;
            this.lblTemplateCustomization.Text = "Template Customization";
            // 
            // label4
            // 
            this.label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label4.Location = new System.Drawing.Point(7, 152);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(607, 2);
            this.label4.TabIndex = 11;
            // 
            // lblPopupTemplate1
            // 
            this.lblPopupTemplate1.AutoSize = true;
            this.lblPopupTemplate1.Location = new System.Drawing.Point(12, 194);
            this.lblPopupTemplate1.Name = "lblPopupTemplate1";
            this.lblPopupTemplate1.Size = new System.Drawing.Size(94, 13);
            this.lblPopupTemplate1.TabIndex = 15;
            this.lblPopupTemplate1.Text = "Popup Template 1";
            // 
            // lblPopupTemplate2
            // 
            this.lblPopupTemplate2.AutoSize = true;
            this.lblPopupTemplate2.Location = new System.Drawing.Point(12, 220);
            this.lblPopupTemplate2.Name = "lblPopupTemplate2";
            this.lblPopupTemplate2.Size = new System.Drawing.Size(94, 13);
            this.lblPopupTemplate2.TabIndex = 19;
            this.lblPopupTemplate2.Text = "Popup Template 2";
            // 
            // lblPopupTemplate3
            // 
            this.lblPopupTemplate3.AutoSize = true;
            this.lblPopupTemplate3.Location = new System.Drawing.Point(12, 248);
            this.lblPopupTemplate3.Name = "lblPopupTemplate3";
            this.lblPopupTemplate3.Size = new System.Drawing.Size(94, 13);
            this.lblPopupTemplate3.TabIndex = 23;
            this.lblPopupTemplate3.Text = "Popup Template 3";
            // 
            // tbPopupTemplate1
            // 
            this.tbPopupTemplate1.Location = new System.Drawing.Point(136, 192);
            this.tbPopupTemplate1.Name = "tbPopupTemplate1";
            this.tbPopupTemplate1.ReadOnly = true;
            this.tbPopupTemplate1.Size = new System.Drawing.Size(136, 20);
            this.tbPopupTemplate1.TabIndex = 17;
            // 
            // lblTemplate
            // 
            this.lblTemplate.AutoSize = true;
            this.lblTemplate.Location = new System.Drawing.Point(201, 175);
            this.lblTemplate.Name = "lblTemplate";
            this.lblTemplate.Size = new System.Drawing.Size(51, 13);
            this.lblTemplate.TabIndex = 13;
            this.lblTemplate.Text = "Template";
            // 
            // tbPopupTemplate2
            // 
            this.tbPopupTemplate2.Location = new System.Drawing.Point(136, 219);
            this.tbPopupTemplate2.Name = "tbPopupTemplate2";
            this.tbPopupTemplate2.ReadOnly = true;
            this.tbPopupTemplate2.Size = new System.Drawing.Size(136, 20);
            this.tbPopupTemplate2.TabIndex = 21;
            // 
            // tbPopupTemplate3
            // 
            this.tbPopupTemplate3.Location = new System.Drawing.Point(136, 246);
            this.tbPopupTemplate3.Name = "tbPopupTemplate3";
            this.tbPopupTemplate3.ReadOnly = true;
            this.tbPopupTemplate3.Size = new System.Drawing.Size(136, 20);
            this.tbPopupTemplate3.TabIndex = 25;
            // 
            // lblDisplayLabel
            // 
            this.lblDisplayLabel.AutoSize = true;
            this.lblDisplayLabel.Location = new System.Drawing.Point(307, 175);
            this.lblDisplayLabel.Name = "lblDisplayLabel";
            this.lblDisplayLabel.Size = new System.Drawing.Size(70, 13);
            this.lblDisplayLabel.TabIndex = 14;
            this.lblDisplayLabel.Text = "Display Label";
            // 
            // tbDisplayLabelPopup1
            // 
            this.tbDisplayLabelPopup1.Location = new System.Drawing.Point(279, 192);
            this.tbDisplayLabelPopup1.Name = "tbDisplayLabelPopup1";
            this.tbDisplayLabelPopup1.Size = new System.Drawing.Size(131, 20);
            this.tbDisplayLabelPopup1.TabIndex = 18;
            this.tbDisplayLabelPopup1.TextChanged += new System.EventHandler(this.tbDisplayLabelPopup1_TextChanged);
            // 
            // tbDisplayLabelPopup2
            // 
            this.tbDisplayLabelPopup2.Location = new System.Drawing.Point(279, 220);
            this.tbDisplayLabelPopup2.Name = "tbDisplayLabelPopup2";
            this.tbDisplayLabelPopup2.Size = new System.Drawing.Size(131, 20);
            this.tbDisplayLabelPopup2.TabIndex = 22;
            this.tbDisplayLabelPopup2.TextChanged += new System.EventHandler(this.tbDisplayLabelPopup2_TextChanged);
            // 
            // tbDisplayLabelPopup3
            // 
            this.tbDisplayLabelPopup3.Location = new System.Drawing.Point(279, 246);
            this.tbDisplayLabelPopup3.Name = "tbDisplayLabelPopup3";
            this.tbDisplayLabelPopup3.Size = new System.Drawing.Size(131, 20);
            this.tbDisplayLabelPopup3.TabIndex = 26;
            this.tbDisplayLabelPopup3.TextChanged += new System.EventHandler(this.tbDisplayLabelPopup3_TextChanged);
            // 
            // lblField
            // 
            this.lblField.AutoSize = true;
            this.lblField.Location = new System.Drawing.Point(305, 272);
            this.lblField.Name = "lblField";
            this.lblField.Size = new System.Drawing.Size(29, 13);
            this.lblField.TabIndex = 28;
            this.lblField.Text = "Field";
            // 
            // tbTemplateFieldTable3
            // 
            this.tbTemplateFieldTable3.Location = new System.Drawing.Point(110, 341);
            this.tbTemplateFieldTable3.Name = "tbTemplateFieldTable3";
            this.tbTemplateFieldTable3.ReadOnly = true;
            this.tbTemplateFieldTable3.Size = new System.Drawing.Size(136, 20);
            this.tbTemplateFieldTable3.TabIndex = 42;
            // 
            // tbTemplateFieldTable2
            // 
            this.tbTemplateFieldTable2.Location = new System.Drawing.Point(110, 314);
            this.tbTemplateFieldTable2.Name = "tbTemplateFieldTable2";
            this.tbTemplateFieldTable2.ReadOnly = true;
            this.tbTemplateFieldTable2.Size = new System.Drawing.Size(136, 20);
            this.tbTemplateFieldTable2.TabIndex = 37;
            // 
            // lblTableName
            // 
            this.lblTableName.AutoSize = true;
            this.lblTableName.Location = new System.Drawing.Point(175, 272);
            this.lblTableName.Name = "lblTableName";
            this.lblTableName.Size = new System.Drawing.Size(34, 13);
            this.lblTableName.TabIndex = 27;
            this.lblTableName.Text = "Table";
            // 
            // tbTemplateFieldTable1
            // 
            this.tbTemplateFieldTable1.Location = new System.Drawing.Point(110, 289);
            this.tbTemplateFieldTable1.Name = "tbTemplateFieldTable1";
            this.tbTemplateFieldTable1.ReadOnly = true;
            this.tbTemplateFieldTable1.Size = new System.Drawing.Size(136, 20);
            this.tbTemplateFieldTable1.TabIndex = 32;
            // 
            // lblTableField3
            // 
            this.lblTableField3.AutoSize = true;
            this.lblTableField3.Location = new System.Drawing.Point(12, 344);
            this.lblTableField3.Name = "lblTableField3";
            this.lblTableField3.Size = new System.Drawing.Size(68, 13);
            this.lblTableField3.TabIndex = 40;
            this.lblTableField3.Text = "Table Field 3";
            // 
            // lblTableField2
            // 
            this.lblTableField2.AutoSize = true;
            this.lblTableField2.Location = new System.Drawing.Point(12, 317);
            this.lblTableField2.Name = "lblTableField2";
            this.lblTableField2.Size = new System.Drawing.Size(68, 13);
            this.lblTableField2.TabIndex = 35;
            this.lblTableField2.Text = "Table Field 2";
            // 
            // lblTableField1
            // 
            this.lblTableField1.AutoSize = true;
            this.lblTableField1.Location = new System.Drawing.Point(12, 292);
            this.lblTableField1.Name = "lblTableField1";
            this.lblTableField1.Size = new System.Drawing.Size(68, 13);
            this.lblTableField1.TabIndex = 30;
            this.lblTableField1.Text = "Table Field 1";
            // 
            // cbFieldName1
            // 
            this.cbFieldName1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbFieldName1.FormattingEnabled = true;
            this.cbFieldName1.Location = new System.Drawing.Point(253, 289);
            this.cbFieldName1.Name = "cbFieldName1";
            this.cbFieldName1.Size = new System.Drawing.Size(178, 21);
            this.cbFieldName1.TabIndex = 33;
            this.cbFieldName1.SelectedIndexChanged += new System.EventHandler(this.cbFieldName1_SelectedIndexChanged);
            // 
            // cbFieldName2
            // 
            this.cbFieldName2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbFieldName2.FormattingEnabled = true;
            this.cbFieldName2.Location = new System.Drawing.Point(253, 315);
            this.cbFieldName2.Name = "cbFieldName2";
            this.cbFieldName2.Size = new System.Drawing.Size(178, 21);
            this.cbFieldName2.TabIndex = 38;
            this.cbFieldName2.SelectedIndexChanged += new System.EventHandler(this.cbFieldName2_SelectedIndexChanged);
            // 
            // cbFieldName3
            // 
            this.cbFieldName3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbFieldName3.FormattingEnabled = true;
            this.cbFieldName3.Location = new System.Drawing.Point(253, 342);
            this.cbFieldName3.Name = "cbFieldName3";
            this.cbFieldName3.Size = new System.Drawing.Size(178, 21);
            this.cbFieldName3.TabIndex = 43;
            this.cbFieldName3.SelectedIndexChanged += new System.EventHandler(this.cbFieldName3_SelectedIndexChanged);
            // 
            // tbDisplayLabelField3
            // 
            this.tbDisplayLabelField3.Location = new System.Drawing.Point(438, 342);
            this.tbDisplayLabelField3.Name = "tbDisplayLabelField3";
            this.tbDisplayLabelField3.Size = new System.Drawing.Size(130, 20);
            this.tbDisplayLabelField3.TabIndex = 44;
            this.tbDisplayLabelField3.TextChanged += new System.EventHandler(this.tbDisplayLabelField3_TextChanged);
            // 
            // tbDisplayLabelField2
            // 
            this.tbDisplayLabelField2.Location = new System.Drawing.Point(437, 315);
            this.tbDisplayLabelField2.Name = "tbDisplayLabelField2";
            this.tbDisplayLabelField2.Size = new System.Drawing.Size(131, 20);
            this.tbDisplayLabelField2.TabIndex = 39;
            this.tbDisplayLabelField2.TextChanged += new System.EventHandler(this.tbDisplayLabelField2_TextChanged);
            // 
            // lblDisplayLabel2
            // 
            this.lblDisplayLabel2.AutoSize = true;
            this.lblDisplayLabel2.Location = new System.Drawing.Point(466, 272);
            this.lblDisplayLabel2.Name = "lblDisplayLabel2";
            this.lblDisplayLabel2.Size = new System.Drawing.Size(70, 13);
            this.lblDisplayLabel2.TabIndex = 29;
            this.lblDisplayLabel2.Text = "Display Label";
            // 
            // tbDisplayLabelField1
            // 
            this.tbDisplayLabelField1.Location = new System.Drawing.Point(437, 289);
            this.tbDisplayLabelField1.Name = "tbDisplayLabelField1";
            this.tbDisplayLabelField1.Size = new System.Drawing.Size(131, 20);
            this.tbDisplayLabelField1.TabIndex = 34;
            this.tbDisplayLabelField1.TextChanged += new System.EventHandler(this.tbDisplayLabelField1_TextChanged);
            // 
            // ilSmallIcons
            // 
            this.ilSmallIcons.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ilSmallIcons.ImageStream")));
            this.ilSmallIcons.TransparentColor = System.Drawing.Color.Transparent;
            this.ilSmallIcons.Images.SetKeyName(0, "");
            // 
            // btnTemplateField3
            // 
            this.btnTemplateField3.ImageIndex = 0;
            this.btnTemplateField3.ImageList = this.ilSmallIcons;
            this.btnTemplateField3.Location = new System.Drawing.Point(84, 340);
            this.btnTemplateField3.Name = "btnTemplateField3";
            this.btnTemplateField3.Size = new System.Drawing.Size(24, 21);
            this.btnTemplateField3.TabIndex = 41;
            this.btnTemplateField3.UseVisualStyleBackColor = true;
            this.btnTemplateField3.Click += new System.EventHandler(this.btnTemplateField3_Click);
            // 
            // btnTemplateField2
            // 
            this.btnTemplateField2.ImageIndex = 0;
            this.btnTemplateField2.ImageList = this.ilSmallIcons;
            this.btnTemplateField2.Location = new System.Drawing.Point(84, 313);
            this.btnTemplateField2.Name = "btnTemplateField2";
            this.btnTemplateField2.Size = new System.Drawing.Size(24, 21);
            this.btnTemplateField2.TabIndex = 36;
            this.btnTemplateField2.UseVisualStyleBackColor = true;
            this.btnTemplateField2.Click += new System.EventHandler(this.btnTemplateField2_Click);
            // 
            // btnTemplateField1
            // 
            this.btnTemplateField1.ImageIndex = 0;
            this.btnTemplateField1.ImageList = this.ilSmallIcons;
            this.btnTemplateField1.Location = new System.Drawing.Point(84, 288);
            this.btnTemplateField1.Name = "btnTemplateField1";
            this.btnTemplateField1.Size = new System.Drawing.Size(24, 21);
            this.btnTemplateField1.TabIndex = 31;
            this.btnTemplateField1.UseVisualStyleBackColor = true;
            this.btnTemplateField1.Click += new System.EventHandler(this.btnTemplateField1_Click);
            // 
            // btnPopupTemplate3
            // 
            this.btnPopupTemplate3.ImageIndex = 0;
            this.btnPopupTemplate3.ImageList = this.ilSmallIcons;
            this.btnPopupTemplate3.Location = new System.Drawing.Point(110, 245);
            this.btnPopupTemplate3.Name = "btnPopupTemplate3";
            this.btnPopupTemplate3.Size = new System.Drawing.Size(24, 21);
            this.btnPopupTemplate3.TabIndex = 24;
            this.btnPopupTemplate3.UseVisualStyleBackColor = true;
            this.btnPopupTemplate3.Click += new System.EventHandler(this.btnPopupTemplate3_Click);
            // 
            // btnPopupTemplate2
            // 
            this.btnPopupTemplate2.ImageIndex = 0;
            this.btnPopupTemplate2.ImageList = this.ilSmallIcons;
            this.btnPopupTemplate2.Location = new System.Drawing.Point(110, 218);
            this.btnPopupTemplate2.Name = "btnPopupTemplate2";
            this.btnPopupTemplate2.Size = new System.Drawing.Size(24, 21);
            this.btnPopupTemplate2.TabIndex = 20;
            this.btnPopupTemplate2.UseVisualStyleBackColor = true;
            this.btnPopupTemplate2.Click += new System.EventHandler(this.btnPopupTemplate2_Click);
            // 
            // btnPopupTemplate1
            // 
            this.btnPopupTemplate1.ImageIndex = 0;
            this.btnPopupTemplate1.ImageList = this.ilSmallIcons;
            this.btnPopupTemplate1.Location = new System.Drawing.Point(110, 191);
            this.btnPopupTemplate1.Name = "btnPopupTemplate1";
            this.btnPopupTemplate1.Size = new System.Drawing.Size(24, 21);
            this.btnPopupTemplate1.TabIndex = 16;
            this.btnPopupTemplate1.UseVisualStyleBackColor = true;
            this.btnPopupTemplate1.Click += new System.EventHandler(this.btnPopupTemplate1_Click);
            // 
            // chkMRN
            // 
            this.chkMRN.Location = new System.Drawing.Point(15, 76);
            this.chkMRN.Name = "chkMRN";
            this.chkMRN.Size = new System.Drawing.Size(145, 17);
            this.chkMRN.TabIndex = 4;
            this.chkMRN.Text = "MRN";
            this.chkMRN.UseVisualStyleBackColor = true;
            this.chkMRN.CheckedChanged += new System.EventHandler(this.chkMRN_CheckedChanged);
            // 
            // btnClearPopupTemplate1
            // 
            this.btnClearPopupTemplate1.Location = new System.Drawing.Point(416, 191);
            this.btnClearPopupTemplate1.Name = "btnClearPopupTemplate1";
            this.btnClearPopupTemplate1.Size = new System.Drawing.Size(40, 23);
            this.btnClearPopupTemplate1.TabIndex = 45;
            this.btnClearPopupTemplate1.Text = "Clear";
            this.btnClearPopupTemplate1.UseVisualStyleBackColor = true;
            this.btnClearPopupTemplate1.Click += new System.EventHandler(this.btnClearPopupTemplate1_Click);
            // 
            // btnClearPopupTemplate2
            // 
            this.btnClearPopupTemplate2.Location = new System.Drawing.Point(416, 218);
            this.btnClearPopupTemplate2.Name = "btnClearPopupTemplate2";
            this.btnClearPopupTemplate2.Size = new System.Drawing.Size(40, 23);
            this.btnClearPopupTemplate2.TabIndex = 46;
            this.btnClearPopupTemplate2.Text = "Clear";
            this.btnClearPopupTemplate2.UseVisualStyleBackColor = true;
            this.btnClearPopupTemplate2.Click += new System.EventHandler(this.btnClearPopupTemplate2_Click);
            // 
            // btnClearPopupTemplate3
            // 
            this.btnClearPopupTemplate3.Location = new System.Drawing.Point(416, 245);
            this.btnClearPopupTemplate3.Name = "btnClearPopupTemplate3";
            this.btnClearPopupTemplate3.Size = new System.Drawing.Size(40, 23);
            this.btnClearPopupTemplate3.TabIndex = 47;
            this.btnClearPopupTemplate3.Text = "Clear";
            this.btnClearPopupTemplate3.UseVisualStyleBackColor = true;
            this.btnClearPopupTemplate3.Click += new System.EventHandler(this.btnClearPopupTemplate3_Click);
            // 
            // btnClearTemplateField3
            // 
            this.btnClearTemplateField3.Location = new System.Drawing.Point(574, 342);
            this.btnClearTemplateField3.Name = "btnClearTemplateField3";
            this.btnClearTemplateField3.Size = new System.Drawing.Size(40, 23);
            this.btnClearTemplateField3.TabIndex = 50;
            this.btnClearTemplateField3.Text = "Clear";
            this.btnClearTemplateField3.UseVisualStyleBackColor = true;
            this.btnClearTemplateField3.Click += new System.EventHandler(this.btnClearTemplateField3_Click);
            // 
            // btnClearTemplateField2
            // 
            this.btnClearTemplateField2.Location = new System.Drawing.Point(574, 315);
            this.btnClearTemplateField2.Name = "btnClearTemplateField2";
            this.btnClearTemplateField2.Size = new System.Drawing.Size(40, 23);
            this.btnClearTemplateField2.TabIndex = 49;
            this.btnClearTemplateField2.Text = "Clear";
            this.btnClearTemplateField2.UseVisualStyleBackColor = true;
            this.btnClearTemplateField2.Click += new System.EventHandler(this.btnClearTemplateField2_Click);
            // 
            // btnClearTemplateField1
            // 
            this.btnClearTemplateField1.Location = new System.Drawing.Point(574, 288);
            this.btnClearTemplateField1.Name = "btnClearTemplateField1";
            this.btnClearTemplateField1.Size = new System.Drawing.Size(40, 23);
            this.btnClearTemplateField1.TabIndex = 48;
            this.btnClearTemplateField1.Text = "Clear";
            this.btnClearTemplateField1.UseVisualStyleBackColor = true;
            this.btnClearTemplateField1.Click += new System.EventHandler(this.btnClearTemplateField1_Click);
            // 
            // label1
            // 
            this.label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.label1.Location = new System.Drawing.Point(7, 377);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(607, 2);
            this.label1.TabIndex = 51;
            // 
            // lblAlerts
            // 
            this.lblAlerts.AutoSize = true;
            this.lblAlerts.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblAlerts.Location = new System.Drawing.Point(4, 389);
            this.lblAlerts.Name = "lblAlerts";
            this.lblAlerts.Size = new System.Drawing.Size(42, 16);
            this.lblAlerts.TabIndex = 52;
            this.lblAlerts.Text = "Alerts";
            // 
            // chkboxShowEPMAlerts
            // 
            this.chkboxShowEPMAlerts.AutoSize = true;
            this.chkboxShowEPMAlerts.Location = new System.Drawing.Point(15, 408);
            this.chkboxShowEPMAlerts.Name = "chkboxShowEPMAlerts";
            this.chkboxShowEPMAlerts.Size = new System.Drawing.Size(108, 17);
            this.chkboxShowEPMAlerts.TabIndex = 53;
            this.chkboxShowEPMAlerts.Text = "Display PM Alerts";
            this.chkboxShowEPMAlerts.UseVisualStyleBackColor = true;
            this.chkboxShowEPMAlerts.CheckedChanged += new System.EventHandler(this.chkboxShowEPMAlerts_CheckedChanged);
            // 
            // PatientInfoBarPreferencesControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.chkboxShowEPMAlerts);
            this.Controls.Add(this.lblAlerts);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.btnClearTemplateField3);
            this.Controls.Add(this.btnClearTemplateField2);
            this.Controls.Add(this.btnClearTemplateField1);
            this.Controls.Add(this.btnClearPopupTemplate3);
            this.Controls.Add(this.btnClearPopupTemplate2);
            this.Controls.Add(this.btnClearPopupTemplate1);
            this.Controls.Add(this.chkMRN);
            this.Controls.Add(this.tbDisplayLabelField3);
            this.Controls.Add(this.tbDisplayLabelField2);
            this.Controls.Add(this.lblDisplayLabel2);
            this.Controls.Add(this.tbDisplayLabelField1);
            this.Controls.Add(this.cbFieldName3);
            this.Controls.Add(this.cbFieldName2);
            this.Controls.Add(this.cbFieldName1);
            this.Controls.Add(this.lblField);
            this.Controls.Add(this.tbTemplateFieldTable3);
            this.Controls.Add(this.tbTemplateFieldTable2);
            this.Controls.Add(this.lblTableName);
            this.Controls.Add(this.tbTemplateFieldTable1);
            this.Controls.Add(this.btnTemplateField3);
            this.Controls.Add(this.btnTemplateField2);
            this.Controls.Add(this.btnTemplateField1);
            this.Controls.Add(this.lblTableField3);
            this.Controls.Add(this.lblTableField2);
            this.Controls.Add(this.lblTableField1);
            this.Controls.Add(this.tbDisplayLabelPopup3);
            this.Controls.Add(this.tbDisplayLabelPopup2);
            this.Controls.Add(this.lblDisplayLabel);
            this.Controls.Add(this.tbDisplayLabelPopup1);
            this.Controls.Add(this.tbPopupTemplate3);
            this.Controls.Add(this.tbPopupTemplate2);
            this.Controls.Add(this.lblTemplate);
            this.Controls.Add(this.tbPopupTemplate1);
            this.Controls.Add(this.btnPopupTemplate3);
            this.Controls.Add(this.btnPopupTemplate2);
            this.Controls.Add(this.btnPopupTemplate1);
            this.Controls.Add(this.lblPopupTemplate3);
            this.Controls.Add(this.lblPopupTemplate2);
            this.Controls.Add(this.lblPopupTemplate1);
            this.Controls.Add(this.lblTemplateCustomization);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.chkInsurance);
            this.Controls.Add(this.chkPreferredLanguage);
            this.Controls.Add(this.chkParentGuardian);
            this.Controls.Add(this.chkNickname);
            this.Controls.Add(this.lblSelect3_2);
            this.Controls.Add(this.lblPatientDemoInfo);
            this.Controls.Add(this.lblSeparator1);
            this.Controls.Add(this.chkNextMD);
            this.Controls.Add(this.chkEnterpriseChart);
            this.Controls.Add(this.chkInfoBarEnabled);
            this.Name = "PatientInfoBarPreferencesControl";
            this.Size = new System.Drawing.Size(621, 433);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.CheckBox chkInfoBarEnabled;
        private System.Windows.Forms.CheckBox chkEnterpriseChart;
        private System.Windows.Forms.CheckBox chkNextMD;
        private System.Windows.Forms.Label lblSeparator1;
        private System.Windows.Forms.CheckBox chkPreferredLanguage;
        private System.Windows.Forms.CheckBox chkParentGuardian;
        private System.Windows.Forms.CheckBox chkNickname;
        private System.Windows.Forms.Label lblSelect3_2;
        private System.Windows.Forms.Label lblPatientDemoInfo;
        private System.Windows.Forms.CheckBox chkInsurance;
        private System.Windows.Forms.Label lblTemplateCustomization;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label lblPopupTemplate1;
        private System.Windows.Forms.Label lblPopupTemplate2;
        private System.Windows.Forms.Label lblPopupTemplate3;
        private System.Windows.Forms.Button btnPopupTemplate1;
        private System.Windows.Forms.Button btnPopupTemplate2;
        private System.Windows.Forms.Button btnPopupTemplate3;
        private System.Windows.Forms.TextBox tbPopupTemplate1;
        private System.Windows.Forms.Label lblTemplate;
        private System.Windows.Forms.TextBox tbPopupTemplate2;
        private System.Windows.Forms.TextBox tbPopupTemplate3;
        private System.Windows.Forms.Label lblDisplayLabel;
        private System.Windows.Forms.TextBox tbDisplayLabelPopup1;
        private System.Windows.Forms.TextBox tbDisplayLabelPopup2;
        private System.Windows.Forms.TextBox tbDisplayLabelPopup3;
        private System.Windows.Forms.Label lblField;
        private System.Windows.Forms.TextBox tbTemplateFieldTable3;
        private System.Windows.Forms.TextBox tbTemplateFieldTable2;
        private System.Windows.Forms.Label lblTableName;
        private System.Windows.Forms.TextBox tbTemplateFieldTable1;
        private System.Windows.Forms.Button btnTemplateField3;
        private System.Windows.Forms.Button btnTemplateField2;
        private System.Windows.Forms.Button btnTemplateField1;
        private System.Windows.Forms.Label lblTableField3;
        private System.Windows.Forms.Label lblTableField2;
        private System.Windows.Forms.Label lblTableField1;
        private System.Windows.Forms.ComboBox cbFieldName1;
        private System.Windows.Forms.ComboBox cbFieldName2;
        private System.Windows.Forms.ComboBox cbFieldName3;
        private System.Windows.Forms.TextBox tbDisplayLabelField3;
        private System.Windows.Forms.TextBox tbDisplayLabelField2;
        private System.Windows.Forms.Label lblDisplayLabel2;
        private System.Windows.Forms.TextBox tbDisplayLabelField1;
        private System.Windows.Forms.ImageList ilSmallIcons;
        private System.Windows.Forms.CheckBox chkMRN;
        private System.Windows.Forms.Button btnClearPopupTemplate1;
        private System.Windows.Forms.Button btnClearPopupTemplate2;
        private System.Windows.Forms.Button btnClearPopupTemplate3;
        private System.Windows.Forms.Button btnClearTemplateField3;
        private System.Windows.Forms.Button btnClearTemplateField2;
        private System.Windows.Forms.Button btnClearTemplateField1;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblAlerts;
        private System.Windows.Forms.CheckBox chkboxShowEPMAlerts;
    }
}
