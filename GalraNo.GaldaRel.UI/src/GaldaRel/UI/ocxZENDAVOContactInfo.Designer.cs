namespace GalraNo.GaldaRel.UI
{
    partial class ocxZENDAVOContactInfo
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
            this.m_pnlFill = new System.Windows.Forms.Panel();
            this.m_ctlContactInfo = new GalraNo.NextMD.UI.ocxPluginSettings();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.m_pnlButtons = new System.Windows.Forms.Panel();
            this.m_prBar = new System.Windows.Forms.ProgressBar();
            this.m_btnSave = new System.Windows.Forms.Button();
            this.m_pnlFill.SuspendLayout();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.m_pnlButtons.SuspendLayout();
            this.SuspendLayout();
            // 
            // m_pnlFill
            // 
            this.m_pnlFill.Controls.Add(this.m_ctlContactInfo);
            this.m_pnlFill.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlFill.Location = new System.Drawing.Point(0, 0);
            this.m_pnlFill.Margin = new System.Windows.Forms.Padding(5);
            this.m_pnlFill.Name = "m_pnlFill";
            this.m_pnlFill.Size = new System.Drawing.Size(487, 318);
            this.m_pnlFill.TabIndex = 0;
            // 
            // m_ctlContactInfo
            // 
            this.m_ctlContactInfo.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_ctlContactInfo.Location = new System.Drawing.Point(0, 0);
            this.m_ctlContactInfo.Name = "m_ctlContactInfo";
            this.m_ctlContactInfo.Padding = new System.Windows.Forms.Padding(3);
            this.m_ctlContactInfo.Size = new System.Drawing.Size(487, 318);
            this.m_ctlContactInfo.TabIndex = 0;
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.m_pnlFill);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.m_pnlButtons);
            this.splitContainer1.Size = new System.Drawing.Size(487, 388);
            this.splitContainer1.SplitterDistance = 318;
            this.splitContainer1.TabIndex = 1;
            // 
            // m_pnlButtons
            // 
            this.m_pnlButtons.Controls.Add(this.m_prBar);
            this.m_pnlButtons.Controls.Add(this.m_btnSave);
            this.m_pnlButtons.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlButtons.Location = new System.Drawing.Point(0, 0);
            this.m_pnlButtons.Margin = new System.Windows.Forms.Padding(5);
            this.m_pnlButtons.Name = "m_pnlButtons";
            this.m_pnlButtons.Size = new System.Drawing.Size(487, 66);
            this.m_pnlButtons.TabIndex = 0;
            // 
            // m_prBar
            // 
            this.m_prBar.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_prBar.Location = new System.Drawing.Point(0, 40);
            this.m_prBar.Name = "m_prBar";
            this.m_prBar.Size = new System.Drawing.Size(484, 23);
            this.m_prBar.Step = 1;
            this.m_prBar.TabIndex = 17;
            // 
            // m_btnSave
            // 
            this.m_btnSave.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnSave.Location = new System.Drawing.Point(383, 11);
            this.m_btnSave.Name = "m_btnSave";
            this.m_btnSave.Size = new System.Drawing.Size(75, 23);
            this.m_btnSave.TabIndex = 16;
            this.m_btnSave.Text = "Save";
            this.m_btnSave.UseVisualStyleBackColor = true;
            this.m_btnSave.Click += new System.EventHandler(this.m_btnSave_Click);
            // 
            // ocxZENDAVOContactInfo
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.splitContainer1);
            this.Name = "ocxZENDAVOContactInfo";
            this.Size = new System.Drawing.Size(487, 388);
            this.m_pnlFill.ResumeLayout(false);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            this.m_pnlButtons.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Panel m_pnlFill;
        private ocxPluginSettings m_ctlContactInfo;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.Panel m_pnlButtons;
        private System.Windows.Forms.ProgressBar m_prBar;
        private System.Windows.Forms.Button m_btnSave;

    }
}
