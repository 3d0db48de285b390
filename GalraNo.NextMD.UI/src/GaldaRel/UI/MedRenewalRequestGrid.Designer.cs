namespace GalraNo.GaldaRel.UI
{
	partial class MedRenewalRequestGrid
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

		#region Component Designer generated code

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.m_pnlFill = new System.Windows.Forms.Panel();
			this.m_Grid = new System.Windows.Forms.DataGridView();
			this.m_ilGridImages = new System.Windows.Forms.ImageList(this.components);
			this.m_ColRead = new System.Windows.Forms.DataGridViewImageColumn();
			this.m_colCharted = new System.Windows.Forms.DataGridViewImageColumn();
			this.m_colDateRequested = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colDateResponded = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colPatient = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_ColCategory = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colRecipient = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colPatientDOB = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colRequest = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_colResponse = new System.Windows.Forms.DataGridViewTextBoxColumn();
			this.m_pnlFill.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.m_Grid)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
			this.SuspendLayout();
			// 
			// m_pnlFill
			// 
			this.m_pnlFill.Controls.Add(this.m_Grid);
			this.m_pnlFill.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_pnlFill.Location = new System.Drawing.Point(0, 0);
			this.m_pnlFill.Name = "m_pnlFill";
			this.m_pnlFill.Size = new System.Drawing.Size(448, 212);
			this.m_pnlFill.TabIndex = 2;
			// 
			// m_Grid
			// 
			this.m_Grid.AllowUserToAddRows = false;
			this.m_Grid.AllowUserToDeleteRows = false;
			this.m_Grid.AllowUserToOrderColumns = true;
			this.m_Grid.AllowUserToResizeRows = false;
			this.m_Grid.BackgroundColor = System.Drawing.SystemColors.Control;
			this.m_Grid.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.m_Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
			this.m_Grid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.m_ColRead,
            this.m_colCharted,
            this.m_colDateRequested,
            this.m_colDateResponded,
            this.m_colPatient,
            this.m_ColCategory,
            this.m_colRecipient,
            this.m_colPatientDOB,
            this.m_colRequest,
            this.m_colResponse});
			this.m_Grid.Dock = System.Windows.Forms.DockStyle.Fill;
			this.m_Grid.EnableHeadersVisualStyles = false;
			this.m_Grid.GridColor = System.Drawing.Color.Gainsboro;
			this.m_Grid.Location = new System.Drawing.Point(0, 0);
			this.m_Grid.Name = "m_Grid";
			this.m_Grid.ReadOnly = true;
			this.m_Grid.RowHeadersVisible = false;
			this.m_Grid.RowTemplate.Height = 18;
			this.m_Grid.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.m_Grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
			this.m_Grid.Size = new System.Drawing.Size(448, 212);
			this.m_Grid.TabIndex = 0;
			this.m_Grid.SortCompare += new System.Windows.Forms.DataGridViewSortCompareEventHandler(this.m_Grid_SortCompare);
			this.m_Grid.CellPainting += new System.Windows.Forms.DataGridViewCellPaintingEventHandler(this.Grid_CellPainting);
			this.m_Grid.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.m_Grid_KeyPress);
			// 
			// m_ilGridImages
			// 
			this.m_ilGridImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
			this.m_ilGridImages.ImageSize = new System.Drawing.Size(16, 16);
			this.m_ilGridImages.TransparentColor = System.Drawing.Color.Magenta;
			// 
			// m_ColRead
			// 
			this.m_ColRead.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			this.m_ColRead.HeaderText = "";
			this.m_ColRead.Name = "m_ColRead";
			this.m_ColRead.ReadOnly = true;
			this.m_ColRead.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
			this.m_ColRead.ToolTipText = "Sort by: Read status";
			this.m_ColRead.Width = 30;
			// 
			// m_colCharted
			// 
			this.m_colCharted.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None;
			this.m_colCharted.HeaderText = "";
			this.m_colCharted.Name = "m_colCharted";
			this.m_colCharted.ReadOnly = true;
			this.m_colCharted.Resizable = System.Windows.Forms.DataGridViewTriState.False;
			this.m_colCharted.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic;
			this.m_colCharted.ToolTipText = "Sort by: Charted";
			this.m_colCharted.Width = 20;
			// 
			// m_colDateRequested
			// 
			this.m_colDateRequested.HeaderText = "Requested";
			this.m_colDateRequested.Name = "m_colDateRequested";
			this.m_colDateRequested.ReadOnly = true;
			this.m_colDateRequested.ToolTipText = "Sort by: Requested";
			this.m_colDateRequested.Width = 66;
			// 
			// m_colDateResponded
			// 
			this.m_colDateResponded.HeaderText = "Responded";
			this.m_colDateResponded.Name = "m_colDateResponded";
			this.m_colDateResponded.ReadOnly = true;
			this.m_colDateResponded.ToolTipText = "Sort by: Responded";
			this.m_colDateResponded.Width = 66;
			// 
			// m_colPatient
			// 
			this.m_colPatient.HeaderText = "Patient";
			this.m_colPatient.Name = "m_colPatient";
			this.m_colPatient.ReadOnly = true;
			this.m_colPatient.ToolTipText = "Sort by: Patient";
			this.m_colPatient.Width = 66;
			// 
			// m_ColCategory
			// 
			this.m_ColCategory.HeaderText = "Category";
			this.m_ColCategory.Name = "m_ColCategory";
			this.m_ColCategory.ReadOnly = true;
			this.m_ColCategory.ToolTipText = "Sort by: Category";
			// 
			// m_colRecipient
			// 
			this.m_colRecipient.HeaderText = "Recipient";
			this.m_colRecipient.Name = "m_colRecipient";
			this.m_colRecipient.ReadOnly = true;
			this.m_colRecipient.ToolTipText = "Sort by: Recipient";
			// 
			// m_colPatientDOB
			// 
			this.m_colPatientDOB.HeaderText = "Patient DOB";
			this.m_colPatientDOB.Name = "m_colPatientDOB";
			this.m_colPatientDOB.ReadOnly = true;
			this.m_colPatientDOB.ToolTipText = "Sort by: Patient DOB";
			this.m_colPatientDOB.Width = 67;
			// 
			// m_colRequest
			// 
			this.m_colRequest.HeaderText = "Request";
			this.m_colRequest.Name = "m_colRequest";
			this.m_colRequest.ReadOnly = true;
			this.m_colRequest.ToolTipText = "Sort by: Request";
			this.m_colRequest.Width = 66;
			// 
			// m_colResponse
			// 
			this.m_colResponse.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
			this.m_colResponse.HeaderText = "Response";
			this.m_colResponse.Name = "m_colResponse";
			this.m_colResponse.ReadOnly = true;
			this.m_colResponse.ToolTipText = "Sort by: Response";
			// 
			// MedRenewalRequestGrid
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.m_pnlFill);
			this.Margin = new System.Windows.Forms.Padding(0);
			this.Name = "MedRenewalRequestGrid";
			this.Size = new System.Drawing.Size(448, 212);
			this.m_pnlFill.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.m_Grid)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this)).EndInit();
			this.ResumeLayout(false);

		}

		#endregion

		private System.Windows.Forms.Panel m_pnlFill;
		private System.Windows.Forms.DataGridView m_Grid;
		private System.Windows.Forms.ImageList m_ilGridImages;
		private System.Windows.Forms.DataGridViewImageColumn m_ColRead;
		private System.Windows.Forms.DataGridViewImageColumn m_colCharted;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colDateRequested;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colDateResponded;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colPatient;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_ColCategory;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colRecipient;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colPatientDOB;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colRequest;
		private System.Windows.Forms.DataGridViewTextBoxColumn m_colResponse;
	}
}
