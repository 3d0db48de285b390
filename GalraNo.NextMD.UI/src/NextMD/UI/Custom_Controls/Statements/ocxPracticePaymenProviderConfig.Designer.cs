namespace GalraNo.NextMD.UI.Custom_Controls.Statements
{
    partial class ocxPracticePaymenProviderConfig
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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ocxPracticePaymenProviderConfig));
            this.label1 = new System.Windows.Forms.Label();
            this.m_cmbPaymentProviders = new System.Windows.Forms.ComboBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.m_btnNewCertificate = new System.Windows.Forms.Button();
            this.m_cboCertificate = new System.Windows.Forms.ComboBox();
            this.m_lblCertificate = new System.Windows.Forms.Label();
            this.m_txtAttribute5 = new System.Windows.Forms.TextBox();
            this.m_lblAttribute5 = new System.Windows.Forms.Label();
            this.m_txtAttribute4 = new System.Windows.Forms.TextBox();
            this.m_lblAttribute4 = new System.Windows.Forms.Label();
            this.txtMerchantAccount = new System.Windows.Forms.TextBox();
            this.lblMerchant = new System.Windows.Forms.Label();
            this.m_txtAttribute3 = new System.Windows.Forms.TextBox();
            this.m_lblAttribute3 = new System.Windows.Forms.Label();
            this.m_txtAttribute2 = new System.Windows.Forms.TextBox();
            this.m_lblAttribute2 = new System.Windows.Forms.Label();
            this.m_txtAttribute = new System.Windows.Forms.TextBox();
            this.m_lblAttribue1 = new System.Windows.Forms.Label();
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.grpPaymentMethods = new System.Windows.Forms.GroupBox();
            this.m_lblCheck = new System.Windows.Forms.Label();
            this.m_chkCheck = new System.Windows.Forms.CheckBox();
            this.m_ImgCheck = new System.Windows.Forms.PictureBox();
            this.m_lblAmex = new System.Windows.Forms.Label();
            this.m_chkVisa = new System.Windows.Forms.CheckBox();
            this.m_lblMasterCard = new System.Windows.Forms.Label();
            this.m_ImgVisa = new System.Windows.Forms.PictureBox();
            this.m_lblDiscover = new System.Windows.Forms.Label();
            this.m_chkMasterCard = new System.Windows.Forms.CheckBox();
            this.m_lblVisa = new System.Windows.Forms.Label();
            this.m_ImgMasterCard = new System.Windows.Forms.PictureBox();
            this.m_ImgAmex = new System.Windows.Forms.PictureBox();
            this.m_chkDiscover = new System.Windows.Forms.CheckBox();
            this.m_chkAmex = new System.Windows.Forms.CheckBox();
            this.m_ImgDiscover = new System.Windows.Forms.PictureBox();
            this.pnlPreference = new System.Windows.Forms.GroupBox();
            this.m_rdoElectronicStmt = new System.Windows.Forms.RadioButton();
            this.m_rdoOptionStmt = new System.Windows.Forms.RadioButton();
            this.m_rdoPaperStmt = new System.Windows.Forms.RadioButton();
            this.panel2 = new System.Windows.Forms.Panel();
            this.groupBox2.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            this.grpPaymentMethods.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ImgCheck)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_ImgVisa)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_ImgMasterCard)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_ImgAmex)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_ImgDiscover)).BeginInit();
            this.pnlPreference.SuspendLayout();
            this.panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // label1
            // 
            resources.ApplyResources(this.label1, "label1");
            this.label1.Name = "label1";
            // 
            // m_cmbPaymentProviders
            // 
            this.m_cmbPaymentProviders.FormattingEnabled = true;
            resources.ApplyResources(this.m_cmbPaymentProviders, "m_cmbPaymentProviders");
            this.m_cmbPaymentProviders.Name = "m_cmbPaymentProviders";
            this.m_cmbPaymentProviders.SelectedIndexChanged += new System.EventHandler(this.m_cmbPaymentProviders_SelectedIndexChanged);
            // 
            // groupBox2
            // 
            this.groupBox2.Controls.Add(this.m_btnNewCertificate);
            this.groupBox2.Controls.Add(this.m_cboCertificate);
            this.groupBox2.Controls.Add(this.m_lblCertificate);
            this.groupBox2.Controls.Add(this.m_txtAttribute5);
            this.groupBox2.Controls.Add(this.m_lblAttribute5);
            this.groupBox2.Controls.Add(this.m_txtAttribute4);
            this.groupBox2.Controls.Add(this.m_lblAttribute4);
            this.groupBox2.Controls.Add(this.txtMerchantAccount);
            this.groupBox2.Controls.Add(this.lblMerchant);
            this.groupBox2.Controls.Add(this.m_txtAttribute3);
            this.groupBox2.Controls.Add(this.m_lblAttribute3);
            this.groupBox2.Controls.Add(this.m_txtAttribute2);
            this.groupBox2.Controls.Add(this.m_lblAttribute2);
            this.groupBox2.Controls.Add(this.m_txtAttribute);
            this.groupBox2.Controls.Add(this.m_lblAttribue1);
            resources.ApplyResources(this.groupBox2, "groupBox2");
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.TabStop = false;
            // 
            // m_btnNewCertificate
            // 
            resources.ApplyResources(this.m_btnNewCertificate, "m_btnNewCertificate");
            this.m_btnNewCertificate.Name = "m_btnNewCertificate";
            this.m_btnNewCertificate.UseVisualStyleBackColor = true;
            this.m_btnNewCertificate.Click += new System.EventHandler(this.m_btnNewCertificate_Click);
            // 
            // m_cboCertificate
            // 
            this.m_cboCertificate.FormattingEnabled = true;
            resources.ApplyResources(this.m_cboCertificate, "m_cboCertificate");
            this.m_cboCertificate.Name = "m_cboCertificate";
            this.m_cboCertificate.SelectedIndexChanged += new System.EventHandler(this.m_cboCertificate_SelectedIndexChanged);
            // 
            // m_lblCertificate
            // 
            resources.ApplyResources(this.m_lblCertificate, "m_lblCertificate");
            this.m_lblCertificate.Name = "m_lblCertificate";
            // 
            // m_txtAttribute5
            // 
            resources.ApplyResources(this.m_txtAttribute5, "m_txtAttribute5");
            this.m_txtAttribute5.Name = "m_txtAttribute5";
            this.m_txtAttribute5.TextChanged += new System.EventHandler(this.m_txtAttribute5_TextChanged);
            // 
            // m_lblAttribute5
            // 
            resources.ApplyResources(this.m_lblAttribute5, "m_lblAttribute5");
            this.m_lblAttribute5.Name = "m_lblAttribute5";
            // 
            // m_txtAttribute4
            // 
            resources.ApplyResources(this.m_txtAttribute4, "m_txtAttribute4");
            this.m_txtAttribute4.Name = "m_txtAttribute4";
            this.m_txtAttribute4.TextChanged += new System.EventHandler(this.m_txtAttribute4_TextChanged);
            // 
            // m_lblAttribute4
            // 
            resources.ApplyResources(this.m_lblAttribute4, "m_lblAttribute4");
            this.m_lblAttribute4.Name = "m_lblAttribute4";
            // 
            // txtMerchantAccount
            // 
            resources.ApplyResources(this.txtMerchantAccount, "txtMerchantAccount");
            this.txtMerchantAccount.Name = "txtMerchantAccount";
            this.txtMerchantAccount.TextChanged += new System.EventHandler(this.txtMerchantAccount_TextChanged);
            // 
            // lblMerchant
            // 
            resources.ApplyResources(this.lblMerchant, "lblMerchant");
            this.lblMerchant.Name = "lblMerchant";
            // 
            // m_txtAttribute3
            // 
            resources.ApplyResources(this.m_txtAttribute3, "m_txtAttribute3");
            this.m_txtAttribute3.Name = "m_txtAttribute3";
            this.m_txtAttribute3.TextChanged += new System.EventHandler(this.m_txtAttribute3_TextChanged);
            // 
            // m_lblAttribute3
            // 
            resources.ApplyResources(this.m_lblAttribute3, "m_lblAttribute3");
            this.m_lblAttribute3.Name = "m_lblAttribute3";
            // 
            // m_txtAttribute2
            // 
            resources.ApplyResources(this.m_txtAttribute2, "m_txtAttribute2");
            this.m_txtAttribute2.Name = "m_txtAttribute2";
            this.m_txtAttribute2.TextChanged += new System.EventHandler(this.m_txtAttribute2_TextChanged);
            // 
            // m_lblAttribute2
            // 
            resources.ApplyResources(this.m_lblAttribute2, "m_lblAttribute2");
            this.m_lblAttribute2.Name = "m_lblAttribute2";
            // 
            // m_txtAttribute
            // 
            resources.ApplyResources(this.m_txtAttribute, "m_txtAttribute");
            this.m_txtAttribute.Name = "m_txtAttribute";
            this.m_txtAttribute.TextChanged += new System.EventHandler(this.m_txtAttribute_TextChanged);
            // 
            // m_lblAttribue1
            // 
            resources.ApplyResources(this.m_lblAttribue1, "m_lblAttribue1");
            this.m_lblAttribue1.Name = "m_lblAttribue1";
            // 
            // tableLayoutPanel1
            // 
            resources.ApplyResources(this.tableLayoutPanel1, "tableLayoutPanel1");
            this.tableLayoutPanel1.Controls.Add(this.grpPaymentMethods, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.pnlPreference, 0, 3);
            this.tableLayoutPanel1.Controls.Add(this.panel2, 0, 0);
            this.tableLayoutPanel1.Controls.Add(this.groupBox2, 0, 1);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            // 
            // grpPaymentMethods
            // 
            this.grpPaymentMethods.Controls.Add(this.m_lblCheck);
            this.grpPaymentMethods.Controls.Add(this.m_chkCheck);
            this.grpPaymentMethods.Controls.Add(this.m_ImgCheck);
            this.grpPaymentMethods.Controls.Add(this.m_lblAmex);
            this.grpPaymentMethods.Controls.Add(this.m_chkVisa);
            this.grpPaymentMethods.Controls.Add(this.m_lblMasterCard);
            this.grpPaymentMethods.Controls.Add(this.m_ImgVisa);
            this.grpPaymentMethods.Controls.Add(this.m_lblDiscover);
            this.grpPaymentMethods.Controls.Add(this.m_chkMasterCard);
            this.grpPaymentMethods.Controls.Add(this.m_lblVisa);
            this.grpPaymentMethods.Controls.Add(this.m_ImgMasterCard);
            this.grpPaymentMethods.Controls.Add(this.m_ImgAmex);
            this.grpPaymentMethods.Controls.Add(this.m_chkDiscover);
            this.grpPaymentMethods.Controls.Add(this.m_chkAmex);
            this.grpPaymentMethods.Controls.Add(this.m_ImgDiscover);
            resources.ApplyResources(this.grpPaymentMethods, "grpPaymentMethods");
            this.grpPaymentMethods.Name = "grpPaymentMethods";
            this.grpPaymentMethods.TabStop = false;
            // 
            // m_lblCheck
            // 
            resources.ApplyResources(this.m_lblCheck, "m_lblCheck");
            this.m_lblCheck.Name = "m_lblCheck";
            // 
            // m_chkCheck
            // 
            resources.ApplyResources(this.m_chkCheck, "m_chkCheck");
            this.m_chkCheck.Name = "m_chkCheck";
            this.m_chkCheck.UseVisualStyleBackColor = true;
            this.m_chkCheck.CheckedChanged += new System.EventHandler(this.m_chkCheck_CheckedChanged);
            // 
            // m_ImgCheck
            // 
            resources.ApplyResources(this.m_ImgCheck, "m_ImgCheck");
            this.m_ImgCheck.Name = "m_ImgCheck";
            this.m_ImgCheck.TabStop = false;
            // 
            // m_lblAmex
            // 
            resources.ApplyResources(this.m_lblAmex, "m_lblAmex");
            this.m_lblAmex.Name = "m_lblAmex";
            // 
            // m_chkVisa
            // 
            resources.ApplyResources(this.m_chkVisa, "m_chkVisa");
            this.m_chkVisa.Name = "m_chkVisa";
            this.m_chkVisa.UseVisualStyleBackColor = true;
            this.m_chkVisa.CheckedChanged += new System.EventHandler(this.m_chkVisa_CheckedChanged);
            // 
            // m_lblMasterCard
            // 
            resources.ApplyResources(this.m_lblMasterCard, "m_lblMasterCard");
            this.m_lblMasterCard.Name = "m_lblMasterCard";
            // 
            // m_ImgVisa
            // 
            resources.ApplyResources(this.m_ImgVisa, "m_ImgVisa");
            this.m_ImgVisa.Name = "m_ImgVisa";
            this.m_ImgVisa.TabStop = false;
            // 
            // m_lblDiscover
            // 
            resources.ApplyResources(this.m_lblDiscover, "m_lblDiscover");
            this.m_lblDiscover.Name = "m_lblDiscover";
            // 
            // m_chkMasterCard
            // 
            resources.ApplyResources(this.m_chkMasterCard, "m_chkMasterCard");
            this.m_chkMasterCard.Name = "m_chkMasterCard";
            this.m_chkMasterCard.UseVisualStyleBackColor = true;
            this.m_chkMasterCard.CheckedChanged += new System.EventHandler(this.m_chkMasterCard_CheckedChanged);
            // 
            // m_lblVisa
            // 
            resources.ApplyResources(this.m_lblVisa, "m_lblVisa");
            this.m_lblVisa.Name = "m_lblVisa";
            // 
            // m_ImgMasterCard
            // 
            resources.ApplyResources(this.m_ImgMasterCard, "m_ImgMasterCard");
            this.m_ImgMasterCard.Name = "m_ImgMasterCard";
            this.m_ImgMasterCard.TabStop = false;
            // 
            // m_ImgAmex
            // 
            resources.ApplyResources(this.m_ImgAmex, "m_ImgAmex");
            this.m_ImgAmex.Name = "m_ImgAmex";
            this.m_ImgAmex.TabStop = false;
            // 
            // m_chkDiscover
            // 
            resources.ApplyResources(this.m_chkDiscover, "m_chkDiscover");
            this.m_chkDiscover.Name = "m_chkDiscover";
            this.m_chkDiscover.UseVisualStyleBackColor = true;
            this.m_chkDiscover.CheckedChanged += new System.EventHandler(this.m_chkDiscover_CheckedChanged);
            // 
            // m_chkAmex
            // 
            resources.ApplyResources(this.m_chkAmex, "m_chkAmex");
            this.m_chkAmex.Name = "m_chkAmex";
            this.m_chkAmex.UseVisualStyleBackColor = true;
            this.m_chkAmex.CheckedChanged += new System.EventHandler(this.m_chkAmex_CheckedChanged);
            // 
            // m_ImgDiscover
            // 
            resources.ApplyResources(this.m_ImgDiscover, "m_ImgDiscover");
            this.m_ImgDiscover.Name = "m_ImgDiscover";
            this.m_ImgDiscover.TabStop = false;
            // 
            // pnlPreference
            // 
            this.pnlPreference.Controls.Add(this.m_rdoElectronicStmt);
            this.pnlPreference.Controls.Add(this.m_rdoOptionStmt);
            this.pnlPreference.Controls.Add(this.m_rdoPaperStmt);
            resources.ApplyResources(this.pnlPreference, "pnlPreference");
            this.pnlPreference.Font = global::GalraNo.NextMD.UI.Properties.Settings.Default.Std_Label_Font;
            this.pnlPreference.Name = "pnlPreference";
            this.pnlPreference.TabStop = false;
            // 
            // m_rdoElectronicStmt
            // 
            resources.ApplyResources(this.m_rdoElectronicStmt, "m_rdoElectronicStmt");
            this.m_rdoElectronicStmt.Name = "m_rdoElectronicStmt";
            this.m_rdoElectronicStmt.TabStop = true;
            this.m_rdoElectronicStmt.UseVisualStyleBackColor = true;
            this.m_rdoElectronicStmt.CheckedChanged += new System.EventHandler(this.m_rdoElectronicStmt_CheckedChanged);
            // 
            // m_rdoOptionStmt
            // 
            resources.ApplyResources(this.m_rdoOptionStmt, "m_rdoOptionStmt");
            this.m_rdoOptionStmt.Name = "m_rdoOptionStmt";
            this.m_rdoOptionStmt.TabStop = true;
            this.m_rdoOptionStmt.UseVisualStyleBackColor = true;
            this.m_rdoOptionStmt.CheckedChanged += new System.EventHandler(this.m_rdoOptionStmt_CheckedChanged);
            // 
            // m_rdoPaperStmt
            // 
            resources.ApplyResources(this.m_rdoPaperStmt, "m_rdoPaperStmt");
            this.m_rdoPaperStmt.Name = "m_rdoPaperStmt";
            this.m_rdoPaperStmt.TabStop = true;
            this.m_rdoPaperStmt.UseVisualStyleBackColor = true;
            this.m_rdoPaperStmt.CheckedChanged += new System.EventHandler(this.m_rdoPaperStmt_CheckedChanged);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.label1);
            this.panel2.Controls.Add(this.m_cmbPaymentProviders);
            resources.ApplyResources(this.panel2, "panel2");
            this.panel2.Name = "panel2";
            // 
            // ocxPracticePaymenProviderConfig
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.Name = "ocxPracticePaymenProviderConfig";
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.tableLayoutPanel1.ResumeLayout(false);
            this.grpPaymentMethods.ResumeLayout(false);
            this.grpPaymentMethods.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ImgCheck)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_ImgVisa)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_ImgMasterCard)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_ImgAmex)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_ImgDiscover)).EndInit();
            this.pnlPreference.ResumeLayout(false);
            this.pnlPreference.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.ComboBox m_cmbPaymentProviders;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.TextBox m_txtAttribute3;
        private System.Windows.Forms.Label m_lblAttribute3;
        private System.Windows.Forms.TextBox m_txtAttribute2;
        private System.Windows.Forms.Label m_lblAttribute2;
        private System.Windows.Forms.TextBox m_txtAttribute;
        private System.Windows.Forms.Label m_lblAttribue1;
        private System.Windows.Forms.TextBox txtMerchantAccount;
        private System.Windows.Forms.Label lblMerchant;
        private System.Windows.Forms.TextBox m_txtAttribute5;
        private System.Windows.Forms.Label m_lblAttribute5;
        private System.Windows.Forms.TextBox m_txtAttribute4;
        private System.Windows.Forms.Label m_lblAttribute4;
        private System.Windows.Forms.ComboBox m_cboCertificate;
        private System.Windows.Forms.Label m_lblCertificate;
        private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.GroupBox pnlPreference;
        private System.Windows.Forms.RadioButton m_rdoElectronicStmt;
        private System.Windows.Forms.RadioButton m_rdoOptionStmt;
        private System.Windows.Forms.RadioButton m_rdoPaperStmt;
        private System.Windows.Forms.GroupBox grpPaymentMethods;
        private System.Windows.Forms.Label m_lblCheck;
        private System.Windows.Forms.CheckBox m_chkCheck;
        private System.Windows.Forms.PictureBox m_ImgCheck;
        private System.Windows.Forms.Label m_lblAmex;
        private System.Windows.Forms.CheckBox m_chkVisa;
        private System.Windows.Forms.Label m_lblMasterCard;
        private System.Windows.Forms.PictureBox m_ImgVisa;
        private System.Windows.Forms.Label m_lblDiscover;
        private System.Windows.Forms.CheckBox m_chkMasterCard;
        private System.Windows.Forms.Label m_lblVisa;
        private System.Windows.Forms.PictureBox m_ImgMasterCard;
        private System.Windows.Forms.PictureBox m_ImgAmex;
        private System.Windows.Forms.CheckBox m_chkDiscover;
        private System.Windows.Forms.CheckBox m_chkAmex;
        private System.Windows.Forms.PictureBox m_ImgDiscover;
        private System.Windows.Forms.Button m_btnNewCertificate;
    }
}
