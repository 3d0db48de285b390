namespace GalraNo.GaldaRel.UI.Custom_Controls
{
    partial class ocxSelectUserDocuments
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
            this.components = new System.ComponentModel.Container();
            this.treeView1 = new System.Windows.Forms.TreeView();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.ocxNothingSelected1 = new GalraNo.GaldaRel.UI.ocxNothingSelected();
            ((System.ComponentModel.ISupportInitialize)(this.ocxNothingSelected1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // treeView1
            // 
            this.treeView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.treeView1.HideSelection = false;
            this.treeView1.ItemHeight = 20;
            this.treeView1.Location = new System.Drawing.Point(0, 0);
            this.treeView1.Name = "treeView1";
            this.treeView1.Size = new System.Drawing.Size(193, 203);
            this.treeView1.TabIndex = 0;
            this.treeView1.AfterCheck += new System.Windows.Forms.TreeViewEventHandler(this.treeView1_AfterCheck);
            this.treeView1.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.treeView1_AfterSelect);
            // 
            // imageList1
            // 
            this.imageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.imageList1.ImageSize = new System.Drawing.Size(16, 16);
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // ocxNothingSelected1
            // 
            this.ocxNothingSelected1.HeaderLabel = "Label1";
            this.ocxNothingSelected1.InstructionsText = "Label1";
            this.ocxNothingSelected1.Location = new System.Drawing.Point(32, 12);
            this.ocxNothingSelected1.Margin = new System.Windows.Forms.Padding(2);
            this.ocxNothingSelected1.Name = "ocxNothingSelected1";
            this.ocxNothingSelected1.Size = new System.Drawing.Size(233, 173);
            this.ocxNothingSelected1.TabIndex = 1;
            // 
            // ocxSelectUserDocuments
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.ocxNothingSelected1);
            this.Controls.Add(this.treeView1);
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "ocxSelectUserDocuments";
            this.Size = new System.Drawing.Size(193, 203);
            ((System.ComponentModel.ISupportInitialize)(this.ocxNothingSelected1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.TreeView treeView1;
        private ocxNothingSelected ocxNothingSelected1;
        private System.Windows.Forms.ImageList imageList1;
    }
}
