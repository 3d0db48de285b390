namespace GalraNo.EMR.ExternalReferences.PDR.UI
{
    partial class PDRBRIEFControl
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(PDRBRIEFControl));
            this.wbPdr = new System.Windows.Forms.WebBrowser();
            this.pnlPDRInfo = new System.Windows.Forms.Panel();
            this.txtError = new System.Windows.Forms.TextBox();
            this.lblError = new System.Windows.Forms.Label();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.pnlMain = new System.Windows.Forms.Panel();
            this.pbProgress = new System.Windows.Forms.PictureBox();
            this.pnlPDRInfo.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.pnlMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbProgress)).BeginInit();
            this.SuspendLayout();
            // 
            // wbPdr
            // 
            this.wbPdr.Location = new System.Drawing.Point(2, 2);
            this.wbPdr.Margin = new System.Windows.Forms.Padding(2);
            this.wbPdr.MinimumSize = new System.Drawing.Size(20, 20);
            this.wbPdr.Name = "wbPdr";
            this.wbPdr.ScriptErrorsSuppressed = true;
            this.wbPdr.ScrollBarsEnabled = false;
            this.wbPdr.Size = new System.Drawing.Size(328, 333);
            this.wbPdr.TabIndex = 103;
            this.wbPdr.WebBrowserShortcutsEnabled = false;
            this.wbPdr.Navigated += new System.Windows.Forms.WebBrowserNavigatedEventHandler(this.wbPdr_Navigated);
            // 
            // pnlPDRInfo
            // 
            this.pnlPDRInfo.BackColor = System.Drawing.Color.Transparent;
            this.pnlPDRInfo.Controls.Add(this.txtError);
            this.pnlPDRInfo.Controls.Add(this.lblError);
            this.pnlPDRInfo.Controls.Add(this.pictureBox1);
            this.pnlPDRInfo.Location = new System.Drawing.Point(2, 2);
            this.pnlPDRInfo.Margin = new System.Windows.Forms.Padding(2);
            this.pnlPDRInfo.Name = "pnlPDRInfo";
            this.pnlPDRInfo.Size = new System.Drawing.Size(328, 333);
            this.pnlPDRInfo.TabIndex = 178;
            // 
            // txtError
            // 
            this.txtError.Location = new System.Drawing.Point(41, 167);
            this.txtError.Multiline = true;
            this.txtError.Name = "txtError";
            this.txtError.ReadOnly = true;
            this.txtError.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtError.Size = new System.Drawing.Size(240, 107);
            this.txtError.TabIndex = 101;
            // 
            // lblError
            // 
            this.lblError.AutoSize = true;
            this.lblError.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblError.Location = new System.Drawing.Point(78, 126);
            this.lblError.Name = "lblError";
            this.lblError.Size = new System.Drawing.Size(203, 17);
            this.lblError.TabIndex = 1;
            this.lblError.Text = "Unable to display PDR® BRIEF";
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = global::GalraNo.EMR.ExternalReferences.Properties.Resources.caution_alert;
            this.pictureBox1.Location = new System.Drawing.Point(41, 126);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(31, 34);
            this.pictureBox1.TabIndex = 0;
            this.pictureBox1.TabStop = false;
            // 
            // pnlMain
            // 
            this.pnlMain.BackColor = System.Drawing.Color.White;
            this.pnlMain.Controls.Add(this.pnlPDRInfo);
            this.pnlMain.Controls.Add(this.wbPdr);
            this.pnlMain.Controls.Add(this.pbProgress);
            this.pnlMain.Location = new System.Drawing.Point(0, 0);
            this.pnlMain.Margin = new System.Windows.Forms.Padding(2);
            this.pnlMain.Name = "pnlMain";
            this.pnlMain.Size = new System.Drawing.Size(332, 337);
            this.pnlMain.TabIndex = 100;
            this.pnlMain.Paint += new System.Windows.Forms.PaintEventHandler(this.pnlMain_Paint);
            // 
            // pbProgress
            // 
            this.pbProgress.Image = ((System.Drawing.Image)(resources.GetObject("pbProgress.Image")));
            this.pbProgress.Location = new System.Drawing.Point(102, 96);
            this.pbProgress.Name = "pbProgress";
            this.pbProgress.Size = new System.Drawing.Size(104, 100);
            this.pbProgress.TabIndex = 3;
            this.pbProgress.TabStop = false;
            // 
            // PDRBRIEFControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.pnlMain);
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "PDRBRIEFControl";
            this.Size = new System.Drawing.Size(332, 337);
            this.pnlPDRInfo.ResumeLayout(false);
            this.pnlPDRInfo.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.pnlMain.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pbProgress)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.WebBrowser wbPdr;
        private System.Windows.Forms.Panel pnlPDRInfo;
        private System.Windows.Forms.Label lblError;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.Panel pnlMain;
        private System.Windows.Forms.TextBox txtError;
        private System.Windows.Forms.PictureBox pbProgress;
    }
}
