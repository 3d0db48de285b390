namespace GalraNo.Hie.Discrete.UI
{
    partial class ItemsLookup
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ItemsLookup));
            this.label1 = new System.Windows.Forms.Label();
            this.btnClear = new System.Windows.Forms.Button();
            this.txtSearchTerm = new System.Windows.Forms.TextBox();
            this.btnOk = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.ultraGridLookup = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.groupBoxMedSearchType = new System.Windows.Forms.GroupBox();
            this.GenericMedications = new System.Windows.Forms.RadioButton();
            this.BrandMedications = new System.Windows.Forms.RadioButton();
            this.AllMedications = new System.Windows.Forms.RadioButton();
            this.panelNoDataMsg = new System.Windows.Forms.Panel();
            this.labelNoDataMsg = new System.Windows.Forms.Label();
            this.lblOutdataedDataset = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.ultraGridLookup)).BeginInit();
            this.groupBoxMedSearchType.SuspendLayout();
            this.panelNoDataMsg.SuspendLayout();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 6);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(68, 13);
            this.label1.TabIndex = 4;
            this.label1.Text = "Search Term";
            // 
            // btnClear
            // 
            this.btnClear.Location = new System.Drawing.Point(2, 57);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(75, 23);
            this.btnClear.TabIndex = 5;
            this.btnClear.Text = "Clear";
            this.btnClear.UseVisualStyleBackColor = true;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
            // 
            // txtSearchTerm
            // 
            this.txtSearchTerm.Location = new System.Drawing.Point(7, 25);
            this.txtSearchTerm.MaxLength = 97;
            this.txtSearchTerm.Name = "txtSearchTerm";
            this.txtSearchTerm.Size = new System.Drawing.Size(250, 20);
            this.txtSearchTerm.TabIndex = 7;
            this.txtSearchTerm.TextChanged += new System.EventHandler(this.txtSearchTerm_TextChanged);
            this.txtSearchTerm.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtSearchTerm_KeyPress);
            // 
            // btnOk
            // 
            this.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOk.Enabled = false;
            this.btnOk.Location = new System.Drawing.Point(93, 57);
            this.btnOk.Name = "btnOk";
            this.btnOk.Size = new System.Drawing.Size(75, 23);
            this.btnOk.TabIndex = 8;
            this.btnOk.Text = "OK";
            this.btnOk.UseVisualStyleBackColor = true;
            this.btnOk.Click += new System.EventHandler(this.btnOk_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(182, 57);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 9;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // ultraGridLookup
            // 
            appearance1.BackColor = System.Drawing.SystemColors.Window;
            appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption;
            this.ultraGridLookup.DisplayLayout.Appearance = appearance1;
            this.ultraGridLookup.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns;
            this.ultraGridLookup.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this.ultraGridLookup.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder;
            appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance2.BorderColor = System.Drawing.SystemColors.Window;
            this.ultraGridLookup.DisplayLayout.GroupByBox.Appearance = appearance2;
            appearance3.ForeColor = System.Drawing.SystemColors.GrayText;
            this.ultraGridLookup.DisplayLayout.GroupByBox.BandLabelAppearance = appearance3;
            this.ultraGridLookup.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight;
            appearance4.BackColor2 = System.Drawing.SystemColors.Control;
            appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance4.ForeColor = System.Drawing.SystemColors.GrayText;
            this.ultraGridLookup.DisplayLayout.GroupByBox.PromptAppearance = appearance4;
            this.ultraGridLookup.DisplayLayout.MaxColScrollRegions = 1;
            this.ultraGridLookup.DisplayLayout.MaxRowScrollRegions = 1;
            appearance5.BackColor = System.Drawing.SystemColors.Window;
            appearance5.ForeColor = System.Drawing.SystemColors.ControlText;
            this.ultraGridLookup.DisplayLayout.Override.ActiveCellAppearance = appearance5;
            appearance6.BackColor = System.Drawing.SystemColors.Highlight;
            appearance6.ForeColor = System.Drawing.SystemColors.HighlightText;
            this.ultraGridLookup.DisplayLayout.Override.ActiveRowAppearance = appearance6;
            this.ultraGridLookup.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.WithinGroup;
            this.ultraGridLookup.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Synchronized;
            this.ultraGridLookup.DisplayLayout.Override.AllowColSwapping = Infragistics.Win.UltraWinGrid.AllowColSwapping.WithinGroup;
            this.ultraGridLookup.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False;
            this.ultraGridLookup.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
            this.ultraGridLookup.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
            appearance7.BackColor = System.Drawing.SystemColors.Window;
            this.ultraGridLookup.DisplayLayout.Override.CardAreaAppearance = appearance7;
            appearance8.BorderColor = System.Drawing.Color.Silver;
            appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.ultraGridLookup.DisplayLayout.Override.CellAppearance = appearance8;
            this.ultraGridLookup.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect;
            this.ultraGridLookup.DisplayLayout.Override.CellPadding = 0;
            this.ultraGridLookup.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.EntireColumn;
            appearance9.BackColor = System.Drawing.SystemColors.Control;
            appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance9.BorderColor = System.Drawing.SystemColors.Window;
            this.ultraGridLookup.DisplayLayout.Override.GroupByRowAppearance = appearance9;
            appearance10.TextHAlignAsString = "Left";
            this.ultraGridLookup.DisplayLayout.Override.HeaderAppearance = appearance10;
            this.ultraGridLookup.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
            this.ultraGridLookup.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
            appearance11.BackColor = System.Drawing.SystemColors.Window;
            appearance11.BorderColor = System.Drawing.Color.Silver;
            this.ultraGridLookup.DisplayLayout.Override.RowAppearance = appearance11;
            this.ultraGridLookup.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True;
            this.ultraGridLookup.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
            appearance12.BackColor = System.Drawing.SystemColors.ControlLight;
            this.ultraGridLookup.DisplayLayout.Override.TemplateAddRowAppearance = appearance12;
            this.ultraGridLookup.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
            this.ultraGridLookup.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.ultraGridLookup.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.ultraGridLookup.Location = new System.Drawing.Point(0, 117);
            this.ultraGridLookup.Name = "ultraGridLookup";
            this.ultraGridLookup.Size = new System.Drawing.Size(727, 316);
            this.ultraGridLookup.TabIndex = 10;
            this.ultraGridLookup.Text = "ultraGrid1";
            this.ultraGridLookup.InitializeLayout += new Infragistics.Win.UltraWinGrid.InitializeLayoutEventHandler(this.ultraGridLookup_InitializeLayout);
            // 
            // groupBoxMedSearchType
            // 
            this.groupBoxMedSearchType.Controls.Add(this.GenericMedications);
            this.groupBoxMedSearchType.Controls.Add(this.BrandMedications);
            this.groupBoxMedSearchType.Controls.Add(this.AllMedications);
            this.groupBoxMedSearchType.Location = new System.Drawing.Point(311, 4);
            this.groupBoxMedSearchType.Name = "groupBoxMedSearchType";
            this.groupBoxMedSearchType.Size = new System.Drawing.Size(270, 76);
            this.groupBoxMedSearchType.TabIndex = 11;
            this.groupBoxMedSearchType.TabStop = false;
            this.groupBoxMedSearchType.Text = "Medication Search Type";
            // 
            // GenericMedications
            // 
            this.GenericMedications.AutoSize = true;
            this.GenericMedications.Location = new System.Drawing.Point(17, 52);
            this.GenericMedications.Name = "GenericMedications";
            this.GenericMedications.Size = new System.Drawing.Size(146, 17);
            this.GenericMedications.TabIndex = 2;
            this.GenericMedications.Text = "Only Generic Medications";
            this.GenericMedications.UseVisualStyleBackColor = true;
            this.GenericMedications.CheckedChanged += new System.EventHandler(this.SearchType_CheckedChanged);
            // 
            // BrandMedications
            // 
            this.BrandMedications.AutoSize = true;
            this.BrandMedications.Location = new System.Drawing.Point(17, 34);
            this.BrandMedications.Name = "BrandMedications";
            this.BrandMedications.Size = new System.Drawing.Size(137, 17);
            this.BrandMedications.TabIndex = 1;
            this.BrandMedications.Text = "Only Brand Medications";
            this.BrandMedications.UseVisualStyleBackColor = true;
            this.BrandMedications.CheckedChanged += new System.EventHandler(this.SearchType_CheckedChanged);
            // 
            // AllMedications
            // 
            this.AllMedications.AutoSize = true;
            this.AllMedications.Checked = true;
            this.AllMedications.Location = new System.Drawing.Point(17, 16);
            this.AllMedications.Name = "AllMedications";
            this.AllMedications.Size = new System.Drawing.Size(96, 17);
            this.AllMedications.TabIndex = 0;
            this.AllMedications.TabStop = true;
            this.AllMedications.Text = "All Medications";
            this.AllMedications.UseVisualStyleBackColor = true;
            this.AllMedications.CheckedChanged += new System.EventHandler(this.SearchType_CheckedChanged);
            // 
            // panelNoDataMsg
            // 
            this.panelNoDataMsg.Controls.Add(this.labelNoDataMsg);
            this.panelNoDataMsg.Location = new System.Drawing.Point(2, 117);
            this.panelNoDataMsg.Name = "panelNoDataMsg";
            this.panelNoDataMsg.Size = new System.Drawing.Size(725, 282);
            this.panelNoDataMsg.TabIndex = 12;
            this.panelNoDataMsg.Visible = false;
            // 
            // labelNoDataMsg
            // 
            this.labelNoDataMsg.AutoSize = true;
            this.labelNoDataMsg.ForeColor = System.Drawing.Color.Red;
            this.labelNoDataMsg.Location = new System.Drawing.Point(10, 10);
            this.labelNoDataMsg.Name = "labelNoDataMsg";
            this.labelNoDataMsg.Size = new System.Drawing.Size(35, 13);
            this.labelNoDataMsg.TabIndex = 0;
            this.labelNoDataMsg.Text = "label2";
            // 
            // lblOutdataedDataset
            // 
            this.lblOutdataedDataset.AutoSize = true;
            this.lblOutdataedDataset.ForeColor = System.Drawing.Color.Red;
            this.lblOutdataedDataset.Location = new System.Drawing.Point(10, 83);
            this.lblOutdataedDataset.Name = "lblOutdataedDataset";
            this.lblOutdataedDataset.Size = new System.Drawing.Size(35, 13);
            this.lblOutdataedDataset.TabIndex = 13;
            this.lblOutdataedDataset.Text = "label2";
            this.lblOutdataedDataset.Visible = false;
            // 
            // ItemsLookup
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(727, 433);
            this.ControlBox = false;
            this.Controls.Add(this.lblOutdataedDataset);
            this.Controls.Add(this.panelNoDataMsg);
            this.Controls.Add(this.groupBoxMedSearchType);
            this.Controls.Add(this.ultraGridLookup);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOk);
            this.Controls.Add(this.txtSearchTerm);
            this.Controls.Add(this.btnClear);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimizeBox = false;
            this.Name = "ItemsLookup";
            this.ShowInTaskbar = false;
            this.Text = "Select Existing Item Corresponding to ";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.ItemsLookup_FormClosing);
            this.Load += new System.EventHandler(this.ItemsLookup_Load);
            ((System.ComponentModel.ISupportInitialize)(this.ultraGridLookup)).EndInit();
            this.groupBoxMedSearchType.ResumeLayout(false);
            this.groupBoxMedSearchType.PerformLayout();
            this.panelNoDataMsg.ResumeLayout(false);
            this.panelNoDataMsg.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Button btnClear;
        private System.Windows.Forms.TextBox txtSearchTerm;
        private System.Windows.Forms.Button btnOk;
        private System.Windows.Forms.Button btnCancel;
        private Infragistics.Win.UltraWinGrid.UltraGrid ultraGridLookup;
        private System.Windows.Forms.GroupBox groupBoxMedSearchType;
        private System.Windows.Forms.RadioButton AllMedications;
        private System.Windows.Forms.RadioButton GenericMedications;
        private System.Windows.Forms.RadioButton BrandMedications;
        private System.Windows.Forms.Panel panelNoDataMsg;
        private System.Windows.Forms.Label labelNoDataMsg;
        private System.Windows.Forms.Label lblOutdataedDataset;
    }
}
