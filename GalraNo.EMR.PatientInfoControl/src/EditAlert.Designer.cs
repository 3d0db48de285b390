namespace GalraNo.EMR.PatientInfoControl
{
    partial class EditAlert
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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.UltraWinToolbars.UltraToolbar ultraToolbar1 = new Infragistics.Win.UltraWinToolbars.UltraToolbar("UltraToolbar1");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool4 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool4");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool1 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Save  Close");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool2 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Cancel");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool3 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Save  Close");
            Infragistics.Win.UltraWinToolbars.ButtonTool buttonTool4 = new Infragistics.Win.UltraWinToolbars.ButtonTool("Cancel");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool1 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool1");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool2 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool2");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool3 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool3");
            Infragistics.Win.UltraWinToolbars.LabelTool labelTool5 = new Infragistics.Win.UltraWinToolbars.LabelTool("LabelTool4");
            this.txtAlertMessage = new System.Windows.Forms.TextBox();
            this.txtComments = new System.Windows.Forms.TextBox();
            this.lblSubject = new System.Windows.Forms.Label();
            this.lblDescription = new System.Windows.Forms.Label();
            this.btnOK = new GalraNo.Controls.MacControls.Button();
            this.btnCancel = new GalraNo.Controls.MacControls.Button();
            this.cboAlertTypes = new System.Windows.Forms.ComboBox();
            this.label1 = new System.Windows.Forms.Label();
            this.EditAlert_Fill_Panel = new Infragistics.Win.Misc.UltraPanel();
            this._EditAlert_Toolbars_Dock_Area_Left = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this.ultraToolbarsManager1 = new Infragistics.Win.UltraWinToolbars.UltraToolbarsManager(this.components);
            this._EditAlert_Toolbars_Dock_Area_Right = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._EditAlert_Toolbars_Dock_Area_Top = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this._EditAlert_Toolbars_Dock_Area_Bottom = new Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea();
            this.EHRAlertModelbindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.EditAlert_Fill_Panel.ClientArea.SuspendLayout();
            this.EditAlert_Fill_Panel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.EHRAlertModelbindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // txtAlertMessage
            // 
            this.txtAlertMessage.BackColor = System.Drawing.Color.White;
            this.txtAlertMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.txtAlertMessage.Location = new System.Drawing.Point(12, 72);
            this.txtAlertMessage.MaxLength = 30;
            this.txtAlertMessage.Name = "txtAlertMessage";
            this.txtAlertMessage.Size = new System.Drawing.Size(189, 20);
            this.txtAlertMessage.TabIndex = 0;
            this.txtAlertMessage.TextChanged += new System.EventHandler(this.txtAlertMessage_TextChanged);
            // 
            // txtComments
            // 
            this.txtComments.Location = new System.Drawing.Point(116, 134);
            this.txtComments.MaxLength = 50;
            this.txtComments.Multiline = true;
            this.txtComments.Name = "txtComments";
            this.txtComments.Size = new System.Drawing.Size(69, 19);
            this.txtComments.TabIndex = 1;
            this.txtComments.Visible = false;
            // 
            // lblSubject
            // 
            this.lblSubject.AutoSize = true;
            this.lblSubject.Location = new System.Drawing.Point(9, 56);
            this.lblSubject.Name = "lblSubject";
            this.lblSubject.Size = new System.Drawing.Size(63, 13);
            this.lblSubject.TabIndex = 4;
            this.lblSubject.Text = "Description:";
            // 
            // lblDescription
            // 
            this.lblDescription.AutoSize = true;
            this.lblDescription.Location = new System.Drawing.Point(122, 117);
            this.lblDescription.Name = "lblDescription";
            this.lblDescription.Size = new System.Drawing.Size(59, 13);
            this.lblDescription.TabIndex = 5;
            this.lblDescription.Text = "Comments:";
            this.lblDescription.Visible = false;
            // 
            // btnOK
            // 
            this.btnOK.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnOK.BackColor = System.Drawing.Color.Transparent;
            this.btnOK.BorderColor = System.Drawing.SystemColors.GrayText;
            this.btnOK.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnOK.BorderWidth = 1;
            this.btnOK.BorderWidthHighlight = 1;
            this.btnOK.CornerRadius = 20;
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.Yes;
            this.btnOK.Enabled = false;
            this.btnOK.HoverInnerStartColor = System.Drawing.Color.FromArgb(214, 235, 255);
            this.btnOK.HoverInnerStopColor = System.Drawing.Color.FromArgb(158, 200, 240);
            this.btnOK.HoverOuterStartColor = System.Drawing.Color.FromArgb(53, 147, 255);
            this.btnOK.HoverOuterStopColor = System.Drawing.Color.FromArgb(224, 255, 255);
            this.btnOK.Location = new System.Drawing.Point(12, 133);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(96, 22);
            this.btnOK.TabIndex = 16;
            this.btnOK.Text = "Save & Close";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnCancel.BackColor = System.Drawing.Color.Transparent;
            this.btnCancel.BorderColor = System.Drawing.SystemColors.GrayText;
            this.btnCancel.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnCancel.BorderWidth = 1;
            this.btnCancel.BorderWidthHighlight = 1;
            this.btnCancel.CornerRadius = 20;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.No;
            this.btnCancel.HoverInnerStartColor = System.Drawing.Color.FromArgb(214, 235, 255);
            this.btnCancel.HoverInnerStopColor = System.Drawing.Color.FromArgb(158, 200, 240);
            this.btnCancel.HoverOuterStartColor = System.Drawing.Color.FromArgb(53, 147, 255);
            this.btnCancel.HoverOuterStopColor = System.Drawing.Color.FromArgb(224, 255, 255);
            this.btnCancel.Location = new System.Drawing.Point(112, 133);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(89, 22);
            this.btnCancel.TabIndex = 17;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // cboAlertTypes
            // 
            this.cboAlertTypes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboAlertTypes.FormattingEnabled = true;
            this.cboAlertTypes.Location = new System.Drawing.Point(12, 26);
            this.cboAlertTypes.Name = "cboAlertTypes";
            this.cboAlertTypes.Size = new System.Drawing.Size(124, 21);
            this.cboAlertTypes.TabIndex = 22;
            this.cboAlertTypes.SelectedIndexChanged += new System.EventHandler(this.cboAlertTypes_SelectedIndexChanged);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(9, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(34, 13);
            this.label1.TabIndex = 23;
            this.label1.Text = "Type:";
            // 
            // EditAlert_Fill_Panel
            // 
            this.EditAlert_Fill_Panel.ClientArea.Controls.Add(this.label1);
            this.EditAlert_Fill_Panel.ClientArea.Controls.Add(this.cboAlertTypes);
            this.EditAlert_Fill_Panel.ClientArea.Controls.Add(this.btnCancel);
            this.EditAlert_Fill_Panel.ClientArea.Controls.Add(this.btnOK);
            this.EditAlert_Fill_Panel.ClientArea.Controls.Add(this.lblDescription);
            this.EditAlert_Fill_Panel.ClientArea.Controls.Add(this.lblSubject);
            this.EditAlert_Fill_Panel.ClientArea.Controls.Add(this.txtComments);
            this.EditAlert_Fill_Panel.ClientArea.Controls.Add(this.txtAlertMessage);
            this.EditAlert_Fill_Panel.Cursor = System.Windows.Forms.Cursors.Default;
            this.EditAlert_Fill_Panel.Dock = System.Windows.Forms.DockStyle.Fill;
            this.EditAlert_Fill_Panel.Location = new System.Drawing.Point(0, 0);
            this.EditAlert_Fill_Panel.Name = "EditAlert_Fill_Panel";
            this.EditAlert_Fill_Panel.Size = new System.Drawing.Size(211, 103);
            this.EditAlert_Fill_Panel.TabIndex = 0;
            // 
            // _EditAlert_Toolbars_Dock_Area_Left
            // 
            this._EditAlert_Toolbars_Dock_Area_Left.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._EditAlert_Toolbars_Dock_Area_Left.BackColor = System.Drawing.SystemColors.Control;
            this._EditAlert_Toolbars_Dock_Area_Left.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Left;
            this._EditAlert_Toolbars_Dock_Area_Left.ForeColor = System.Drawing.SystemColors.ControlText;
            this._EditAlert_Toolbars_Dock_Area_Left.Location = new System.Drawing.Point(0, 0);
            this._EditAlert_Toolbars_Dock_Area_Left.Name = "_EditAlert_Toolbars_Dock_Area_Left";
            this._EditAlert_Toolbars_Dock_Area_Left.Size = new System.Drawing.Size(0, 103);
            this._EditAlert_Toolbars_Dock_Area_Left.ToolbarsManager = this.ultraToolbarsManager1;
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
            ultraToolbar1.FloatingLocation = new System.Drawing.Point(200, 233);
            ultraToolbar1.FloatingSize = new System.Drawing.Size(242, 24);
            ultraToolbar1.NonInheritedTools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            labelTool4,
            buttonTool1,
            buttonTool2});
            ultraToolbar1.Settings.FillEntireRow = Infragistics.Win.DefaultableBoolean.True;
            ultraToolbar1.Text = "UltraToolbar1";
            this.ultraToolbarsManager1.Toolbars.AddRange(new Infragistics.Win.UltraWinToolbars.UltraToolbar[] {
            ultraToolbar1});
            buttonTool3.SharedPropsInternal.Caption = "Save && Close";
            buttonTool3.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways;
            buttonTool4.SharedPropsInternal.Caption = "Cancel";
            buttonTool4.SharedPropsInternal.DisplayStyle = Infragistics.Win.UltraWinToolbars.ToolDisplayStyle.TextOnlyAlways;
            labelTool1.SharedPropsInternal.Spring = true;
            labelTool2.SharedPropsInternal.Spring = true;
            labelTool3.SharedPropsInternal.Spring = true;
            labelTool5.SharedPropsInternal.Spring = true;
            this.ultraToolbarsManager1.Tools.AddRange(new Infragistics.Win.UltraWinToolbars.ToolBase[] {
            buttonTool3,
            buttonTool4,
            labelTool1,
            labelTool2,
            labelTool3,
            labelTool5});
            this.ultraToolbarsManager1.ToolClick += new Infragistics.Win.UltraWinToolbars.ToolClickEventHandler(this.ultraToolbarsManager1_ToolClick);
            // 
            // _EditAlert_Toolbars_Dock_Area_Right
            // 
            this._EditAlert_Toolbars_Dock_Area_Right.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._EditAlert_Toolbars_Dock_Area_Right.BackColor = System.Drawing.SystemColors.Control;
            this._EditAlert_Toolbars_Dock_Area_Right.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Right;
            this._EditAlert_Toolbars_Dock_Area_Right.ForeColor = System.Drawing.SystemColors.ControlText;
            this._EditAlert_Toolbars_Dock_Area_Right.Location = new System.Drawing.Point(211, 0);
            this._EditAlert_Toolbars_Dock_Area_Right.Name = "_EditAlert_Toolbars_Dock_Area_Right";
            this._EditAlert_Toolbars_Dock_Area_Right.Size = new System.Drawing.Size(0, 103);
            this._EditAlert_Toolbars_Dock_Area_Right.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _EditAlert_Toolbars_Dock_Area_Top
            // 
            this._EditAlert_Toolbars_Dock_Area_Top.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._EditAlert_Toolbars_Dock_Area_Top.BackColor = System.Drawing.SystemColors.Control;
            this._EditAlert_Toolbars_Dock_Area_Top.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Top;
            this._EditAlert_Toolbars_Dock_Area_Top.ForeColor = System.Drawing.SystemColors.ControlText;
            this._EditAlert_Toolbars_Dock_Area_Top.Location = new System.Drawing.Point(0, 0);
            this._EditAlert_Toolbars_Dock_Area_Top.Name = "_EditAlert_Toolbars_Dock_Area_Top";
            this._EditAlert_Toolbars_Dock_Area_Top.Size = new System.Drawing.Size(211, 0);
            this._EditAlert_Toolbars_Dock_Area_Top.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // _EditAlert_Toolbars_Dock_Area_Bottom
            // 
            this._EditAlert_Toolbars_Dock_Area_Bottom.AccessibleRole = System.Windows.Forms.AccessibleRole.Grouping;
            this._EditAlert_Toolbars_Dock_Area_Bottom.BackColor = System.Drawing.SystemColors.Control;
            this._EditAlert_Toolbars_Dock_Area_Bottom.DockedPosition = Infragistics.Win.UltraWinToolbars.DockedPosition.Bottom;
            this._EditAlert_Toolbars_Dock_Area_Bottom.ForeColor = System.Drawing.SystemColors.ControlText;
            this._EditAlert_Toolbars_Dock_Area_Bottom.Location = new System.Drawing.Point(0, 103);
            this._EditAlert_Toolbars_Dock_Area_Bottom.Name = "_EditAlert_Toolbars_Dock_Area_Bottom";
            this._EditAlert_Toolbars_Dock_Area_Bottom.Size = new System.Drawing.Size(211, 25);
            this._EditAlert_Toolbars_Dock_Area_Bottom.ToolbarsManager = this.ultraToolbarsManager1;
            // 
            // EHRAlertModelbindingSource
            // 
            this.EHRAlertModelbindingSource.DataSource = typeof(EHRAlertModel);
            // 
            // EditAlert
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(211, 128);
            this.Controls.Add(this.EditAlert_Fill_Panel);
            this.Controls.Add(this._EditAlert_Toolbars_Dock_Area_Left);
            this.Controls.Add(this._EditAlert_Toolbars_Dock_Area_Right);
            this.Controls.Add(this._EditAlert_Toolbars_Dock_Area_Top);
            this.Controls.Add(this._EditAlert_Toolbars_Dock_Area_Bottom);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "EditAlert";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Edit Alert";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnClose);
            this.EditAlert_Fill_Panel.ClientArea.ResumeLayout(false);
            this.EditAlert_Fill_Panel.ClientArea.PerformLayout();
            this.EditAlert_Fill_Panel.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ultraToolbarsManager1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.EHRAlertModelbindingSource)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        private System.Windows.Forms.Label lblSubject;
        private System.Windows.Forms.Label lblDescription;
        private GalraNo.Controls.MacControls.Button btnOK;
        private GalraNo.Controls.MacControls.Button btnCancel;
        private System.Windows.Forms.TextBox txtAlertMessage;
        private System.Windows.Forms.TextBox txtComments;
        private System.Windows.Forms.BindingSource EHRAlertModelbindingSource;
        private System.Windows.Forms.ComboBox cboAlertTypes;
        private System.Windows.Forms.Label label1;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsManager ultraToolbarsManager1;
        private Infragistics.Win.Misc.UltraPanel EditAlert_Fill_Panel;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _EditAlert_Toolbars_Dock_Area_Left;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _EditAlert_Toolbars_Dock_Area_Right;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _EditAlert_Toolbars_Dock_Area_Top;
        private Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea _EditAlert_Toolbars_Dock_Area_Bottom;
    }
}
