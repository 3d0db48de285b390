namespace GalraNo.iFX.Utilities.LogViewer {
  partial class LogFilterControl {
    /// <summary> 
    /// Required designer variable.
    /// </summary>
    private System.ComponentModel.IContainer components = null;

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
      this.components = new System.ComponentModel.Container();
      this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
      this._filterPanel = new GalraNo.iFX.Utilities.LogViewer.Controls.HotTrackPanel();
      this._criteriaFlowLayoutControl = new GalraNo.iFX.Utilities.LogViewer.Controls.HotTrackFlowLayoutControl();
      this.gradientPanel1 = new GalraNo.iFX.Utilities.LogViewer.Controls.GradientPanel();
      this.FilterByLabel = new GalraNo.iFX.Utilities.LogViewer.Controls.HotTrackLabel();
      this._searchLabel = new GalraNo.iFX.Utilities.LogViewer.Controls.HotTrackLabel();
      this._addCriteriaButton = new GalraNo.iFX.Utilities.LogViewer.Controls.HotTrackLabel();
      this._filterPanel.SuspendLayout();
      this.gradientPanel1.SuspendLayout();
      this.SuspendLayout();
      // 
      // _filterPanel
      // 
      this._filterPanel.ColorBegin = System.Drawing.Color.White;
      this._filterPanel.ColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
      this._filterPanel.Controls.Add(this._criteriaFlowLayoutControl);
      this._filterPanel.Controls.Add(this.gradientPanel1);
      this._filterPanel.Dock = System.Windows.Forms.DockStyle.Fill;
      this._filterPanel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
      this._filterPanel.HotTrackBackColor = System.Drawing.Color.Empty;
      this._filterPanel.HotTrackBorderColor = System.Drawing.Color.Black;
      this._filterPanel.HotTrackBorderSize = 1;
      this._filterPanel.HotTrackColorBegin = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(238)))), ((int)(((byte)(194)))));
      this._filterPanel.HotTrackColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(111)))));
      this._filterPanel.Location = new System.Drawing.Point(0, 0);
      this._filterPanel.Margin = new System.Windows.Forms.Padding(0);
      this._filterPanel.MatchParentSize = false;
      this._filterPanel.Name = "_filterPanel";
      this._filterPanel.NGBorderBeginColor = System.Drawing.Color.Black;
      this._filterPanel.NGBorderWidth = 1;
      this._filterPanel.RoundedEdgeRadius = 0;
      this._filterPanel.Size = new System.Drawing.Size(585, 105);
      this._filterPanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
      this._filterPanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
      this._filterPanel.TabIndex = 19;
      // 
      // _criteriaFlowLayoutControl
      // 
      this._criteriaFlowLayoutControl.AutoScroll = true;
      this._criteriaFlowLayoutControl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
      this._criteriaFlowLayoutControl.ColorBegin = System.Drawing.Color.Empty;
      this._criteriaFlowLayoutControl.ColorEnd = System.Drawing.Color.Empty;
      this._criteriaFlowLayoutControl.Dock = System.Windows.Forms.DockStyle.Fill;
      this._criteriaFlowLayoutControl.HotTrackBackColor = System.Drawing.Color.Empty;
      this._criteriaFlowLayoutControl.HotTrackColorBegin = System.Drawing.Color.Empty;
      this._criteriaFlowLayoutControl.HotTrackColorEnd = System.Drawing.Color.Empty;
      this._criteriaFlowLayoutControl.Location = new System.Drawing.Point(0, 0);
      this._criteriaFlowLayoutControl.Margin = new System.Windows.Forms.Padding(0);
      this._criteriaFlowLayoutControl.Name = "_criteriaFlowLayoutControl";
      this._criteriaFlowLayoutControl.Padding = new System.Windows.Forms.Padding(3);
      this._criteriaFlowLayoutControl.Size = new System.Drawing.Size(585, 87);
      this._criteriaFlowLayoutControl.TabIndex = 6;
      this._criteriaFlowLayoutControl.Scroll += new System.Windows.Forms.ScrollEventHandler(this.OnCriteriaScrolled);
      // 
      // gradientPanel1
      // 
      this.gradientPanel1.ColorBegin = System.Drawing.Color.White;
      this.gradientPanel1.ColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
      this.gradientPanel1.Controls.Add(this.FilterByLabel);
      this.gradientPanel1.Controls.Add(this._searchLabel);
      this.gradientPanel1.Controls.Add(this._addCriteriaButton);
      this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Bottom;
      this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
      this.gradientPanel1.Location = new System.Drawing.Point(0, 87);
      this.gradientPanel1.MatchParentSize = false;
      this.gradientPanel1.Name = "gradientPanel1";
      this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.Black;
      this.gradientPanel1.NGBorderWidth = 1;
      this.gradientPanel1.RoundedEdgeRadius = 0;
      this.gradientPanel1.Size = new System.Drawing.Size(585, 18);
      this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
      this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
      this.gradientPanel1.TabIndex = 5;
      // 
      // FilterByLabel
      // 
      this.FilterByLabel.ColorBegin = System.Drawing.Color.Transparent;
      this.FilterByLabel.ColorEnd = System.Drawing.Color.Transparent;
      this.FilterByLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
      this.FilterByLabel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
      this.FilterByLabel.HotTrackBackColor = System.Drawing.Color.Empty;
      this.FilterByLabel.HotTrackBorderColor = System.Drawing.Color.Black;
      this.FilterByLabel.HotTrackBorderSize = 1;
      this.FilterByLabel.HotTrackColorBegin = System.Drawing.Color.White;
      this.FilterByLabel.HotTrackColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
      this.FilterByLabel.Location = new System.Drawing.Point(176, 3);
      this.FilterByLabel.MatchParentSize = true;
      this.FilterByLabel.Name = "FilterByLabel";
      this.FilterByLabel.NGBorderBeginColor = System.Drawing.Color.Black;
      this.FilterByLabel.NGBorderWidth = 1;
      this.FilterByLabel.ReadOnly = true;
      this.FilterByLabel.RoundedEdgeRadius = 0;
      this.FilterByLabel.Size = new System.Drawing.Size(255, 13);
      this.FilterByLabel.SpectRelIntensities = "";
      this.FilterByLabel.SpectRelPositions = "";
      this.FilterByLabel.SpectrumCentering = GalraNo.iFX.Utilities.LogViewer.Controls.SpectrumTypes.Centered;
      this.FilterByLabel.TabIndex = 7;
      this.FilterByLabel.Text = "Filter Search Results Using Criteria Above";
      this.FilterByLabel.WordWrap = true;
      // 
      // _searchLabel
      // 
      this._searchLabel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
      this._searchLabel.ColorBegin = System.Drawing.Color.Transparent;
      this._searchLabel.ColorEnd = System.Drawing.Color.Transparent;
      this._searchLabel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
      this._searchLabel.HotTrackBackColor = System.Drawing.Color.Empty;
      this._searchLabel.HotTrackBorderColor = System.Drawing.Color.Black;
      this._searchLabel.HotTrackBorderSize = 1;
      this._searchLabel.HotTrackBorderStyle = GalraNo.iFX.Utilities.LogViewer.Controls.NGBorderStyles.Solid;
      this._searchLabel.HotTrackColorBegin = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(238)))), ((int)(((byte)(194)))));
      this._searchLabel.HotTrackColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(111)))));
      this._searchLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
      this._searchLabel.Location = new System.Drawing.Point(541, 3);
      this._searchLabel.MatchParentSize = false;
      this._searchLabel.Name = "_searchLabel";
      this._searchLabel.NGBorderBeginColor = System.Drawing.Color.Black;
      this._searchLabel.NGBorderWidth = 1;
      this._searchLabel.ReadOnly = false;
      this._searchLabel.RoundedEdgeRadius = 0;
      this._searchLabel.Size = new System.Drawing.Size(41, 13);
      this._searchLabel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
      this._searchLabel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
      this._searchLabel.SpectrumCentering = GalraNo.iFX.Utilities.LogViewer.Controls.SpectrumTypes.Custom;
      this._searchLabel.TabIndex = 6;
      this._searchLabel.Text = "Search";
      this.toolTip1.SetToolTip(this._searchLabel, "Search");
      this._searchLabel.WordWrap = true;
      this._searchLabel.Click += new System.EventHandler(this.OnSearchClicked);
      // 
      // _addCriteriaButton
      // 
      this._addCriteriaButton.ColorBegin = System.Drawing.Color.Transparent;
      this._addCriteriaButton.ColorEnd = System.Drawing.Color.Transparent;
      this._addCriteriaButton.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
      this._addCriteriaButton.HotTrackBackColor = System.Drawing.Color.Empty;
      this._addCriteriaButton.HotTrackBorderColor = System.Drawing.Color.Black;
      this._addCriteriaButton.HotTrackBorderSize = 1;
      this._addCriteriaButton.HotTrackBorderStyle = GalraNo.iFX.Utilities.LogViewer.Controls.NGBorderStyles.Solid;
      this._addCriteriaButton.HotTrackColorBegin = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(238)))), ((int)(((byte)(194)))));
      this._addCriteriaButton.HotTrackColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(111)))));
      this._addCriteriaButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
      this._addCriteriaButton.Location = new System.Drawing.Point(6, 3);
      this._addCriteriaButton.MatchParentSize = false;
      this._addCriteriaButton.Name = "_addCriteriaButton";
      this._addCriteriaButton.NGBorderBeginColor = System.Drawing.Color.Black;
      this._addCriteriaButton.NGBorderWidth = 1;
      this._addCriteriaButton.ReadOnly = false;
      this._addCriteriaButton.RoundedEdgeRadius = 0;
      this._addCriteriaButton.Size = new System.Drawing.Size(61, 13);
      this._addCriteriaButton.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
      this._addCriteriaButton.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
      this._addCriteriaButton.SpectrumCentering = GalraNo.iFX.Utilities.LogViewer.Controls.SpectrumTypes.Custom;
      this._addCriteriaButton.TabIndex = 4;
      this._addCriteriaButton.Text = "Add Criteria";
      this.toolTip1.SetToolTip(this._addCriteriaButton, "Add a new search criteria");
      this._addCriteriaButton.WordWrap = true;
      this._addCriteriaButton.Click += new System.EventHandler(this.OnAddCriteriaClicked);
      // 
      // LogFilterControl
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.BackColor = System.Drawing.Color.Transparent;
      this.Controls.Add(this._filterPanel);
      this.Name = "LogFilterControl";
      this.Size = new System.Drawing.Size(585, 105);
      this._filterPanel.ResumeLayout(false);
      this.gradientPanel1.ResumeLayout(false);
      this.ResumeLayout(false);

    }

    #endregion

    private GalraNo.iFX.Utilities.LogViewer.Controls.HotTrackPanel _filterPanel;
    private GalraNo.iFX.Utilities.LogViewer.Controls.HotTrackFlowLayoutControl _criteriaFlowLayoutControl;
    private GalraNo.iFX.Utilities.LogViewer.Controls.GradientPanel gradientPanel1;
    private GalraNo.iFX.Utilities.LogViewer.Controls.HotTrackLabel _addCriteriaButton;
    private GalraNo.iFX.Utilities.LogViewer.Controls.HotTrackLabel _searchLabel;
    private System.Windows.Forms.ToolTip toolTip1;
    private GalraNo.iFX.Utilities.LogViewer.Controls.HotTrackLabel FilterByLabel;

  }
}
