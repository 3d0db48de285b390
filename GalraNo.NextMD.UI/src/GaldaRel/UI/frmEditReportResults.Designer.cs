namespace GalraNo.GaldaRel.UI
{
   partial class frmEditReportResults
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
         this.m_lvPatients = new System.Windows.Forms.ListView();
         this.m_colName = new System.Windows.Forms.ColumnHeader();
         this.m_pnlFormBottom = new System.Windows.Forms.Panel();
         this.m_btnClose = new System.Windows.Forms.Button();
         this.m_pnlFormBottom.SuspendLayout();
         this.SuspendLayout();
         // 
         // m_lvPatients
         // 
         this.m_lvPatients.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.m_colName});
         this.m_lvPatients.Dock = System.Windows.Forms.DockStyle.Fill;
         this.m_lvPatients.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
         this.m_lvPatients.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
         this.m_lvPatients.Location = new System.Drawing.Point(0, 0);
         this.m_lvPatients.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
         this.m_lvPatients.Name = "m_lvPatients";
         this.m_lvPatients.Size = new System.Drawing.Size(354, 198);
         this.m_lvPatients.TabIndex = 0;
         this.m_lvPatients.UseCompatibleStateImageBehavior = false;
         this.m_lvPatients.View = System.Windows.Forms.View.Details;
         // 
         // m_colName
         // 
         this.m_colName.Text = "Name";
         this.m_colName.Width = 300;
         // 
         // m_pnlFormBottom
         // 
         this.m_pnlFormBottom.Controls.Add(this.m_btnClose);
         this.m_pnlFormBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
         this.m_pnlFormBottom.Location = new System.Drawing.Point(0, 198);
         this.m_pnlFormBottom.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
         this.m_pnlFormBottom.Name = "m_pnlFormBottom";
         this.m_pnlFormBottom.Size = new System.Drawing.Size(354, 40);
         this.m_pnlFormBottom.TabIndex = 1;
         // 
         // m_btnClose
         // 
         this.m_btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
         this.m_btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
         this.m_btnClose.Location = new System.Drawing.Point(274, 4);
         this.m_btnClose.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
         this.m_btnClose.Name = "m_btnClose";
         this.m_btnClose.Size = new System.Drawing.Size(75, 32);
         this.m_btnClose.TabIndex = 0;
         this.m_btnClose.Text = "Close";
         this.m_btnClose.UseVisualStyleBackColor = true;
         // 
         // frmEditReportResults
         // 
         this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
         this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
         this.CancelButton = this.m_btnClose;
         this.ClientSize = new System.Drawing.Size(354, 238);
         this.ControlBox = false;
         this.Controls.Add(this.m_lvPatients);
         this.Controls.Add(this.m_pnlFormBottom);
         this.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
         this.Name = "frmEditReportResults";
         this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
         this.Text = "Patient Set";
         this.m_pnlFormBottom.ResumeLayout(false);
         this.ResumeLayout(false);

      }

      #endregion
      private System.Windows.Forms.ListView m_lvPatients;
      private System.Windows.Forms.Panel m_pnlFormBottom;
      private System.Windows.Forms.Button m_btnClose;
      private System.Windows.Forms.ColumnHeader m_colName;
   }
}
