namespace GalraNo.Ccow
{
  partial class CcowConfigurationForm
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

    #region Windows Form Designer generated code

    private void InitializeComponent()
    {
      this.btnCancel = new System.Windows.Forms.Button();
      this.tabOptions = new System.Windows.Forms.TabControl();
      this.pageGeneral = new System.Windows.Forms.TabPage();
      this.chkUseCcow = new System.Windows.Forms.CheckBox();
      this.pageLinks = new System.Windows.Forms.TabPage();
      this.chkUser = new System.Windows.Forms.CheckBox();
      this.chkPatient = new System.Windows.Forms.CheckBox();
      this.grpUser = new System.Windows.Forms.GroupBox();
      this.label10 = new System.Windows.Forms.Label();
      this.lblUserItemName = new System.Windows.Forms.Label();
      this.txtUserSuffix = new System.Windows.Forms.TextBox();
      this.grpPatient = new System.Windows.Forms.GroupBox();
      this.label11 = new System.Windows.Forms.Label();
      this.txtPatientSuffix = new System.Windows.Forms.TextBox();
      this.cboPatientField = new System.Windows.Forms.ComboBox();
      this.label8 = new System.Windows.Forms.Label();
      this.lblPatientItemName = new System.Windows.Forms.Label();
      this.pageApplications = new System.Windows.Forms.TabPage();
      this.txtGalranoMdLabel = new System.Windows.Forms.TextBox();
      this.txtGalranoMdPasscode = new System.Windows.Forms.TextBox();
      this.txtChsLabel = new System.Windows.Forms.TextBox();
      this.txtOptikLabel = new System.Windows.Forms.TextBox();
      this.txtIcsLabel = new System.Windows.Forms.TextBox();
      this.txtEpmLabel = new System.Windows.Forms.TextBox();
      this.txtEmrLabel = new System.Windows.Forms.TextBox();
      this.txtChsPasscode = new System.Windows.Forms.TextBox();
      this.txtOptikPasscode = new System.Windows.Forms.TextBox();
      this.txtIcsPasscode = new System.Windows.Forms.TextBox();
      this.txtEpmPasscode = new System.Windows.Forms.TextBox();
      this.txtEmrPasscode = new System.Windows.Forms.TextBox();
      System.Windows.Forms.Label label1 = new System.Windows.Forms.Label();
      System.Windows.Forms.Label label2 = new System.Windows.Forms.Label();
      System.Windows.Forms.Label label5 = new System.Windows.Forms.Label();
      System.Windows.Forms.Label label4 = new System.Windows.Forms.Label();
      System.Windows.Forms.Label label3 = new System.Windows.Forms.Label();
      System.Windows.Forms.Button btnOK = new System.Windows.Forms.Button();
      System.Windows.Forms.Label label6 = new System.Windows.Forms.Label();
      System.Windows.Forms.Label label9 = new System.Windows.Forms.Label();
      System.Windows.Forms.Label label7 = new System.Windows.Forms.Label();
      this.tabOptions.SuspendLayout();
      this.pageGeneral.SuspendLayout();
      this.pageLinks.SuspendLayout();
      this.grpUser.SuspendLayout();
      this.grpPatient.SuspendLayout();
      this.pageApplications.SuspendLayout();
      this.SuspendLayout();
      // 
      // label1
      // 
      label1.AutoSize = true;
      label1.Location = new System.Drawing.Point(8, 128);
      label1.Name = "label1";
      label1.Size = new System.Drawing.Size(74, 13);
      label1.TabIndex = 18;
      label1.Text = "GalraNo CHS";
      // 
      // label2
      // 
      label2.AutoSize = true;
      label2.Location = new System.Drawing.Point(8, 102);
      label2.Name = "label2";
      label2.Size = new System.Drawing.Size(77, 13);
      label2.TabIndex = 16;
      label2.Text = "GalraNo Optik";
      // 
      // label5
      // 
      label5.AutoSize = true;
      label5.Location = new System.Drawing.Point(8, 76);
      label5.Name = "label5";
      label5.Size = new System.Drawing.Size(69, 13);
      label5.TabIndex = 14;
      label5.Text = "GalraNo ICS";
      // 
      // label4
      // 
      label4.AutoSize = true;
      label4.Location = new System.Drawing.Point(8, 50);
      label4.Name = "label4";
      label4.Size = new System.Drawing.Size(75, 13);
      label4.TabIndex = 12;
      label4.Text = "GalraNo EPM";
      // 
      // label3
      // 
      label3.AutoSize = true;
      label3.Location = new System.Drawing.Point(8, 22);
      label3.Name = "label3";
      label3.Size = new System.Drawing.Size(76, 13);
      label3.TabIndex = 10;
      label3.Text = "GalraNo EMR";
      // 
      // btnOK
      // 
      btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
      btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
      btnOK.Location = new System.Drawing.Point(294, 242);
      btnOK.Name = "btnOK";
      btnOK.Size = new System.Drawing.Size(75, 23);
      btnOK.TabIndex = 0;
      btnOK.Text = "OK";
      btnOK.UseVisualStyleBackColor = true;
      btnOK.Click += new System.EventHandler(this.btnOK_Click);
      // 
      // label6
      // 
      label6.AutoSize = true;
      label6.Location = new System.Drawing.Point(137, 3);
      label6.Name = "label6";
      label6.Size = new System.Drawing.Size(33, 13);
      label6.TabIndex = 20;
      label6.Text = "Label";
      // 
      // label9
      // 
      label9.AutoSize = true;
      label9.Location = new System.Drawing.Point(293, 3);
      label9.Name = "label9";
      label9.Size = new System.Drawing.Size(54, 13);
      label9.TabIndex = 21;
      label9.Text = "Passcode";
      // 
      // label7
      // 
      label7.AutoSize = true;
      label7.Location = new System.Drawing.Point(8, 155);
      label7.Name = "label7";
      label7.Size = new System.Drawing.Size(91, 13);
      label7.TabIndex = 24;
      label7.Text = "GalraNo NextMD";
      // 
      // btnCancel
      // 
      this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
      this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
      this.btnCancel.Location = new System.Drawing.Point(375, 242);
      this.btnCancel.Name = "btnCancel";
      this.btnCancel.Size = new System.Drawing.Size(75, 23);
      this.btnCancel.TabIndex = 1;
      this.btnCancel.Text = "Cancel";
      this.btnCancel.UseVisualStyleBackColor = true;
      // 
      // tabOptions
      // 
      this.tabOptions.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                  | System.Windows.Forms.AnchorStyles.Left)
                  | System.Windows.Forms.AnchorStyles.Right)));
      this.tabOptions.Controls.Add(this.pageGeneral);
      this.tabOptions.Controls.Add(this.pageLinks);
      this.tabOptions.Controls.Add(this.pageApplications);
      this.tabOptions.Location = new System.Drawing.Point(8, 12);
      this.tabOptions.Name = "tabOptions";
      this.tabOptions.SelectedIndex = 0;
      this.tabOptions.Size = new System.Drawing.Size(442, 224);
      this.tabOptions.TabIndex = 6;
      // 
      // pageGeneral
      // 
      this.pageGeneral.Controls.Add(this.chkUseCcow);
      this.pageGeneral.Location = new System.Drawing.Point(4, 22);
      this.pageGeneral.Name = "pageGeneral";
      this.pageGeneral.Padding = new System.Windows.Forms.Padding(3);
      this.pageGeneral.Size = new System.Drawing.Size(434, 198);
      this.pageGeneral.TabIndex = 2;
      this.pageGeneral.Text = "General";
      this.pageGeneral.UseVisualStyleBackColor = true;
      // 
      // chkUseCcow
      // 
      this.chkUseCcow.AutoSize = true;
      this.chkUseCcow.Location = new System.Drawing.Point(6, 6);
      this.chkUseCcow.Name = "chkUseCcow";
      this.chkUseCcow.Size = new System.Drawing.Size(95, 17);
      this.chkUseCcow.TabIndex = 0;
      this.chkUseCcow.Text = "Enable CCOW";
      this.chkUseCcow.UseVisualStyleBackColor = true;
      // 
      // pageLinks
      // 
      this.pageLinks.Controls.Add(this.chkUser);
      this.pageLinks.Controls.Add(this.chkPatient);
      this.pageLinks.Controls.Add(this.grpUser);
      this.pageLinks.Controls.Add(this.grpPatient);
      this.pageLinks.Location = new System.Drawing.Point(4, 22);
      this.pageLinks.Name = "pageLinks";
      this.pageLinks.Padding = new System.Windows.Forms.Padding(3);
      this.pageLinks.Size = new System.Drawing.Size(434, 198);
      this.pageLinks.TabIndex = 1;
      this.pageLinks.Text = "Links";
      this.pageLinks.UseVisualStyleBackColor = true;
      // 
      // chkUser
      // 
      this.chkUser.AutoSize = true;
      this.chkUser.Location = new System.Drawing.Point(18, 113);
      this.chkUser.Name = "chkUser";
      this.chkUser.Size = new System.Drawing.Size(15, 14);
      this.chkUser.TabIndex = 1;
      this.chkUser.UseVisualStyleBackColor = true;
      this.chkUser.CheckedChanged += new System.EventHandler(this.chkUser_CheckedChanged);
      // 
      // chkPatient
      // 
      this.chkPatient.AutoSize = true;
      this.chkPatient.Location = new System.Drawing.Point(18, 6);
      this.chkPatient.Name = "chkPatient";
      this.chkPatient.Size = new System.Drawing.Size(15, 14);
      this.chkPatient.TabIndex = 0;
      this.chkPatient.UseVisualStyleBackColor = true;
      this.chkPatient.CheckedChanged += new System.EventHandler(this.chkPatient_CheckedChanged);
      // 
      // grpUser
      // 
      this.grpUser.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                  | System.Windows.Forms.AnchorStyles.Right)));
      this.grpUser.Controls.Add(this.label10);
      this.grpUser.Controls.Add(this.lblUserItemName);
      this.grpUser.Controls.Add(this.txtUserSuffix);
      this.grpUser.Location = new System.Drawing.Point(6, 113);
      this.grpUser.Name = "grpUser";
      this.grpUser.Size = new System.Drawing.Size(420, 74);
      this.grpUser.TabIndex = 22;
      this.grpUser.TabStop = false;
      this.grpUser.Text = "       User";
      // 
      // label10
      // 
      this.label10.AutoSize = true;
      this.label10.Location = new System.Drawing.Point(6, 22);
      this.label10.Name = "label10";
      this.label10.Size = new System.Drawing.Size(56, 13);
      this.label10.TabIndex = 26;
      this.label10.Text = "Item Suffix";
      // 
      // lblUserItemName
      // 
      this.lblUserItemName.AutoSize = true;
      this.lblUserItemName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.lblUserItemName.Location = new System.Drawing.Point(6, 48);
      this.lblUserItemName.Name = "lblUserItemName";
      this.lblUserItemName.Size = new System.Drawing.Size(112, 13);
      this.lblUserItemName.TabIndex = 22;
      this.lblUserItemName.Text = "User.Id.Logon.???";
      // 
      // txtUserSuffix
      // 
      this.txtUserSuffix.Location = new System.Drawing.Point(68, 19);
      this.txtUserSuffix.Name = "txtUserSuffix";
      this.txtUserSuffix.Size = new System.Drawing.Size(346, 20);
      this.txtUserSuffix.TabIndex = 0;
      this.txtUserSuffix.TextChanged += new System.EventHandler(this.txtUserSuffix_TextChanged);
      this.txtUserSuffix.Validating += new System.ComponentModel.CancelEventHandler(this.txtUserSuffix_Validating);
      // 
      // grpPatient
      // 
      this.grpPatient.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                  | System.Windows.Forms.AnchorStyles.Right)));
      this.grpPatient.Controls.Add(this.label11);
      this.grpPatient.Controls.Add(this.txtPatientSuffix);
      this.grpPatient.Controls.Add(this.cboPatientField);
      this.grpPatient.Controls.Add(this.label8);
      this.grpPatient.Controls.Add(this.lblPatientItemName);
      this.grpPatient.Location = new System.Drawing.Point(6, 6);
      this.grpPatient.Name = "grpPatient";
      this.grpPatient.Size = new System.Drawing.Size(420, 99);
      this.grpPatient.TabIndex = 21;
      this.grpPatient.TabStop = false;
      this.grpPatient.Text = "       Patient";
      // 
      // label11
      // 
      this.label11.AutoSize = true;
      this.label11.Location = new System.Drawing.Point(6, 22);
      this.label11.Name = "label11";
      this.label11.Size = new System.Drawing.Size(74, 13);
      this.label11.TabIndex = 23;
      this.label11.Text = "GalraNo Field";
      // 
      // txtPatientSuffix
      // 
      this.txtPatientSuffix.Location = new System.Drawing.Point(68, 46);
      this.txtPatientSuffix.Name = "txtPatientSuffix";
      this.txtPatientSuffix.Size = new System.Drawing.Size(346, 20);
      this.txtPatientSuffix.TabIndex = 22;
      this.txtPatientSuffix.TextChanged += new System.EventHandler(this.txtPatientSuffix_TextChanged);
      this.txtPatientSuffix.Validating += new System.ComponentModel.CancelEventHandler(this.txtPatientSuffix_Validating);
      // 
      // cboPatientField
      // 
      this.cboPatientField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.cboPatientField.FormattingEnabled = true;
      this.cboPatientField.Items.AddRange(new object[] {
            "person.person_nbr",
            "person.other_id_number"});
      this.cboPatientField.Location = new System.Drawing.Point(86, 19);
      this.cboPatientField.Name = "cboPatientField";
      this.cboPatientField.Size = new System.Drawing.Size(328, 21);
      this.cboPatientField.TabIndex = 21;
      // 
      // label8
      // 
      this.label8.AutoSize = true;
      this.label8.Location = new System.Drawing.Point(6, 50);
      this.label8.Name = "label8";
      this.label8.Size = new System.Drawing.Size(56, 13);
      this.label8.TabIndex = 20;
      this.label8.Text = "Item Suffix";
      // 
      // lblPatientItemName
      // 
      this.lblPatientItemName.AutoSize = true;
      this.lblPatientItemName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.lblPatientItemName.Location = new System.Drawing.Point(6, 76);
      this.lblPatientItemName.Name = "lblPatientItemName";
      this.lblPatientItemName.Size = new System.Drawing.Size(142, 13);
      this.lblPatientItemName.TabIndex = 16;
      this.lblPatientItemName.Text = "Patient.Id.Alternate.???";
      // 
      // pageApplications
      // 
      this.pageApplications.Controls.Add(this.txtGalranoMdLabel);
      this.pageApplications.Controls.Add(this.txtGalranoMdPasscode);
      this.pageApplications.Controls.Add(label7);
      this.pageApplications.Controls.Add(this.txtChsLabel);
      this.pageApplications.Controls.Add(this.txtOptikLabel);
      this.pageApplications.Controls.Add(this.txtIcsLabel);
      this.pageApplications.Controls.Add(this.txtEpmLabel);
      this.pageApplications.Controls.Add(this.txtEmrLabel);
      this.pageApplications.Controls.Add(label9);
      this.pageApplications.Controls.Add(label6);
      this.pageApplications.Controls.Add(this.txtChsPasscode);
      this.pageApplications.Controls.Add(label1);
      this.pageApplications.Controls.Add(this.txtOptikPasscode);
      this.pageApplications.Controls.Add(label2);
      this.pageApplications.Controls.Add(this.txtIcsPasscode);
      this.pageApplications.Controls.Add(label5);
      this.pageApplications.Controls.Add(this.txtEpmPasscode);
      this.pageApplications.Controls.Add(label4);
      this.pageApplications.Controls.Add(this.txtEmrPasscode);
      this.pageApplications.Controls.Add(label3);
      this.pageApplications.Location = new System.Drawing.Point(4, 22);
      this.pageApplications.Name = "pageApplications";
      this.pageApplications.Padding = new System.Windows.Forms.Padding(3);
      this.pageApplications.Size = new System.Drawing.Size(434, 198);
      this.pageApplications.TabIndex = 0;
      this.pageApplications.Text = "Applications";
      this.pageApplications.UseVisualStyleBackColor = true;
      // 
      // txtGalranoMdLabel
      // 
      this.txtGalranoMdLabel.Location = new System.Drawing.Point(103, 152);
      this.txtGalranoMdLabel.Name = "txtGalranoMdLabel";
      this.txtGalranoMdLabel.Size = new System.Drawing.Size(121, 20);
      this.txtGalranoMdLabel.TabIndex = 22;
      // 
      // txtGalranoMdPasscode
      // 
      this.txtGalranoMdPasscode.Location = new System.Drawing.Point(230, 152);
      this.txtGalranoMdPasscode.Name = "txtGalranoMdPasscode";
      this.txtGalranoMdPasscode.ReadOnly = true;
      this.txtGalranoMdPasscode.Size = new System.Drawing.Size(194, 20);
      this.txtGalranoMdPasscode.TabIndex = 23;
      // 
      // txtChsLabel
      // 
      this.txtChsLabel.Location = new System.Drawing.Point(103, 125);
      this.txtChsLabel.Name = "txtChsLabel";
      this.txtChsLabel.Size = new System.Drawing.Size(121, 20);
      this.txtChsLabel.TabIndex = 8;
      this.txtChsLabel.Validating += new System.ComponentModel.CancelEventHandler(this.ApplicationLabelValidating);
      // 
      // txtOptikLabel
      // 
      this.txtOptikLabel.Location = new System.Drawing.Point(103, 99);
      this.txtOptikLabel.Name = "txtOptikLabel";
      this.txtOptikLabel.Size = new System.Drawing.Size(121, 20);
      this.txtOptikLabel.TabIndex = 6;
      this.txtOptikLabel.Validating += new System.ComponentModel.CancelEventHandler(this.ApplicationLabelValidating);
      // 
      // txtIcsLabel
      // 
      this.txtIcsLabel.Location = new System.Drawing.Point(103, 73);
      this.txtIcsLabel.Name = "txtIcsLabel";
      this.txtIcsLabel.Size = new System.Drawing.Size(121, 20);
      this.txtIcsLabel.TabIndex = 4;
      this.txtIcsLabel.Validating += new System.ComponentModel.CancelEventHandler(this.ApplicationLabelValidating);
      // 
      // txtEpmLabel
      // 
      this.txtEpmLabel.Location = new System.Drawing.Point(103, 47);
      this.txtEpmLabel.Name = "txtEpmLabel";
      this.txtEpmLabel.Size = new System.Drawing.Size(121, 20);
      this.txtEpmLabel.TabIndex = 2;
      this.txtEpmLabel.Validating += new System.ComponentModel.CancelEventHandler(this.ApplicationLabelValidating);
      // 
      // txtEmrLabel
      // 
      this.txtEmrLabel.Location = new System.Drawing.Point(103, 19);
      this.txtEmrLabel.Name = "txtEmrLabel";
      this.txtEmrLabel.Size = new System.Drawing.Size(121, 20);
      this.txtEmrLabel.TabIndex = 0;
      this.txtEmrLabel.Validating += new System.ComponentModel.CancelEventHandler(this.ApplicationLabelValidating);
      // 
      // txtChsPasscode
      // 
      this.txtChsPasscode.Location = new System.Drawing.Point(230, 125);
      this.txtChsPasscode.Name = "txtChsPasscode";
      this.txtChsPasscode.ReadOnly = true;
      this.txtChsPasscode.Size = new System.Drawing.Size(194, 20);
      this.txtChsPasscode.TabIndex = 9;
      this.txtChsPasscode.Validating += new System.ComponentModel.CancelEventHandler(this.ApplicationPasscodeValidating);
      // 
      // txtOptikPasscode
      // 
      this.txtOptikPasscode.Location = new System.Drawing.Point(230, 99);
      this.txtOptikPasscode.Name = "txtOptikPasscode";
      this.txtOptikPasscode.ReadOnly = true;
      this.txtOptikPasscode.Size = new System.Drawing.Size(194, 20);
      this.txtOptikPasscode.TabIndex = 7;
      this.txtOptikPasscode.Validating += new System.ComponentModel.CancelEventHandler(this.ApplicationPasscodeValidating);
      // 
      // txtIcsPasscode
      // 
      this.txtIcsPasscode.Location = new System.Drawing.Point(230, 73);
      this.txtIcsPasscode.Name = "txtIcsPasscode";
      this.txtIcsPasscode.ReadOnly = true;
      this.txtIcsPasscode.Size = new System.Drawing.Size(194, 20);
      this.txtIcsPasscode.TabIndex = 5;
      this.txtIcsPasscode.Validating += new System.ComponentModel.CancelEventHandler(this.ApplicationPasscodeValidating);
      // 
      // txtEpmPasscode
      // 
      this.txtEpmPasscode.Location = new System.Drawing.Point(230, 47);
      this.txtEpmPasscode.Name = "txtEpmPasscode";
      this.txtEpmPasscode.ReadOnly = true;
      this.txtEpmPasscode.Size = new System.Drawing.Size(194, 20);
      this.txtEpmPasscode.TabIndex = 3;
      this.txtEpmPasscode.Validating += new System.ComponentModel.CancelEventHandler(this.ApplicationPasscodeValidating);
      // 
      // txtEmrPasscode
      // 
      this.txtEmrPasscode.Location = new System.Drawing.Point(230, 19);
      this.txtEmrPasscode.Name = "txtEmrPasscode";
      this.txtEmrPasscode.ReadOnly = true;
      this.txtEmrPasscode.Size = new System.Drawing.Size(194, 20);
      this.txtEmrPasscode.TabIndex = 1;
      this.txtEmrPasscode.Validating += new System.ComponentModel.CancelEventHandler(this.ApplicationPasscodeValidating);
      // 
      // CcowConfigurationForm
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.ClientSize = new System.Drawing.Size(457, 274);
      this.Controls.Add(this.btnCancel);
      this.Controls.Add(btnOK);
      this.Controls.Add(this.tabOptions);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
      this.MaximizeBox = false;
      this.MinimizeBox = false;
      this.Name = "CcowConfigurationForm";
      this.Text = "CCOW Configuration";
      this.tabOptions.ResumeLayout(false);
      this.pageGeneral.ResumeLayout(false);
      this.pageGeneral.PerformLayout();
      this.pageLinks.ResumeLayout(false);
      this.pageLinks.PerformLayout();
      this.grpUser.ResumeLayout(false);
      this.grpUser.PerformLayout();
      this.grpPatient.ResumeLayout(false);
      this.grpPatient.PerformLayout();
      this.pageApplications.ResumeLayout(false);
      this.pageApplications.PerformLayout();
      this.ResumeLayout(false);
    }

    #endregion

    private System.Windows.Forms.TabControl tabOptions;
    private System.Windows.Forms.TabPage pageApplications;
    private System.Windows.Forms.TextBox txtChsPasscode;
    private System.Windows.Forms.TextBox txtOptikPasscode;
    private System.Windows.Forms.TextBox txtIcsPasscode;
    private System.Windows.Forms.TextBox txtEpmPasscode;
    private System.Windows.Forms.TextBox txtEmrPasscode;
    private System.Windows.Forms.TabPage pageLinks;
    private System.Windows.Forms.Label label8;
    private System.Windows.Forms.CheckBox chkPatient;
    private System.Windows.Forms.GroupBox grpUser;
    private System.Windows.Forms.CheckBox chkUser;
    private System.Windows.Forms.Label label10;
    private System.Windows.Forms.TextBox txtUserSuffix;
    private System.Windows.Forms.Label lblUserItemName;
    private System.Windows.Forms.Label lblPatientItemName;
    private System.Windows.Forms.GroupBox grpPatient;
    private System.Windows.Forms.Button btnCancel;
    private System.Windows.Forms.TextBox txtChsLabel;
    private System.Windows.Forms.TextBox txtOptikLabel;
    private System.Windows.Forms.TextBox txtIcsLabel;
    private System.Windows.Forms.TextBox txtEpmLabel;
    private System.Windows.Forms.TextBox txtEmrLabel;
    private System.Windows.Forms.TabPage pageGeneral;
    private System.Windows.Forms.CheckBox chkUseCcow;
    private System.Windows.Forms.TextBox txtPatientSuffix;
    private System.Windows.Forms.ComboBox cboPatientField;
    private System.Windows.Forms.TextBox txtGalranoMdLabel;
    private System.Windows.Forms.TextBox txtGalranoMdPasscode;
    private System.Windows.Forms.Label label11;
  }
}
