using GalraNo.GaldaRel.UI.Properties;

namespace GalraNo.GaldaRel.UI
{
    partial class frmPracticesSaveErrors
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Panel m_pnlTop;
        private System.Windows.Forms.Panel m_pnlBottom;
        private System.Windows.Forms.Panel m_pnlFill;
        private System.Windows.Forms.DataGridView m_grdErrors;
        private System.Windows.Forms.Button m_btnOK;
        private System.Windows.Forms.Label m_lblHeader;
        private System.Windows.Forms.ImageList m_ilErrorIcon;
        private System.Windows.Forms.DataGridViewImageColumn m_colIcon;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colSource;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colText;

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
            this.m_pnlTop = new System.Windows.Forms.Panel();
            this.m_lblHeader = new System.Windows.Forms.Label();
            this.m_pnlBottom = new System.Windows.Forms.Panel();
            this.m_btnOK = new System.Windows.Forms.Button();
            this.m_pnlFill = new System.Windows.Forms.Panel();
            this.m_grdErrors = new System.Windows.Forms.DataGridView();
            this.m_ilErrorIcon = new System.Windows.Forms.ImageList(this.components);
            this.m_colIcon = new System.Windows.Forms.DataGridViewImageColumn();
            this.m_colSource = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.m_colText = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.m_pnlTop.SuspendLayout();
            this.m_pnlBottom.SuspendLayout();
            this.m_pnlFill.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_grdErrors)).BeginInit();
            this.SuspendLayout();
            // 
            // m_pnlTop
            // 
            this.m_pnlTop.Controls.Add(this.m_lblHeader);
            this.m_pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.m_pnlTop.Location = new System.Drawing.Point(0, 0);
            this.m_pnlTop.Name = "m_pnlTop";
            this.m_pnlTop.Padding = new System.Windows.Forms.Padding(5);
            this.m_pnlTop.Size = new System.Drawing.Size(423, 42);
            this.m_pnlTop.TabIndex = 0;
            // 
            // m_lblHeader
            // 
            this.m_lblHeader.AutoSize = true;
            this.m_lblHeader.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_lblHeader.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblHeader.Location = new System.Drawing.Point(5, 5);
            this.m_lblHeader.Name = "m_lblHeader";
            this.m_lblHeader.Size = new System.Drawing.Size(351, 16);
            this.m_lblHeader.TabIndex = 0;
            this.m_lblHeader.Text = "The following errors were encountered saving your changes:";
            // 
            // m_pnlBottom
            // 
            this.m_pnlBottom.Controls.Add(this.m_btnOK);
            this.m_pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.m_pnlBottom.Location = new System.Drawing.Point(0, 232);
            this.m_pnlBottom.Name = "m_pnlBottom";
            this.m_pnlBottom.Size = new System.Drawing.Size(423, 30);
            this.m_pnlBottom.TabIndex = 1;
            // 
            // m_btnOK
            // 
            this.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.m_btnOK.Location = new System.Drawing.Point(345, 3);
            this.m_btnOK.Name = "m_btnOK";
            this.m_btnOK.Size = new System.Drawing.Size(75, 24);
            this.m_btnOK.TabIndex = 0;
            this.m_btnOK.Text = "OK";
            this.m_btnOK.UseVisualStyleBackColor = true;
            // 
            // m_pnlFill
            // 
            this.m_pnlFill.Controls.Add(this.m_grdErrors);
            this.m_pnlFill.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlFill.Location = new System.Drawing.Point(0, 42);
            this.m_pnlFill.Name = "m_pnlFill";
            this.m_pnlFill.Size = new System.Drawing.Size(423, 190);
            this.m_pnlFill.TabIndex = 0;
            // 
            // m_grdErrors
            // 
            this.m_grdErrors.AllowUserToAddRows = false;
            this.m_grdErrors.AllowUserToDeleteRows = false;
            this.m_grdErrors.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.m_grdErrors.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.m_colIcon,
            this.m_colSource,
            this.m_colText});
            this.m_grdErrors.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_grdErrors.Location = new System.Drawing.Point(0, 0);
            this.m_grdErrors.Name = "m_grdErrors";
            this.m_grdErrors.ReadOnly = true;
            this.m_grdErrors.RowHeadersVisible = false;
            this.m_grdErrors.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.m_grdErrors.Size = new System.Drawing.Size(423, 190);
            this.m_grdErrors.TabIndex = 2;
            // 
            // m_ilErrorIcon
            // 
            this.m_ilErrorIcon.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.m_ilErrorIcon.ImageSize = new System.Drawing.Size(16, 16);
            this.m_ilErrorIcon.TransparentColor = System.Drawing.Color.Magenta;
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
            this.m_colSource.HeaderText = "Source";
            this.m_colSource.Name = "m_colSource";
            this.m_colSource.ReadOnly = true;
            this.m_colSource.Width = 66;
            // 
            // m_colText
            // 
            this.m_colText.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.m_colText.DefaultCellStyle = dataGridViewCellStyle1;
            this.m_colText.HeaderText = "Error";
            this.m_colText.Name = "m_colText";
            this.m_colText.ReadOnly = true;
            // 
            // frmPracticesSaveErrors
            // 
            this.AcceptButton = this.m_btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(423, 262);
            this.Controls.Add(this.m_pnlFill);
            this.Controls.Add(this.m_pnlBottom);
            this.Controls.Add(this.m_pnlTop);
            this.MaximizeBox = false;
            this.Name = "frmPracticesSaveErrors";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Errors Encountered Saving Changes";
            this.m_pnlTop.ResumeLayout(false);
            this.m_pnlTop.PerformLayout();
            this.m_pnlBottom.ResumeLayout(false);
            this.m_pnlFill.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_grdErrors)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
