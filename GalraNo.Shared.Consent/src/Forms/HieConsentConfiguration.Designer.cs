namespace GalraNo.Shared.Consent.Forms
{
    partial class HieConsentConfiguration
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
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(HieConsentConfiguration));
            this.grpHieConsentConfigure = new Infragistics.Win.Misc.UltraGroupBox();
            this.cboExternalSystems = new System.Windows.Forms.ComboBox();
            this.lblExternalSystems = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.lbDoNotAskAgainReason = new System.Windows.Forms.Label();
            this.txtDocumentLocation = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.txtDoNotAskAgainReason = new Infragistics.Win.UltraWinEditors.UltraTextEditor();
            this.chkHasDocument = new System.Windows.Forms.CheckBox();
            this.chkDoNotAskAgain = new System.Windows.Forms.CheckBox();
            this.lbPolicy = new System.Windows.Forms.Label();
            this.lbPermission = new System.Windows.Forms.Label();
            this.cboPolicies = new System.Windows.Forms.ComboBox();
            this.cboPermissions = new System.Windows.Forms.ComboBox();
            this.btnOK = new Infragistics.Win.Misc.UltraButton();
            this.btnCancel = new Infragistics.Win.Misc.UltraButton();
            ((System.ComponentModel.ISupportInitialize)(this.grpHieConsentConfigure)).BeginInit();
            this.grpHieConsentConfigure.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtDocumentLocation)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDoNotAskAgainReason)).BeginInit();
            this.SuspendLayout();
            // 
            // grpHieConsentConfigure
            // 
            appearance1.BackColor = System.Drawing.Color.Transparent;
            this.grpHieConsentConfigure.Appearance = appearance1;
            this.grpHieConsentConfigure.BorderStyle = Infragistics.Win.Misc.GroupBoxBorderStyle.None;
            this.grpHieConsentConfigure.Controls.Add(this.cboExternalSystems);
            this.grpHieConsentConfigure.Controls.Add(this.lblExternalSystems);
            this.grpHieConsentConfigure.Controls.Add(this.label1);
            this.grpHieConsentConfigure.Controls.Add(this.lbDoNotAskAgainReason);
            this.grpHieConsentConfigure.Controls.Add(this.txtDocumentLocation);
            this.grpHieConsentConfigure.Controls.Add(this.txtDoNotAskAgainReason);
            this.grpHieConsentConfigure.Controls.Add(this.chkHasDocument);
            this.grpHieConsentConfigure.Controls.Add(this.chkDoNotAskAgain);
            this.grpHieConsentConfigure.Controls.Add(this.lbPolicy);
            this.grpHieConsentConfigure.Controls.Add(this.lbPermission);
            this.grpHieConsentConfigure.Controls.Add(this.cboPolicies);
            this.grpHieConsentConfigure.Controls.Add(this.cboPermissions);
            this.grpHieConsentConfigure.Controls.Add(this.btnOK);
            this.grpHieConsentConfigure.Controls.Add(this.btnCancel);
            this.grpHieConsentConfigure.Location = new System.Drawing.Point(9, 13);
            this.grpHieConsentConfigure.Margin = new System.Windows.Forms.Padding(2, 16, 2, 2);
            this.grpHieConsentConfigure.Name = "grpHieConsentConfigure";
            this.grpHieConsentConfigure.Size = new System.Drawing.Size(453, 384);
            this.grpHieConsentConfigure.TabIndex = 1;
            this.grpHieConsentConfigure.Text = "HIE Consent";
            // 
            // cboExternalSystems
            // 
            this.cboExternalSystems.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cboExternalSystems.DisplayMember = "Name";
            this.cboExternalSystems.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboExternalSystems.FormattingEnabled = true;
            this.cboExternalSystems.Location = new System.Drawing.Point(0, 46);
            this.cboExternalSystems.Name = "cboExternalSystems";
            this.cboExternalSystems.Size = new System.Drawing.Size(451, 21);
            this.cboExternalSystems.TabIndex = 1;
            this.cboExternalSystems.SelectedIndexChanged += new System.EventHandler(this.cboExternalSystems_SelectedIndexChanged);
            // 
            // lblExternalSystems
            // 
            this.lblExternalSystems.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblExternalSystems.AutoSize = true;
            this.lblExternalSystems.Location = new System.Drawing.Point(-2, 30);
            this.lblExternalSystems.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblExternalSystems.Name = "lblExternalSystems";
            this.lblExternalSystems.Size = new System.Drawing.Size(93, 13);
            this.lblExternalSystems.TabIndex = 0;
            this.lblExternalSystems.Text = "External Systems :";
            // 
            // label1
            // 
            this.label1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(111, 172);
            this.label1.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(99, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Document location:";
            // 
            // lbDoNotAskAgainReason
            // 
            this.lbDoNotAskAgainReason.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lbDoNotAskAgainReason.AutoSize = true;
            this.lbDoNotAskAgainReason.Location = new System.Drawing.Point(111, 210);
            this.lbDoNotAskAgainReason.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbDoNotAskAgainReason.Name = "lbDoNotAskAgainReason";
            this.lbDoNotAskAgainReason.Size = new System.Drawing.Size(131, 13);
            this.lbDoNotAskAgainReason.TabIndex = 0;
            this.lbDoNotAskAgainReason.Text = "Do not ask again reasons:";
            // 
            // txtDocumentLocation
            // 
            this.txtDocumentLocation.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtDocumentLocation.Location = new System.Drawing.Point(114, 187);
            this.txtDocumentLocation.Margin = new System.Windows.Forms.Padding(2);
            this.txtDocumentLocation.Name = "txtDocumentLocation";
            this.txtDocumentLocation.Size = new System.Drawing.Size(337, 21);
            this.txtDocumentLocation.TabIndex = 5;
            // 
            // txtDoNotAskAgainReason
            // 
            this.txtDoNotAskAgainReason.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtDoNotAskAgainReason.Location = new System.Drawing.Point(114, 225);
            this.txtDoNotAskAgainReason.Margin = new System.Windows.Forms.Padding(2);
            this.txtDoNotAskAgainReason.Multiline = true;
            this.txtDoNotAskAgainReason.Name = "txtDoNotAskAgainReason";
            this.txtDoNotAskAgainReason.Size = new System.Drawing.Size(337, 90);
            this.txtDoNotAskAgainReason.TabIndex = 7;
            // 
            // chkHasDocument
            // 
            this.chkHasDocument.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.chkHasDocument.AutoSize = true;
            this.chkHasDocument.Location = new System.Drawing.Point(0, 189);
            this.chkHasDocument.Margin = new System.Windows.Forms.Padding(2);
            this.chkHasDocument.Name = "chkHasDocument";
            this.chkHasDocument.Size = new System.Drawing.Size(95, 17);
            this.chkHasDocument.TabIndex = 4;
            this.chkHasDocument.Text = "Has document";
            this.chkHasDocument.UseVisualStyleBackColor = true;
            this.chkHasDocument.CheckedChanged += new System.EventHandler(this.chkHasDocument_CheckedChanged);
            // 
            // chkDoNotAskAgain
            // 
            this.chkDoNotAskAgain.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.chkDoNotAskAgain.AutoSize = true;
            this.chkDoNotAskAgain.Location = new System.Drawing.Point(0, 225);
            this.chkDoNotAskAgain.Margin = new System.Windows.Forms.Padding(2);
            this.chkDoNotAskAgain.Name = "chkDoNotAskAgain";
            this.chkDoNotAskAgain.Size = new System.Drawing.Size(107, 17);
            this.chkDoNotAskAgain.TabIndex = 6;
            this.chkDoNotAskAgain.Text = "Do not ask again";
            this.chkDoNotAskAgain.UseVisualStyleBackColor = true;
            this.chkDoNotAskAgain.CheckedChanged += new System.EventHandler(this.chkDoNotAskAgain_CheckedChanged);
            // 
            // lbPolicy
            // 
            this.lbPolicy.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lbPolicy.AutoSize = true;
            this.lbPolicy.Location = new System.Drawing.Point(-2, 70);
            this.lbPolicy.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbPolicy.Name = "lbPolicy";
            this.lbPolicy.Size = new System.Drawing.Size(41, 13);
            this.lbPolicy.TabIndex = 0;
            this.lbPolicy.Text = "Policy :";
            // 
            // lbPermission
            // 
            this.lbPermission.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lbPermission.AutoSize = true;
            this.lbPermission.Location = new System.Drawing.Point(-2, 110);
            this.lbPermission.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lbPermission.Name = "lbPermission";
            this.lbPermission.Size = new System.Drawing.Size(63, 13);
            this.lbPermission.TabIndex = 0;
            this.lbPermission.Text = "Permission :";
            // 
            // cboPolicies
            // 
            this.cboPolicies.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cboPolicies.DisplayMember = "Name";
            this.cboPolicies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboPolicies.DropDownWidth = 350;
            this.cboPolicies.FormattingEnabled = true;
            this.cboPolicies.Location = new System.Drawing.Point(0, 86);
            this.cboPolicies.Name = "cboPolicies";
            this.cboPolicies.Size = new System.Drawing.Size(451, 21);
            this.cboPolicies.TabIndex = 2;
            this.cboPolicies.SelectedIndexChanged += new System.EventHandler(this.cboPolicies_SelectedIndexChanged);
            // 
            // cboPermissions
            // 
            this.cboPermissions.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cboPermissions.DisplayMember = "Name";
            this.cboPermissions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboPermissions.FormattingEnabled = true;
            this.cboPermissions.Location = new System.Drawing.Point(0, 126);
            this.cboPermissions.Name = "cboPermissions";
            this.cboPermissions.Size = new System.Drawing.Size(451, 21);
            this.cboPermissions.TabIndex = 3;
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.Location = new System.Drawing.Point(277, 323);
            this.btnOK.Margin = new System.Windows.Forms.Padding(2);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(85, 32);
            this.btnOK.TabIndex = 8;
            this.btnOK.Text = "&Save && Close";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(366, 323);
            this.btnCancel.Margin = new System.Windows.Forms.Padding(2);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(85, 32);
            this.btnCancel.TabIndex = 9;
            this.btnCancel.Text = "&Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // HieConsentConfiguration
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(471, 399);
            this.Controls.Add(this.grpHieConsentConfigure);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(2);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "HieConsentConfiguration";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Add HIE Consent";
            this.Load += new System.EventHandler(this.HieConsentConfiguration_Load);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.HieConsentConfigure_Paint);
            ((System.ComponentModel.ISupportInitialize)(this.grpHieConsentConfigure)).EndInit();
            this.grpHieConsentConfigure.ResumeLayout(false);
            this.grpHieConsentConfigure.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtDocumentLocation)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDoNotAskAgainReason)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private Infragistics.Win.Misc.UltraGroupBox grpHieConsentConfigure;
        private Infragistics.Win.Misc.UltraButton btnOK;
        private Infragistics.Win.Misc.UltraButton btnCancel;
        private System.Windows.Forms.Label lbPolicy;
        private System.Windows.Forms.Label lbPermission;
        private System.Windows.Forms.ComboBox cboPolicies;
        private System.Windows.Forms.ComboBox cboPermissions;
        private System.Windows.Forms.CheckBox chkHasDocument;
        private System.Windows.Forms.CheckBox chkDoNotAskAgain;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lbDoNotAskAgainReason;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor txtDocumentLocation;
        private Infragistics.Win.UltraWinEditors.UltraTextEditor txtDoNotAskAgainReason;
        private System.Windows.Forms.ComboBox cboExternalSystems;
        private System.Windows.Forms.Label lblExternalSystems;
    }
}
