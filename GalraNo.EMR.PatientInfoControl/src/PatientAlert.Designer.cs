namespace GalraNo.EMR.PatientInfoControl
{
    partial class PatientAlert
    {
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.TextBox txtComments;
        private System.Windows.Forms.CheckBox chkFlagInd;
        private System.Windows.Forms.CheckBox chkDisruptiveInd;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.RadioButton radUsers;
        private System.Windows.Forms.RadioButton radProvider;
        private System.Windows.Forms.BindingSource EHRAlertModelBindingSource;
        private System.Windows.Forms.Label lblwatermark;
        public System.Windows.Forms.CheckBox chkMessageType;
        private System.Windows.Forms.Panel panel2;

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
            this.chkMessageType = new System.Windows.Forms.CheckBox();
            this.txtComments = new System.Windows.Forms.TextBox();
            this.EHRAlertModelBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.chkFlagInd = new System.Windows.Forms.CheckBox();
            this.chkDisruptiveInd = new System.Windows.Forms.CheckBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.radUsers = new System.Windows.Forms.RadioButton();
            this.radProvider = new System.Windows.Forms.RadioButton();
            this.lblwatermark = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            ((System.ComponentModel.ISupportInitialize)(this.EHRAlertModelBindingSource)).BeginInit();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.SuspendLayout();
            // 
            // chkMessageType
            // 
            this.chkMessageType.AutoSize = true;
            this.chkMessageType.BackColor = System.Drawing.Color.Transparent;
            this.chkMessageType.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkMessageType.Location = new System.Drawing.Point(0, 0);
            this.chkMessageType.Name = "chkMessageType";
            this.chkMessageType.Size = new System.Drawing.Size(149, 17);
            this.chkMessageType.TabIndex = 0;
            this.chkMessageType.Text = "Message Type Description";
            this.chkMessageType.UseVisualStyleBackColor = false;
            this.chkMessageType.CheckedChanged += new System.EventHandler(this.chkMessageType_CheckedChanged);
            // 
            // txtComments
            // 
            this.txtComments.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.txtComments.BackColor = System.Drawing.Color.White;
            this.txtComments.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this.txtComments.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.EHRAlertModelBindingSource, "Comment", true));
            this.txtComments.ForeColor = System.Drawing.Color.Black;
            this.txtComments.Location = new System.Drawing.Point(1, 2);
            this.txtComments.MaxLength = 50;
            this.txtComments.Name = "txtComments";
            this.txtComments.Size = new System.Drawing.Size(198, 13);
            this.txtComments.TabIndex = 1;
            this.txtComments.Click += new System.EventHandler(this.txtComments_Click);
            this.txtComments.TextChanged += new System.EventHandler(this.txtComments_TextChanged);
            this.txtComments.Enter += new System.EventHandler(this.txtComments_Enter);
            this.txtComments.Leave += new System.EventHandler(this.txtComments_Leave);
            // 
            // EHRAlertModelBindingSource
            // 
            this.EHRAlertModelBindingSource.DataSource = typeof(EHRAlertModel);
            // 
            // chkFlagInd
            // 
            this.chkFlagInd.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.chkFlagInd.AutoSize = true;
            this.chkFlagInd.BackColor = System.Drawing.Color.Transparent;
            this.chkFlagInd.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.EHRAlertModelBindingSource, "Flag_Ind", true));
            this.chkFlagInd.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkFlagInd.ForeColor = System.Drawing.Color.Black;
            this.chkFlagInd.Location = new System.Drawing.Point(18, 16);
            this.chkFlagInd.Name = "chkFlagInd";
            this.chkFlagInd.Size = new System.Drawing.Size(120, 17);
            this.chkFlagInd.TabIndex = 2;
            this.chkFlagInd.Text = "Show in Red && Bold";
            this.chkFlagInd.UseVisualStyleBackColor = false;
            this.chkFlagInd.CheckedChanged += new System.EventHandler(this.chkFlagInd_CheckedChanged);
            // 
            // chkDisruptiveInd
            // 
            this.chkDisruptiveInd.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.chkDisruptiveInd.AutoSize = true;
            this.chkDisruptiveInd.BackColor = System.Drawing.Color.Transparent;
            this.chkDisruptiveInd.DataBindings.Add(new System.Windows.Forms.Binding("Checked", this.EHRAlertModelBindingSource, "Disruptive_Ind", true));
            this.chkDisruptiveInd.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.chkDisruptiveInd.Location = new System.Drawing.Point(18, 32);
            this.chkDisruptiveInd.Name = "chkDisruptiveInd";
            this.chkDisruptiveInd.Size = new System.Drawing.Size(156, 17);
            this.chkDisruptiveInd.TabIndex = 3;
            this.chkDisruptiveInd.Text = "Requires Acknowledgement";
            this.chkDisruptiveInd.UseVisualStyleBackColor = false;
            this.chkDisruptiveInd.CheckedChanged += new System.EventHandler(this.chkDisruptiveInd_CheckedChanged);
            // 
            // panel1
            // 
            this.panel1.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.panel1.BackColor = System.Drawing.Color.Transparent;
            this.panel1.Controls.Add(this.radUsers);
            this.panel1.Controls.Add(this.radProvider);
            this.panel1.Enabled = false;
            this.panel1.Location = new System.Drawing.Point(32, 47);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(165, 21);
            this.panel1.TabIndex = 4;
            // 
            // radUsers
            // 
            this.radUsers.AutoSize = true;
            this.radUsers.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.radUsers.Location = new System.Drawing.Point(96, 3);
            this.radUsers.Name = "radUsers";
            this.radUsers.Size = new System.Drawing.Size(65, 17);
            this.radUsers.TabIndex = 1;
            this.radUsers.Text = "All Users";
            this.radUsers.UseVisualStyleBackColor = true;
            // 
            // radProvider
            // 
            this.radProvider.AutoSize = true;
            this.radProvider.Checked = true;
            this.radProvider.Font = new System.Drawing.Font("Microsoft Sans Serif", 7.5F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.radProvider.Location = new System.Drawing.Point(3, 3);
            this.radProvider.Name = "radProvider";
            this.radProvider.Size = new System.Drawing.Size(88, 17);
            this.radProvider.TabIndex = 0;
            this.radProvider.TabStop = true;
            this.radProvider.Text = "Provider Only";
            this.radProvider.UseVisualStyleBackColor = true;
            this.radProvider.CheckedChanged += new System.EventHandler(this.radProvider_CheckedChanged);
            // 
            // lblwatermark
            // 
            this.lblwatermark.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lblwatermark.AutoSize = true;
            this.lblwatermark.BackColor = System.Drawing.Color.White;
            this.lblwatermark.Font = new System.Drawing.Font("Microsoft Sans Serif", 7F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblwatermark.ForeColor = System.Drawing.Color.Gray;
            this.lblwatermark.Location = new System.Drawing.Point(15, 2);
            this.lblwatermark.Name = "lblwatermark";
            this.lblwatermark.Size = new System.Drawing.Size(84, 13);
            this.lblwatermark.TabIndex = 5;
            this.lblwatermark.Text = "Enter Comments";
            this.lblwatermark.Click += new System.EventHandler(this.txtComments_Click);
            this.lblwatermark.Enter += new System.EventHandler(this.txtComments_Enter);
            this.lblwatermark.Leave += new System.EventHandler(this.txtComments_Leave);
            // 
            // panel2
            // 
            this.panel2.BackColor = System.Drawing.Color.Transparent;
            this.panel2.Controls.Add(this.panel1);
            this.panel2.Controls.Add(this.lblwatermark);
            this.panel2.Controls.Add(this.txtComments);
            this.panel2.Controls.Add(this.chkDisruptiveInd);
            this.panel2.Controls.Add(this.chkFlagInd);
            this.panel2.Location = new System.Drawing.Point(0, 17);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(201, 71);
            this.panel2.TabIndex = 6;
            // 
            // PatientAlert
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.AutoSize = true;
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.chkMessageType);
            this.Name = "PatientAlert";
            this.Size = new System.Drawing.Size(204, 91);
            this.Load += new System.EventHandler(this.PatientAlert_Load);
            ((System.ComponentModel.ISupportInitialize)(this.EHRAlertModelBindingSource)).EndInit();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
