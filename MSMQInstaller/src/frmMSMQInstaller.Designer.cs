namespace MSMQInstaller
{
    partial class frmMSMQInstaller
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.Timer timProgress;
        private System.Windows.Forms.Label lblStatus;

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

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.timProgress = new System.Windows.Forms.Timer(this.components);
            this.lblStatus = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // timProgress
            // 
            this.timProgress.Enabled = true;
            this.timProgress.Interval = 1000;
            this.timProgress.Tick += new System.EventHandler(this.timProgress_Tick);
            // 
            // lblStatus
            // 
            this.lblStatus.Location = new System.Drawing.Point(12, 12);
            this.lblStatus.Name = "lblStatus";
            this.lblStatus.Size = new System.Drawing.Size(378, 26);
            this.lblStatus.TabIndex = 0;
            this.lblStatus.Text = "Initializing";
            // 
            // frmMSMQInstaller
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(402, 49);
            this.ControlBox = false;
            this.Controls.Add(this.lblStatus);
            this.Name = "frmMSMQInstaller";
            this.Text = "MSMQ Installer";
            this.Load += new System.EventHandler(this.frmMSMQInstaller_Load);
            this.Activated += new System.EventHandler(this.frmMSMQInstaller_Activated);
            this.ResumeLayout(false);

        }
    }
}
