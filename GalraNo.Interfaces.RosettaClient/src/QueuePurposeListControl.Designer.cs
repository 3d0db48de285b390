namespace GalraNo.Interfaces.RosettaClient
{
    partial class QueuePurposeListControl
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.purposeListView = new Infragistics.Win.UltraWinListView.UltraListView();
            this.ultraDropDownButton1 = new Infragistics.Win.Misc.UltraDropDownButton();
            this.ultraPopupControlContainer1 = new Infragistics.Win.Misc.UltraPopupControlContainer(this.components);
            this.contextMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.checkAllMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.uncheckAllMenutItem = new System.Windows.Forms.ToolStripMenuItem();
            ((System.ComponentModel.ISupportInitialize)(this.purposeListView)).BeginInit();
            this.contextMenu.SuspendLayout();
            this.SuspendLayout();
            // 
            // purposeListView
            // 
            this.purposeListView.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this.purposeListView.ContextMenuStrip = this.contextMenu;
            this.purposeListView.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.purposeListView.ItemSettings.AllowEdit = Infragistics.Win.DefaultableBoolean.False;
            this.purposeListView.Location = new System.Drawing.Point(0, 33);
            this.purposeListView.MainColumn.Sorting = Infragistics.Win.UltraWinListView.Sorting.None;
            this.purposeListView.Name = "purposeListView";
            this.purposeListView.ScrollBarLook.ViewStyle = Infragistics.Win.UltraWinScrollBar.ScrollBarViewStyle.Office2007;
            this.purposeListView.Size = new System.Drawing.Size(238, 205);
            this.purposeListView.TabIndex = 16;
            this.purposeListView.Text = "ultraListView1";
            this.purposeListView.View = Infragistics.Win.UltraWinListView.UltraListViewStyle.List;
            this.purposeListView.ViewSettingsList.CheckBoxStyle = Infragistics.Win.UltraWinListView.CheckBoxStyle.CheckBox;
            this.purposeListView.ViewSettingsList.ImageSize = new System.Drawing.Size(0, 0);
            this.purposeListView.ViewSettingsList.MultiColumn = false;
            this.purposeListView.Visible = false;
            this.purposeListView.MouseClick += new System.Windows.Forms.MouseEventHandler(this.purposeListView_MouseClick);
            // 
            // ultraDropDownButton1
            // 
            this.ultraDropDownButton1.AcceptsFocus = false;
            this.ultraDropDownButton1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ultraDropDownButton1.ButtonStyle = Infragistics.Win.UIElementButtonStyle.Office2007RibbonButton;
            this.ultraDropDownButton1.Location = new System.Drawing.Point(1, 1);
            this.ultraDropDownButton1.Name = "ultraDropDownButton1";
            this.ultraDropDownButton1.PopupItemKey = "purposeListView";
            this.ultraDropDownButton1.PopupItemProvider = this.ultraPopupControlContainer1;
            this.ultraDropDownButton1.Size = new System.Drawing.Size(237, 26);
            this.ultraDropDownButton1.Style = Infragistics.Win.Misc.SplitButtonDisplayStyle.DropDown;
            this.ultraDropDownButton1.TabIndex = 17;
            this.ultraDropDownButton1.Text = "Selected Purposes";
            this.ultraDropDownButton1.UseOsThemes = Infragistics.Win.DefaultableBoolean.False;
            // 
            // ultraPopupControlContainer1
            // 
            this.ultraPopupControlContainer1.PopupControl = this.purposeListView;
            // 
            // contextMenu
            // 
            this.contextMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.checkAllMenuItem,
            this.uncheckAllMenutItem});
            this.contextMenu.Name = "contextMenu";
            this.contextMenu.ShowImageMargin = false;
            this.contextMenu.Size = new System.Drawing.Size(128, 70);
            // 
            // checkAllMenuItem
            // 
            this.checkAllMenuItem.Name = "checkAllMenuItem";
            this.checkAllMenuItem.Size = new System.Drawing.Size(127, 22);
            this.checkAllMenuItem.Text = "Check All";
            this.checkAllMenuItem.Click += new System.EventHandler(this.checkAllMenuItem_Click);
            // 
            // uncheckAllMenutItem
            // 
            this.uncheckAllMenutItem.Name = "uncheckAllMenutItem";
            this.uncheckAllMenutItem.Size = new System.Drawing.Size(127, 22);
            this.uncheckAllMenutItem.Text = "Uncheck All";
            this.uncheckAllMenutItem.Click += new System.EventHandler(this.uncheckAllMenutItem_Click);
            // 
            // QueuePurposeListControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(this.ultraDropDownButton1);
            this.Controls.Add(this.purposeListView);
            this.Font = new System.Drawing.Font("Century Gothic", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Name = "QueuePurposeListControl";
            this.Size = new System.Drawing.Size(238, 241);
            ((System.ComponentModel.ISupportInitialize)(this.purposeListView)).EndInit();
            this.contextMenu.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private Infragistics.Win.UltraWinListView.UltraListView purposeListView;
        private Infragistics.Win.Misc.UltraDropDownButton ultraDropDownButton1;
        private Infragistics.Win.Misc.UltraPopupControlContainer ultraPopupControlContainer1;
        private System.Windows.Forms.ContextMenuStrip contextMenu;
        private System.Windows.Forms.ToolStripMenuItem checkAllMenuItem;
        private System.Windows.Forms.ToolStripMenuItem uncheckAllMenutItem;
    }
}
