namespace GalraNo.iFX.Utilities.LogViewer.NGLogViewer
{
    partial class NGLogViewerBase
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
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand1 = new Infragistics.Win.UltraWinGrid.UltraGridBand("FileData", -1);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn1 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("strDateTime");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn2 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("logInfoLevel");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn3 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("shortfileName", -1, null, 0, Infragistics.Win.UltraWinGrid.SortIndicator.Ascending, false);
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn4 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("logMessage");
            Infragistics.Win.UltraWinGrid.UltraGridColumn ultraGridColumn5 = new Infragistics.Win.UltraWinGrid.UltraGridColumn("fileName");
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(NGLogViewerBase));
            this.fileDataUltraGrid = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.fileDataBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.ultraGridExcelExporter1 = new Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter(this.components);
            this.NGLogViewerBase_Fill_Panel = new Infragistics.Win.Misc.UltraPanel();
            this.toolStrip1 = new System.Windows.Forms.ToolStrip();
            this.tsBtn_LoadNewLog = new System.Windows.Forms.ToolStripButton();
            this.tsBtn_AddLogToGrid = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.tsBtn_Refresh = new System.Windows.Forms.ToolStripButton();
            this.tsBtn_RemoveFiles = new System.Windows.Forms.ToolStripButton();
            this.tsBtn_ClearGrid = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.tsBtn_ExportToExcel = new System.Windows.Forms.ToolStripButton();
            this.tsBtn_ExportToText = new System.Windows.Forms.ToolStripButton();
            this.tsBtn_ExportToCSV = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.tsBtn_SaveCustomFilter = new System.Windows.Forms.ToolStripButton();
            this.tsBtn_LoadCustomFilter = new System.Windows.Forms.ToolStripButton();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.fileDataUltraGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.fileDataBindingSource)).BeginInit();
            this.NGLogViewerBase_Fill_Panel.ClientArea.SuspendLayout();
            this.NGLogViewerBase_Fill_Panel.SuspendLayout();
            this.toolStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // fileDataUltraGrid
            // 
            this.fileDataUltraGrid.AllowDrop = true;
            this.fileDataUltraGrid.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.fileDataUltraGrid.DataSource = this.fileDataBindingSource;
            this.fileDataUltraGrid.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn;
            ultraGridColumn1.AutoSizeMode = Infragistics.Win.UltraWinGrid.ColumnAutoSizeMode.None;
            ultraGridColumn1.CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly;
            ultraGridColumn1.Format = "yyyy-MM-dd HH:mm:ss.fff";
            ultraGridColumn1.Header.Caption = "Date Time";
            ultraGridColumn1.Header.VisiblePosition = 0;
            ultraGridColumn1.Width = 189;
            ultraGridColumn2.CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly;
            ultraGridColumn2.FilterComparisonType = Infragistics.Win.UltraWinGrid.FilterComparisonType.CaseSensitive;
            ultraGridColumn2.FilterOperandStyle = Infragistics.Win.UltraWinGrid.FilterOperandStyle.Combo;
            ultraGridColumn2.FilterOperatorDefaultValue = Infragistics.Win.UltraWinGrid.FilterOperatorDefaultValue.Equals;
            ultraGridColumn2.FilterOperatorDropDownItems = Infragistics.Win.UltraWinGrid.FilterOperatorDropDownItems.Equals;
            ultraGridColumn2.Header.Caption = "Level";
            ultraGridColumn2.Header.VisiblePosition = 1;
            ultraGridColumn2.SortComparisonType = Infragistics.Win.UltraWinGrid.SortComparisonType.CaseSensitive;
            ultraGridColumn2.Width = 112;
            ultraGridColumn3.Header.Caption = "File Name";
            ultraGridColumn3.Header.VisiblePosition = 2;
            ultraGridColumn4.CellActivation = Infragistics.Win.UltraWinGrid.Activation.ActivateOnly;
            ultraGridColumn4.Header.Caption = "Message";
            ultraGridColumn4.Header.VisiblePosition = 3;
            ultraGridColumn4.Width = 400;
            ultraGridColumn5.Header.VisiblePosition = 4;
            ultraGridColumn5.Hidden = true;
            ultraGridBand1.Columns.AddRange(new object[] {
            ultraGridColumn1,
            ultraGridColumn2,
            ultraGridColumn3,
            ultraGridColumn4,
            ultraGridColumn5});
            this.fileDataUltraGrid.DisplayLayout.BandsSerializer.Add(ultraGridBand1);
            this.fileDataUltraGrid.DisplayLayout.Override.AllowMultiCellOperations = ((Infragistics.Win.UltraWinGrid.AllowMultiCellOperation)((Infragistics.Win.UltraWinGrid.AllowMultiCellOperation.Copy | Infragistics.Win.UltraWinGrid.AllowMultiCellOperation.CopyWithHeaders)));
            this.fileDataUltraGrid.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.True;
            this.fileDataUltraGrid.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False;
            this.fileDataUltraGrid.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect;
            this.fileDataUltraGrid.DisplayLayout.Override.FilterClearButtonLocation = Infragistics.Win.UltraWinGrid.FilterClearButtonLocation.Row;
            this.fileDataUltraGrid.DisplayLayout.Override.FilterOperandStyle = Infragistics.Win.UltraWinGrid.FilterOperandStyle.Combo;
            this.fileDataUltraGrid.DisplayLayout.Override.FilterOperatorDefaultValue = Infragistics.Win.UltraWinGrid.FilterOperatorDefaultValue.Contains;
            appearance1.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            this.fileDataUltraGrid.DisplayLayout.Override.RowAlternateAppearance = appearance1;
            this.fileDataUltraGrid.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.fileDataUltraGrid.Location = new System.Drawing.Point(27, 0);
            this.fileDataUltraGrid.Name = "fileDataUltraGrid";
            this.fileDataUltraGrid.Size = new System.Drawing.Size(854, 348);
            this.fileDataUltraGrid.TabIndex = 9;
            this.fileDataUltraGrid.Text = "GalraNo Logviewer";
            this.fileDataUltraGrid.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.fileDataUltraGrid_InitializeLayout);
            this.fileDataUltraGrid.DragDrop += new System.Windows.Forms.DragEventHandler(this.fileDataUltraGrid_DragDrop);
            this.fileDataUltraGrid.DragEnter += new System.Windows.Forms.DragEventHandler(this.fileDataUltraGrid_DragEnter);
            this.fileDataUltraGrid.MouseUp += new System.Windows.Forms.MouseEventHandler(this.fileDataUltraGrid_MouseUp);
            // 
            // fileDataBindingSource
            // 
            this.fileDataBindingSource.DataSource = typeof(FileData);
            // 
            // NGLogViewerBase_Fill_Panel
            // 
            // 
            // NGLogViewerBase_Fill_Panel.ClientArea
            // 
            this.NGLogViewerBase_Fill_Panel.ClientArea.Controls.Add(this.toolStrip1);
            this.NGLogViewerBase_Fill_Panel.ClientArea.Controls.Add(this.fileDataUltraGrid);
            this.NGLogViewerBase_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
            this.NGLogViewerBase_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.NGLogViewerBase_Fill_Panel.Location = new System.Drawing.Point(0, 0);
            this.NGLogViewerBase_Fill_Panel.MinimumSize = new System.Drawing.Size(884, 350);
            this.NGLogViewerBase_Fill_Panel.Name = "NGLogViewerBase_Fill_Panel";
            this.NGLogViewerBase_Fill_Panel.Size = new System.Drawing.Size(884, 379);
            this.NGLogViewerBase_Fill_Panel.TabIndex = 0;
            this.toolTip1.SetToolTip(this.NGLogViewerBase_Fill_Panel, "Refresh Current File(s)");
            // 
            // toolStrip1
            // 
            this.toolStrip1.Dock = System.Windows.Forms.DockStyle.Left;
            this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
            this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsBtn_LoadNewLog,
            this.tsBtn_AddLogToGrid,
            this.toolStripSeparator1,
            this.tsBtn_Refresh,
            this.tsBtn_RemoveFiles,
            this.tsBtn_ClearGrid,
            this.toolStripSeparator2,
            this.tsBtn_ExportToExcel,
            this.tsBtn_ExportToText,
            this.tsBtn_ExportToCSV,
            this.toolStripSeparator3,
            this.tsBtn_SaveCustomFilter,
            this.tsBtn_LoadCustomFilter});
            this.toolStrip1.Location = new System.Drawing.Point(0, 0);
            this.toolStrip1.Name = "toolStrip1";
            this.toolStrip1.Size = new System.Drawing.Size(24, 379);
            this.toolStrip1.TabIndex = 24;
            this.toolStrip1.Text = "toolStrip1";
            // 
            // tsBtn_LoadNewLog
            // 
            this.tsBtn_LoadNewLog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_LoadNewLog.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_LoadNewLog.Image")));
            this.tsBtn_LoadNewLog.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_LoadNewLog.Name = "tsBtn_LoadNewLog";
            this.tsBtn_LoadNewLog.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_LoadNewLog.Text = "Load New Log File";
            this.tsBtn_LoadNewLog.ToolTipText = "Open Log File";
            this.tsBtn_LoadNewLog.Click += new System.EventHandler(this.tsBtn_LoadNewLog_Click);
            // 
            // tsBtn_AddLogToGrid
            // 
            this.tsBtn_AddLogToGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_AddLogToGrid.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_AddLogToGrid.Image")));
            this.tsBtn_AddLogToGrid.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_AddLogToGrid.Name = "tsBtn_AddLogToGrid";
            this.tsBtn_AddLogToGrid.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_AddLogToGrid.Text = "toolStripButton1";
            this.tsBtn_AddLogToGrid.ToolTipText = "Add Log File To Grid";
            this.tsBtn_AddLogToGrid.Click += new System.EventHandler(this.tsBtn_AddLogToGrid_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(21, 6);
            // 
            // tsBtn_Refresh
            // 
            this.tsBtn_Refresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_Refresh.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_Refresh.Image")));
            this.tsBtn_Refresh.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_Refresh.Name = "tsBtn_Refresh";
            this.tsBtn_Refresh.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_Refresh.Text = "toolStripButton1";
            this.tsBtn_Refresh.ToolTipText = "Refresh File(s)";
            this.tsBtn_Refresh.Click += new System.EventHandler(this.tsBtn_Refresh_Click);
            // 
            // tsBtn_RemoveFiles
            // 
            this.tsBtn_RemoveFiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_RemoveFiles.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_RemoveFiles.Image")));
            this.tsBtn_RemoveFiles.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_RemoveFiles.Name = "tsBtn_RemoveFiles";
            this.tsBtn_RemoveFiles.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_RemoveFiles.Text = "toolStripButton2";
            this.tsBtn_RemoveFiles.ToolTipText = "Remove file(s) from grid";
            this.tsBtn_RemoveFiles.Click += new System.EventHandler(this.tsBtn_RemoveFiles_Click);
            // 
            // tsBtn_ClearGrid
            // 
            this.tsBtn_ClearGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_ClearGrid.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_ClearGrid.Image")));
            this.tsBtn_ClearGrid.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_ClearGrid.Name = "tsBtn_ClearGrid";
            this.tsBtn_ClearGrid.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_ClearGrid.Text = "toolStripButton1";
            this.tsBtn_ClearGrid.ToolTipText = "Clear Data and Reset Grid";
            this.tsBtn_ClearGrid.Click += new System.EventHandler(this.tsBtn_ClearGrid_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(21, 6);
            // 
            // tsBtn_ExportToExcel
            // 
            this.tsBtn_ExportToExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_ExportToExcel.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_ExportToExcel.Image")));
            this.tsBtn_ExportToExcel.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_ExportToExcel.Name = "tsBtn_ExportToExcel";
            this.tsBtn_ExportToExcel.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_ExportToExcel.Text = "toolStripButton1";
            this.tsBtn_ExportToExcel.ToolTipText = "Export Grid to Excel";
            this.tsBtn_ExportToExcel.Click += new System.EventHandler(this.tsBtn_ExportToExcel_Click);
            // 
            // tsBtn_ExportToText
            // 
            this.tsBtn_ExportToText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_ExportToText.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_ExportToText.Image")));
            this.tsBtn_ExportToText.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_ExportToText.Name = "tsBtn_ExportToText";
            this.tsBtn_ExportToText.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_ExportToText.Text = "toolStripButton1";
            this.tsBtn_ExportToText.ToolTipText = "Export Grid to Text File";
            this.tsBtn_ExportToText.Click += new System.EventHandler(this.tsBtn_ExportToText_Click);
            // 
            // tsBtn_ExportToCSV
            // 
            this.tsBtn_ExportToCSV.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_ExportToCSV.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_ExportToCSV.Image")));
            this.tsBtn_ExportToCSV.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_ExportToCSV.Name = "tsBtn_ExportToCSV";
            this.tsBtn_ExportToCSV.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_ExportToCSV.Text = "toolStripButton1";
            this.tsBtn_ExportToCSV.ToolTipText = "Export Grid to CSV";
            this.tsBtn_ExportToCSV.Click += new System.EventHandler(this.tsBtn_ExportToCSV_Click);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(21, 6);
            // 
            // tsBtn_SaveCustomFilter
            // 
            this.tsBtn_SaveCustomFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_SaveCustomFilter.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_SaveCustomFilter.Image")));
            this.tsBtn_SaveCustomFilter.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_SaveCustomFilter.Name = "tsBtn_SaveCustomFilter";
            this.tsBtn_SaveCustomFilter.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_SaveCustomFilter.Text = "Save Custom Filter";
            this.tsBtn_SaveCustomFilter.Click += new System.EventHandler(this.tsBtn_SaveCustomFilter_Click);
            // 
            // tsBtn_LoadCustomFilter
            // 
            this.tsBtn_LoadCustomFilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsBtn_LoadCustomFilter.Image = ((System.Drawing.Image)(resources.GetObject("tsBtn_LoadCustomFilter.Image")));
            this.tsBtn_LoadCustomFilter.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsBtn_LoadCustomFilter.Name = "tsBtn_LoadCustomFilter";
            this.tsBtn_LoadCustomFilter.Size = new System.Drawing.Size(21, 20);
            this.tsBtn_LoadCustomFilter.Text = "Load Custom Filter";
            this.tsBtn_LoadCustomFilter.Click += new System.EventHandler(this.tsBtn_LoadCustomFilter_Click);
            // 
            // NGLogViewerBase
            // 
            this.AllowDrop = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.SystemColors.Control;
            this.Controls.Add(this.NGLogViewerBase_Fill_Panel);
            this.Name = "NGLogViewerBase";
            this.Size = new System.Drawing.Size(884, 379);
            ((System.ComponentModel.ISupportInitialize)(this.fileDataUltraGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.fileDataBindingSource)).EndInit();
            this.NGLogViewerBase_Fill_Panel.ClientArea.ResumeLayout(false);
            this.NGLogViewerBase_Fill_Panel.ClientArea.PerformLayout();
            this.NGLogViewerBase_Fill_Panel.ResumeLayout(false);
            this.toolStrip1.ResumeLayout(false);
            this.toolStrip1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private Infragistics.Win.UltraWinGrid.UltraGrid fileDataUltraGrid;
        private System.Windows.Forms.BindingSource fileDataBindingSource;
        private Infragistics.Win.UltraWinGrid.ExcelExport.UltraGridExcelExporter ultraGridExcelExporter1;
        private Infragistics.Win.Misc.UltraPanel NGLogViewerBase_Fill_Panel;
        private System.Windows.Forms.ToolTip toolTip1;
        private System.Windows.Forms.ToolStrip toolStrip1;
        private System.Windows.Forms.ToolStripButton tsBtn_Refresh;
        private System.Windows.Forms.ToolStripButton tsBtn_RemoveFiles;
        private System.Windows.Forms.ToolStripButton tsBtn_ExportToExcel;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private System.Windows.Forms.ToolStripButton tsBtn_LoadNewLog;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;
        private System.Windows.Forms.ToolStripButton tsBtn_AddLogToGrid;
        private System.Windows.Forms.ToolStripButton tsBtn_ExportToText;
        private System.Windows.Forms.ToolStripButton tsBtn_ExportToCSV;
        private System.Windows.Forms.ToolStripButton tsBtn_ClearGrid;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator3;
        private System.Windows.Forms.ToolStripButton tsBtn_SaveCustomFilter;
        private System.Windows.Forms.ToolStripButton tsBtn_LoadCustomFilter;
    }
}
