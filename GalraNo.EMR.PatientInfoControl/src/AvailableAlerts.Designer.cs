using GalraNo.Controls.MacControls;
namespace GalraNo.EMR.PatientInfoControl {
    partial class AvailableAlerts {
        private Button btnRefresh;

    private Button btnPracticeAlerts;

    private Button btnClose;

    private Button btnAdd;
    /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;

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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar1 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool1 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool1");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool2 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool2");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool3 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool3");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool1 = new Infragistics.Win.UltraWinToolbars.ButtonTool(toolbarManagePractice);
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool5 = new Infragistics.Win.UltraWinToolbars.ButtonTool(toolbarSave);
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool6 = new Infragistics.Win.UltraWinToolbars.ButtonTool(toolbarCancel);
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool4 = new Infragistics.Win.UltraWinToolbars.ButtonTool(toolbarCancel);
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool3 = new Infragistics.Win.UltraWinToolbars.ButtonTool(toolbarSave);
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool(toolbarManagePractice);
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool4 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool1");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool5 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool2");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool6 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool3");
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AvailableAlerts));
            this.btnRefresh = new GalraNo.Controls.MacControls.Button();
            this.btnPracticeAlerts = new GalraNo.Controls.MacControls.Button();
            this.btnClose = new GalraNo.Controls.MacControls.Button();
            this.btnAdd = new GalraNo.Controls.MacControls.Button();
            this.AvailableAlerts_Fill_Panel = new Infragistics.Win.Misc.UltraPanel();
            this._AvailableAlerts_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._AvailableAlerts_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._AvailableAlerts_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._AvailableAlerts_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this.multiColumnCheckListGrid1 = new MultiColumnCheckListGrid();
            this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
            this.AvailableAlerts_Fill_Panel.ClientArea.SuspendLayout();
            this.AvailableAlerts_Fill_Panel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
            this.btnRefresh = new GalraNo.Controls.MacControls.Button();
            this.SuspendLayout();
            this.btnRefresh.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnRefresh.BackColor = System.Drawing.Color.Transparent;
            this.btnRefresh.BorderColor = System.Drawing.SystemColors.GrayText;
            this.btnRefresh.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnRefresh.BorderWidth = 1;
            this.btnRefresh.BorderWidthHighlight = 1;
            this.btnRefresh.CornerRadius = 20;
            this.btnRefresh.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnRefresh.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnRefresh.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnRefresh.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnRefresh.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnRefresh.Location = new System.Drawing.Point(31, 35);
            this.btnRefresh.Name = "btnRefresh";
            this.btnRefresh.Size = new System.Drawing.Size(112, 22);
            this.btnRefresh.TabIndex = 4;
            this.btnRefresh.Text = "Refresh Test";
            this.btnRefresh.Visible = false;
            this.btnRefresh.Click += new System.EventHandler(this.btnRefresh_Click);
            this.btnPracticeAlerts.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnPracticeAlerts.BackColor = System.Drawing.Color.Transparent;
            this.btnPracticeAlerts.BorderColor = System.Drawing.SystemColors.GrayText;
            this.btnPracticeAlerts.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnPracticeAlerts.BorderWidth = 1;
            this.btnPracticeAlerts.BorderWidthHighlight = 1;
            this.btnPracticeAlerts.CornerRadius = 20;
            this.btnPracticeAlerts.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnPracticeAlerts.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnPracticeAlerts.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnPracticeAlerts.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnPracticeAlerts.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnPracticeAlerts.Location = new System.Drawing.Point(149, 35);
            this.btnPracticeAlerts.Name = "btnPracticeAlerts";
            this.btnPracticeAlerts.Size = new System.Drawing.Size(133, 22);
            this.btnPracticeAlerts.TabIndex = 3;
            this.btnPracticeAlerts.Text = toolbarManagePractice;
            this.btnPracticeAlerts.Click += new System.EventHandler(this.btnCustom_Click);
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
            this.btnClose.Location = new System.Drawing.Point(394, 35);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(67, 22);
            this.btnClose.TabIndex = 2;
            this.btnClose.Text = toolbarCancel;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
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
            this.btnAdd.Location = new System.Drawing.Point(288, 35);
            this.btnAdd.Name = "btnAdd";
            this.btnAdd.Size = new System.Drawing.Size(100, 22);
            this.btnAdd.TabIndex = 1;
            this.btnAdd.Text = "Save & Close";
            this.btnAdd.Click += new System.EventHandler(this.btnAdd_Click);
            this.AvailableAlerts_Fill_Panel.ClientArea.Controls.Add(this.multiColumnCheckListGrid1);
            this.AvailableAlerts_Fill_Panel.ClientArea.Controls.Add(this.btnRefresh);
            this.AvailableAlerts_Fill_Panel.ClientArea.Controls.Add(this.btnPracticeAlerts);
            this.AvailableAlerts_Fill_Panel.ClientArea.Controls.Add(this.btnClose);
            this.AvailableAlerts_Fill_Panel.ClientArea.Controls.Add(this.btnAdd);
            this.AvailableAlerts_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
            this.AvailableAlerts_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.AvailableAlerts_Fill_Panel.Location = new System.Drawing.Point(0, 0);
            this.AvailableAlerts_Fill_Panel.Name = "AvailableAlerts_Fill_Panel";
            this.AvailableAlerts_Fill_Panel.Size = new System.Drawing.Size(1016, 620);
            this.AvailableAlerts_Fill_Panel.TabIndex = 0;
            this._AvailableAlerts_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._AvailableAlerts_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control;
            this._AvailableAlerts_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
            this._AvailableAlerts_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText;
            this._AvailableAlerts_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 0);
            this._AvailableAlerts_Toolbars_Dock_Area_Left.Name = "_AvailableAlerts_Toolbars_Dock_Area_Left";
            this._AvailableAlerts_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 620);
            this._AvailableAlerts_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
            this._AvailableAlerts_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._AvailableAlerts_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control;
            this._AvailableAlerts_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
            this._AvailableAlerts_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText;
            this._AvailableAlerts_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(1016, 0);
            this._AvailableAlerts_Toolbars_Dock_Area_Right.Name = "_AvailableAlerts_Toolbars_Dock_Area_Right";
            this._AvailableAlerts_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 620);
            this._AvailableAlerts_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
            this._AvailableAlerts_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._AvailableAlerts_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control;
            this._AvailableAlerts_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
            this._AvailableAlerts_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText;
            this._AvailableAlerts_Toolbars_Dock_Area_Top.Location = new System.Drawing.Point(0, 0);
            this._AvailableAlerts_Toolbars_Dock_Area_Top.Name = "_AvailableAlerts_Toolbars_Dock_Area_Top";
            this._AvailableAlerts_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(1016, 0);
            this._AvailableAlerts_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
            this._AvailableAlerts_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._AvailableAlerts_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control;
            this._AvailableAlerts_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
            this._AvailableAlerts_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText;
            this._AvailableAlerts_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 620);
            this._AvailableAlerts_Toolbars_Dock_Area_Bottom.Name = "_AvailableAlerts_Toolbars_Dock_Area_Bottom";
            this._AvailableAlerts_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(1016, 25);
            this._AvailableAlerts_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
            this.multiColumnCheckListGrid1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right));
            this.multiColumnCheckListGrid1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.multiColumnCheckListGrid1.Location = new System.Drawing.Point(12, 12);
            this.multiColumnCheckListGrid1.Name = "multiColumnCheckListGrid1";
            this.multiColumnCheckListGrid1.Size = new System.Drawing.Size(992, 602);
            this.multiColumnCheckListGrid1.TabIndex = 0;
            this.ultraToolbarsManager1.DesignerFlags = 1;
            this.ultraToolbarsManager1.DockWithinContainer = this;
            this.ultraToolbarsManager1.DockWithinContainerBaseType = typeof(System.Windows.Forms.Form);
            this.ultraToolbarsManager1.LockToolbars = true;
            ultraToolbar1.DockedColumn = 0;
            ultraToolbar1.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
            ultraToolbar1.DockedRow = 0;
            ultraToolbar1.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            labelTool1,
            labelTool2,
            labelTool3,
            buttonTool1,
            buttonTool5,
            buttonTool6});
            ultraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.True;
            ultraToolbar1.Text = "UltraToolbar1";
            this.ultraToolbarsManager1.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] {
            ultraToolbar1});
            buttonTool4.SharedProps.Caption = toolbarCancel;
            buttonTool4.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways;
            buttonTool3.SharedProps.Caption = "Save && Close";
            buttonTool3.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways;
            buttonTool2.SharedProps.Caption = toolbarManagePractice;
            buttonTool2.SharedProps.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways;
            labelTool4.SharedProps.Spring = true;
            labelTool5.SharedProps.Spring = true;
            labelTool6.SharedProps.Spring = true;
            this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool4,
            buttonTool3,
            buttonTool2,
            labelTool4,
            labelTool5,
            labelTool6});
            this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.ClientSize = new System.Drawing.Size(1016, 645);
            this.Controls.Add(this.AvailableAlerts_Fill_Panel);
            this.Controls.Add(this._AvailableAlerts_Toolbars_Dock_Area_Left);
            this.Controls.Add(this._AvailableAlerts_Toolbars_Dock_Area_Right);
            this.Controls.Add(this._AvailableAlerts_Toolbars_Dock_Area_Top);
            this.Controls.Add(this._AvailableAlerts_Toolbars_Dock_Area_Bottom);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(750, 500);
            this.Name = "AvailableAlerts";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Add/Edit Alerts";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnClose);
            this.AvailableAlerts_Fill_Panel.ClientArea.ResumeLayout(false);
            this.AvailableAlerts_Fill_Panel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private MultiColumnCheckListGrid multiColumnCheckListGrid1;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
        private Infragistics.Win.Misc.UltraPanel AvailableAlerts_Fill_Panel;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _AvailableAlerts_Toolbars_Dock_Area_Left;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _AvailableAlerts_Toolbars_Dock_Area_Right;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _AvailableAlerts_Toolbars_Dock_Area_Top;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _AvailableAlerts_Toolbars_Dock_Area_Bottom;
    }
}
