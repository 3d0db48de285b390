namespace GalraNo.Core.UI
{
    partial class frmSelectPractices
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
            this.m_LstPractices = new System.Windows.Forms.CheckedListBox();
            this.m_chkAllSelected = new System.Windows.Forms.CheckBox();
            this.m_btnCancel = new System.Windows.Forms.Button();
            this.m_btnSave = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // m_LstPractices
            // 
            this.m_LstPractices.FormattingEnabled = true;
            this.m_LstPractices.Location = new System.Drawing.Point(12, 42);
            this.m_LstPractices.Name = "m_LstPractices";
            this.m_LstPractices.Size = new System.Drawing.Size(599, 229);
            this.m_LstPractices.TabIndex = 0;
            this.m_LstPractices.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.m_LstPractices_ItemCheck);
            // 
            // m_chkAllSelected
            // 
            this.m_chkAllSelected.AutoSize = true;
            this.m_chkAllSelected.Location = new System.Drawing.Point(13, 13);
            this.m_chkAllSelected.Name = "m_chkAllSelected";
            this.m_chkAllSelected.Size = new System.Drawing.Size(129, 17);
            this.m_chkAllSelected.TabIndex = 1;
            this.m_chkAllSelected.Text = "All Practices Selected";
            this.m_chkAllSelected.UseVisualStyleBackColor = true;
            this.m_chkAllSelected.CheckedChanged += new System.EventHandler(this.m_chkAllSelected_CheckedChanged);
            // 
            // m_btnCancel
            // 
            this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.m_btnCancel.Location = new System.Drawing.Point(503, 278);
            this.m_btnCancel.Name = "m_btnCancel";
            this.m_btnCancel.Size = new System.Drawing.Size(99, 23);
            this.m_btnCancel.TabIndex = 2;
            this.m_btnCancel.Text = "&Cancel";
            this.m_btnCancel.UseVisualStyleBackColor = true;
            this.m_btnCancel.Click += new System.EventHandler(this.m_btnCancel_Click);
            // 
            // m_btnSave
            // 
            this.m_btnSave.Location = new System.Drawing.Point(398, 278);
            this.m_btnSave.Name = "m_btnSave";
            this.m_btnSave.Size = new System.Drawing.Size(99, 23);
            this.m_btnSave.TabIndex = 3;
            this.m_btnSave.Text = "&Save";
            this.m_btnSave.UseVisualStyleBackColor = true;
            this.m_btnSave.Click += new System.EventHandler(this.m_btnSave_Click);
            // 
            // frmSelectPractices
            // 
            this.AcceptButton = this.m_btnSave;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.m_btnCancel;
            this.ClientSize = new System.Drawing.Size(623, 316);
            this.Controls.Add(this.m_btnSave);
            this.Controls.Add(this.m_btnCancel);
            this.Controls.Add(this.m_chkAllSelected);
            this.Controls.Add(this.m_LstPractices);
            this.Name = "frmSelectPractices";
            this.Text = "Select Practices";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.CheckedListBox m_LstPractices;
        private System.Windows.Forms.CheckBox m_chkAllSelected;
        private System.Windows.Forms.Button m_btnCancel;
        private System.Windows.Forms.Button m_btnSave;
    }
}
