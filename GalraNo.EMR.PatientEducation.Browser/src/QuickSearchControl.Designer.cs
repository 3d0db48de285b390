
namespace GalraNo.EMR.PatientEducation
{
    partial class QuickSearchControl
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

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            this.gradientPanel1 = new GalraNo.Controls.GradientPanel();
            this._messageLabel = new GalraNo.Controls.GradientLabel();
            this._titlePanel = new GalraNo.Controls.GradientPanel();
            this.gradientLabel1 = new GalraNo.Controls.GradientLabel();
            this.label1 = new System.Windows.Forms.Label();
            this._documentGridControl = new GridControl();
            this.button1 = new System.Windows.Forms.Button();
            this._searchModeContextMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.iCD9CodeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.cPTCodeToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.titleToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.termsToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem1 = new System.Windows.Forms.ToolStripSeparator();
            this.englishToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.spanishToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this._searchComboBox = new System.Windows.Forms.ComboBox();
            this._documentContextMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.viewToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.selectToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripMenuItem2 = new System.Windows.Forms.ToolStripSeparator();
            this.ageToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.gradientPanel1.SuspendLayout();
            this._titlePanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this._documentGridControl)).BeginInit();
            this._searchModeContextMenu.SuspendLayout();
            this._documentContextMenu.SuspendLayout();
            this.SuspendLayout();
            // 
            // gradientPanel1
            // 
            this.gradientPanel1.BackColor = System.Drawing.Color.Transparent;
            this.gradientPanel1.ColorBegin = System.Drawing.Color.Empty;
            this.gradientPanel1.ColorEnd = System.Drawing.Color.Empty;
            this.gradientPanel1.Controls.Add(this._messageLabel);
            this.gradientPanel1.Controls.Add(this._titlePanel);
            this.gradientPanel1.Controls.Add(this._documentGridControl);
            this.gradientPanel1.Controls.Add(this.button1);
            this.gradientPanel1.Controls.Add(this._searchComboBox);
            this.gradientPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradientPanel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientPanel1.Location = new System.Drawing.Point(0, 0);
            this.gradientPanel1.MatchParentSize = false;
            this.gradientPanel1.Name = "gradientPanel1";
            this.gradientPanel1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientPanel1.NGBorderWidth = 1;
            this.gradientPanel1.RoundedEdgeRadius = 0;
            this.gradientPanel1.Size = new System.Drawing.Size(343, 393);
            this.gradientPanel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientPanel1.TabIndex = 0;
            // 
            // _messageLabel
            // 
            this._messageLabel.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this._messageLabel.ColorBegin = System.Drawing.Color.White;
            this._messageLabel.ColorEnd = System.Drawing.Color.White;
            this._messageLabel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this._messageLabel.Location = new System.Drawing.Point(0, 57);
            this._messageLabel.MatchParentSize = false;
            this._messageLabel.Name = "_messageLabel";
            this._messageLabel.NGBorderBeginColor = System.Drawing.Color.Black;
            this._messageLabel.NGBorderWidth = 1;
            this._messageLabel.RoundedEdgeRadius = 0;
            this._messageLabel.Size = new System.Drawing.Size(343, 336);
            this._messageLabel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._messageLabel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._messageLabel.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Center;
            this._messageLabel.TabIndex = 4;
            this._messageLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this._messageLabel.Visible = false;
            this._messageLabel.WordWrap = true;
            // 
            // _titlePanel
            // 
            this._titlePanel.ColorBegin = System.Drawing.Color.White;
            this._titlePanel.ColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
            this._titlePanel.Controls.Add(this.gradientLabel1);
            this._titlePanel.Controls.Add(this.label1);
            this._titlePanel.Dock = System.Windows.Forms.DockStyle.Top;
            this._titlePanel.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this._titlePanel.Location = new System.Drawing.Point(0, 0);
            this._titlePanel.MatchParentSize = false;
            this._titlePanel.Name = "_titlePanel";
            this._titlePanel.NGBorderBeginColor = System.Drawing.Color.Black;
            this._titlePanel.NGBorderWidth = 1;
            this._titlePanel.RoundedEdgeRadius = 0;
            this._titlePanel.Size = new System.Drawing.Size(343, 26);
            this._titlePanel.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._titlePanel.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._titlePanel.TabIndex = 3;
            // 
            // gradientLabel1
            // 
            this.gradientLabel1.ColorBegin = System.Drawing.Color.Black;
            this.gradientLabel1.ColorEnd = System.Drawing.Color.Black;
            this.gradientLabel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.gradientLabel1.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientLabel1.Location = new System.Drawing.Point(0, 25);
            this.gradientLabel1.MatchParentSize = false;
            this.gradientLabel1.Name = "gradientLabel1";
            this.gradientLabel1.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel1.NGBorderWidth = 1;
            this.gradientLabel1.RoundedEdgeRadius = 0;
            this.gradientLabel1.Size = new System.Drawing.Size(343, 1);
            this.gradientLabel1.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel1.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel1.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Center;
            this.gradientLabel1.TabIndex = 1;
            this.gradientLabel1.WordWrap = true;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.Location = new System.Drawing.Point(4, 4);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(247, 18);
            this.label1.TabIndex = 0;
            this.label1.Text = "Patient Education Quick Search";
            // 
            // _documentGridControl
            // 
            this._documentGridControl.AllowUserToAddRows = false;
            this._documentGridControl.AllowUserToDeleteRows = false;
            this._documentGridControl.AllowUserToOrderColumns = true;
            this._documentGridControl.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(241)))), ((int)(((byte)(245)))), ((int)(((byte)(250)))));
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this._documentGridControl.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this._documentGridControl.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this._documentGridControl.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
            this._documentGridControl.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells;
            this._documentGridControl.AutoSort = true;
            this._documentGridControl.BackgroundColor = System.Drawing.SystemColors.Window;
            this._documentGridControl.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._documentGridControl.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal;
            this._documentGridControl.CollapseIcon = null;
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this._documentGridControl.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this._documentGridControl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            dataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.TopLeft;
            dataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle3.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(179)))), ((int)(((byte)(200)))), ((int)(((byte)(232)))));
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this._documentGridControl.DefaultCellStyle = dataGridViewCellStyle3;
            this._documentGridControl.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically;
            this._documentGridControl.ExpandIcon = null;
            this._documentGridControl.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._documentGridControl.GridColor = System.Drawing.SystemColors.Control;
            this._documentGridControl.GroupAndSortBySameColumn = false;
            this._documentGridControl.LastSortedColummn = 4;
            this._documentGridControl.Location = new System.Drawing.Point(0, 57);
            this._documentGridControl.MinColumnWidth = 25;
            this._documentGridControl.MultiSelect = false;
            this._documentGridControl.Name = "_documentGridControl";
            this._documentGridControl.PointerIcon = null;
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Desktop;
            dataGridViewCellStyle4.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText;
            dataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            this._documentGridControl.RowHeadersDefaultCellStyle = dataGridViewCellStyle4;
            this._documentGridControl.RowHeadersVisible = false;
            this._documentGridControl.RowHeight = 17;
            this._documentGridControl.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this._documentGridControl.Size = new System.Drawing.Size(343, 336);
            this._documentGridControl.SortColumnsArray = new int[0];
            this._documentGridControl.SortedColumnCellStyle = null;
            this._documentGridControl.SortWithinGroup = false;
            this._documentGridControl.TabIndex = 2;
            this._documentGridControl.SelectionChanged += new System.EventHandler(this.OnSelectionChanged);
            this._documentGridControl.DoubleClick += new System.EventHandler(this.OnDoubleClicked);
            this._documentGridControl.MouseClick += new System.Windows.Forms.MouseEventHandler(this.OnGridMouseClicked);
            // 
            // button1
            // 
            this.button1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.button1.ContextMenuStrip = this._searchModeContextMenu;
            this.button1.Image = global::GalraNo.EMR.PatientEducation.Properties.Resources.search;
            this.button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.button1.Location = new System.Drawing.Point(259, 30);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(80, 23);
            this.button1.TabIndex = 1;
            this.button1.Text = "Search";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Click += new System.EventHandler(this.OnSearchClicked);
            // 
            // _searchModeContextMenu
            // 
            this._searchModeContextMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.iCD9CodeToolStripMenuItem,
            this.cPTCodeToolStripMenuItem,
            this.titleToolStripMenuItem,
            this.termsToolStripMenuItem,
            this.toolStripMenuItem1,
            this.englishToolStripMenuItem,
            this.spanishToolStripMenuItem,
            this.toolStripMenuItem2,
            this.ageToolStripMenuItem});
            this._searchModeContextMenu.Name = "_searchModeContextMenu";
            this._searchModeContextMenu.Size = new System.Drawing.Size(153, 192);
            this._searchModeContextMenu.Opening += new System.ComponentModel.CancelEventHandler(this.OnSearchByMenuOpen);
            // 
            // iCD9CodeToolStripMenuItem
            // 
            this.iCD9CodeToolStripMenuItem.Name = "iCD9CodeToolStripMenuItem";
            this.iCD9CodeToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.iCD9CodeToolStripMenuItem.Text = "ICD9 Code";
            this.iCD9CodeToolStripMenuItem.Click += new System.EventHandler(this.OnIcd9Clicked);
            // 
            // cPTCodeToolStripMenuItem
            // 
            this.cPTCodeToolStripMenuItem.Name = "cPTCodeToolStripMenuItem";
            this.cPTCodeToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.cPTCodeToolStripMenuItem.Text = "CPT Code";
            this.cPTCodeToolStripMenuItem.Click += new System.EventHandler(this.OnCptClicked);
            // 
            // titleToolStripMenuItem
            // 
            this.titleToolStripMenuItem.Name = "titleToolStripMenuItem";
            this.titleToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.titleToolStripMenuItem.Text = "Title";
            this.titleToolStripMenuItem.Click += new System.EventHandler(this.OnTitleClicked);
            // 
            // termsToolStripMenuItem
            // 
            this.termsToolStripMenuItem.Name = "termsToolStripMenuItem";
            this.termsToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.termsToolStripMenuItem.Text = "Terms";
            this.termsToolStripMenuItem.Click += new System.EventHandler(this.OnTermsClicked);
            // 
            // toolStripMenuItem1
            // 
            this.toolStripMenuItem1.Name = "toolStripMenuItem1";
            this.toolStripMenuItem1.Size = new System.Drawing.Size(149, 6);
            this.toolStripMenuItem1.Click += new System.EventHandler(this.OnIcd9Clicked);
            // 
            // englishToolStripMenuItem
            // 
            this.englishToolStripMenuItem.Name = "englishToolStripMenuItem";
            this.englishToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.englishToolStripMenuItem.Text = "English";
            this.englishToolStripMenuItem.Click += new System.EventHandler(this.OnEnglishClicked);
            // 
            // spanishToolStripMenuItem
            // 
            this.spanishToolStripMenuItem.Name = "spanishToolStripMenuItem";
            this.spanishToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.spanishToolStripMenuItem.Text = "Spanish";
            this.spanishToolStripMenuItem.Click += new System.EventHandler(this.OnSpanishClicked);
            // 
            // _searchComboBox
            // 
            this._searchComboBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this._searchComboBox.FormattingEnabled = true;
            this._searchComboBox.Location = new System.Drawing.Point(3, 30);
            this._searchComboBox.Name = "_searchComboBox";
            this._searchComboBox.Size = new System.Drawing.Size(250, 21);
            this._searchComboBox.TabIndex = 0;
            this._searchComboBox.KeyDown += new System.Windows.Forms.KeyEventHandler(this.OnSearchTextBoxKeyDown);
            // 
            // _documentContextMenu
            // 
            this._documentContextMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.viewToolStripMenuItem,
            this.selectToolStripMenuItem});
            this._documentContextMenu.Name = "_documentContextMenu";
            this._documentContextMenu.Size = new System.Drawing.Size(106, 48);
            // 
            // viewToolStripMenuItem
            // 
            this.viewToolStripMenuItem.Name = "viewToolStripMenuItem";
            this.viewToolStripMenuItem.Size = new System.Drawing.Size(105, 22);
            this.viewToolStripMenuItem.Text = "View";
            this.viewToolStripMenuItem.Click += new System.EventHandler(this.OnViewDocument);
            // 
            // selectToolStripMenuItem
            // 
            this.selectToolStripMenuItem.Name = "selectToolStripMenuItem";
            this.selectToolStripMenuItem.Size = new System.Drawing.Size(105, 22);
            this.selectToolStripMenuItem.Text = "Select";
            this.selectToolStripMenuItem.Click += new System.EventHandler(this.OnMapToTemplate);
            // 
            // toolStripMenuItem2
            // 
            this.toolStripMenuItem2.Name = "toolStripMenuItem2";
            this.toolStripMenuItem2.Size = new System.Drawing.Size(149, 6);
            // 
            // ageToolStripMenuItem
            // 
            this.ageToolStripMenuItem.Name = "ageToolStripMenuItem";
            this.ageToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.ageToolStripMenuItem.Text = "Age";
            // 
            // QuickSearchControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.gradientPanel1);
            this.Name = "QuickSearchControl";
            this.Size = new System.Drawing.Size(343, 393);
            this.gradientPanel1.ResumeLayout(false);
            this._titlePanel.ResumeLayout(false);
            this._titlePanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this._documentGridControl)).EndInit();
            this._searchModeContextMenu.ResumeLayout(false);
            this._documentContextMenu.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        #endregion

        private GalraNo.Controls.GradientPanel gradientPanel1;
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.ComboBox _searchComboBox;
        private GridControl _documentGridControl;
        private System.Windows.Forms.ContextMenuStrip _searchModeContextMenu;
        private System.Windows.Forms.ToolStripMenuItem iCD9CodeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem cPTCodeToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem titleToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem termsToolStripMenuItem;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem1;
        private System.Windows.Forms.ToolStripMenuItem englishToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem spanishToolStripMenuItem;
        private System.Windows.Forms.ContextMenuStrip _documentContextMenu;
        private System.Windows.Forms.ToolStripMenuItem selectToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem viewToolStripMenuItem;
        private GalraNo.Controls.GradientPanel _titlePanel;
        private System.Windows.Forms.Label label1;
        private GalraNo.Controls.GradientLabel gradientLabel1;
        private GalraNo.Controls.GradientLabel _messageLabel;
        private System.Windows.Forms.ToolStripSeparator toolStripMenuItem2;
        private System.Windows.Forms.ToolStripMenuItem ageToolStripMenuItem;
    }
}
