using GalraNo.Controls.MacControls;

namespace GalraNo.EMR.PatientInfoControl {
    
    
    public partial class frmPracticeAlerts {
        
        private System.Windows.Forms.DataGridView dataGridView1;
        
        private Button btnRemove;
        
        private Button btnAdd;
        
        private Button btnEdit;
        
        private Infragistics.Win.UltraWinGrid.UltraGrid grdPracticeAlerts;
        
        private System.Windows.Forms.ComboBox cboFilter;
        
        private System.Windows.Forms.Label lblFilter;
        
        private Button btnClose;
        
        private System.Windows.Forms.CheckBox chkShowDeleted;
        
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
        
        private Infragistics.Win.Misc.UltraPanel frmPracticeAlerts_Fill_Panel;
        
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmPracticeAlerts_Toolbars_Dock_Area_Left;
        
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmPracticeAlerts_Toolbars_Dock_Area_Right;
        
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmPracticeAlerts_Toolbars_Dock_Area_Top;
        
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _frmPracticeAlerts_Toolbars_Dock_Area_Bottom;
        
        private System.ComponentModel.IContainer components;

        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar1 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool1 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool1");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool2 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool2");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool3 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool3");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool4 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool4");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Add");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Edit");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool3 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool4 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Close");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool5 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Add");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool6 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Edit");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool7 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Remove");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool8 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Close");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool5 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool1");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool6 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool2");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool7 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool3");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool8 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool4");
            this.btnRemove = new Button();
            this.btnAdd = new Button();
            this.btnEdit = new Button();
            this.grdPracticeAlerts = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.cboFilter = new System.Windows.Forms.ComboBox();
            this.lblFilter = new System.Windows.Forms.Label();
            this.btnClose = new Button();
            this.chkShowDeleted = new System.Windows.Forms.CheckBox();
            this.frmPracticeAlerts_Fill_Panel = new Infragistics.Win.Misc.UltraPanel();
            this._frmPracticeAlerts_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._frmPracticeAlerts_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._frmPracticeAlerts_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._frmPracticeAlerts_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.grdPracticeAlerts)).BeginInit();
            this.frmPracticeAlerts_Fill_Panel.ClientArea.SuspendLayout();
            this.frmPracticeAlerts_Fill_Panel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
            this.SuspendLayout();
            // 
            // btnRemove
            // 
            this.btnRemove.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnRemove.BackColor = System.Drawing.Color.Transparent;
            this.btnRemove.BorderColor = System.Drawing.SystemColors.GrayText;
            this.btnRemove.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnRemove.BorderWidth = 1;
            this.btnRemove.BorderWidthHighlight = 1;
            this.btnRemove.CornerRadius = 20;
            this.btnRemove.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnRemove.Enabled = false;
            this.btnRemove.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnRemove.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnRemove.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnRemove.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnRemove.Location = new System.Drawing.Point(540, 260);
            this.btnRemove.Name = "btnRemove";
            this.btnRemove.Size = new System.Drawing.Size(67, 22);
            this.btnRemove.TabIndex = 0;
            this.btnRemove.Text = "Remove";
            this.btnRemove.Click += new System.EventHandler(this.btnRemove_Click);
            // 
            // btnAdd
            // 
            this.btnAdd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnAdd.BackColor = System.Drawing.Color.Transparent;
            this.btnAdd.BorderColor = System.Drawing.SystemColors.GrayText;
            this.btnAdd.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnAdd.BorderWidth = 1;
            this.btnAdd.BorderWidthHighlight = 1;
            this.btnAdd.CornerRadius = 20;
            this.btnAdd.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnAdd.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnAdd.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnAdd.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnAdd.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnAdd.Location = new System.Drawing.Point(395, 260);
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.Size = new System.Drawing.Size(67, 22);
            this.btnAdd.TabIndex = 1;
            this.btnAdd.Text = "Add";
            this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
            // 
            // btnEdit
            // 
            this.btnEdit.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnEdit.BackColor = System.Drawing.Color.Transparent;
            this.btnEdit.BorderColor = System.Drawing.SystemColors.GrayText;
            this.btnEdit.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnEdit.BorderWidth = 1;
            this.btnEdit.BorderWidthHighlight = 1;
            this.btnEdit.CornerRadius = 20;
            this.btnEdit.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnEdit.Enabled = false;
            this.btnEdit.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnEdit.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnEdit.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnEdit.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnEdit.Location = new System.Drawing.Point(468, 260);
            this.btnEdit.Name = "btnEdit";
            this.btnEdit.Size = new System.Drawing.Size(67, 22);
            this.btnEdit.TabIndex = 2;
            this.btnEdit.Text = "Edit";
            this.btnEdit.Click += new System.EventHandler(this.btnEdit_Click);
            // 
            // grdPracticeAlerts
            // 
            this.grdPracticeAlerts.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            this.grdPracticeAlerts.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
            this.grdPracticeAlerts.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
            this.grdPracticeAlerts.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.False;
            this.grdPracticeAlerts.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False;
            this.grdPracticeAlerts.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Solid;
            this.grdPracticeAlerts.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Solid;
            appearance2.BorderColor = System.Drawing.Color.Silver;
            appearance2.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.grdPracticeAlerts.DisplayLayout.Override.CellAppearance = appearance2;
            this.grdPracticeAlerts.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect;
            this.grdPracticeAlerts.DisplayLayout.Override.CellPadding = 0;
            appearance3.BackColor = System.Drawing.SystemColors.Control;
            appearance3.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance3.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.VerticalBump;
            appearance3.BorderColor = System.Drawing.SystemColors.Window;
            this.grdPracticeAlerts.DisplayLayout.Override.GroupByRowAppearance = appearance3;
            this.grdPracticeAlerts.DisplayLayout.Override.GroupByRowDescriptionMask = "[value]: [count]";
            appearance4.TextHAlignAsString = "Left";
            this.grdPracticeAlerts.DisplayLayout.Override.HeaderAppearance = appearance4;
            this.grdPracticeAlerts.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle;
            this.grdPracticeAlerts.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.XPThemed;
            appearance5.BackColor = System.Drawing.SystemColors.Window;
            appearance5.BorderColor = System.Drawing.Color.Silver;
            this.grdPracticeAlerts.DisplayLayout.Override.RowAppearance = appearance5;
            this.grdPracticeAlerts.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.grdPracticeAlerts.Location = new System.Drawing.Point(15, 48);
            this.grdPracticeAlerts.Name = "grdPracticeAlerts";
            this.grdPracticeAlerts.Size = new System.Drawing.Size(678, 306);
            this.grdPracticeAlerts.TabIndex = 3;
            this.grdPracticeAlerts.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.grdPracticeAlerts_InitializeLayout);
            this.grdPracticeAlerts.AfterSelectChange += new Infragistics.Win.UltraWinGrid.AfterSelectChangeEventHandler(this.grdPracticeAlerts_AfterSelectChange);
            this.grdPracticeAlerts.DoubleClickRow += new Infragistics.Win.UltraWinGrid.DoubleClickRowEventHandler(this.grdPracticeAlerts_DoubleClickRow);
            // 
            // cboFilter
            // 
            this.cboFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboFilter.FormattingEnabled = true;
            this.cboFilter.Location = new System.Drawing.Point(48, 21);
            this.cboFilter.Name = "cboFilter";
            this.cboFilter.Size = new System.Drawing.Size(164, 21);
            this.cboFilter.TabIndex = 4;
            this.cboFilter.SelectedIndexChanged += new System.EventHandler(this.cboFilter_SelectedIndexChanged);
            // 
            // lblFilter
            // 
            this.lblFilter.AutoSize = true;
            this.lblFilter.Location = new System.Drawing.Point(12, 21);
            this.lblFilter.Name = "lblFilter";
            this.lblFilter.Size = new System.Drawing.Size(32, 13);
            this.lblFilter.TabIndex = 5;
            this.lblFilter.Text = "Filter:";
            // 
            // btnClose
            // 
            this.btnClose.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnClose.BackColor = System.Drawing.Color.Transparent;
            this.btnClose.BorderColor = System.Drawing.SystemColors.GrayText;
            this.btnClose.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnClose.BorderWidth = 1;
            this.btnClose.BorderWidthHighlight = 1;
            this.btnClose.CornerRadius = 20;
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnClose.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnClose.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnClose.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnClose.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnClose.Location = new System.Drawing.Point(613, 260);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(67, 22);
            this.btnClose.TabIndex = 6;
            this.btnClose.Text = "Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // chkShowDeleted
            // 
            this.chkShowDeleted.AutoSize = true;
            this.chkShowDeleted.Location = new System.Drawing.Point(15, 283);
            this.chkShowDeleted.Name = "chkShowDeleted";
            this.chkShowDeleted.Size = new System.Drawing.Size(102, 17);
            this.chkShowDeleted.TabIndex = 7;
            this.chkShowDeleted.Text = "Show Removed";
            this.chkShowDeleted.UseVisualStyleBackColor = true;
            this.chkShowDeleted.Visible = false;
            this.chkShowDeleted.CheckedChanged += new System.EventHandler(this.chkShowDeleted_CheckedChanged);
            // 
            // frmPracticeAlerts_Fill_Panel
            // 
            // 
            // frmPracticeAlerts_Fill_Panel.ClientArea
            // 
            this.frmPracticeAlerts_Fill_Panel.ClientArea.Controls.Add(this.lblFilter);
            this.frmPracticeAlerts_Fill_Panel.ClientArea.Controls.Add(this.cboFilter);
            this.frmPracticeAlerts_Fill_Panel.ClientArea.Controls.Add(this.grdPracticeAlerts);
            this.frmPracticeAlerts_Fill_Panel.ClientArea.Controls.Add(this.btnClose);
            this.frmPracticeAlerts_Fill_Panel.ClientArea.Controls.Add(this.btnEdit);
            this.frmPracticeAlerts_Fill_Panel.ClientArea.Controls.Add(this.btnAdd);
            this.frmPracticeAlerts_Fill_Panel.ClientArea.Controls.Add(this.btnRemove);
            this.frmPracticeAlerts_Fill_Panel.ClientArea.Controls.Add(this.chkShowDeleted);
            this.frmPracticeAlerts_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
            this.frmPracticeAlerts_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.frmPracticeAlerts_Fill_Panel.Location = new System.Drawing.Point(0, 0);
            this.frmPracticeAlerts_Fill_Panel.Name = "frmPracticeAlerts_Fill_Panel";
            this.frmPracticeAlerts_Fill_Panel.Size = new System.Drawing.Size(707, 360);
            this.frmPracticeAlerts_Fill_Panel.TabIndex = 0;
            // 
            // _frmPracticeAlerts_Toolbars_Dock_Area_Left
            // 
            this._frmPracticeAlerts_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 0);
            this._frmPracticeAlerts_Toolbars_Dock_Area_Left.Name = "_frmPracticeAlerts_Toolbars_Dock_Area_Left";
            this._frmPracticeAlerts_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 360);
            this._frmPracticeAlerts_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _frmPracticeAlerts_Toolbars_Dock_Area_Right
            // 
            this._frmPracticeAlerts_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(707, 0);
            this._frmPracticeAlerts_Toolbars_Dock_Area_Right.Name = "_frmPracticeAlerts_Toolbars_Dock_Area_Right";
            this._frmPracticeAlerts_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 360);
            this._frmPracticeAlerts_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _frmPracticeAlerts_Toolbars_Dock_Area_Top
            // 
            this._frmPracticeAlerts_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Top.Location = new System.Drawing.Point(0, 0);
            this._frmPracticeAlerts_Toolbars_Dock_Area_Top.Name = "_frmPracticeAlerts_Toolbars_Dock_Area_Top";
            this._frmPracticeAlerts_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(707, 0);
            this._frmPracticeAlerts_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _frmPracticeAlerts_Toolbars_Dock_Area_Bottom
            // 
            this._frmPracticeAlerts_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText;
            this._frmPracticeAlerts_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 360);
            this._frmPracticeAlerts_Toolbars_Dock_Area_Bottom.Name = "_frmPracticeAlerts_Toolbars_Dock_Area_Bottom";
            this._frmPracticeAlerts_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(707, 25);
            this._frmPracticeAlerts_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // ultraToolbarsManager1
            // 
            this.ultraToolbarsManager1.DesignerFlags = 1;
            this.ultraToolbarsManager1.DockWithinContainer = this;
            this.ultraToolbarsManager1.DockWithinContainerBaseType = typeof(System.Windows.Forms.Form);
            this.ultraToolbarsManager1.LockToolbars = true;
            ultraToolbar1.DockedColumn = 0;
            ultraToolbar1.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
            ultraToolbar1.DockedRow = 0;
            labelTool1.InstanceProps.Width = 25;
            ultraToolbar1.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            labelTool1,
            labelTool2,
            labelTool3,
            labelTool4,
            buttonTool1,
            buttonTool2,
            buttonTool3,
            buttonTool4});
            ultraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.True;
            ultraToolbar1.Text = "UltraToolbar1";
            this.ultraToolbarsManager1.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] {
            ultraToolbar1});
            buttonTool5.SharedPropsInternal.Caption = "Add";
            buttonTool5.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways;
            buttonTool6.SharedPropsInternal.Caption = "Edit";
            buttonTool6.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways;
            buttonTool7.SharedPropsInternal.Caption = "Remove";
            buttonTool7.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways;
            buttonTool8.SharedPropsInternal.Caption = "Close";
            buttonTool8.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways;
            labelTool5.SharedPropsInternal.Spring = true;
            labelTool6.SharedPropsInternal.Spring = true;
            labelTool7.SharedPropsInternal.Spring = true;
            labelTool8.SharedPropsInternal.Spring = true;
            this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool5,
            buttonTool6,
            buttonTool7,
            buttonTool8,
            labelTool5,
            labelTool6,
            labelTool7,
            labelTool8});
            this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
            // 
            // frmPracticeAlerts
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(707, 385);
            this.Controls.Add(this.frmPracticeAlerts_Fill_Panel);
            this.Controls.Add(this._frmPracticeAlerts_Toolbars_Dock_Area_Left);
            this.Controls.Add(this._frmPracticeAlerts_Toolbars_Dock_Area_Right);
            this.Controls.Add(this._frmPracticeAlerts_Toolbars_Dock_Area_Top);
            this.Controls.Add(this._frmPracticeAlerts_Toolbars_Dock_Area_Bottom);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmPracticeAlerts";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Practice Alerts";
            this.Load += new System.EventHandler(this.frmPracticeAlerts_Load);
            ((System.ComponentModel.ISupportInitialize)(this.grdPracticeAlerts)).EndInit();
            this.frmPracticeAlerts_Fill_Panel.ClientArea.ResumeLayout(false);
            this.frmPracticeAlerts_Fill_Panel.ClientArea.PerformLayout();
            this.frmPracticeAlerts_Fill_Panel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
