namespace GalraNo.GaldaRel.UI
{
   partial class frmEditTemplatesWarnings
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

      private void InitializeComponent()
      {
         this.components = new System.ComponentModel.Container();
         this.m_WarningImage = new System.Windows.Forms.ImageList(this.components);
         this.m_pnlFill = new System.Windows.Forms.Panel();
         this.m_Grid = new System.Windows.Forms.DataGridView();
         this.m_colIcon = new System.Windows.Forms.DataGridViewImageColumn();
         this.m_colSource = new System.Windows.Forms.DataGridViewTextBoxColumn();
         this.m_colText = new System.Windows.Forms.DataGridViewTextBoxColumn();
         this.m_pnlTop = new System.Windows.Forms.Panel();
         this.m_lblHeader = new System.Windows.Forms.Label();
         this.m_pnlFill.SuspendLayout();
         ((System.ComponentModel.ISupportInitialize)(this.m_Grid)).BeginInit();
         this.m_pnlTop.SuspendLayout();
         this.SuspendLayout();
         // 
         // m_WarningImage
         // 
         this.m_WarningImage.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
         this.m_WarningImage.ImageSize = new System.Drawing.Size(16, 16);
         this.m_WarningImage.TransparentColor = System.Drawing.Color.Magenta;
         // 
         // m_pnlFill
         // 
         this.m_pnlFill.Controls.Add(this.m_Grid);
         this.m_pnlFill.Dock = System.Windows.Forms.DockStyle.Fill;
         this.m_pnlFill.Location = new System.Drawing.Point(0, 36);
         this.m_pnlFill.Name = "m_pnlFill";
         this.m_pnlFill.Size = new System.Drawing.Size(508, 284);
         this.m_pnlFill.TabIndex = 1;
         // 
         // m_Grid
         // 
         this.m_Grid.AllowUserToAddRows = false;
         this.m_Grid.AllowUserToDeleteRows = false;
         this.m_Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
         this.m_Grid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.m_colIcon,
            this.m_colSource,
            this.m_colText});
         this.m_Grid.Dock = System.Windows.Forms.DockStyle.Fill;
         this.m_Grid.GridColor = System.Drawing.Color.Silver;
         this.m_Grid.Location = new System.Drawing.Point(0, 0);
         this.m_Grid.Name = "m_Grid";
         this.m_Grid.ReadOnly = true;
         this.m_Grid.RowHeadersVisible = false;
         this.m_Grid.RowTemplate.Height = 26;
         this.m_Grid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
         this.m_Grid.Size = new System.Drawing.Size(508, 284);
         this.m_Grid.TabIndex = 1;
         // 
         // m_colIcon
         // 
         this.m_colIcon.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
         this.m_colIcon.HeaderText = "";
         this.m_colIcon.Name = "m_colIcon";
         this.m_colIcon.ReadOnly = true;
         this.m_colIcon.Width = 5;
         // 
         // m_colSource
         // 
         this.m_colSource.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
         this.m_colSource.HeaderText = "Template set";
         this.m_colSource.Name = "m_colSource";
         this.m_colSource.ReadOnly = true;
         this.m_colSource.Width = 93;
         // 
         // m_colText
         // 
         this.m_colText.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
         this.m_colText.HeaderText = "Warning";
         this.m_colText.Name = "m_colText";
         this.m_colText.ReadOnly = true;
         // 
         // m_pnlTop
         // 
         this.m_pnlTop.Controls.Add(this.m_lblHeader);
         this.m_pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
         this.m_pnlTop.Location = new System.Drawing.Point(0, 0);
         this.m_pnlTop.Name = "m_pnlTop";
         this.m_pnlTop.Padding = new System.Windows.Forms.Padding(4);
         this.m_pnlTop.Size = new System.Drawing.Size(508, 36);
         this.m_pnlTop.TabIndex = 2;
         // 
         // m_lblHeader
         // 
         this.m_lblHeader.Dock = System.Windows.Forms.DockStyle.Fill;
         this.m_lblHeader.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
         this.m_lblHeader.Location = new System.Drawing.Point(4, 4);
         this.m_lblHeader.Name = "m_lblHeader";
         this.m_lblHeader.Size = new System.Drawing.Size(500, 28);
         this.m_lblHeader.TabIndex = 0;
         this.m_lblHeader.Text = "Template publishing succeeded, but the following warnings were encountered:";
         // 
         // frmEditTemplatesWarnings
         // 
         this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
         this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
         this.ClientSize = new System.Drawing.Size(508, 320);
         this.Controls.Add(this.m_pnlFill);
         this.Controls.Add(this.m_pnlTop);
         this.MaximizeBox = false;
         this.Name = "frmEditTemplatesWarnings";
         this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
         this.Text = "Warnings Encountered Publishing Templates";
         this.m_pnlFill.ResumeLayout(false);
         ((System.ComponentModel.ISupportInitialize)(this.m_Grid)).EndInit();
         this.m_pnlTop.ResumeLayout(false);
         this.ResumeLayout(false);

      }
      private System.Windows.Forms.ImageList m_WarningImage;
      private System.Windows.Forms.Panel m_pnlFill;
      private System.Windows.Forms.DataGridView m_Grid;
      private System.Windows.Forms.DataGridViewImageColumn m_colIcon;
      private System.Windows.Forms.DataGridViewTextBoxColumn m_colSource;
      private System.Windows.Forms.DataGridViewTextBoxColumn m_colText;
      private System.Windows.Forms.Panel m_pnlTop;
      private System.Windows.Forms.Label m_lblHeader;
   }
}
