namespace GalraNo.NextMD.UI
{
    partial class frmIMHSendToPatient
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
            this.m_ocxIMH = new GalraNo.GaldaRel.UI.ocxPracticeIMHTreeView();
            this.m_pnlFormFill = new System.Windows.Forms.Panel();
            this.m_ocxPatientSelector = new GalraNo.NextMD.UI.Custom_Controls.ocxPatientSelector();
            this.m_btnOK = new System.Windows.Forms.Button();
            this.m_btnCancel = new System.Windows.Forms.Button();
            this.m_lblIMH = new System.Windows.Forms.Label();
            this.m_lblPatient = new System.Windows.Forms.Label();
            this.m_lblHeader = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxIMH)).BeginInit();
            this.m_pnlFormFill.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxPatientSelector)).BeginInit();
            this.SuspendLayout();
            // 
            // m_ocxIMH
            // 
            this.m_ocxIMH.AllowDrop = true;
            this.m_ocxIMH.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_ocxIMH.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_ocxIMH.CurrentNode = null;
            this.m_ocxIMH.DragAndDropEventsEnabled = false;
            this.m_ocxIMH.ExpandAll = false;
            this.m_ocxIMH.Location = new System.Drawing.Point(13, 96);
            this.m_ocxIMH.Mode = ocxPracticeIMHTreeView.Modes.Practice;
            this.m_ocxIMH.Name = "m_ocxIMH";
            this.m_ocxIMH.ReadOnly = false;
            this.m_ocxIMH.SelectedId = -1;
            this.m_ocxIMH.Size = new System.Drawing.Size(340, 229);
            this.m_ocxIMH.TabIndex = 0;
            // 
            // m_pnlFormFill
            // 
            this.m_pnlFormFill.Controls.Add(this.m_ocxPatientSelector);
            this.m_pnlFormFill.Controls.Add(this.m_btnOK);
            this.m_pnlFormFill.Controls.Add(this.m_btnCancel);
            this.m_pnlFormFill.Controls.Add(this.m_lblIMH);
            this.m_pnlFormFill.Controls.Add(this.m_lblPatient);
            this.m_pnlFormFill.Controls.Add(this.m_lblHeader);
            this.m_pnlFormFill.Controls.Add(this.m_ocxIMH);
            this.m_pnlFormFill.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlFormFill.Location = new System.Drawing.Point(0, 0);
            this.m_pnlFormFill.Name = "m_pnlFormFill";
            this.m_pnlFormFill.Size = new System.Drawing.Size(360, 360);
            this.m_pnlFormFill.TabIndex = 1;
            // 
            // m_ocxPatientSelector
            // 
            this.m_ocxPatientSelector.AddModifyPatient = false;
            this.m_ocxPatientSelector.EnrollStatus = "B,F";
            this.m_ocxPatientSelector.Location = new System.Drawing.Point(13, 53);
            this.m_ocxPatientSelector.Multiselect = false;
            this.m_ocxPatientSelector.Name = "m_ocxPatientSelector";
            this.m_ocxPatientSelector.ReadOnly = true;
            this.m_ocxPatientSelector.Size = new System.Drawing.Size(340, 20);
            this.m_ocxPatientSelector.TabIndex = 8;
            // 
            // m_btnOK
            // 
            this.m_btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.m_btnOK.Enabled = false;
            this.m_btnOK.Font = GalraNo.NextMD.UI.Properties.Settings.Default.Std_Button_Font;
            this.m_btnOK.Location = new System.Drawing.Point(227, 331);
            this.m_btnOK.Name = "m_btnOK";
            this.m_btnOK.Size = new System.Drawing.Size(60, 23);
            this.m_btnOK.TabIndex = 7;
            this.m_btnOK.Text = "&OK";
            this.m_btnOK.UseVisualStyleBackColor = true;
            this.m_btnOK.Click += new System.EventHandler(this.m_btnOK_Click);
            // 
            // m_btnCancel
            // 
            this.m_btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.m_btnCancel.Font = GalraNo.NextMD.UI.Properties.Settings.Default.Std_Button_Font;
            this.m_btnCancel.Location = new System.Drawing.Point(293, 331);
            this.m_btnCancel.Name = "m_btnCancel";
            this.m_btnCancel.Size = new System.Drawing.Size(60, 23);
            this.m_btnCancel.TabIndex = 6;
            this.m_btnCancel.Text = "C&ancel";
            this.m_btnCancel.UseVisualStyleBackColor = true;
            this.m_btnCancel.Click += new System.EventHandler(this.m_btnCancel_Click);
            // 
            // m_lblIMH
            // 
            this.m_lblIMH.AutoSize = true;
            this.m_lblIMH.Location = new System.Drawing.Point(13, 80);
            this.m_lblIMH.Name = "m_lblIMH";
            this.m_lblIMH.Size = new System.Drawing.Size(53, 13);
            this.m_lblIMH.TabIndex = 5;
            this.m_lblIMH.Text = "Form";
            // 
            // m_lblPatient
            // 
            this.m_lblPatient.AutoSize = true;
            this.m_lblPatient.Location = new System.Drawing.Point(10, 36);
            this.m_lblPatient.Name = "m_lblPatient";
            this.m_lblPatient.Size = new System.Drawing.Size(40, 13);
            this.m_lblPatient.TabIndex = 2;
            this.m_lblPatient.Text = "Patient";
            // 
            // m_lblHeader
            // 
            this.m_lblHeader.AutoSize = true;
            this.m_lblHeader.Font = GalraNo.NextMD.UI.Properties.Settings.Default.Std_Header_1_Font;
            this.m_lblHeader.Location = new System.Drawing.Point(10, 9);
            this.m_lblHeader.Name = "m_lblHeader";
            this.m_lblHeader.Size = new System.Drawing.Size(222, 18);
            this.m_lblHeader.TabIndex = 1;
            this.m_lblHeader.Text = "Send Interactive Medical Forms to a Patient";
            // 
            // frmIMHSendToPatient
            // 
            this.AcceptButton = this.m_btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.m_btnCancel;
            this.ClientSize = new System.Drawing.Size(360, 360);
            this.Controls.Add(this.m_pnlFormFill);
            this.Name = "frmIMHSendToPatient";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Send Interactive Medical Forms";
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxIMH)).EndInit();
            this.m_pnlFormFill.ResumeLayout(false);
            this.m_pnlFormFill.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxPatientSelector)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private ocxPracticeIMHTreeView m_ocxIMH;
        private System.Windows.Forms.Panel m_pnlFormFill;
        private System.Windows.Forms.Label m_lblIMH;
        private System.Windows.Forms.Label m_lblPatient;
        private System.Windows.Forms.Label m_lblHeader;
        private System.Windows.Forms.Button m_btnOK;
        private System.Windows.Forms.Button m_btnCancel;
        private GalraNo.NextMD.UI.Custom_Controls.ocxPatientSelector m_ocxPatientSelector;
    }
}
