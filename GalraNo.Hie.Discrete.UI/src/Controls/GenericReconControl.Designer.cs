namespace GalraNo.Hie.Discrete.UI.Controls
{
	partial class GenericReconControl<T>
	{
		private System.ComponentModel.IContainer components;

		protected override void Dispose(bool disposing)
		{
			if (components != null)
			{
				components.Dispose();
			}
			cmbReviewWith.DataSource = null;
			base.Dispose(true);
		}

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance15 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance20 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance24 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance25 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance26 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance27 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance28 = new Infragistics.Win.Appearance();
			this.splitContainerRecon = new System.Windows.Forms.SplitContainer();
			this.ultraGridEHR = new Infragistics.Win.UltraWinGrid.UltraGrid();
			this.ultraGridImport = new Infragistics.Win.UltraWinGrid.UltraGrid();
			this.ultraGridSummary = new Infragistics.Win.UltraWinGrid.UltraGrid();
			this.tlpMain = new System.Windows.Forms.TableLayoutPanel();
			this.splitContainerDetail = new System.Windows.Forms.SplitContainer();
			this.tableLayoutPanelButtons = new System.Windows.Forms.TableLayoutPanel();
			this.flowLayoutPanel2 = new System.Windows.Forms.FlowLayoutPanel();
			this.btnMatch = new System.Windows.Forms.Button();
			this.btnUnmatch = new System.Windows.Forms.Button();
			this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
			this.btnClose = new System.Windows.Forms.Button();
			this.btnCancel = new System.Windows.Forms.Button();
			this.btnConfirm = new System.Windows.Forms.Button();
			this.tlpInfoAndReviews = new System.Windows.Forms.TableLayoutPanel();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.tlpHeader = new System.Windows.Forms.TableLayoutPanel();
			this.tlpProviderInfo = new System.Windows.Forms.TableLayoutPanel();
			this.lblCaptionProviderName = new System.Windows.Forms.Label();
			this.lblCaptionLocation = new System.Windows.Forms.Label();
			this.lblCaptionUserName = new System.Windows.Forms.Label();
			this.lblProviderName = new System.Windows.Forms.Label();
			this.lblLocation = new System.Windows.Forms.Label();
			this.lblUserName = new System.Windows.Forms.Label();
			this.tlpPatientInfo = new System.Windows.Forms.TableLayoutPanel();
			this.lblCaptionPatientName = new System.Windows.Forms.Label();
			this.lblCaptionDOB = new System.Windows.Forms.Label();
			this.lblCaptionGender = new System.Windows.Forms.Label();
			this.lblPatientName = new System.Windows.Forms.Label();
			this.lblDateOfBirth = new System.Windows.Forms.Label();
			this.lblGender = new System.Windows.Forms.Label();
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this.cmbReviewWith = new System.Windows.Forms.ComboBox();
			this.lblReconWith = new System.Windows.Forms.Label();
			this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
			this.pnlImportSort = new System.Windows.Forms.Panel();
			this.pnlWarnings = new System.Windows.Forms.Panel();
			this.lblWarning = new Infragistics.Win.Misc.UltraLabel();
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			this.cmsPopup = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.tsmiMatch = new System.Windows.Forms.ToolStripMenuItem();
			this.tsmiUnmatch = new System.Windows.Forms.ToolStripMenuItem();
			this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
			this.applyDefaultSortToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
			((System.ComponentModel.ISupportInitialize)(this.splitContainerRecon)).BeginInit();
			this.splitContainerRecon.Panel1.SuspendLayout();
			this.splitContainerRecon.Panel2.SuspendLayout();
			this.splitContainerRecon.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.ultraGridEHR)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraGridImport)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraGridSummary)).BeginInit();
			this.tlpMain.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.splitContainerDetail)).BeginInit();
			this.splitContainerDetail.Panel1.SuspendLayout();
			this.splitContainerDetail.Panel2.SuspendLayout();
			this.splitContainerDetail.SuspendLayout();
			this.tableLayoutPanelButtons.SuspendLayout();
			this.flowLayoutPanel2.SuspendLayout();
			this.flowLayoutPanel1.SuspendLayout();
			this.tlpInfoAndReviews.SuspendLayout();
			this.groupBox1.SuspendLayout();
			this.tlpHeader.SuspendLayout();
			this.tlpProviderInfo.SuspendLayout();
			this.tlpPatientInfo.SuspendLayout();
			this.groupBox2.SuspendLayout();
			this.tableLayoutPanel1.SuspendLayout();
			this.pnlWarnings.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
			this.cmsPopup.SuspendLayout();
			this.SuspendLayout();
			// 
			// splitContainerRecon
			// 
			this.splitContainerRecon.Dock = System.Windows.Forms.DockStyle.Fill;
			this.splitContainerRecon.Location = new System.Drawing.Point(0, 0);
			this.splitContainerRecon.Name = "splitContainerRecon";
			this.splitContainerRecon.Panel1.Controls.Add(this.ultraGridEHR);
			this.splitContainerRecon.Panel2.Controls.Add(this.ultraGridImport);
			this.splitContainerRecon.Size = new System.Drawing.Size(731, 25);
			this.splitContainerRecon.SplitterDistance = 242;
			this.splitContainerRecon.TabIndex = 0;
			// 
			// ultraGridEHR
			// 
			appearance1.BackColor = System.Drawing.SystemColors.Window;
			appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption;
			this.ultraGridEHR.DisplayLayout.Appearance = appearance1;
			this.ultraGridEHR.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			appearance2.FontData.BoldAsString = "True";
			appearance2.FontData.SizeInPoints = 12F;
			this.ultraGridEHR.DisplayLayout.CaptionAppearance = appearance2;
			appearance3.BackColor = System.Drawing.SystemColors.ActiveBorder;
			appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark;
			appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			appearance3.BorderColor = System.Drawing.SystemColors.Window;
			this.ultraGridEHR.DisplayLayout.GroupByBox.Appearance = appearance3;
			appearance4.ForeColor = System.Drawing.SystemColors.GrayText;
			this.ultraGridEHR.DisplayLayout.GroupByBox.BandLabelAppearance = appearance4;
			this.ultraGridEHR.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			this.ultraGridEHR.DisplayLayout.GroupByBox.Hidden = true;
			appearance5.BackColor = System.Drawing.SystemColors.ControlLightLight;
			appearance5.BackColor2 = System.Drawing.SystemColors.Control;
			appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
			appearance5.ForeColor = System.Drawing.SystemColors.GrayText;
			this.ultraGridEHR.DisplayLayout.GroupByBox.PromptAppearance = appearance5;
			this.ultraGridEHR.DisplayLayout.MaxColScrollRegions = 1;
			this.ultraGridEHR.DisplayLayout.MaxRowScrollRegions = 1;
			appearance6.BackColor = System.Drawing.SystemColors.Window;
			appearance6.ForeColor = System.Drawing.SystemColors.ControlText;
			this.ultraGridEHR.DisplayLayout.Override.ActiveCellAppearance = appearance6;
			this.ultraGridEHR.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
			this.ultraGridEHR.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
			this.ultraGridEHR.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed;
			this.ultraGridEHR.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
			this.ultraGridEHR.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False;
			this.ultraGridEHR.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True;
			this.ultraGridEHR.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
			this.ultraGridEHR.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
			appearance7.BackColor = System.Drawing.SystemColors.Window;
			this.ultraGridEHR.DisplayLayout.Override.CardAreaAppearance = appearance7;
			appearance8.BorderColor = System.Drawing.Color.Silver;
			appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
			this.ultraGridEHR.DisplayLayout.Override.CellAppearance = appearance8;
			this.ultraGridEHR.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect;
			this.ultraGridEHR.DisplayLayout.Override.CellPadding = 0;
			appearance9.BackColor = System.Drawing.SystemColors.Control;
			appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark;
			appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
			appearance9.BorderColor = System.Drawing.SystemColors.Window;
			this.ultraGridEHR.DisplayLayout.Override.GroupByRowAppearance = appearance9;
			appearance10.TextHAlignAsString = "Left";
			this.ultraGridEHR.DisplayLayout.Override.HeaderAppearance = appearance10;
			this.ultraGridEHR.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
			this.ultraGridEHR.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
			appearance11.BackColor = System.Drawing.SystemColors.Window;
			appearance11.BorderColor = System.Drawing.Color.Silver;
			this.ultraGridEHR.DisplayLayout.Override.RowAppearance = appearance11;
			this.ultraGridEHR.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
			this.ultraGridEHR.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None;
			this.ultraGridEHR.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None;
			this.ultraGridEHR.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
			appearance12.BackColor = System.Drawing.SystemColors.ControlLight;
			this.ultraGridEHR.DisplayLayout.Override.TemplateAddRowAppearance = appearance12;
			this.ultraGridEHR.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
			this.ultraGridEHR.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand;
			this.ultraGridEHR.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy;
			this.ultraGridEHR.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ultraGridEHR.Location = new System.Drawing.Point(0, 0);
			this.ultraGridEHR.Name = "ultraGridEHR";
			this.ultraGridEHR.Size = new System.Drawing.Size(242, 25);
			this.ultraGridEHR.TabIndex = 19;
			this.ultraGridEHR.Text = "EHR";
			this.ultraGridEHR.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.ultraGridEHR_InitializeLayout);
			this.ultraGridEHR.CellChange += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.ultraGridEHR_CellChange);
			this.ultraGridEHR.AfterSelectChange += new Infragistics.Win.UltraWinGrid.AfterSelectChangeEventHandler(this.ultraGridEHR_AfterSelectChange);
			this.ultraGridEHR.MouseClick += new System.Windows.Forms.MouseEventHandler(this.ultraGridEHR_MouseClick);
			// 
			// ultraGridImport
			// 
			appearance13.BackColor = System.Drawing.SystemColors.Window;
			appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption;
			this.ultraGridImport.DisplayLayout.Appearance = appearance13;
			this.ultraGridImport.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			appearance14.FontData.BoldAsString = "True";
			appearance14.FontData.SizeInPoints = 12F;
			this.ultraGridImport.DisplayLayout.CaptionAppearance = appearance14;
			this.ultraGridImport.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.True;
			appearance15.BackColor = System.Drawing.SystemColors.ActiveBorder;
			appearance15.BackColor2 = System.Drawing.SystemColors.ControlDark;
			appearance15.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			appearance15.BorderColor = System.Drawing.SystemColors.Window;
			this.ultraGridImport.DisplayLayout.GroupByBox.Appearance = appearance15;
			appearance16.ForeColor = System.Drawing.SystemColors.GrayText;
			this.ultraGridImport.DisplayLayout.GroupByBox.BandLabelAppearance = appearance16;
			this.ultraGridImport.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			this.ultraGridImport.DisplayLayout.GroupByBox.Hidden = true;
			appearance17.BackColor = System.Drawing.SystemColors.ControlLightLight;
			appearance17.BackColor2 = System.Drawing.SystemColors.Control;
			appearance17.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
			appearance17.ForeColor = System.Drawing.SystemColors.GrayText;
			this.ultraGridImport.DisplayLayout.GroupByBox.PromptAppearance = appearance17;
			this.ultraGridImport.DisplayLayout.MaxColScrollRegions = 1;
			this.ultraGridImport.DisplayLayout.MaxRowScrollRegions = 1;
			appearance18.BackColor = System.Drawing.SystemColors.Window;
			appearance18.ForeColor = System.Drawing.SystemColors.ControlText;
			this.ultraGridImport.DisplayLayout.Override.ActiveCellAppearance = appearance18;
			this.ultraGridImport.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
			this.ultraGridImport.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
			this.ultraGridImport.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Free;
			this.ultraGridImport.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.NotAllowed;
			this.ultraGridImport.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
			this.ultraGridImport.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False;
			this.ultraGridImport.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True;
			this.ultraGridImport.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
			this.ultraGridImport.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
			appearance19.BackColor = System.Drawing.SystemColors.Window;
			this.ultraGridImport.DisplayLayout.Override.CardAreaAppearance = appearance19;
			appearance20.BorderColor = System.Drawing.Color.Silver;
			appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
			this.ultraGridImport.DisplayLayout.Override.CellAppearance = appearance20;
			this.ultraGridImport.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect;
			this.ultraGridImport.DisplayLayout.Override.CellPadding = 0;
			appearance21.BackColor = System.Drawing.SystemColors.Control;
			appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark;
			appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
			appearance21.BorderColor = System.Drawing.SystemColors.Window;
			this.ultraGridImport.DisplayLayout.Override.GroupByRowAppearance = appearance21;
			appearance22.TextHAlignAsString = "Left";
			this.ultraGridImport.DisplayLayout.Override.HeaderAppearance = appearance22;
			this.ultraGridImport.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
			this.ultraGridImport.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
			appearance23.BackColor = System.Drawing.SystemColors.Window;
			appearance23.BorderColor = System.Drawing.Color.Silver;
			appearance23.FontData.Name = "Microsoft Sans Serif";
			appearance23.FontData.SizeInPoints = 8.25F;
			appearance23.ForeColor = System.Drawing.SystemColors.ControlText;
			this.ultraGridImport.DisplayLayout.Override.RowAppearance = appearance23;
			this.ultraGridImport.DisplayLayout.Override.RowSelectorHeaderStyle = Infragistics.Win.UltraWinGrid.RowSelectorHeaderStyle.None;
			this.ultraGridImport.DisplayLayout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.None;
			this.ultraGridImport.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
			this.ultraGridImport.DisplayLayout.Override.RowSelectorStyle = Infragistics.Win.HeaderStyle.XPThemed;
			this.ultraGridImport.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None;
			this.ultraGridImport.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None;
			this.ultraGridImport.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
			appearance24.BackColor = System.Drawing.SystemColors.ControlLight;
			this.ultraGridImport.DisplayLayout.Override.TemplateAddRowAppearance = appearance24;
			this.ultraGridImport.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
			this.ultraGridImport.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy;
			this.ultraGridImport.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ultraGridImport.Location = new System.Drawing.Point(0, 0);
			this.ultraGridImport.Name = "ultraGridImport";
			this.ultraGridImport.Size = new System.Drawing.Size(485, 25);
			this.ultraGridImport.TabIndex = 19;
			this.ultraGridImport.Text = "Import";
			this.ultraGridImport.UseFlatMode = Infragistics.Win.DefaultableBoolean.True;
			this.ultraGridImport.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.ultraGridImport_InitializeLayout);
			this.ultraGridImport.InitializeRow += new Infragistics.Win.UltraWinGrid.InitializeRowEventHandler(this.ultraGridImport_InitializeRow);
			this.ultraGridImport.CellChange += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.ultraGridImport_CellChange);
			this.ultraGridImport.ClickCellButton += new Infragistics.Win.UltraWinGrid.CellEventHandler(this.ultraGridImport_ClickCellButton);
			this.ultraGridImport.AfterSelectChange += new Infragistics.Win.UltraWinGrid.AfterSelectChangeEventHandler(this.ultraGridImport_AfterSelectChange);
			this.ultraGridImport.MouseClick += new System.Windows.Forms.MouseEventHandler(this.ultraGridImport_MouseClick);
			// 
			// ultraGridSummary
			// 
			appearance25.BackColor = System.Drawing.SystemColors.Window;
			appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption;
			this.ultraGridSummary.DisplayLayout.Appearance = appearance25;
			this.ultraGridSummary.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn;
			this.ultraGridSummary.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			appearance26.FontData.BoldAsString = "True";
			appearance26.FontData.SizeInPoints = 12F;
			this.ultraGridSummary.DisplayLayout.CaptionAppearance = appearance26;
			this.ultraGridSummary.DisplayLayout.GroupByBox.Hidden = true;
			this.ultraGridSummary.DisplayLayout.MaxColScrollRegions = 1;
			this.ultraGridSummary.DisplayLayout.MaxRowScrollRegions = 1;
			this.ultraGridSummary.DisplayLayout.Override.CellAppearance = appearance8;
			this.ultraGridSummary.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect;
			appearance27.FontData.BoldAsString = "True";
			appearance27.FontData.SizeInPoints = 10F;
			this.ultraGridSummary.DisplayLayout.Override.GroupByRowAppearance = appearance27;
			this.ultraGridSummary.DisplayLayout.Override.GroupByRowDescriptionMask = "[value]";
			this.ultraGridSummary.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
			this.ultraGridSummary.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
			this.ultraGridSummary.DisplayLayout.ViewStyle = Infragistics.Win.UltraWinGrid.ViewStyle.SingleBand;
			this.ultraGridSummary.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy;
			this.ultraGridSummary.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ultraGridSummary.Location = new System.Drawing.Point(0, 0);
			this.ultraGridSummary.Name = "ultraGridSummary";
			this.ultraGridSummary.Size = new System.Drawing.Size(731, 185);
			this.ultraGridSummary.TabIndex = 0;
			this.ultraGridSummary.Text = "Reconciliation Summary";
			this.ultraGridSummary.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.ultraGridAdd_InitializeLayout);
			// 
			// tlpMain
			// 
			this.tlpMain.ColumnCount = 1;
			this.tlpMain.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tlpMain.Controls.Add(this.splitContainerDetail, 0, 2);
			this.tlpMain.Controls.Add(this.tableLayoutPanelButtons, 0, 3);
			this.tlpMain.Controls.Add(this.tlpInfoAndReviews, 0, 0);
			this.tlpMain.Controls.Add(this.tableLayoutPanel1, 0, 1);
			this.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tlpMain.Location = new System.Drawing.Point(0, 0);
			this.tlpMain.Name = "tlpMain";
			this.tlpMain.RowCount = 4;
			this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 105F));
			this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34F));
			this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40F));
			this.tlpMain.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.tlpMain.Size = new System.Drawing.Size(737, 399);
			this.tlpMain.TabIndex = 0;
			// 
			// splitContainerDetail
			// 
			this.splitContainerDetail.Dock = System.Windows.Forms.DockStyle.Fill;
			this.splitContainerDetail.Location = new System.Drawing.Point(3, 142);
			this.splitContainerDetail.Name = "splitContainerDetail";
			this.splitContainerDetail.Orientation = System.Windows.Forms.Orientation.Horizontal;
			this.splitContainerDetail.Panel1.Controls.Add(this.splitContainerRecon);
			this.splitContainerDetail.Panel2.Controls.Add(this.ultraGridSummary);
			this.splitContainerDetail.Size = new System.Drawing.Size(731, 214);
			this.splitContainerDetail.SplitterDistance = 25;
			this.splitContainerDetail.TabIndex = 2;
			// 
			// tableLayoutPanelButtons
			// 
			this.tableLayoutPanelButtons.ColumnCount = 2;
			this.tableLayoutPanelButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tableLayoutPanelButtons.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tableLayoutPanelButtons.Controls.Add(this.flowLayoutPanel2, 0, 0);
			this.tableLayoutPanelButtons.Controls.Add(this.flowLayoutPanel1, 1, 0);
			this.tableLayoutPanelButtons.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tableLayoutPanelButtons.Location = new System.Drawing.Point(3, 362);
			this.tableLayoutPanelButtons.Name = "tableLayoutPanelButtons";
			this.tableLayoutPanelButtons.RowCount = 1;
			this.tableLayoutPanelButtons.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tableLayoutPanelButtons.Size = new System.Drawing.Size(731, 34);
			this.tableLayoutPanelButtons.TabIndex = 3;
			// 
			// flowLayoutPanel2
			// 
			this.flowLayoutPanel2.Controls.Add(this.btnMatch);
			this.flowLayoutPanel2.Controls.Add(this.btnUnmatch);
			this.flowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill;
			this.flowLayoutPanel2.Location = new System.Drawing.Point(3, 3);
			this.flowLayoutPanel2.Name = "flowLayoutPanel2";
			this.flowLayoutPanel2.Size = new System.Drawing.Size(359, 28);
			this.flowLayoutPanel2.TabIndex = 2;
			// 
			// btnMatch
			// 
			this.btnMatch.Location = new System.Drawing.Point(3, 3);
			this.btnMatch.Name = "btnMatch";
			this.btnMatch.Size = new System.Drawing.Size(75, 23);
			this.btnMatch.TabIndex = 2;
			this.btnMatch.Text = "Match";
			this.btnMatch.UseVisualStyleBackColor = true;
			this.btnMatch.Click += new System.EventHandler(this.btnMatch_Click);
			// 
			// btnUnmatch
			// 
			this.btnUnmatch.Location = new System.Drawing.Point(84, 3);
			this.btnUnmatch.Name = "btnUnmatch";
			this.btnUnmatch.Size = new System.Drawing.Size(75, 23);
			this.btnUnmatch.TabIndex = 2;
			this.btnUnmatch.Text = "Unmatch";
			this.btnUnmatch.UseVisualStyleBackColor = true;
			this.btnUnmatch.Click += new System.EventHandler(this.btnUnmatch_Click);
			// 
			// flowLayoutPanel1
			// 
			this.flowLayoutPanel1.Controls.Add(this.btnClose);
			this.flowLayoutPanel1.Controls.Add(this.btnCancel);
			this.flowLayoutPanel1.Controls.Add(this.btnConfirm);
			this.flowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.flowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft;
			this.flowLayoutPanel1.Location = new System.Drawing.Point(368, 3);
			this.flowLayoutPanel1.Name = "flowLayoutPanel1";
			this.flowLayoutPanel1.Size = new System.Drawing.Size(360, 28);
			this.flowLayoutPanel1.TabIndex = 1;
			// 
			// btnClose
			// 
			this.btnClose.Location = new System.Drawing.Point(282, 3);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 23);
			this.btnClose.TabIndex = 2;
			this.btnClose.Text = "Close";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.Location = new System.Drawing.Point(201, 3);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(75, 23);
			this.btnCancel.TabIndex = 0;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// btnConfirm
			// 
			this.btnConfirm.Location = new System.Drawing.Point(120, 3);
			this.btnConfirm.Name = "btnConfirm";
			this.btnConfirm.Size = new System.Drawing.Size(75, 23);
			this.btnConfirm.TabIndex = 1;
			this.btnConfirm.Text = "Confirm";
			this.btnConfirm.UseVisualStyleBackColor = true;
			this.btnConfirm.Click += new System.EventHandler(this.btnConfirm_Click);
			// 
			// tlpInfoAndReviews
			// 
			this.tlpInfoAndReviews.ColumnCount = 2;
			this.tlpInfoAndReviews.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tlpInfoAndReviews.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 185F));
			this.tlpInfoAndReviews.Controls.Add(this.groupBox1, 0, 0);
			this.tlpInfoAndReviews.Controls.Add(this.groupBox2, 1, 0);
			this.tlpInfoAndReviews.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tlpInfoAndReviews.Location = new System.Drawing.Point(3, 3);
			this.tlpInfoAndReviews.Name = "tlpInfoAndReviews";
			this.tlpInfoAndReviews.RowCount = 1;
			this.tlpInfoAndReviews.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tlpInfoAndReviews.Size = new System.Drawing.Size(731, 99);
			this.tlpInfoAndReviews.TabIndex = 5;
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.tlpHeader);
			this.groupBox1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.groupBox1.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.groupBox1.Location = new System.Drawing.Point(3, 3);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(540, 93);
			this.groupBox1.TabIndex = 5;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Provider and Patient Information";
			// 
			// tlpHeader
			// 
			this.tlpHeader.ColumnCount = 2;
			this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tlpHeader.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tlpHeader.Controls.Add(this.tlpProviderInfo, 0, 0);
			this.tlpHeader.Controls.Add(this.tlpPatientInfo, 1, 0);
			this.tlpHeader.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tlpHeader.Location = new System.Drawing.Point(3, 19);
			this.tlpHeader.Name = "tlpHeader";
			this.tlpHeader.RowCount = 1;
			this.tlpHeader.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 72F));
			this.tlpHeader.Size = new System.Drawing.Size(534, 71);
			this.tlpHeader.TabIndex = 0;
			// 
			// tlpProviderInfo
			// 
			this.tlpProviderInfo.ColumnCount = 2;
			this.tlpProviderInfo.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
			this.tlpProviderInfo.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tlpProviderInfo.Controls.Add(this.lblCaptionProviderName, 0, 0);
			this.tlpProviderInfo.Controls.Add(this.lblCaptionLocation, 0, 1);
			this.tlpProviderInfo.Controls.Add(this.lblCaptionUserName, 0, 2);
			this.tlpProviderInfo.Controls.Add(this.lblProviderName, 1, 0);
			this.tlpProviderInfo.Controls.Add(this.lblLocation, 1, 1);
			this.tlpProviderInfo.Controls.Add(this.lblUserName, 1, 2);
			this.tlpProviderInfo.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tlpProviderInfo.Location = new System.Drawing.Point(3, 3);
			this.tlpProviderInfo.Name = "tlpProviderInfo";
			this.tlpProviderInfo.RowCount = 3;
			this.tlpProviderInfo.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.tlpProviderInfo.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.tlpProviderInfo.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.tlpProviderInfo.Size = new System.Drawing.Size(261, 66);
			this.tlpProviderInfo.TabIndex = 0;
			// 
			// lblCaptionProviderName
			// 
			this.lblCaptionProviderName.AutoSize = true;
			this.lblCaptionProviderName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblCaptionProviderName.Location = new System.Drawing.Point(3, 0);
			this.lblCaptionProviderName.Name = "lblCaptionProviderName";
			this.lblCaptionProviderName.Size = new System.Drawing.Size(80, 13);
			this.lblCaptionProviderName.TabIndex = 2;
			this.lblCaptionProviderName.Text = "Provider Name:";
			// 
			// lblCaptionLocation
			// 
			this.lblCaptionLocation.AutoSize = true;
			this.lblCaptionLocation.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblCaptionLocation.Location = new System.Drawing.Point(3, 20);
			this.lblCaptionLocation.Name = "lblCaptionLocation";
			this.lblCaptionLocation.Size = new System.Drawing.Size(51, 13);
			this.lblCaptionLocation.TabIndex = 6;
			this.lblCaptionLocation.Text = "Location:";
			// 
			// lblCaptionUserName
			// 
			this.lblCaptionUserName.AutoSize = true;
			this.lblCaptionUserName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblCaptionUserName.Location = new System.Drawing.Point(3, 40);
			this.lblCaptionUserName.Name = "lblCaptionUserName";
			this.lblCaptionUserName.Size = new System.Drawing.Size(63, 13);
			this.lblCaptionUserName.TabIndex = 1;
			this.lblCaptionUserName.Text = "User Name:";
			// 
			// lblProviderName
			// 
			this.lblProviderName.AutoSize = true;
			this.lblProviderName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblProviderName.Location = new System.Drawing.Point(103, 0);
			this.lblProviderName.Name = "lblProviderName";
			this.lblProviderName.Size = new System.Drawing.Size(98, 13);
			this.lblProviderName.TabIndex = 8;
			this.lblProviderName.Text = "[Provider Name]";
			// 
			// lblLocation
			// 
			this.lblLocation.AutoSize = true;
			this.lblLocation.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblLocation.Location = new System.Drawing.Point(103, 20);
			this.lblLocation.Name = "lblLocation";
			this.lblLocation.Size = new System.Drawing.Size(64, 13);
			this.lblLocation.TabIndex = 9;
			this.lblLocation.Text = "[Location]";
			// 
			// lblUserName
			// 
			this.lblUserName.AutoSize = true;
			this.lblUserName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblUserName.Location = new System.Drawing.Point(103, 40);
			this.lblUserName.Name = "lblUserName";
			this.lblUserName.Size = new System.Drawing.Size(77, 13);
			this.lblUserName.TabIndex = 7;
			this.lblUserName.Text = "[User Name]";
			// 
			// tlpPatientInfo
			// 
			this.tlpPatientInfo.ColumnCount = 2;
			this.tlpPatientInfo.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100F));
			this.tlpPatientInfo.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
			this.tlpPatientInfo.Controls.Add(this.lblCaptionPatientName, 0, 0);
			this.tlpPatientInfo.Controls.Add(this.lblCaptionDOB, 0, 1);
			this.tlpPatientInfo.Controls.Add(this.lblCaptionGender, 0, 2);
			this.tlpPatientInfo.Controls.Add(this.lblPatientName, 1, 0);
			this.tlpPatientInfo.Controls.Add(this.lblDateOfBirth, 1, 1);
			this.tlpPatientInfo.Controls.Add(this.lblGender, 1, 2);
			this.tlpPatientInfo.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tlpPatientInfo.Location = new System.Drawing.Point(270, 3);
			this.tlpPatientInfo.Name = "tlpPatientInfo";
			this.tlpPatientInfo.RowCount = 3;
			this.tlpPatientInfo.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.tlpPatientInfo.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.tlpPatientInfo.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20F));
			this.tlpPatientInfo.Size = new System.Drawing.Size(261, 66);
			this.tlpPatientInfo.TabIndex = 0;
			// 
			// lblCaptionPatientName
			// 
			this.lblCaptionPatientName.AutoSize = true;
			this.lblCaptionPatientName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblCaptionPatientName.Location = new System.Drawing.Point(3, 0);
			this.lblCaptionPatientName.Name = "lblCaptionPatientName";
			this.lblCaptionPatientName.Size = new System.Drawing.Size(74, 13);
			this.lblCaptionPatientName.TabIndex = 3;
			this.lblCaptionPatientName.Text = "Patient Name:";
			// 
			// lblCaptionDOB
			// 
			this.lblCaptionDOB.AutoSize = true;
			this.lblCaptionDOB.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblCaptionDOB.Location = new System.Drawing.Point(3, 20);
			this.lblCaptionDOB.Name = "lblCaptionDOB";
			this.lblCaptionDOB.Size = new System.Drawing.Size(69, 13);
			this.lblCaptionDOB.TabIndex = 4;
			this.lblCaptionDOB.Text = "Date of Birth:";
			// 
			// lblCaptionGender
			// 
			this.lblCaptionGender.AutoSize = true;
			this.lblCaptionGender.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblCaptionGender.Location = new System.Drawing.Point(3, 40);
			this.lblCaptionGender.Name = "lblCaptionGender";
			this.lblCaptionGender.Size = new System.Drawing.Size(45, 13);
			this.lblCaptionGender.TabIndex = 5;
			this.lblCaptionGender.Text = "Gender:";
			// 
			// lblPatientName
			// 
			this.lblPatientName.AutoSize = true;
			this.lblPatientName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblPatientName.Location = new System.Drawing.Point(103, 0);
			this.lblPatientName.Name = "lblPatientName";
			this.lblPatientName.Size = new System.Drawing.Size(91, 13);
			this.lblPatientName.TabIndex = 10;
			this.lblPatientName.Text = "[Patient Name]";
			// 
			// lblDateOfBirth
			// 
			this.lblDateOfBirth.AutoSize = true;
			this.lblDateOfBirth.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblDateOfBirth.Location = new System.Drawing.Point(103, 20);
			this.lblDateOfBirth.Name = "lblDateOfBirth";
			this.lblDateOfBirth.Size = new System.Drawing.Size(131, 13);
			this.lblDateOfBirth.TabIndex = 11;
			this.lblDateOfBirth.Text = "[Patient Date of Birth]";
			// 
			// lblGender
			// 
			this.lblGender.AutoSize = true;
			this.lblGender.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblGender.Location = new System.Drawing.Point(103, 40);
			this.lblGender.Name = "lblGender";
			this.lblGender.Size = new System.Drawing.Size(100, 13);
			this.lblGender.TabIndex = 12;
			this.lblGender.Text = "[Patient Gender]";
			// 
			// groupBox2
			// 
			this.groupBox2.Controls.Add(this.cmbReviewWith);
			this.groupBox2.Controls.Add(this.lblReconWith);
			this.groupBox2.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F);
			this.groupBox2.Location = new System.Drawing.Point(549, 3);
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.Size = new System.Drawing.Size(179, 93);
			this.groupBox2.TabIndex = 6;
			this.groupBox2.TabStop = false;
			this.groupBox2.Text = "Reviews";
			// 
			// cmbReviewWith
			// 
			this.cmbReviewWith.FormattingEnabled = true;
			this.cmbReviewWith.Location = new System.Drawing.Point(6, 37);
			this.cmbReviewWith.Name = "cmbReviewWith";
			this.cmbReviewWith.Size = new System.Drawing.Size(163, 24);
			this.cmbReviewWith.TabIndex = 1;
			this.cmbReviewWith.TextChanged += new System.EventHandler(this.cmbReviewWith_TextChanged);
			// 
			// lblReconWith
			// 
			this.lblReconWith.AutoSize = true;
			this.lblReconWith.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblReconWith.Location = new System.Drawing.Point(7, 21);
			this.lblReconWith.Name = "lblReconWith";
			this.lblReconWith.Size = new System.Drawing.Size(155, 13);
			this.lblReconWith.TabIndex = 0;
			this.lblReconWith.Text = "Reconciliation Completed With:";
			// 
			// tableLayoutPanel1
			// 
			this.tableLayoutPanel1.ColumnCount = 2;
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 87.4145F));
			this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5855F));
			this.tableLayoutPanel1.Controls.Add(this.pnlImportSort, 1, 0);
			this.tableLayoutPanel1.Controls.Add(this.pnlWarnings, 0, 0);
			this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tableLayoutPanel1.Location = new System.Drawing.Point(3, 108);
			this.tableLayoutPanel1.Name = "tableLayoutPanel1";
			this.tableLayoutPanel1.RowCount = 1;
			this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50F));
			this.tableLayoutPanel1.Size = new System.Drawing.Size(731, 28);
			this.tableLayoutPanel1.TabIndex = 6;
			// 
			// pnlImportSort
			// 
			this.pnlImportSort.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnlImportSort.Location = new System.Drawing.Point(641, 3);
			this.pnlImportSort.Name = "pnlImportSort";
			this.pnlImportSort.Size = new System.Drawing.Size(87, 22);
			this.pnlImportSort.TabIndex = 8;
			// 
			// pnlWarnings
			// 
			this.pnlWarnings.Controls.Add(this.lblWarning);
			this.pnlWarnings.Controls.Add(this.pictureBox1);
			this.pnlWarnings.Dock = System.Windows.Forms.DockStyle.Fill;
			this.pnlWarnings.Location = new System.Drawing.Point(3, 3);
			this.pnlWarnings.Name = "pnlWarnings";
			this.pnlWarnings.Size = new System.Drawing.Size(632, 22);
			this.pnlWarnings.TabIndex = 7;
			// 
			// lblWarning
			// 
			appearance28.TextHAlignAsString = "Left";
			appearance28.TextVAlignAsString = "Middle";
			this.lblWarning.Appearance = appearance28;
			this.lblWarning.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblWarning.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblWarning.Location = new System.Drawing.Point(24, 0);
			this.lblWarning.Name = "lblWarning";
			this.lblWarning.Size = new System.Drawing.Size(608, 22);
			this.lblWarning.TabIndex = 1;
			this.lblWarning.Text = "Warning text goes here";
			// 
			// pictureBox1
			// 
			this.pictureBox1.Dock = System.Windows.Forms.DockStyle.Left;
			this.pictureBox1.Location = new System.Drawing.Point(0, 0);
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new System.Drawing.Size(24, 22);
			this.pictureBox1.TabIndex = 0;
			this.pictureBox1.TabStop = false;
			// 
			// cmsPopup
			// 
			this.cmsPopup.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.tsmiMatch,
			this.tsmiUnmatch,
			this.toolStripSeparator1,
			this.applyDefaultSortToolStripMenuItem});
			this.cmsPopup.Name = "cmsPopup";
			this.cmsPopup.Size = new System.Drawing.Size(171, 98);
			// 
			// tsmiMatch
			// 
			this.tsmiMatch.Name = "tsmiMatch";
			this.tsmiMatch.Size = new System.Drawing.Size(170, 22);
			this.tsmiMatch.Text = "Match";
			this.tsmiMatch.Click += new System.EventHandler(this.tsmiMatch_Click);
			// 
			// tsmiUnmatch
			// 
			this.tsmiUnmatch.Name = "tsmiUnmatch";
			this.tsmiUnmatch.Size = new System.Drawing.Size(170, 22);
			this.tsmiUnmatch.Text = "Unmatch";
			this.tsmiUnmatch.Click += new System.EventHandler(this.tsmiUnmatch_Click);
			// 
			// toolStripSeparator1
			// 
			this.toolStripSeparator1.Name = "toolStripSeparator1";
			this.toolStripSeparator1.Size = new System.Drawing.Size(167, 6);
			// 
			// applyDefaultSortToolStripMenuItem
			// 
			this.applyDefaultSortToolStripMenuItem.Name = "applyDefaultSortToolStripMenuItem";
			this.applyDefaultSortToolStripMenuItem.Size = new System.Drawing.Size(170, 22);
			this.applyDefaultSortToolStripMenuItem.Text = "Apply Default Sort";
			this.applyDefaultSortToolStripMenuItem.Click += new System.EventHandler(this.applyDefaultSortToolStripMenuItem_Click);
			// 
			// GenericReconControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.Transparent;
			this.Controls.Add(this.tlpMain);
			this.Name = "GenericReconControl";
			this.Size = new System.Drawing.Size(737, 399);
			this.Load += new System.EventHandler(this.GeneralReconControl_Load);
			this.splitContainerRecon.Panel1.ResumeLayout(false);
			this.splitContainerRecon.Panel2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.splitContainerRecon)).EndInit();
			this.splitContainerRecon.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.ultraGridEHR)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraGridImport)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ultraGridSummary)).EndInit();
			this.tlpMain.ResumeLayout(false);
			this.splitContainerDetail.Panel1.ResumeLayout(false);
			this.splitContainerDetail.Panel2.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.splitContainerDetail)).EndInit();
			this.splitContainerDetail.ResumeLayout(false);
			this.tableLayoutPanelButtons.ResumeLayout(false);
			this.flowLayoutPanel2.ResumeLayout(false);
			this.flowLayoutPanel1.ResumeLayout(false);
			this.tlpInfoAndReviews.ResumeLayout(false);
			this.groupBox1.ResumeLayout(false);
			this.tlpHeader.ResumeLayout(false);
			this.tlpProviderInfo.ResumeLayout(false);
			this.tlpProviderInfo.PerformLayout();
			this.tlpPatientInfo.ResumeLayout(false);
			this.tlpPatientInfo.PerformLayout();
			this.groupBox2.ResumeLayout(false);
			this.groupBox2.PerformLayout();
			this.tableLayoutPanel1.ResumeLayout(false);
			this.pnlWarnings.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
			this.cmsPopup.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		private System.Windows.Forms.SplitContainer splitContainerRecon;
		private System.Windows.Forms.TableLayoutPanel tlpMain;
		private Infragistics.Win.UltraWinGrid.UltraGrid ultraGridImport;
		private Infragistics.Win.UltraWinGrid.UltraGrid ultraGridEHR;
		private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel1;
		private System.Windows.Forms.Button btnCancel;
		private System.Windows.Forms.Button btnConfirm;
		private Infragistics.Win.UltraWinGrid.UltraGrid ultraGridSummary;
		private System.Windows.Forms.SplitContainer splitContainerDetail;
		private System.Windows.Forms.Button btnMatch;
		private System.Windows.Forms.TableLayoutPanel tableLayoutPanelButtons;
		private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel2;
		private System.Windows.Forms.Button btnUnmatch;
		private System.Windows.Forms.Button btnClose;
		private System.Windows.Forms.ContextMenuStrip cmsPopup;
		private System.Windows.Forms.ToolStripMenuItem tsmiMatch;
		private System.Windows.Forms.ToolStripMenuItem tsmiUnmatch;
		private System.Windows.Forms.TableLayoutPanel tlpInfoAndReviews;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.TableLayoutPanel tlpHeader;
		private System.Windows.Forms.TableLayoutPanel tlpProviderInfo;
		private System.Windows.Forms.Label lblCaptionProviderName;
		private System.Windows.Forms.Label lblCaptionLocation;
		private System.Windows.Forms.Label lblCaptionUserName;
		private System.Windows.Forms.Label lblProviderName;
		private System.Windows.Forms.Label lblLocation;
		private System.Windows.Forms.Label lblUserName;
		private System.Windows.Forms.TableLayoutPanel tlpPatientInfo;
		private System.Windows.Forms.Label lblCaptionPatientName;
		private System.Windows.Forms.Label lblCaptionDOB;
		private System.Windows.Forms.Label lblCaptionGender;
		private System.Windows.Forms.Label lblPatientName;
		private System.Windows.Forms.Label lblDateOfBirth;
		private System.Windows.Forms.Label lblGender;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.ComboBox cmbReviewWith;
		private System.Windows.Forms.Label lblReconWith;
		private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
		private System.Windows.Forms.Panel pnlWarnings;
		private Infragistics.Win.Misc.UltraLabel lblWarning;
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.Panel pnlImportSort;
		private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
		private System.Windows.Forms.ToolStripMenuItem applyDefaultSortToolStripMenuItem;
	}
}
