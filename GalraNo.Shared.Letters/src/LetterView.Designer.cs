namespace GalraNo.Shared.Letters
{
    internal partial class LetterView
    {
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Label lblType;
        private System.Windows.Forms.Label lblDescription;
        private System.Windows.Forms.TextBox tbDescription;
        private System.Windows.Forms.Button btnOK;
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.TextBox tbType;
        private DataRepositoryTree drTree;
        private System.Windows.Forms.Label label1;
        private TXTextControl.TextControl txExportHeaderTab;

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
            this.lblType = new System.Windows.Forms.Label();
            this.lblDescription = new System.Windows.Forms.Label();
            this.tbDescription = new System.Windows.Forms.TextBox();
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.tbType = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.drTree = new DataRepositoryTree();
            this.txExportHeaderTab = new TXTextControl.TextControl();
            this.SuspendLayout();
            // 
            // lblType
            // 
            this.lblType.AutoSize = true;
            this.lblType.Location = new System.Drawing.Point(6, 4);
            this.lblType.Name = "lblType";
            this.lblType.Size = new System.Drawing.Size(31, 13);
            this.lblType.TabIndex = 1;
            this.lblType.Text = "Type";
            // 
            // lblDescription
            // 
            this.lblDescription.AutoSize = true;
            this.lblDescription.Location = new System.Drawing.Point(9, 49);
            this.lblDescription.Name = "lblDescription";
            this.lblDescription.Size = new System.Drawing.Size(60, 13);
            this.lblDescription.TabIndex = 3;
            this.lblDescription.Text = "Description";
            // 
            // tbDescription
            // 
            this.tbDescription.Location = new System.Drawing.Point(10, 66);
            this.tbDescription.Name = "tbDescription";
            this.tbDescription.Size = new System.Drawing.Size(616, 20);
            this.tbDescription.TabIndex = 4;
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(657, 476);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(91, 40);
            this.btnOK.TabIndex = 5;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(657, 541);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(92, 40);
            this.btnCancel.TabIndex = 6;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // tbType
            // 
            this.tbType.Location = new System.Drawing.Point(9, 26);
            this.tbType.Name = "tbType";
            this.tbType.Size = new System.Drawing.Size(224, 20);
            this.tbType.TabIndex = 13;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(324, 104);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(83, 13);
            this.label1.TabIndex = 15;
            this.label1.Text = "Data Repository";
            // 
            // drTree
            // 
            this.drTree.BackColor = System.Drawing.Color.White;
            this.drTree.Location = new System.Drawing.Point(326, 121);
            this.drTree.Name = "drTree";
            this.drTree.Size = new System.Drawing.Size(300, 460);
            this.drTree.TabIndex = 14;
            this.drTree.DoubleClick += new System.EventHandler(this.drTree_DoubleClick);
            // 
            // txExportHeaderTab
            // 
            this.txExportHeaderTab.AllowDrag = true;
            this.txExportHeaderTab.AllowDrop = true;
            this.txExportHeaderTab.FieldCursor = System.Windows.Forms.Cursors.UpArrow;
            this.txExportHeaderTab.Font = new System.Drawing.Font("Arial", 10F);
            this.txExportHeaderTab.Location = new System.Drawing.Point(12, 121);
            this.txExportHeaderTab.Name = "txExportHeaderTab";
            this.txExportHeaderTab.Size = new System.Drawing.Size(280, 460);
            this.txExportHeaderTab.TabIndex = 0;
            this.txExportHeaderTab.ViewMode = TXTextControl.ViewMode.PageView;
            this.txExportHeaderTab.Changed += new System.EventHandler(this.txExportHeaderTab_Changed);
            this.txExportHeaderTab.TextFieldEntered += new TXTextControl.TextFieldEventHandler(this.txExportHeaderTab_TextFieldEntered);
            this.txExportHeaderTab.TextFieldLeft += new TXTextControl.TextFieldEventHandler(this.txExportHeaderTab_TextFieldLeft);
            this.txExportHeaderTab.DragDrop += new System.Windows.Forms.DragEventHandler(this._txTextControl_DragDrop);
            this.txExportHeaderTab.DragEnter += new System.Windows.Forms.DragEventHandler(this._txTextControl_DragEnter);
            this.txExportHeaderTab.DragOver += new System.Windows.Forms.DragEventHandler(this._txTextControl_DragOver);
            this.txExportHeaderTab.KeyUp += new System.Windows.Forms.KeyEventHandler(this._txTextControl_KeyUp);
            this.txExportHeaderTab.Leave += new System.EventHandler(this.txExportHeaderTab_Leave);
            this.txExportHeaderTab.MouseUp += new System.Windows.Forms.MouseEventHandler(this.txExportHeaderTab_MouseUp);
            // 
            // LetterView
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(761, 596);
            this.Controls.Add(this.txExportHeaderTab);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.drTree);
            this.Controls.Add(this.tbType);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.tbDescription);
            this.Controls.Add(this.lblDescription);
            this.Controls.Add(this.lblType);
            this.Name = "LetterView";
            this.Text = "Export Header for ";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.LetterView_FormClosing);
            this.Load += new System.EventHandler(this.LetterView_Load);
            this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.LetterView_MouseUp);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
