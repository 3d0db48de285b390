namespace GalraNo.Dialogs
{
    partial class MultiSelectIcdSearchForm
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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            this.selectedResults = new System.Windows.Forms.DataGridView();
            this.btnAddToCart = new GalraNo.Controls.MacControls.Button();
            this.btnRemoveFromCart = new GalraNo.Controls.MacControls.Button();
            this.SelectedHccRxImage = new System.Windows.Forms.DataGridViewImageColumn();
            this.SelectedChronicInd = new System.Windows.Forms.DataGridViewCheckBoxColumn();
            this.SelectedLegacyIcdCode = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedDescriptionAndCode = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedCommCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedInstCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedHCCID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedHCCDescription = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedICDDescription = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedRank = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedICDCode = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedClinicalDescription = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedEffectiveDate = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedExpiredDate = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedExpired = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedRxHccInstCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedRxHccLiCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedRxHccLiGerCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedRxHccNliCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedRxHccNliGerCoefficient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedRxHCCID = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedRxHCCDescription = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedNgHccId = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.SelectedNgRxHccId = new System.Windows.Forms.DataGridViewTextBoxColumn();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).BeginInit();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.selectedResults)).BeginInit();
            this.SuspendLayout();
            // 
            // diagnosisGroupsControl
            // 
            this.diagnosisGroupsControl.Size = new System.Drawing.Size(195, 300);
            // 
            // splitContainer1
            // 
            this.splitContainer1.Size = new System.Drawing.Size(803, 300);
            // 
            // btnSelect
            // 
            this.btnSelect.Location = new System.Drawing.Point(639, 544);
            this.btnSelect.Text = "Ok";
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(730, 544);
            // 
            // lblRowsReturned
            // 
            this.lblRowsReturned.Anchor = System.Windows.Forms.AnchorStyles.Bottom;
            this.lblRowsReturned.Location = new System.Drawing.Point(142, 548);
            this.lblRowsReturned.Size = new System.Drawing.Size(386, 29);
            // 
            // btnViewPreferences
            // 
            this.btnViewPreferences.Location = new System.Drawing.Point(13, 544);
            // 
            // splitContainer2
            // 
            this.splitContainer2.Panel2.Controls.Add(this.selectedResults);
            this.splitContainer2.Panel2Collapsed = false;
            this.splitContainer2.Size = new System.Drawing.Size(803, 475);
            this.splitContainer2.SplitterDistance = 300;
            // 
            // labelResize
            // 
            this.labelResize.Location = new System.Drawing.Point(811, 564);
            // 
            // selectedResults
            // 
            this.selectedResults.AllowUserToAddRows = false;
            this.selectedResults.AllowUserToDeleteRows = false;
            this.selectedResults.AllowUserToOrderColumns = true;
            dataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(222)))), ((int)(((byte)(233)))), ((int)(((byte)(241)))));
            this.selectedResults.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle2;
            this.selectedResults.BackgroundColor = System.Drawing.Color.White;
            this.selectedResults.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.selectedResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            this.selectedResults.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.SelectedHccRxImage,
            this.SelectedChronicInd,
            this.SelectedLegacyIcdCode,
            this.SelectedDescriptionAndCode,
            this.SelectedCommCoefficient,
            this.SelectedInstCoefficient,
            this.SelectedHCCID,
            this.SelectedHCCDescription,
            this.SelectedICDDescription,
            this.SelectedRank,
            this.SelectedICDCode,
            this.SelectedClinicalDescription,
            this.SelectedEffectiveDate,
            this.SelectedExpiredDate,
            this.SelectedExpired,
            this.SelectedRxHccInstCoefficient,
            this.SelectedRxHccLiCoefficient,
            this.SelectedRxHccLiGerCoefficient,
            this.SelectedRxHccNliCoefficient,
            this.SelectedRxHccNliGerCoefficient,
            this.SelectedRxHCCID,
            this.SelectedRxHCCDescription,
            this.SelectedNgHccId,
            this.SelectedNgRxHccId});
            this.selectedResults.Dock = System.Windows.Forms.DockStyle.Fill;
            this.selectedResults.GridColor = System.Drawing.SystemColors.Control;
            this.selectedResults.Location = new System.Drawing.Point(0, 0);
            this.selectedResults.Name = "selectedResults";
            this.selectedResults.ReadOnly = true;
            this.selectedResults.RowHeadersVisible = false;
            this.selectedResults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.selectedResults.Size = new System.Drawing.Size(803, 171);
            this.selectedResults.TabIndex = 0;
            this.selectedResults.CellMouseDoubleClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.selectedResults_CellMouseDoubleClick);
            this.selectedResults.ColumnDisplayIndexChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.selectedResultss_ColumnChanged);
            this.selectedResults.ColumnHeaderMouseClick += new System.Windows.Forms.DataGridViewCellMouseEventHandler(this.selectedResults_ColumnHeaderMouseClick);
            this.selectedResults.ColumnWidthChanged += new System.Windows.Forms.DataGridViewColumnEventHandler(this.selectedResultss_ColumnChanged);
            this.selectedResults.SortCompare += new System.Windows.Forms.DataGridViewSortCompareEventHandler(this.selectedResults_SortCompare);
            this.selectedResults.KeyDown += new System.Windows.Forms.KeyEventHandler(this.selectedResults_KeyDown);
            this.selectedResults.MouseClick += new System.Windows.Forms.MouseEventHandler(this.selectedResults_MouseClick);
            // 
            // btnAddToCart
            // 
            this.btnAddToCart.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnAddToCart.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnAddToCart.BackColor = System.Drawing.Color.Transparent;
            this.btnAddToCart.BorderColor = System.Drawing.Color.DarkGray;
            this.btnAddToCart.BorderColorHighlight = System.Drawing.SystemColors.GradientActiveCaption;
            this.btnAddToCart.BorderWidth = 1;
            this.btnAddToCart.BorderWidthHighlight = 1;
            this.btnAddToCart.CornerRadius = 20;
            this.btnAddToCart.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnAddToCart.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnAddToCart.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnAddToCart.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnAddToCart.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnAddToCart.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnAddToCart.Location = new System.Drawing.Point(436, 544);
            this.btnAddToCart.Name = "btnAddToCart";
            this.btnAddToCart.Size = new System.Drawing.Size(85, 22);
            this.btnAddToCart.TabIndex = 17;
            this.btnAddToCart.Text = "Add to Cart";
            this.btnAddToCart.Click += new System.EventHandler(this.btnAddToCart_Click);
            // 
            // btnRemoveFromCart
            // 
            this.btnRemoveFromCart.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnRemoveFromCart.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnRemoveFromCart.BackColor = System.Drawing.Color.Transparent;
            this.btnRemoveFromCart.BorderColor = System.Drawing.Color.DarkGray;
            this.btnRemoveFromCart.BorderColorHighlight = System.Drawing.SystemColors.GradientActiveCaption;
            this.btnRemoveFromCart.BorderWidth = 1;
            this.btnRemoveFromCart.BorderWidthHighlight = 1;
            this.btnRemoveFromCart.CornerRadius = 20;
            this.btnRemoveFromCart.DialogResult = System.Windows.Forms.DialogResult.None;
            this.btnRemoveFromCart.Font = new System.Drawing.Font("Segoe UI", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnRemoveFromCart.HoverInnerStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(214)))), ((int)(((byte)(235)))), ((int)(((byte)(255)))));
            this.btnRemoveFromCart.HoverInnerStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(158)))), ((int)(((byte)(200)))), ((int)(((byte)(240)))));
            this.btnRemoveFromCart.HoverOuterStartColor = System.Drawing.Color.FromArgb(((int)(((byte)(53)))), ((int)(((byte)(147)))), ((int)(((byte)(255)))));
            this.btnRemoveFromCart.HoverOuterStopColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.btnRemoveFromCart.Location = new System.Drawing.Point(527, 544);
            this.btnRemoveFromCart.Name = "btnRemoveFromCart";
            this.btnRemoveFromCart.Size = new System.Drawing.Size(106, 22);
            this.btnRemoveFromCart.TabIndex = 18;
            this.btnRemoveFromCart.Text = "Remove from Cart";
            this.btnRemoveFromCart.Click += new System.EventHandler(this.btnRemoveFromCart_Click);
            // 
            // SelectedHccRxImage
            // 
            this.SelectedHccRxImage.HeaderText = "";
            this.SelectedHccRxImage.MinimumWidth = 17;
            this.SelectedHccRxImage.Name = "SelectedHccRxImage";
            this.SelectedHccRxImage.ReadOnly = true;
            this.SelectedHccRxImage.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.SelectedHccRxImage.Visible = false;
            // 
            // SelectedChronicInd
            // 
            this.SelectedChronicInd.HeaderText = "Chronic";
            this.SelectedChronicInd.Name = "SelectedChronicInd";
            this.SelectedChronicInd.ReadOnly = true;
            this.SelectedChronicInd.Visible = false;
            // 
            // SelectedLegacyIcdCode
            // 
            this.SelectedLegacyIcdCode.HeaderText = "Legacy Icd Code";
            this.SelectedLegacyIcdCode.Name = "SelectedLegacyIcdCode";
            this.SelectedLegacyIcdCode.ReadOnly = true;
            this.SelectedLegacyIcdCode.Visible = false;
            // 
            // SelectedDescriptionAndCode
            // 
            this.SelectedDescriptionAndCode.HeaderText = "Clinical Description and ICD Code";
            this.SelectedDescriptionAndCode.Name = "SelectedDescriptionAndCode";
            this.SelectedDescriptionAndCode.ReadOnly = true;
            this.SelectedDescriptionAndCode.Width = 300;
            // 
            // SelectedCommCoefficient
            // 
            this.SelectedCommCoefficient.HeaderText = "HCC Community Coefficient";
            this.SelectedCommCoefficient.Name = "SelectedCommCoefficient";
            this.SelectedCommCoefficient.ReadOnly = true;
            this.SelectedCommCoefficient.Visible = false;
            // 
            // SelectedInstCoefficient
            // 
            this.SelectedInstCoefficient.HeaderText = "HCC Institutional Coefficient";
            this.SelectedInstCoefficient.Name = "SelectedInstCoefficient";
            this.SelectedInstCoefficient.ReadOnly = true;
            this.SelectedInstCoefficient.Visible = false;
            // 
            // SelectedHCCID
            // 
            this.SelectedHCCID.HeaderText = "HCC ID";
            this.SelectedHCCID.Name = "SelectedHCCID";
            this.SelectedHCCID.ReadOnly = true;
            this.SelectedHCCID.Visible = false;
            // 
            // SelectedHCCDescription
            // 
            this.SelectedHCCDescription.HeaderText = "HCC Description";
            this.SelectedHCCDescription.Name = "SelectedHCCDescription";
            this.SelectedHCCDescription.ReadOnly = true;
            this.SelectedHCCDescription.Visible = false;
            this.SelectedHCCDescription.Width = 150;
            // 
            // SelectedICDDescription
            // 
            this.SelectedICDDescription.HeaderText = "Billing Description";
            this.SelectedICDDescription.Name = "SelectedICDDescription";
            this.SelectedICDDescription.ReadOnly = true;
            this.SelectedICDDescription.Width = 150;
            // 
            // SelectedRank
            // 
            this.SelectedRank.HeaderText = "SelectedRank";
            this.SelectedRank.Name = "SelectedRank";
            this.SelectedRank.ReadOnly = true;
            this.SelectedRank.Visible = false;
            // 
            // SelectedICDCode
            // 
            this.SelectedICDCode.HeaderText = "ICD Code";
            this.SelectedICDCode.Name = "SelectedICDCode";
            this.SelectedICDCode.ReadOnly = true;
            this.SelectedICDCode.Visible = false;
            // 
            // SelectedClinicalDescription
            // 
            this.SelectedClinicalDescription.HeaderText = "Clinical Description";
            this.SelectedClinicalDescription.Name = "SelectedClinicalDescription";
            this.SelectedClinicalDescription.ReadOnly = true;
            this.SelectedClinicalDescription.Visible = false;
            this.SelectedClinicalDescription.Width = 150;
            // 
            // SelectedEffectiveDate
            // 
            this.SelectedEffectiveDate.HeaderText = "Effective Date";
            this.SelectedEffectiveDate.Name = "SelectedEffectiveDate";
            this.SelectedEffectiveDate.ReadOnly = true;
            this.SelectedEffectiveDate.Visible = false;
            // 
            // SelectedExpiredDate
            // 
            this.SelectedExpiredDate.HeaderText = "SelectedExpired Date";
            this.SelectedExpiredDate.Name = "SelectedExpiredDate";
            this.SelectedExpiredDate.ReadOnly = true;
            this.SelectedExpiredDate.Visible = false;
            // 
            // SelectedExpired
            // 
            this.SelectedExpired.HeaderText = "SelectedExpired";
            this.SelectedExpired.Name = "SelectedExpired";
            this.SelectedExpired.ReadOnly = true;
            this.SelectedExpired.Visible = false;
            // 
            // SelectedRxHccInstCoefficient
            // 
            this.SelectedRxHccInstCoefficient.HeaderText = "RxHCC Institutional Coefficient";
            this.SelectedRxHccInstCoefficient.Name = "SelectedRxHccInstCoefficient";
            this.SelectedRxHccInstCoefficient.ReadOnly = true;
            this.SelectedRxHccInstCoefficient.Visible = false;
            // 
            // SelectedRxHccLiCoefficient
            // 
            this.SelectedRxHccLiCoefficient.HeaderText = "RxHCC Community Coefficient (<65 Low Income)";
            this.SelectedRxHccLiCoefficient.Name = "SelectedRxHccLiCoefficient";
            this.SelectedRxHccLiCoefficient.ReadOnly = true;
            this.SelectedRxHccLiCoefficient.Visible = false;
            // 
            // SelectedRxHccLiGerCoefficient
            // 
            this.SelectedRxHccLiGerCoefficient.HeaderText = "RxHCC Community Coefficient (≥65 Low Income)";
            this.SelectedRxHccLiGerCoefficient.Name = "SelectedRxHccLiGerCoefficient";
            this.SelectedRxHccLiGerCoefficient.ReadOnly = true;
            this.SelectedRxHccLiGerCoefficient.Visible = false;
            // 
            // SelectedRxHccNliCoefficient
            // 
            this.SelectedRxHccNliCoefficient.HeaderText = "RxHCC Community Coefficient (<65 Non-Low Income)";
            this.SelectedRxHccNliCoefficient.Name = "SelectedRxHccNliCoefficient";
            this.SelectedRxHccNliCoefficient.ReadOnly = true;
            this.SelectedRxHccNliCoefficient.Visible = false;
            // 
            // SelectedRxHccNliGerCoefficient
            // 
            this.SelectedRxHccNliGerCoefficient.HeaderText = "RxHCC Community Coefficient (≥65 Non-Low Income)";
            this.SelectedRxHccNliGerCoefficient.Name = "SelectedRxHccNliGerCoefficient";
            this.SelectedRxHccNliGerCoefficient.ReadOnly = true;
            this.SelectedRxHccNliGerCoefficient.Visible = false;
            // 
            // SelectedRxHCCID
            // 
            this.SelectedRxHCCID.HeaderText = "SelectedRxHCCID";
            this.SelectedRxHCCID.Name = "SelectedRxHCCID";
            this.SelectedRxHCCID.ReadOnly = true;
            this.SelectedRxHCCID.Visible = false;
            // 
            // SelectedRxHCCDescription
            // 
            this.SelectedRxHCCDescription.HeaderText = "SelectedRxHCCDescription";
            this.SelectedRxHCCDescription.Name = "SelectedRxHCCDescription";
            this.SelectedRxHCCDescription.ReadOnly = true;
            this.SelectedRxHCCDescription.Visible = false;
            this.SelectedRxHCCDescription.Width = 150;
            // 
            // SelectedNgHccId
            // 
            this.SelectedNgHccId.HeaderText = "GalraNo HCC ID";
            this.SelectedNgHccId.Name = "SelectedNgHccId";
            this.SelectedNgHccId.ReadOnly = true;
            this.SelectedNgHccId.Visible = false;
            // 
            // SelectedNgRxHccId
            // 
            this.SelectedNgRxHccId.HeaderText = "GalraNo RxHCC ID";
            this.SelectedNgRxHccId.Name = "SelectedNgRxHccId";
            this.SelectedNgRxHccId.ReadOnly = true;
            this.SelectedNgRxHccId.Visible = false;
            // 
            // MultiSelectIcdSearchForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(828, 578);
            this.Controls.Add(this.btnRemoveFromCart);
            this.Controls.Add(this.btnAddToCart);
            this.MinimumSize = new System.Drawing.Size(429, 434);
            this.Name = "MultiSelectIcdSearchForm";
            this.Text = "MultiSelectIcdSearchForm";
            this.Controls.SetChildIndex(this.btnViewPreferences, 0);
            this.Controls.SetChildIndex(this.btnSelect, 0);
            this.Controls.SetChildIndex(this.btnCancel, 0);
            this.Controls.SetChildIndex(this.btnClose, 0);
            this.Controls.SetChildIndex(this.labelResize, 0);
            this.Controls.SetChildIndex(this.lblRowsReturned, 0);
            this.Controls.SetChildIndex(this.splitContainer2, 0);
            this.Controls.SetChildIndex(this.btnAddToCart, 0);
            this.Controls.SetChildIndex(this.btnRemoveFromCart, 0);
            this.splitContainer1.Panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer2)).EndInit();
            this.splitContainer2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.selectedResults)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.DataGridView selectedResults;
        protected Controls.MacControls.Button btnAddToCart;
        protected Controls.MacControls.Button btnRemoveFromCart;
        private System.Windows.Forms.DataGridViewImageColumn SelectedHccRxImage;
        private System.Windows.Forms.DataGridViewCheckBoxColumn SelectedChronicInd;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedLegacyIcdCode;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedDescriptionAndCode;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedCommCoefficient;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedInstCoefficient;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedHCCID;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedHCCDescription;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedICDDescription;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedRank;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedICDCode;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedClinicalDescription;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedEffectiveDate;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedExpiredDate;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedExpired;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedRxHccInstCoefficient;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedRxHccLiCoefficient;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedRxHccLiGerCoefficient;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedRxHccNliCoefficient;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedRxHccNliGerCoefficient;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedRxHCCID;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedRxHCCDescription;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedNgHccId;
        private System.Windows.Forms.DataGridViewTextBoxColumn SelectedNgRxHccId;

    }
}
