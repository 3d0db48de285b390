namespace GalraNo.EMR.Dialogs.Medications.View
{
    partial class MedMaint_StateDeaRegulationsView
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
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.cmbDeaClass = new System.Windows.Forms.ComboBox();
            this.label3 = new System.Windows.Forms.Label();
            this.checkNoFaxing = new System.Windows.Forms.CheckBox();
            this.checkNoErx = new System.Windows.Forms.CheckBox();
            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.cmbDeaClass);
            this.groupBox1.Controls.Add(this.label3);
            this.groupBox1.Controls.Add(this.checkNoFaxing);
            this.groupBox1.Controls.Add(this.checkNoErx);
            this.groupBox1.Location = new System.Drawing.Point(3, 3);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(394, 100);
            this.groupBox1.TabIndex = 15;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "State DEA Regulations";
            // 
            // cmbDeaClass
            // 
            this.cmbDeaClass.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cmbDeaClass.FormattingEnabled = true;
            this.cmbDeaClass.Location = new System.Drawing.Point(6, 64);
            this.cmbDeaClass.Name = "cmbDeaClass";
            this.cmbDeaClass.Size = new System.Drawing.Size(382, 21);
            this.cmbDeaClass.TabIndex = 3;
            this.cmbDeaClass.SelectedIndexChanged += new System.EventHandler(this.cmbDeaClass_SelectedIndexChanged);
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(6, 48);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(88, 13);
            this.label3.TabIndex = 2;
            this.label3.Text = "State DEA Class:";
            // 
            // checkNoFaxing
            // 
            this.checkNoFaxing.AutoSize = true;
            this.checkNoFaxing.Location = new System.Drawing.Point(142, 19);
            this.checkNoFaxing.Name = "checkNoFaxing";
            this.checkNoFaxing.Size = new System.Drawing.Size(116, 17);
            this.checkNoFaxing.TabIndex = 1;
            this.checkNoFaxing.Text = "Do not allow faxing";
            this.checkNoFaxing.UseVisualStyleBackColor = true;
            this.checkNoFaxing.CheckedChanged += new System.EventHandler(this.checkNoFaxing_CheckedChanged);
            // 
            // checkNoErx
            // 
            this.checkNoErx.AutoSize = true;
            this.checkNoErx.Location = new System.Drawing.Point(6, 19);
            this.checkNoErx.Name = "checkNoErx";
            this.checkNoErx.Size = new System.Drawing.Size(107, 17);
            this.checkNoErx.TabIndex = 0;
            this.checkNoErx.Text = "Do not allow eRx";
            this.checkNoErx.UseVisualStyleBackColor = true;
            this.checkNoErx.CheckedChanged += new System.EventHandler(this.checkNoErx_CheckedChanged);
            // 
            // MedMaint_StateDeaRegulationsView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBox1);
            this.Name = "MedMaint_StateDeaRegulationsView";
            this.Size = new System.Drawing.Size(400, 106);
            this.Load += new System.EventHandler(this.MedMaint_StateDeaRegulationsView_Load);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.ComboBox cmbDeaClass;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.CheckBox checkNoFaxing;
        private System.Windows.Forms.CheckBox checkNoErx;
    }
}
