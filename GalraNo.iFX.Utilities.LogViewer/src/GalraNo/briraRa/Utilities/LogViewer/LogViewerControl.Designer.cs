using GalraNo.iFX.Utilities.LogViewer.Controls;
using GalraNo.iFX.Utilities.LogViewer;
using GalraNo.iFX.Utilities.LogViewer.LogViewer;

namespace GalraNo.briraRa.Utilities.LogViewer
{
    partial class LogViewerControl
    {
        private System.ComponentModel.IContainer components;
        private GradientPanel _mainLogPanel;
        private NGSplitter ngSplitter1;
        private LogFilterControl _logFilterControl;
        private NGSplitter ngSplitter2;
        private LogResultsControl _searchResultsLogControl;
        private LogResultsControl _fullLogControl;
        private GradientLabel gradientLabel1;
        private GradientPanel gradientPanel1;
        private System.Windows.Forms.Label _messageLabel;
        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.Label _titleLabel;

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.gradientLabel1 = new GradientLabel();
            this._mainLogPanel = new GradientPanel();
            this._fullLogControl = new LogResultsControl();
            this.ngSplitter2 = new NGSplitter();
            this.ngSplitter1 = new NGSplitter();
            this._logFilterControl = new LogFilterControl();
            this._searchResultsLogControl = new LogResultsControl();
            this.gradientPanel1 = new GradientPanel();
            this._messageLabel = new System.Windows.Forms.Label();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this._titleLabel = new System.Windows.Forms.Label();
            this._mainLogPanel.SuspendLayout();
            this.gradientPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // gradientLabel1
            // 
            this.gradientLabel1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gradientLabel1.ColorBegin = System.Drawing.Color.FromArgb(192, 211, 243);
            this.gradientLabel1.ColorEnd = System.Drawing.Color.Black;
            this.gradientLabel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientLabel1.Location = new System.Drawing.Point(0, 66);
            this.gradientLabel1.MatchParentSize = false;
            this.gradientLabel1.Name = "gradientLabel1";
            this.gradientLabel1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel1.NGBorderWidth = 1;
            this.gradientLabel1.RoundedEdgeRadius = 0;
            this.gradientLabel1.Size = new System.Drawing.Size(546, 3);
            this.gradientLabel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel1.SpectrumCentering = SpectrumTypes.Custom;
            this.gradientLabel1.TabIndex = 22;
            this.gradientLabel1.WordWrap = true;
            // 
            // _mainLogPanel
            // 
            this._mainLogPanel.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this._mainLogPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this._mainLogPanel.ColorBegin = System.Drawing.Color.White;
            this._mainLogPanel.ColorEnd = System.Drawing.Color.FromArgb(192, 211, 243);
            this._mainLogPanel.Controls.Add(this._fullLogControl);
            this._mainLogPanel.Controls.Add(this.ngSplitter2);
            this._mainLogPanel.Controls.Add(this.ngSplitter1);
            this._mainLogPanel.Controls.Add(this._logFilterControl);
            this._mainLogPanel.Controls.Add(this._searchResultsLogControl);
            this._mainLogPanel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this._mainLogPanel.Location = new System.Drawing.Point(0, 70);
            this._mainLogPanel.MatchParentSize = false;
            this._mainLogPanel.Name = "_mainLogPanel";
            this._mainLogPanel.NGBorderBeginColor = System.Drawing.Color.Black;
            this._mainLogPanel.NGBorderWidth = 1;
            this._mainLogPanel.RoundedEdgeRadius = 0;
            this._mainLogPanel.Size = new System.Drawing.Size(546, 451);
            this._mainLogPanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._mainLogPanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._mainLogPanel.TabIndex = 21;
            this._mainLogPanel.SizeChanged += new System.EventHandler(this.OnLogPanelResized);
            // 
            // _fullLogControl
            // 
            this._fullLogControl.Collapsed = false;
            this._fullLogControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this._fullLogControl.FullView = null;
            this._fullLogControl.Location = new System.Drawing.Point(0, 101);
            this._fullLogControl.Name = "_fullLogControl";
            this._fullLogControl.Padding = new System.Windows.Forms.Padding(0, 0, 0, 35);
            this._fullLogControl.ShowCloseButton = false;
            this._fullLogControl.ShowCollapseButton = false;
            this._fullLogControl.Size = new System.Drawing.Size(544, 271);
            this._fullLogControl.TabIndex = 26;
            this._fullLogControl.Title = "Results";
            this._fullLogControl.CloseEvent += new LogResultsControl.CloseEventHandler(this.OnFullLogClosed);
            this._fullLogControl.CollapseClicked += new LogResultsControl.CollapseEventHandler(this.OnFullLogCollapsed);
            // 
            // ngSplitter2
            // 
            this.ngSplitter2.BackColor = System.Drawing.Color.Silver;
            this.ngSplitter2.ColorBegin = System.Drawing.Color.Black;
            this.ngSplitter2.ColorEnd = System.Drawing.SystemColors.GradientInactiveCaption;
            this.ngSplitter2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.ngSplitter2.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.ngSplitter2.HotTrackBackColor = System.Drawing.Color.Empty;
            this.ngSplitter2.HotTrackBorderColor = System.Drawing.Color.Black;
            this.ngSplitter2.HotTrackBorderSize = 1;
            this.ngSplitter2.HotTrackColorBegin = System.Drawing.SystemColors.Highlight;
            this.ngSplitter2.HotTrackColorEnd = System.Drawing.SystemColors.Highlight;
            this.ngSplitter2.Location = new System.Drawing.Point(0, 372);
            this.ngSplitter2.MatchParentSize = false;
            this.ngSplitter2.MinExtra = 75;
            this.ngSplitter2.MinSize = 75;
            this.ngSplitter2.Name = "ngSplitter2";
            this.ngSplitter2.NGBorderBeginColor = System.Drawing.Color.Black;
            this.ngSplitter2.NGBorderWidth = 1;
            this.ngSplitter2.ReadOnly = false;
            this.ngSplitter2.RoundedEdgeRadius = 0;
            this.ngSplitter2.Size = new System.Drawing.Size(544, 5);
            this.ngSplitter2.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.ngSplitter2.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.ngSplitter2.TabIndex = 24;
            this.ngSplitter2.TabStop = false;
            // 
            // ngSplitter1
            // 
            this.ngSplitter1.BackColor = System.Drawing.Color.White;
            this.ngSplitter1.ColorBegin = System.Drawing.Color.Black;
            this.ngSplitter1.ColorEnd = System.Drawing.SystemColors.GradientInactiveCaption;
            this.ngSplitter1.Dock = System.Windows.Forms.DockStyle.Top;
            this.ngSplitter1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.ngSplitter1.HotTrackBackColor = System.Drawing.Color.Empty;
            this.ngSplitter1.HotTrackBorderColor = System.Drawing.Color.Black;
            this.ngSplitter1.HotTrackBorderSize = 1;
            this.ngSplitter1.HotTrackColorBegin = System.Drawing.SystemColors.Highlight;
            this.ngSplitter1.HotTrackColorEnd = System.Drawing.SystemColors.Highlight;
            this.ngSplitter1.Location = new System.Drawing.Point(0, 96);
            this.ngSplitter1.MatchParentSize = false;
            this.ngSplitter1.MinExtra = 200;
            this.ngSplitter1.MinSize = 100;
            this.ngSplitter1.Name = "ngSplitter1";
            this.ngSplitter1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.ngSplitter1.NGBorderWidth = 1;
            this.ngSplitter1.ReadOnly = false;
            this.ngSplitter1.RoundedEdgeRadius = 0;
            this.ngSplitter1.Size = new System.Drawing.Size(544, 5);
            this.ngSplitter1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.ngSplitter1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.ngSplitter1.TabIndex = 22;
            this.ngSplitter1.TabStop = false;
            // 
            // _logFilterControl
            // 
            this._logFilterControl.BackColor = System.Drawing.Color.Transparent;
            this._logFilterControl.Collapse = false;
            this._logFilterControl.Dock = System.Windows.Forms.DockStyle.Top;
            this._logFilterControl.Location = new System.Drawing.Point(0, 0);
            this._logFilterControl.Name = "_logFilterControl";
            this._logFilterControl.Size = new System.Drawing.Size(544, 96);
            this._logFilterControl.TabIndex = 21;
            this._logFilterControl.CollapseEvent += new LogFilterControl.CollapseEventHandler(this.OnFilterCollapsed);
            this._logFilterControl.SearchClickedEvent += new LogFilterControl.SearchClickedEventHandler(this.OnSearchClicked);
            this._logFilterControl.CriteriaChangedEvent += new LogFilterControl.CriteriaChangedEventHandler(this.OnCriteriaChanged);
            // 
            // _searchResultsLogControl
            // 
            this._searchResultsLogControl.Collapsed = false;
            this._searchResultsLogControl.Dock = System.Windows.Forms.DockStyle.Bottom;
            this._searchResultsLogControl.FullView = null;
            this._searchResultsLogControl.Location = new System.Drawing.Point(0, 377);
            this._searchResultsLogControl.Name = "_searchResultsLogControl";
            this._searchResultsLogControl.Padding = new System.Windows.Forms.Padding(0, 0, 0, 35);
            this._searchResultsLogControl.ShowCloseButton = true;
            this._searchResultsLogControl.ShowCollapseButton = true;
            this._searchResultsLogControl.Size = new System.Drawing.Size(544, 72);
            this._searchResultsLogControl.TabIndex = 25;
            this._searchResultsLogControl.Title = "Results";
            this._searchResultsLogControl.CloseEvent += new LogResultsControl.CloseEventHandler(this.OnSearchResultsClosed);
            this._searchResultsLogControl.CollapseClicked += new LogResultsControl.CollapseEventHandler(this.OnSearchResultsCollapsed);
            this._searchResultsLogControl.ToolStripDoubleClicked += new LogResultsControl.ToolStripDoubleClickedEventHandler(this.OnLogResultsControlHeaderDoubleClicked);
            // 
            // gradientPanel1
            // 
            this.gradientPanel1.ColorBegin = System.Drawing.Color.FromArgb(192, 211, 243);
            this.gradientPanel1.ColorEnd = System.Drawing.Color.White;
            this.gradientPanel1.Controls.Add(this._messageLabel);
            this.gradientPanel1.Controls.Add(this.pictureBox1);
            this.gradientPanel1.Controls.Add(this._titleLabel);
            this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientPanel1.Location = new System.Drawing.Point(0, 0);
            this.gradientPanel1.MatchParentSize = false;
            this.gradientPanel1.Name = "gradientPanel1";
            this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel1.NGBorderWidth = 1;
            this.gradientPanel1.RoundedEdgeRadius = 0;
            this.gradientPanel1.Size = new System.Drawing.Size(546, 69);
            this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.TabIndex = 23;
            // 
            // _messageLabel
            // 
            this._messageLabel.AutoSize = true;
            this._messageLabel.BackColor = System.Drawing.Color.Transparent;
            this._messageLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._messageLabel.Location = new System.Drawing.Point(67, 40);
            this._messageLabel.Name = "_messageLabel";
            this._messageLabel.Size = new System.Drawing.Size(45, 16);
            this._messageLabel.TabIndex = 22;
            this._messageLabel.Text = "label1";
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.pictureBox1.Image = ((System.Drawing.Image)(Resources.configuration));
            this.pictureBox1.Location = new System.Drawing.Point(6, 9);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(52, 49);
            this.pictureBox1.TabIndex = 21;
            this.pictureBox1.TabStop = false;
            // 
            // _titleLabel
            // 
            this._titleLabel.AutoSize = true;
            this._titleLabel.BackColor = System.Drawing.Color.Transparent;
            this._titleLabel.Font = new System.Drawing.Font("Microsoft Sans Serif", 20.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._titleLabel.Location = new System.Drawing.Point(64, 9);
            this._titleLabel.Name = "_titleLabel";
            this._titleLabel.Size = new System.Drawing.Size(234, 31);
            this._titleLabel.TabIndex = 20;
            this._titleLabel.Text = "Audit Log Viewer";
            // 
            // LogViewerControl
            // 
            this.AllowDrop = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.Controls.Add(this.gradientLabel1);
            this.Controls.Add(this._mainLogPanel);
            this.Controls.Add(this.gradientPanel1);
            this.Name = "LogViewerControl";
            this.Size = new System.Drawing.Size(546, 520);
            this.Load += new System.EventHandler(this.OnControlLoad);
            this.DragDrop += new System.Windows.Forms.DragEventHandler(this.LogViewerControl_DragDrop);
            this.DragEnter += new System.Windows.Forms.DragEventHandler(this.LogViewerControl_DragEnter);
            this._mainLogPanel.ResumeLayout(false);
            this.gradientPanel1.ResumeLayout(false);
            this.gradientPanel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
