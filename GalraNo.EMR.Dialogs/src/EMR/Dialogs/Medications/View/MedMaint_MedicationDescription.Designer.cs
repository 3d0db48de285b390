using GalraNo.EMR.Dialogs.Properties;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    partial class MedMaint_MedicationDescription
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MedMaint_MedicationDescription));
            this.lblMedName = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.lblBrand = new System.Windows.Forms.Label();
            this.lblGeneric = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.lblForm = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.lblDeaClass = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.lblETC = new System.Windows.Forms.Label();
            this.lblMedConcept = new System.Windows.Forms.Label();
            this.lblMedConceptArrow = new System.Windows.Forms.Label();
            this.lblMedNameArrow = new System.Windows.Forms.Label();
            this.linkNDCs = new System.Windows.Forms.LinkLabel();
            this.MedNamePanel = new System.Windows.Forms.Panel();
            this.MedConceptPanel = new System.Windows.Forms.Panel();
            this.ETCPanel = new System.Windows.Forms.Panel();
            this.SelectionPanel = new System.Windows.Forms.Panel();
            this.SuspendLayout();
            // 
            // lblMedName
            // 
            this.lblMedName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.lblMedName.AutoEllipsis = true;
            this.lblMedName.BackColor = System.Drawing.SystemColors.Control;
            this.lblMedName.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblMedName.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMedName.Location = new System.Drawing.Point(66, 55);
            this.lblMedName.Name = "lblMedName";
            this.lblMedName.Size = new System.Drawing.Size(339, 39);
            this.lblMedName.TabIndex = 5;
            this.lblMedName.Text = "<Medication Name - Support Really Long Strings>";
            this.lblMedName.Click += new System.EventHandler(this.lbMedName_Click);
            this.lblMedName.MouseEnter += new System.EventHandler(this.lblMedName_MouseEnter);
            this.lblMedName.MouseLeave += new System.EventHandler(this.lblMedName_MouseLeave);
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(6, 96);
            this.label2.Name = "label2";
            this.label2.Padding = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.label2.Size = new System.Drawing.Size(79, 19);
            this.label2.TabIndex = 6;
            this.label2.Text = "Brand Name:";
            this.label2.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblBrand
            // 
            this.lblBrand.AutoSize = true;
            this.lblBrand.Location = new System.Drawing.Point(85, 96);
            this.lblBrand.Name = "lblBrand";
            this.lblBrand.Padding = new System.Windows.Forms.Padding(3, 3, 3, 3);
            this.lblBrand.Size = new System.Drawing.Size(84, 19);
            this.lblBrand.TabIndex = 7;
            this.lblBrand.Text = "<Brand Name>";
            // 
            // lblGeneric
            // 
            this.lblGeneric.AutoSize = true;
            this.lblGeneric.Location = new System.Drawing.Point(85, 115);
            this.lblGeneric.Name = "lblGeneric";
            this.lblGeneric.Padding = new System.Windows.Forms.Padding(3, 3, 3, 3);
            this.lblGeneric.Size = new System.Drawing.Size(93, 19);
            this.lblGeneric.TabIndex = 9;
            this.lblGeneric.Text = "<Generic Name>";
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(6, 115);
            this.label5.Name = "label5";
            this.label5.Padding = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.label5.Size = new System.Drawing.Size(79, 19);
            this.label5.TabIndex = 8;
            this.label5.Text = "Generic Name:";
            this.label5.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblForm
            // 
            this.lblForm.AutoSize = true;
            this.lblForm.Location = new System.Drawing.Point(85, 134);
            this.lblForm.Name = "lblForm";
            this.lblForm.Padding = new System.Windows.Forms.Padding(3, 3, 3, 3);
            this.lblForm.Size = new System.Drawing.Size(48, 19);
            this.lblForm.TabIndex = 11;
            this.lblForm.Text = "<Form>";
            // 
            // label7
            // 
            this.label7.Location = new System.Drawing.Point(6, 134);
            this.label7.Name = "label7";
            this.label7.Padding = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.label7.Size = new System.Drawing.Size(79, 19);
            this.label7.TabIndex = 10;
            this.label7.Text = "Form:";
            this.label7.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblDeaClass
            // 
            this.lblDeaClass.AutoSize = true;
            this.lblDeaClass.Location = new System.Drawing.Point(85, 153);
            this.lblDeaClass.Name = "lblDeaClass";
            this.lblDeaClass.Padding = new System.Windows.Forms.Padding(3, 3, 3, 3);
            this.lblDeaClass.Size = new System.Drawing.Size(75, 19);
            this.lblDeaClass.TabIndex = 13;
            this.lblDeaClass.Text = "<DEA Class>";
            // 
            // label9
            // 
            this.label9.Location = new System.Drawing.Point(6, 153);
            this.label9.Name = "label9";
            this.label9.Padding = new System.Windows.Forms.Padding(0, 3, 0, 3);
            this.label9.Size = new System.Drawing.Size(79, 19);
            this.label9.TabIndex = 12;
            this.label9.Text = "DEA Class:";
            this.label9.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // lblETC
            // 
            this.lblETC.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.lblETC.AutoEllipsis = true;
            this.lblETC.BackColor = System.Drawing.SystemColors.Control;
            this.lblETC.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblETC.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblETC.Location = new System.Drawing.Point(20, 9);
            this.lblETC.Name = "lblETC";
            this.lblETC.Size = new System.Drawing.Size(385, 23);
            this.lblETC.TabIndex = 15;
            this.lblETC.Text = "<Enhanced Therapeutic Class Name - Support Really Long Strings>";
            this.lblETC.Click += new System.EventHandler(this.lblETC_Click);
            this.lblETC.MouseEnter += new System.EventHandler(this.lblETC_MouseEnter);
            this.lblETC.MouseLeave += new System.EventHandler(this.lblETC_MouseLeave);
            // 
            // lblMedConcept
            // 
            this.lblMedConcept.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.lblMedConcept.AutoEllipsis = true;
            this.lblMedConcept.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblMedConcept.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMedConcept.Location = new System.Drawing.Point(43, 32);
            this.lblMedConcept.Name = "lblMedConcept";
            this.lblMedConcept.Size = new System.Drawing.Size(362, 23);
            this.lblMedConcept.TabIndex = 17;
            this.lblMedConcept.Text = "<Medication Concept Name - Support Really Long Strings>";
            this.lblMedConcept.Click += new System.EventHandler(this.lblMedConcept_Click);
            this.lblMedConcept.MouseEnter += new System.EventHandler(this.lblMedConcept_MouseEnter);
            this.lblMedConcept.MouseLeave += new System.EventHandler(this.lblMedConcept_MouseLeave);
            // 
            // lblMedConceptArrow
            // 
            this.lblMedConceptArrow.AutoEllipsis = true;
            this.lblMedConceptArrow.Font = new System.Drawing.Font("Wingdings 3", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(2)));
            this.lblMedConceptArrow.Location = new System.Drawing.Point(27, 32);
            this.lblMedConceptArrow.Margin = new System.Windows.Forms.Padding(3, 0, 0, 0);
            this.lblMedConceptArrow.Name = "lblMedConceptArrow";
            this.lblMedConceptArrow.Size = new System.Drawing.Size(15, 22);
            this.lblMedConceptArrow.TabIndex = 20;
            this.lblMedConceptArrow.Text = "9";
            // 
            // lblMedNameArrow
            // 
            this.lblMedNameArrow.AutoEllipsis = true;
            this.lblMedNameArrow.Font = new System.Drawing.Font("Wingdings 3", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(2)));
            this.lblMedNameArrow.Location = new System.Drawing.Point(50, 56);
            this.lblMedNameArrow.Margin = new System.Windows.Forms.Padding(3, 0, 0, 0);
            this.lblMedNameArrow.Name = "lblMedNameArrow";
            this.lblMedNameArrow.Size = new System.Drawing.Size(15, 22);
            this.lblMedNameArrow.TabIndex = 21;
            this.lblMedNameArrow.Text = "9";
            // 
            // linkNDCs
            // 
            this.linkNDCs.AutoSize = true;
            this.linkNDCs.Location = new System.Drawing.Point(6, 174);
            this.linkNDCs.Name = "linkNDCs";
            this.linkNDCs.Size = new System.Drawing.Size(159, 13);
            this.linkNDCs.TabIndex = 22;
            this.linkNDCs.TabStop = true;
            this.linkNDCs.Text = "View Associated NDC Identifiers";
            this.linkNDCs.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkNDCs_LinkClicked);
            // 
            // MedNamePanel
            // 
            this.MedNamePanel.BackColor = System.Drawing.SystemColors.Control;
            this.MedNamePanel.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("MedNamePanel.BackgroundImage")));
            this.MedNamePanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.MedNamePanel.Location = new System.Drawing.Point(2, 56);
            this.MedNamePanel.Margin = new System.Windows.Forms.Padding(2);
            this.MedNamePanel.Name = "MedNamePanel";
            this.MedNamePanel.Size = new System.Drawing.Size(16, 16);
            this.MedNamePanel.TabIndex = 25;
            this.MedNamePanel.Click += new System.EventHandler(this.MedNamePanel_Click);
            this.MedNamePanel.MouseEnter += new System.EventHandler(this.MedNamePanel_MouseEnter);
            this.MedNamePanel.MouseLeave += new System.EventHandler(this.MedNamePanel_MouseLeave);
            // 
            // MedConceptPanel
            // 
            this.MedConceptPanel.BackgroundImage = Resources.EmptyBullet;
            this.MedConceptPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.MedConceptPanel.Location = new System.Drawing.Point(2, 32);
            this.MedConceptPanel.Margin = new System.Windows.Forms.Padding(2);
            this.MedConceptPanel.Name = "MedConceptPanel";
            this.MedConceptPanel.Size = new System.Drawing.Size(16, 16);
            this.MedConceptPanel.TabIndex = 24;
            this.MedConceptPanel.Click += new System.EventHandler(this.MedConceptPanel_Click);
            this.MedConceptPanel.MouseEnter += new System.EventHandler(this.MedConceptPanel_MouseEnter);
            this.MedConceptPanel.MouseLeave += new System.EventHandler(this.MedConceptPanel_MouseLeave);
            // 
            // ETCPanel
            // 
            this.ETCPanel.BackgroundImage = Resources.EmptyBullet;
            this.ETCPanel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.ETCPanel.Location = new System.Drawing.Point(2, 9);
            this.ETCPanel.Margin = new System.Windows.Forms.Padding(2);
            this.ETCPanel.Name = "ETCPanel";
            this.ETCPanel.Size = new System.Drawing.Size(16, 16);
            this.ETCPanel.TabIndex = 23;
            this.ETCPanel.Click += new System.EventHandler(this.ETCPanel_Click);
            this.ETCPanel.MouseEnter += new System.EventHandler(this.ETCPanel_MouseEnter);
            this.ETCPanel.MouseLeave += new System.EventHandler(this.ETCPanel_MouseLeave);
            // 
            // SelectionPanel
            // 
            this.SelectionPanel.BackColor = System.Drawing.SystemColors.Info;
            this.SelectionPanel.Location = new System.Drawing.Point(2, 55);
            this.SelectionPanel.Margin = new System.Windows.Forms.Padding(2);
            this.SelectionPanel.Name = "SelectionPanel";
            this.SelectionPanel.Size = new System.Drawing.Size(402, 23);
            this.SelectionPanel.TabIndex = 26;
            this.SelectionPanel.Visible = false;
            // 
            // MedMaint_MedicationDescription
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.MedNamePanel);
            this.Controls.Add(this.MedConceptPanel);
            this.Controls.Add(this.ETCPanel);
            this.Controls.Add(this.lblMedConcept);
            this.Controls.Add(this.lblETC);
            this.Controls.Add(this.lblMedName);
            this.Controls.Add(this.linkNDCs);
            this.Controls.Add(this.lblMedNameArrow);
            this.Controls.Add(this.lblMedConceptArrow);
            this.Controls.Add(this.lblDeaClass);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.lblForm);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.lblGeneric);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.lblBrand);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.SelectionPanel);
            this.Name = "MedMaint_MedicationDescription";
            this.Padding = new System.Windows.Forms.Padding(3, 9, 3, 3);
            this.Size = new System.Drawing.Size(405, 197);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label lblMedName;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label lblBrand;
        private System.Windows.Forms.Label lblGeneric;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label lblForm;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label lblDeaClass;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label lblETC;
        private System.Windows.Forms.Label lblMedConcept;
        private System.Windows.Forms.Label lblMedConceptArrow;
        private System.Windows.Forms.Label lblMedNameArrow;
        private System.Windows.Forms.LinkLabel linkNDCs;
        private System.Windows.Forms.Panel ETCPanel;
        private System.Windows.Forms.Panel MedConceptPanel;
        private System.Windows.Forms.Panel MedNamePanel;
        private System.Windows.Forms.Panel SelectionPanel;

    }
}
