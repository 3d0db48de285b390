namespace GalraNo.EMR.Dialogs.Medications.View
{
    partial class MedMaint_MedConceptDescription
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MedMaint_MedConceptDescription));
            this.lblName = new System.Windows.Forms.Label();
            this.lblETC = new System.Windows.Forms.Label();
            this.lblNameArrow = new System.Windows.Forms.Label();
            this.NamePanel = new System.Windows.Forms.Panel();
            this.ETCPanel = new System.Windows.Forms.Panel();
            this.SelectionPanel = new System.Windows.Forms.Panel();
            this.SuspendLayout();
            // 
            // lblName
            // 
            this.lblName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblName.AutoEllipsis = true;
            this.lblName.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblName.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblName.Location = new System.Drawing.Point(43, 32);
            this.lblName.Name = "lblName";
            this.lblName.Size = new System.Drawing.Size(341, 23);
            this.lblName.TabIndex = 3;
            this.lblName.Text = "<Med Concept Name - Support Really Long Strings>";
            this.lblName.Click += new System.EventHandler(this.lblName_Click);
            this.lblName.MouseEnter += new System.EventHandler(this.lblName_MouseEnter);
            this.lblName.MouseLeave += new System.EventHandler(this.lblName_MouseLeave);
            // 
            // lblETC
            // 
            this.lblETC.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblETC.AutoEllipsis = true;
            this.lblETC.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblETC.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblETC.Location = new System.Drawing.Point(20, 9);
            this.lblETC.Name = "lblETC";
            this.lblETC.Size = new System.Drawing.Size(364, 23);
            this.lblETC.TabIndex = 18;
            this.lblETC.Text = "<Enhanced Therapeutic Class Name - Support Really Long Strings>";
            this.lblETC.Click += new System.EventHandler(this.lblETC_Click);
            this.lblETC.MouseEnter += new System.EventHandler(this.lblETC_MouseEnter);
            this.lblETC.MouseLeave += new System.EventHandler(this.lblETC_MouseLeave);
            // 
            // lblNameArrow
            // 
            this.lblNameArrow.AutoEllipsis = true;
            this.lblNameArrow.Font = new System.Drawing.Font("Wingdings 3", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(2)));
            this.lblNameArrow.Location = new System.Drawing.Point(27, 32);
            this.lblNameArrow.Margin = new System.Windows.Forms.Padding(3, 0, 0, 0);
            this.lblNameArrow.Name = "lblNameArrow";
            this.lblNameArrow.Size = new System.Drawing.Size(15, 22);
            this.lblNameArrow.TabIndex = 19;
            this.lblNameArrow.Text = "9";
            // 
            // NamePanel
            // 
            this.NamePanel.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("NamePanel.BackgroundImage")));
            this.NamePanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.NamePanel.Location = new System.Drawing.Point(2, 32);
            this.NamePanel.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.NamePanel.Name = "NamePanel";
            this.NamePanel.Size = new System.Drawing.Size(16, 16);
            this.NamePanel.TabIndex = 26;
            this.NamePanel.Click += new System.EventHandler(this.NamePanel_Click);
            this.NamePanel.MouseEnter += new System.EventHandler(this.NamePanel_MouseEnter);
            this.NamePanel.MouseLeave += new System.EventHandler(this.NamePanel_MouseLeave);
            // 
            // ETCPanel
            // 
            this.ETCPanel.BackgroundImage = global::GalraNo.EMR.Dialogs.Properties.Resources.EmptyBullet;
            this.ETCPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.ETCPanel.Location = new System.Drawing.Point(2, 9);
            this.ETCPanel.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.ETCPanel.Name = "ETCPanel";
            this.ETCPanel.Size = new System.Drawing.Size(16, 16);
            this.ETCPanel.TabIndex = 27;
            this.ETCPanel.Click += new System.EventHandler(this.ETCPanel_Click);
            this.ETCPanel.MouseEnter += new System.EventHandler(this.ETCPanel_MouseEnter);
            this.ETCPanel.MouseLeave += new System.EventHandler(this.ETCPanel_MouseLeave);
            // 
            // SelectionPanel
            // 
            this.SelectionPanel.BackColor = System.Drawing.SystemColors.Info;
            this.SelectionPanel.Location = new System.Drawing.Point(4, 32);
            this.SelectionPanel.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.SelectionPanel.Name = "SelectionPanel";
            this.SelectionPanel.Size = new System.Drawing.Size(374, 23);
            this.SelectionPanel.TabIndex = 28;
            this.SelectionPanel.Visible = false;
            // 
            // MedMaint_MedConceptDescription
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.ETCPanel);
            this.Controls.Add(this.NamePanel);
            this.Controls.Add(this.lblETC);
            this.Controls.Add(this.lblName);
            this.Controls.Add(this.lblNameArrow);
            this.Controls.Add(this.SelectionPanel);
            this.Name = "MedMaint_MedConceptDescription";
            this.Padding = new System.Windows.Forms.Padding(3, 9, 3, 3);
            this.Size = new System.Drawing.Size(384, 59);
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.Label lblName;
        private System.Windows.Forms.Label lblETC;
        private System.Windows.Forms.Label lblNameArrow;
        private System.Windows.Forms.Panel NamePanel;
        private System.Windows.Forms.Panel ETCPanel;
        private System.Windows.Forms.Panel SelectionPanel;
    }
}
