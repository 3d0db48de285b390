namespace GalraNo.GaldaRel.UI
{
    partial class ocxGlobalSettings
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
            this.m_pnlContainer = new System.Windows.Forms.Panel();
            this.m_grpRosettaOptions = new System.Windows.Forms.GroupBox();
            this.m_pnlCareGuidelines = new System.Windows.Forms.Panel();
            this.label2 = new System.Windows.Forms.Label();
            this.m_rdGuidelinesNo = new System.Windows.Forms.RadioButton();
            this.m_rdGuidelinesYes = new System.Windows.Forms.RadioButton();
            this.m_pnlDiagnosis = new System.Windows.Forms.Panel();
            this.label1 = new System.Windows.Forms.Label();
            this.m_rdDiagnosisNo = new System.Windows.Forms.RadioButton();
            this.m_rdDiagnosisYes = new System.Windows.Forms.RadioButton();
            this.m_pnlContainer.SuspendLayout();
            this.m_grpRosettaOptions.SuspendLayout();
            this.m_pnlCareGuidelines.SuspendLayout();
            this.m_pnlDiagnosis.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_pnlContainer
            // 
            this.m_pnlContainer.Controls.Add(this.m_grpRosettaOptions);
            this.m_pnlContainer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlContainer.Location = new System.Drawing.Point(0, 0);
            this.m_pnlContainer.Name = "m_pnlContainer";
            this.m_pnlContainer.Size = new System.Drawing.Size(481, 124);
            this.m_pnlContainer.TabIndex = 0;
            // 
            // m_grpRosettaOptions
            // 
            this.m_grpRosettaOptions.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_grpRosettaOptions.Controls.Add(this.m_pnlCareGuidelines);
            this.m_grpRosettaOptions.Controls.Add(this.m_pnlDiagnosis);
            this.m_grpRosettaOptions.Location = new System.Drawing.Point(6, 3);
            this.m_grpRosettaOptions.Name = "m_grpRosettaOptions";
            this.m_grpRosettaOptions.Size = new System.Drawing.Size(472, 118);
            this.m_grpRosettaOptions.TabIndex = 0;
            this.m_grpRosettaOptions.TabStop = false;
            this.m_grpRosettaOptions.Text = "Rosetta Options";
            // 
            // m_pnlCareGuidelines
            // 
            this.m_pnlCareGuidelines.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_pnlCareGuidelines.Controls.Add(this.label2);
            this.m_pnlCareGuidelines.Controls.Add(this.m_rdGuidelinesNo);
            this.m_pnlCareGuidelines.Controls.Add(this.m_rdGuidelinesYes);
            this.m_pnlCareGuidelines.Location = new System.Drawing.Point(6, 60);
            this.m_pnlCareGuidelines.Name = "m_pnlCareGuidelines";
            this.m_pnlCareGuidelines.Size = new System.Drawing.Size(460, 52);
            this.m_pnlCareGuidelines.TabIndex = 5;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(6, 20);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(119, 13);
            this.label2.TabIndex = 3;
            this.label2.Text = "Include Care Guidelines";
            // 
            // m_rdGuidelinesNo
            // 
            this.m_rdGuidelinesNo.AutoSize = true;
            this.m_rdGuidelinesNo.Location = new System.Drawing.Point(296, 18);
            this.m_rdGuidelinesNo.Name = "m_rdGuidelinesNo";
            this.m_rdGuidelinesNo.Size = new System.Drawing.Size(39, 17);
            this.m_rdGuidelinesNo.TabIndex = 5;
            this.m_rdGuidelinesNo.TabStop = true;
            this.m_rdGuidelinesNo.Text = "No";
            this.m_rdGuidelinesNo.UseVisualStyleBackColor = true;
            this.m_rdGuidelinesNo.Click += new System.EventHandler(this.CareGuidelines_Click);
            // 
            // m_rdGuidelinesYes
            // 
            this.m_rdGuidelinesYes.AutoSize = true;
            this.m_rdGuidelinesYes.Location = new System.Drawing.Point(247, 18);
            this.m_rdGuidelinesYes.Name = "m_rdGuidelinesYes";
            this.m_rdGuidelinesYes.Size = new System.Drawing.Size(43, 17);
            this.m_rdGuidelinesYes.TabIndex = 4;
            this.m_rdGuidelinesYes.TabStop = true;
            this.m_rdGuidelinesYes.Text = "Yes";
            this.m_rdGuidelinesYes.UseVisualStyleBackColor = true;
            this.m_rdGuidelinesYes.Click += new System.EventHandler(this.CareGuidelines_Click);
            // 
            // m_pnlDiagnosis
            // 
            this.m_pnlDiagnosis.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_pnlDiagnosis.Controls.Add(this.label1);
            this.m_pnlDiagnosis.Controls.Add(this.m_rdDiagnosisNo);
            this.m_pnlDiagnosis.Controls.Add(this.m_rdDiagnosisYes);
            this.m_pnlDiagnosis.Location = new System.Drawing.Point(6, 19);
            this.m_pnlDiagnosis.Name = "m_pnlDiagnosis";
            this.m_pnlDiagnosis.Size = new System.Drawing.Size(460, 52);
            this.m_pnlDiagnosis.TabIndex = 4;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 20);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(224, 13);
            this.label1.TabIndex = 3;
            this.label1.Text = "Include Patient Diagnosis In Problems Section";
            // 
            // m_rdDiagnosisNo
            // 
            this.m_rdDiagnosisNo.AutoSize = true;
            this.m_rdDiagnosisNo.Location = new System.Drawing.Point(296, 18);
            this.m_rdDiagnosisNo.Name = "m_rdDiagnosisNo";
            this.m_rdDiagnosisNo.Size = new System.Drawing.Size(39, 17);
            this.m_rdDiagnosisNo.TabIndex = 5;
            this.m_rdDiagnosisNo.TabStop = true;
            this.m_rdDiagnosisNo.Text = "No";
            this.m_rdDiagnosisNo.UseVisualStyleBackColor = true;
            this.m_rdDiagnosisNo.Click += new System.EventHandler(this.PatientDiagnosis_Click);
            // 
            // m_rdDiagnosisYes
            // 
            this.m_rdDiagnosisYes.AutoSize = true;
            this.m_rdDiagnosisYes.Location = new System.Drawing.Point(247, 18);
            this.m_rdDiagnosisYes.Name = "m_rdDiagnosisYes";
            this.m_rdDiagnosisYes.Size = new System.Drawing.Size(43, 17);
            this.m_rdDiagnosisYes.TabIndex = 4;
            this.m_rdDiagnosisYes.TabStop = true;
            this.m_rdDiagnosisYes.Text = "Yes";
            this.m_rdDiagnosisYes.UseVisualStyleBackColor = true;
            this.m_rdDiagnosisYes.Click += new System.EventHandler(this.PatientDiagnosis_Click);
            // 
            // ocxGlobalSettings
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.m_pnlContainer);
            this.Name = "ocxGlobalSettings";
            this.Size = new System.Drawing.Size(481, 124);
            this.m_pnlContainer.ResumeLayout(false);
            this.m_grpRosettaOptions.ResumeLayout(false);
            this.m_pnlCareGuidelines.ResumeLayout(false);
            this.m_pnlCareGuidelines.PerformLayout();
            this.m_pnlDiagnosis.ResumeLayout(false);
            this.m_pnlDiagnosis.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel m_pnlContainer;
        private System.Windows.Forms.GroupBox m_grpRosettaOptions;
        private System.Windows.Forms.Panel m_pnlCareGuidelines;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.RadioButton m_rdGuidelinesNo;
        private System.Windows.Forms.RadioButton m_rdGuidelinesYes;
        private System.Windows.Forms.Panel m_pnlDiagnosis;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.RadioButton m_rdDiagnosisNo;
        private System.Windows.Forms.RadioButton m_rdDiagnosisYes;
    }
}
