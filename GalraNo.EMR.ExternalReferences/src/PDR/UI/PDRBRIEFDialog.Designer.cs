namespace GalraNo.EMR.ExternalReferences.PDR.UI
{
    partial class PDRBRIEFDialog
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
            this.gradientPanel1 = new GalraNo.Controls.GradientPanel();
            this.button1 = new System.Windows.Forms.Button();
            this.pdrBriefControl1 = new GalraNo.EMR.ExternalReferences.PDR.UI.PDRBRIEFControl();
            this.gradientPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // gradientPanel1
            // 
            this.gradientPanel1.ColorBegin = System.Drawing.Color.White;
            this.gradientPanel1.ColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
            this.gradientPanel1.Controls.Add(this.button1);
            this.gradientPanel1.Controls.Add(this.pdrBriefControl1);
            this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientPanel1.Location = new System.Drawing.Point(0, 0);
            this.gradientPanel1.MatchParentSize = false;
            this.gradientPanel1.Name = "gradientPanel1";
            this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel1.NGBorderWidth = 1;
            this.gradientPanel1.RoundedEdgeRadius = 0;
            this.gradientPanel1.Size = new System.Drawing.Size(360, 385);
            this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.TabIndex = 0;
            // 
            // button1
            // 
            this.button1.Location = new System.Drawing.Point(270, 357);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(75, 23);
            this.button1.TabIndex = 1;
            this.button1.Text = "Close";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.button1_Click);
            // 
            // pdrBriefControl1
            // 
            this.pdrBriefControl1.BackColor = System.Drawing.Color.Transparent;
            this.pdrBriefControl1.Coupons = null;
            this.pdrBriefControl1.Location = new System.Drawing.Point(13, 13);
            this.pdrBriefControl1.Margin = new System.Windows.Forms.Padding(2);
            this.pdrBriefControl1.Name = "pdrBriefControl1";
            this.pdrBriefControl1.Size = new System.Drawing.Size(332, 337);
            this.pdrBriefControl1.TabIndex = 0;
            // 
            // PDRBRIEFDialog
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(360, 385);
            this.Controls.Add(this.gradientPanel1);
            this.MaximizeBox = false;
            this.MaximumSize = new System.Drawing.Size(376, 423);
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(376, 423);
            this.Name = "PDRBRIEFDialog";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Text = "PDR® BRIEF";
            this.gradientPanel1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private GalraNo.Controls.GradientPanel gradientPanel1;
        private PDRBRIEFControl pdrBriefControl1;
        private System.Windows.Forms.Button button1;
    }
}
