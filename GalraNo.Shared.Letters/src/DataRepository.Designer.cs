namespace GalraNo.Shared.Letters
{
    partial class DataRepository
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
            this.treeView = new System.Windows.Forms.TreeView();
            this.SuspendLayout();
            // 
            // treeView
            // 
            this.treeView.Location = new System.Drawing.Point(12, 15);
            this.treeView.Name = "treeView";
            this.treeView.Size = new System.Drawing.Size(334, 342);
            this.treeView.TabIndex = 1;
            this.treeView.ItemDrag += new System.Windows.Forms.ItemDragEventHandler(this.treeView_ItemDrag);
            this.treeView.DragEnter += new System.Windows.Forms.DragEventHandler(this.treeView_DragEnter);
            // 
            // DataRepository
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(372, 369);
            this.Controls.Add(this.treeView);
            this.Name = "DataRepository";
            this.Text = "Data Repository";
            this.Load += new System.EventHandler(this.DataRepository_Load);
            this.ResumeLayout(false);
        }

        #endregion

        private GalraNo.Epm.Components.Misc.MITAREXMisc gcMisc;
        private System.Windows.Forms.TreeView treeView;
        private System.Windows.Forms.ImageList _ImageList = new System.Windows.Forms.ImageList();

        private System.Drawing.Image pClosedFolder = new System.Drawing.Bitmap(1,1);
        private System.Drawing.Image pEncounter = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pEarth = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pData = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pInsurance = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pPractice = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pEmployer = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pSystem = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pFeeTicket = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pFinancial = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pDataField = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pRecall = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pAppt = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pCharges = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pDiag = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pClaims = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pInterface = new System.Drawing.Bitmap(1, 1);
        private System.Drawing.Image pCaseMan = new System.Drawing.Bitmap(1, 1);
    }
}
