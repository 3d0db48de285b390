#pragma warning disable 1591

namespace GalraNo.iFX.Utilities.LogViewer.NGLogViewer
{
    partial class FileList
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
            this.components = new System.ComponentModel.Container();
            this.ckLB_LoadedFiles = new System.Windows.Forms.CheckedListBox();
            this.btn_MultiFunct = new System.Windows.Forms.Button();
            this.btn_Cancel = new System.Windows.Forms.Button();
            this.label_FileListing = new System.Windows.Forms.Label();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.SuspendLayout();
            // 
            // ckLB_LoadedFiles
            // 
            this.ckLB_LoadedFiles.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ckLB_LoadedFiles.CheckOnClick = true;
            this.ckLB_LoadedFiles.FormattingEnabled = true;
            this.ckLB_LoadedFiles.Location = new System.Drawing.Point(12, 38);
            this.ckLB_LoadedFiles.Name = "ckLB_LoadedFiles";
            this.ckLB_LoadedFiles.Size = new System.Drawing.Size(420, 109);
            this.ckLB_LoadedFiles.TabIndex = 0;
            this.ckLB_LoadedFiles.ItemCheck += new System.Windows.Forms.ItemCheckEventHandler(this.ckLB_LoadedFiles_ItemCheck);
            // 
            // btn_MultiFunct
            // 
            this.btn_MultiFunct.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_MultiFunct.Location = new System.Drawing.Point(55, 216);
            this.btn_MultiFunct.Name = "btn_MultiFunct";
            this.btn_MultiFunct.Size = new System.Drawing.Size(111, 23);
            this.btn_MultiFunct.TabIndex = 1;
            this.btn_MultiFunct.Text = "Delete Files";
            this.btn_MultiFunct.UseVisualStyleBackColor = true;
            this.btn_MultiFunct.Click += new System.EventHandler(this.btn_Delete_Click);
            // 
            // btn_Cancel
            // 
            this.btn_Cancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btn_Cancel.Location = new System.Drawing.Point(275, 216);
            this.btn_Cancel.Name = "btn_Cancel";
            this.btn_Cancel.Size = new System.Drawing.Size(111, 23);
            this.btn_Cancel.TabIndex = 2;
            this.btn_Cancel.Text = "Cancel";
            this.btn_Cancel.UseVisualStyleBackColor = true;
            this.btn_Cancel.Click += new System.EventHandler(this.btn_Cancel_Click);
            // 
            // label_FileListing
            // 
            this.label_FileListing.AutoSize = true;
            this.label_FileListing.Location = new System.Drawing.Point(48, 9);
            this.label_FileListing.Name = "label_FileListing";
            this.label_FileListing.Size = new System.Drawing.Size(0, 13);
            this.label_FileListing.TabIndex = 3;
            // 
            // FileList
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(444, 284);
            this.Controls.Add(this.label_FileListing);
            this.Controls.Add(this.btn_Cancel);
            this.Controls.Add(this.btn_MultiFunct);
            this.Controls.Add(this.ckLB_LoadedFiles);
            this.Name = "FileList";
            this.Text = "Loaded Files";
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.CheckedListBox ckLB_LoadedFiles;
        private System.Windows.Forms.Button btn_MultiFunct;
        private System.Windows.Forms.Button btn_Cancel;
        private System.Windows.Forms.Label label_FileListing;
        private System.Windows.Forms.ToolTip toolTip1;

        #pragma warning restore 1573
    }
}
