using GalraNo.Controls.MacControls;

namespace GalraNo.EMR.Dialogs.ICDMapping
{
    partial class EncounterICDMappingForm
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.BindingSource encounterDiagnosesBindingSource;
        private System.Windows.Forms.ToolTip EncounterICDMappingToolTip;
        private GalraNo.Controls.MacControls.Button btnOK;
        private GalraNo.Controls.MacControls.Button btnCancel;
        private System.Windows.Forms.DataGridView dataGridView2;
        private System.Windows.Forms.BindingSource ICDItemBindingSource;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn1;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn2;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn3;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn4;
        private System.Windows.Forms.DataGridViewTextBoxColumn iCD9IdDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn iCD9DescriptionDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewButtonColumn sdfjlvkdf;
        private System.Windows.Forms.DataGridViewTextBoxColumn iCD10IdDataGridViewTextBoxColumn;
        private System.Windows.Forms.DataGridViewTextBoxColumn iCD10DescriptionDataGridViewTextBoxColumn;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label lblEncounterDescription;
        private System.Windows.Forms.Label lblBeforeCutoff9;
        private System.Windows.Forms.Label lblBeforeCutoff10;
        private System.Windows.Forms.Label lblAfterCutoff9;
        private System.Windows.Forms.Label lblAfterCutoff10;
        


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
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.EncounterICDMappingToolTip = new System.Windows.Forms.ToolTip(this.components);
            this.btnOK = new GalraNo.Controls.MacControls.Button();
            this.btnCancel = new GalraNo.Controls.MacControls.Button();
            this.dataGridView2 = new System.Windows.Forms.DataGridView();
            this.iCD9IdDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.iCD9DescriptionDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.sdfjlvkdf = new System.Windows.Forms.DataGridViewButtonColumn();
            this.iCD10IdDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.iCD10DescriptionDataGridViewTextBoxColumn = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.ICDItemBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.label1 = new System.Windows.Forms.Label();
            this.lblEncounterDescription = new System.Windows.Forms.Label();
            this.dataGridViewTextBoxColumn1 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn2 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn3 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.dataGridViewTextBoxColumn4 = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.encounterDiagnosesBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.lblBeforeCutoff9 = new System.Windows.Forms.Label();
            this.lblBeforeCutoff10 = new System.Windows.Forms.Label();
            this.lblAfterCutoff9 = new System.Windows.Forms.Label();
            this.lblAfterCutoff10 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ICDItemBindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.encounterDiagnosesBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnOK.BackColor = System.Drawing.Color.Transparent;
            this.btnOK.BorderColor = System.Drawing.SystemColors.GrayText;
            this.btnOK.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnOK.BorderWidth = 1;
            this.btnOK.BorderWidthHighlight = 1;
            this.btnOK.CornerRadius = 2;
            this.btnOK.DefaultInnerStartColor = System.Drawing.Color.DimGray;
            this.btnOK.DefaultInnerStopColor = System.Drawing.Color.DimGray;
            this.btnOK.DefaultOuterStartColor = System.Drawing.Color.DimGray;
            this.btnOK.DefaultOuterStopColor = System.Drawing.Color.DimGray;
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.btnOK.HoverInnerStartColor = System.Drawing.Color.FromArgb(80, 80, 80);
            this.btnOK.HoverInnerStopColor = System.Drawing.Color.FromArgb(80, 80, 80);
            this.btnOK.HoverOuterStartColor = System.Drawing.Color.FromArgb(80, 80, 80);
            this.btnOK.HoverOuterStopColor = System.Drawing.Color.FromArgb(80, 80, 80);
            this.btnOK.Location = new System.Drawing.Point(592, 466);
            this.btnOK.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(91, 24);
            this.btnOK.TabIndex = 52;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.btnCancel.BackColor = System.Drawing.Color.Transparent;
            this.btnCancel.BorderColor = System.Drawing.SystemColors.GrayText;
            this.btnCancel.BorderColorHighlight = System.Drawing.SystemColors.GradientInactiveCaption;
            this.btnCancel.BorderWidth = 1;
            this.btnCancel.BorderWidthHighlight = 1;
            this.btnCancel.CornerRadius = 2;
            this.btnCancel.DefaultInnerStartColor = System.Drawing.Color.DimGray;
            this.btnCancel.DefaultInnerStopColor = System.Drawing.Color.DimGray;
            this.btnCancel.DefaultOuterStartColor = System.Drawing.Color.DimGray;
            this.btnCancel.DefaultOuterStopColor = System.Drawing.Color.DimGray;
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.ForeColor = System.Drawing.Color.WhiteSmoke;
            this.btnCancel.HoverInnerStartColor = System.Drawing.Color.FromArgb(80, 80, 80);
            this.btnCancel.HoverInnerStopColor = System.Drawing.Color.FromArgb(80, 80, 80);
            this.btnCancel.HoverOuterStartColor = System.Drawing.Color.FromArgb(80, 80, 80);
            this.btnCancel.HoverOuterStopColor = System.Drawing.Color.FromArgb(80, 80, 80);
            this.btnCancel.Location = new System.Drawing.Point(689, 466);
            this.btnCancel.Margin = new System.Windows.Forms.Padding(3, 2, 3, 2);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(91, 24);
            this.btnCancel.TabIndex = 53;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // dataGridView2
            // 
            this.dataGridView2.AllowUserToAddRows = false;
            this.dataGridView2.AllowUserToDeleteRows = false;
            this.dataGridView2.AllowUserToResizeRows = false;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.dataGridView2.AlternatingRowsDefaultCellStyle = dataGridViewCellStyle1;
            this.dataGridView2.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.dataGridView2.AutoGenerateColumns = false;
            this.dataGridView2.BackgroundColor = System.Drawing.Color.White;
            this.dataGridView2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.dataGridView2.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None;
            this.dataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridView2.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.iCD9IdDataGridViewTextBoxColumn,
            this.iCD9DescriptionDataGridViewTextBoxColumn,
            this.sdfjlvkdf,
            this.iCD10IdDataGridViewTextBoxColumn,
            this.iCD10DescriptionDataGridViewTextBoxColumn});
            this.dataGridView2.DataSource = this.ICDItemBindingSource;
            this.dataGridView2.GridColor = System.Drawing.SystemColors.Control;
            this.dataGridView2.Location = new System.Drawing.Point(12, 61);
            this.dataGridView2.MultiSelect = false;
            this.dataGridView2.Name = "dataGridView2";
            this.dataGridView2.ReadOnly = true;
            this.dataGridView2.RowHeadersVisible = false;
            this.dataGridView2.RowTemplate.Height = 28;
            this.dataGridView2.RowTemplate.ReadOnly = true;
            this.dataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dataGridView2.Size = new System.Drawing.Size(768, 392);
            this.dataGridView2.TabIndex = 58;
            this.dataGridView2.CellContentClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dataGridView2_CellContentClick);
            this.dataGridView2.SelectionChanged += new System.EventHandler(this.dataGridView2_SelectionChanged);
            // 
            // iCD9IdDataGridViewTextBoxColumn
            // 
            this.iCD9IdDataGridViewTextBoxColumn.DataPropertyName = "ICD9_Id";
            this.iCD9IdDataGridViewTextBoxColumn.HeaderText = "ICD-9";
            this.iCD9IdDataGridViewTextBoxColumn.Name = "iCD9IdDataGridViewTextBoxColumn";
            this.iCD9IdDataGridViewTextBoxColumn.ReadOnly = true;
            this.iCD9IdDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // iCD9DescriptionDataGridViewTextBoxColumn
            // 
            this.iCD9DescriptionDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.iCD9DescriptionDataGridViewTextBoxColumn.DataPropertyName = "ICD9_Description";
            this.iCD9DescriptionDataGridViewTextBoxColumn.FillWeight = 50F;
            this.iCD9DescriptionDataGridViewTextBoxColumn.HeaderText = "ICD-9 Description";
            this.iCD9DescriptionDataGridViewTextBoxColumn.Name = "iCD9DescriptionDataGridViewTextBoxColumn";
            this.iCD9DescriptionDataGridViewTextBoxColumn.ReadOnly = true;
            this.iCD9DescriptionDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // sdfjlvkdf
            // 
            this.sdfjlvkdf.FillWeight = 20F;
            this.sdfjlvkdf.HeaderText = "";
            this.sdfjlvkdf.MinimumWidth = 15;
            this.sdfjlvkdf.Name = "sdfjlvkdf";
            this.sdfjlvkdf.ReadOnly = true;
            this.sdfjlvkdf.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.sdfjlvkdf.Text = "";
            this.sdfjlvkdf.UseColumnTextForButtonValue = true;
            this.sdfjlvkdf.Width = 25;
            // 
            // iCD10IdDataGridViewTextBoxColumn
            // 
            this.iCD10IdDataGridViewTextBoxColumn.DataPropertyName = "ICD10_Id";
            this.iCD10IdDataGridViewTextBoxColumn.HeaderText = "ICD-10";
            this.iCD10IdDataGridViewTextBoxColumn.Name = "iCD10IdDataGridViewTextBoxColumn";
            this.iCD10IdDataGridViewTextBoxColumn.ReadOnly = true;
            this.iCD10IdDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.iCD10IdDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // iCD10DescriptionDataGridViewTextBoxColumn
            // 
            this.iCD10DescriptionDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.iCD10DescriptionDataGridViewTextBoxColumn.DataPropertyName = "ICD10_Description";
            this.iCD10DescriptionDataGridViewTextBoxColumn.FillWeight = 50F;
            this.iCD10DescriptionDataGridViewTextBoxColumn.HeaderText = "ICD-10 Description";
            this.iCD10DescriptionDataGridViewTextBoxColumn.Name = "iCD10DescriptionDataGridViewTextBoxColumn";
            this.iCD10DescriptionDataGridViewTextBoxColumn.ReadOnly = true;
            this.iCD10DescriptionDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // ICDItemBindingSource
            // 
            this.ICDItemBindingSource.DataSource = typeof(GalraNo.EMR.Data.ICDItem);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(12, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(71, 16);
            this.label1.TabIndex = 59;
            this.label1.Text = "Encounter:";
            // 
            // lblEncounterDescription
            // 
            this.lblEncounterDescription.AutoSize = true;
            this.lblEncounterDescription.Location = new System.Drawing.Point(89, 7);
            this.lblEncounterDescription.Name = "lblEncounterDescription";
            this.lblEncounterDescription.Size = new System.Drawing.Size(254, 16);
            this.lblEncounterDescription.TabIndex = 60;
            this.lblEncounterDescription.Text = "encounter display                                    ";
            // 
            // dataGridViewTextBoxColumn1
            // 
            this.dataGridViewTextBoxColumn1.DataPropertyName = "ICD9_Id";
            this.dataGridViewTextBoxColumn1.HeaderText = "ICD 9 ID";
            this.dataGridViewTextBoxColumn1.Name = "dataGridViewTextBoxColumn1";
            this.dataGridViewTextBoxColumn1.ReadOnly = true;
            this.dataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            // 
            // dataGridViewTextBoxColumn2
            // 
            this.dataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.dataGridViewTextBoxColumn2.DataPropertyName = "ICD9_Description";
            this.dataGridViewTextBoxColumn2.FillWeight = 50F;
            this.dataGridViewTextBoxColumn2.HeaderText = "ICD 9 Description";
            this.dataGridViewTextBoxColumn2.Name = "dataGridViewTextBoxColumn2";
            this.dataGridViewTextBoxColumn2.ReadOnly = true;
            this.dataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn3
            // 
            this.dataGridViewTextBoxColumn3.DataPropertyName = "ICD10_Id";
            this.dataGridViewTextBoxColumn3.HeaderText = "ICD 10 ID";
            this.dataGridViewTextBoxColumn3.Name = "dataGridViewTextBoxColumn3";
            this.dataGridViewTextBoxColumn3.ReadOnly = true;
            this.dataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.False;
            this.dataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // dataGridViewTextBoxColumn4
            // 
            this.dataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            this.dataGridViewTextBoxColumn4.DataPropertyName = "ICD10_Description";
            this.dataGridViewTextBoxColumn4.FillWeight = 50F;
            this.dataGridViewTextBoxColumn4.HeaderText = "ICD 10 Description";
            this.dataGridViewTextBoxColumn4.Name = "dataGridViewTextBoxColumn4";
            this.dataGridViewTextBoxColumn4.ReadOnly = true;
            this.dataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable;
            // 
            // encounterDiagnosesBindingSource
            // 
            this.encounterDiagnosesBindingSource.DataSource = typeof(ProcedureCharge);
            // 
            // lblBeforeCutoff9
            // 
            this.lblBeforeCutoff9.AutoSize = true;
            this.lblBeforeCutoff9.Location = new System.Drawing.Point(12, 39);
            this.lblBeforeCutoff9.Name = "lblBeforeCutoff9";
            this.lblBeforeCutoff9.Size = new System.Drawing.Size(133, 16);
            this.lblBeforeCutoff9.TabIndex = 61;
            this.lblBeforeCutoff9.Text = "Today\'s assessments";
            // 
            // lblBeforeCutoff10
            // 
            this.lblBeforeCutoff10.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblBeforeCutoff10.AutoSize = true;
            this.lblBeforeCutoff10.Location = new System.Drawing.Point(673, 39);
            this.lblBeforeCutoff10.Name = "lblBeforeCutoff10";
            this.lblBeforeCutoff10.Size = new System.Drawing.Size(107, 16);
            this.lblBeforeCutoff10.TabIndex = 62;
            this.lblBeforeCutoff10.Text = "ICD-10 Mappings";
            // 
            // lblAfterCutoff9
            // 
            this.lblAfterCutoff9.AutoSize = true;
            this.lblAfterCutoff9.Location = new System.Drawing.Point(12, 39);
            this.lblAfterCutoff9.Name = "lblAfterCutoff9";
            this.lblAfterCutoff9.Size = new System.Drawing.Size(100, 16);
            this.lblAfterCutoff9.TabIndex = 63;
            this.lblAfterCutoff9.Text = "ICD-9 Mappings";
            // 
            // lblAfterCutoff10
            // 
            this.lblAfterCutoff10.AutoSize = true;
            this.lblAfterCutoff10.Location = new System.Drawing.Point(647, 39);
            this.lblAfterCutoff10.Name = "lblAfterCutoff10";
            this.lblAfterCutoff10.Size = new System.Drawing.Size(133, 16);
            this.lblAfterCutoff10.TabIndex = 64;
            this.lblAfterCutoff10.Text = "Today\'s assessments";
            // 
            // EncounterICDMappingForm
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(792, 501);
            this.Controls.Add(this.lblAfterCutoff10);
            this.Controls.Add(this.lblAfterCutoff9);
            this.Controls.Add(this.lblBeforeCutoff10);
            this.Controls.Add(this.lblBeforeCutoff9);
            this.Controls.Add(this.lblEncounterDescription);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.dataGridView2);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(400, 300);
            this.Name = "EncounterICDMappingForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Encounter Dual Coding";
            this.Load += new System.EventHandler(this.EncounterICDMappingForm_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridView2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ICDItemBindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.encounterDiagnosesBindingSource)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
