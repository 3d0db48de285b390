namespace GalraNo.GaldaRel.UI
{
    partial class frmMedicationRenewalList
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.Panel m_pnlFormFill;
        private System.Windows.Forms.Panel m_pnlFormBottom;
        private System.Windows.Forms.DataGridView m_Grid;
        private System.Windows.Forms.DataGridViewImageColumn m_colApproved;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colPatient;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colPharmacy;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colMedication;
        private System.Windows.Forms.DataGridViewTextBoxColumn m_colReason;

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
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            this.m_pnlFormFill = new System.Windows.Forms.Panel();
            this.m_Grid = new System.Windows.Forms.DataGridView();
            this.m_colApproved = new System.Windows.Forms.DataGridViewImageColumn();
            this.m_colPatient = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.m_colPharmacy = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.m_colMedication = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.m_colReason = new System.Windows.Forms.DataGridViewTextBoxColumn();
            this.m_pnlFormBottom = new System.Windows.Forms.Panel();
            this.m_Config = new GalraNo.GaldaRel.UI.GaldaRelConfig();
            this.m_pnlFormFill.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_Grid)).BeginInit();
            this.SuspendLayout();
            // 
            // m_pnlFormFill
            // 
            this.m_pnlFormFill.Controls.Add(this.m_Grid);
            this.m_pnlFormFill.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlFormFill.Location = new System.Drawing.Point(0, 0);
            this.m_pnlFormFill.Name = "m_pnlFormFill";
            this.m_pnlFormFill.Size = new System.Drawing.Size(541, 264);
            this.m_pnlFormFill.TabIndex = 0;
            // 
            // m_Grid
            // 
            this.m_Grid.AllowUserToAddRows = false;
            this.m_Grid.AllowUserToDeleteRows = false;
            this.m_Grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.m_Grid.Columns.AddRange(new System.Windows.Forms.DataGridViewColumn[] {
            this.m_colApproved,
            this.m_colPatient,
            this.m_colPharmacy,
            this.m_colMedication,
            this.m_colReason});
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            dataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.m_Grid.DefaultCellStyle = dataGridViewCellStyle1;
            this.m_Grid.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_Grid.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            this.m_Grid.Location = new System.Drawing.Point(0, 0);
            this.m_Grid.Name = "m_Grid";
            this.m_Grid.ReadOnly = true;
            this.m_Grid.RowHeadersWidth = 20;
            this.m_Grid.Size = new System.Drawing.Size(541, 264);
            this.m_Grid.TabIndex = 0;
            // 
            // m_colApproved
            // 
            this.m_colApproved.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells;
            this.m_colApproved.HeaderText = "Approved";
            this.m_colApproved.Name = "m_colApproved";
            this.m_colApproved.ReadOnly = true;
            this.m_colApproved.Width = 59;
            // 
            // m_colPatient
            // 
            this.m_colPatient.HeaderText = "Patient";
            this.m_colPatient.Name = "m_colPatient";
            this.m_colPatient.ReadOnly = true;
            // 
            // m_colPharmacy
            // 
            this.m_colPharmacy.HeaderText = "Pharmacy";
            this.m_colPharmacy.Name = "m_colPharmacy";
            this.m_colPharmacy.ReadOnly = true;
            // 
            // m_colMedication
            // 
            this.m_colMedication.HeaderText = "Medication";
            this.m_colMedication.Name = "m_colMedication";
            this.m_colMedication.ReadOnly = true;
            // 
            // m_colReason
            // 
            this.m_colReason.HeaderText = "Reason";
            this.m_colReason.Name = "m_colReason";
            this.m_colReason.ReadOnly = true;
            // 
            // m_pnlFormBottom
            // 
            this.m_pnlFormBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.m_pnlFormBottom.Location = new System.Drawing.Point(0, 264);
            this.m_pnlFormBottom.Name = "m_pnlFormBottom";
            this.m_pnlFormBottom.Size = new System.Drawing.Size(541, 42);
            this.m_pnlFormBottom.TabIndex = 1;
            // 
            // m_Config
            // 
            this.m_Config.Schema = "Medication";
            this.m_Config.UserId = null;
            // 
            // frmMedicationRenewalList
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(541, 306);
            this.Controls.Add(this.m_pnlFormFill);
            this.Controls.Add(this.m_pnlFormBottom);
            this.Name = "frmMedicationRenewalList";
            this.Text = "frmMedicationRenewalList";
            this.m_pnlFormFill.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.m_Grid)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
