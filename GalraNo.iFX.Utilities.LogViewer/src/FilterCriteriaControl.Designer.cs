namespace GalraNo.iFX.Utilities.LogViewer {
    partial class FilterCriteriaControl {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private GalraNo.iFX.Utilities.LogViewer.Controls.HotTrackLabel _nameLabel;
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.FilterControlContainer = new System.Windows.Forms.ContainerControl();
            this._closePictureBox = new System.Windows.Forms.PictureBox();
            this._nameLabel = new GalraNo.iFX.Utilities.LogViewer.Controls.HotTrackLabel();
            ((System.ComponentModel.ISupportInitialize)(this._closePictureBox)).BeginInit();
            this.SuspendLayout();
            // 
            // FilterControlContainer
            // 
            this.FilterControlContainer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.FilterControlContainer.Location = new System.Drawing.Point(85, 3);
            this.FilterControlContainer.Name = "FilterControlContainer";
            this.FilterControlContainer.Size = new System.Drawing.Size(151, 20);
            this.FilterControlContainer.TabIndex = 0;
            this.FilterControlContainer.TabStop = false;
            // 
            // _closePictureBox
            // 
            this._closePictureBox.BackColor = System.Drawing.Color.Transparent;
            this._closePictureBox.Dock = System.Windows.Forms.DockStyle.Right;
            this._closePictureBox.Location = new System.Drawing.Point(236, 3);
            this._closePictureBox.Name = "_closePictureBox";
            this._closePictureBox.Size = new System.Drawing.Size(16, 20);
            this._closePictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this._closePictureBox.TabIndex = 2;
            this._closePictureBox.TabStop = false;
            this._closePictureBox.Click += new System.EventHandler(this.OnCloseClicked);
            // 
            // _nameLabel
            // 
            this._nameLabel.AutoSize = true;
            this._nameLabel.BackColor = System.Drawing.Color.Transparent;
            this._nameLabel.ColorBegin = System.Drawing.Color.Empty;
            this._nameLabel.ColorEnd = System.Drawing.Color.Empty;
            this._nameLabel.Dock = System.Windows.Forms.DockStyle.Left;
            this._nameLabel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this._nameLabel.HotTrackBackColor = System.Drawing.Color.Empty;
            this._nameLabel.HotTrackBorderColor = System.Drawing.Color.Black;
            this._nameLabel.HotTrackBorderSize = 1;
            this._nameLabel.HotTrackBorderStyle = GalraNo.iFX.Utilities.LogViewer.Controls.NGBorderStyles.Solid;
            this._nameLabel.HotTrackColorBegin = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(238)))), ((int)(((byte)(194)))));
            this._nameLabel.HotTrackColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(111)))));
            this._nameLabel.Location = new System.Drawing.Point(3, 3);
            this._nameLabel.Margin = new System.Windows.Forms.Padding(3);
            this._nameLabel.MatchParentSize = false;
            this._nameLabel.Name = "_nameLabel";
            this._nameLabel.NGBorderBeginColor = System.Drawing.Color.Black;
            this._nameLabel.NGBorderWidth = 1;
            this._nameLabel.Padding = new System.Windows.Forms.Padding(0, 3, 0, 0);
            this._nameLabel.ReadOnly = false;
            this._nameLabel.RoundedEdgeRadius = 0;
            this._nameLabel.Size = new System.Drawing.Size(82, 16);
            this._nameLabel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._nameLabel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._nameLabel.SpectrumCentering = GalraNo.iFX.Utilities.LogViewer.Controls.SpectrumTypes.Custom;
            this._nameLabel.TabIndex = 0;
            this._nameLabel.Text = "hotTrackLabel1";
            this._nameLabel.WordWrap = true;
            // 
            // FilterCriteriaControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.FilterControlContainer);
            this.Controls.Add(this._nameLabel);
            this.Controls.Add(this._closePictureBox);
            this.Name = "FilterCriteriaControl";
            this.Padding = new System.Windows.Forms.Padding(3);
            this.Size = new System.Drawing.Size(255, 26);
            ((System.ComponentModel.ISupportInitialize)(this._closePictureBox)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    
        #endregion
        public System.Windows.Forms.ContainerControl FilterControlContainer;
        private System.Windows.Forms.PictureBox _closePictureBox;
    }
}
