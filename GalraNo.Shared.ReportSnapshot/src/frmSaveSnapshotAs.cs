/*
 * Modal dialog that asks for a snapshot description and reports whether the user confirmed.
 * Callers run Go, which blocks until the form closes, then read SaveAsName when Go returns true.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using GalraNo.Epm.Components.Images;
using GalraNo.Epm.Utilities;

namespace GalraNo.Shared.ReportSnapshot
{
    /// <summary>
    /// Summary description for frmSaveSnapshotAs.
    /// </summary>
    public class frmSaveSnapshotAs : Form
    {
        private System.ComponentModel.IContainer components;
        private Button btnOK;
        private Button btnCancel;
        private TextBox txtReportDescription;
        private PictureBox pictureBoxSave;
        private string msSaveAsName;
        /// <summary>
        /// Stays false unless OK is clicked, so Cancel or closing from the title bar both count as
        /// no save.
        /// </summary>
        private bool mbIsSavingAction = false;
        private Label lbSaveAs;

        public string SaveAsName
        {
            get { return msSaveAsName; }

        }

        public frmSaveSnapshotAs()
        {
            InitializeComponent();
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing && components != null )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        private void InitializeComponent()
        {
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.txtReportDescription = new System.Windows.Forms.TextBox();
            this.pictureBoxSave = new System.Windows.Forms.PictureBox();
            this.lbSaveAs = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxSave)).BeginInit();
            this.SuspendLayout();
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(49, 80);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 0;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(141, 80);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 1;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // txtReportDescription
            // 
            this.txtReportDescription.Location = new System.Drawing.Point(38, 44);
            this.txtReportDescription.MaxLength = 150;
            this.txtReportDescription.Name = "txtReportDescription";
            this.txtReportDescription.Size = new System.Drawing.Size(193, 20);
            this.txtReportDescription.TabIndex = 2;
            // 
            // pictureBoxSave
            // 
            this.pictureBoxSave.Location = new System.Drawing.Point(226, 1);
            this.pictureBoxSave.Name = "pictureBoxSave";
            this.pictureBoxSave.Size = new System.Drawing.Size(43, 39);
            this.pictureBoxSave.TabIndex = 3;
            this.pictureBoxSave.TabStop = false;
            // 
            // lbSaveAs
            // 
            this.lbSaveAs.AutoSize = true;
            this.lbSaveAs.Location = new System.Drawing.Point(38, 25);
            this.lbSaveAs.Name = "lbSaveAs";
            this.lbSaveAs.Size = new System.Drawing.Size(47, 13);
            this.lbSaveAs.TabIndex = 4;
            this.lbSaveAs.Text = "Save As";
            // 
            // frmSaveSnapshotAs
            // 
            this.AcceptButton = this.btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(266, 115);
            this.Controls.Add(this.lbSaveAs);
            this.Controls.Add(this.pictureBoxSave);
            this.Controls.Add(this.txtReportDescription);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Name = "frmSaveSnapshotAs";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Save Snapshot";
            this.Load += new System.EventHandler(this.frmSaveSnapshotAs_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBoxSave)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private void frmSaveSnapshotAs_Load(object sender, System.EventArgs e)
        {
            // Shows the snapshot toolbar image scaled to 33 by 33 pixels and reuses it as the
            // window icon.
            pictureBoxSave.Image = new Bitmap(MITAREXImages.GetImage("SHARED", "TOOLBAR", "SNAPSHOT"), new Size(33, 33));
            this.Icon = GraphicsHelper.ImageToIcon(pictureBoxSave.Image);
            txtReportDescription.Select();
        }

        /// <summary>
        /// ShowDialog returns only after one of the button handlers or the user closes the form, so
        /// the flag is final here.
        /// </summary>
        public bool Go()
        {
            ShowDialog();
            return mbIsSavingAction;
        }

        private void btnOK_Click(object sender, System.EventArgs e)
        {
            mbIsSavingAction = true;
            // Copied only on OK; after Cancel SaveAsName keeps its earlier value, null for a new
            // form.
            msSaveAsName = txtReportDescription.Text.ToString();
            this.Close();
        }
        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            mbIsSavingAction = false;
            this.Close();
        }
    }
}
