namespace GalraNo.GaldaRel.UI
{
    partial class frmSendPatientDoc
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmSendPatientDoc));
            this.m_ilButtonImages = new System.Windows.Forms.ImageList(this.components);
            this.contextMenuDefaultResponses1 = new ContextMenuDefaultResponses();
            this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.m_btnOK = new System.Windows.Forms.Button();
            this.m_btnCancel = new System.Windows.Forms.Button();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.label2 = new System.Windows.Forms.Label();
            this.ocxMixedUserDocuments1 = new GalraNo.GaldaRel.UI.Custom_Controls.ocxMixedUserDocuments();
            this.label1 = new System.Windows.Forms.Label();
            this.m_richTextEditor = new RichTextEditor();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ocxMixedUserDocuments1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_richTextEditor)).BeginInit();
            this.SuspendLayout();
            // 
            // m_ilButtonImages
            // 
            this.m_ilButtonImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.m_ilButtonImages.ImageSize = new System.Drawing.Size(32, 32);
            this.m_ilButtonImages.TransparentColor = System.Drawing.Color.Magenta;
            // 
            // contextMenuDefaultResponses1
            // 
            this.contextMenuDefaultResponses1.CurrentLocation = null;
            this.contextMenuDefaultResponses1.CurrentPerson = null;
            this.contextMenuDefaultResponses1.CurrentProvider = null;
            this.contextMenuDefaultResponses1.Name = "contextMenuDefaultResponses1";
            this.contextMenuDefaultResponses1.Size = new System.Drawing.Size(61, 4);
            // 
            // openFileDialog1
            // 
            this.openFileDialog1.FileName = "openFileDialog1";
            // 
            // m_btnOK
            // 
            this.m_btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.m_btnOK.Enabled = false;
            this.m_btnOK.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Button_Font;
            this.m_btnOK.Location = new System.Drawing.Point(284, 624);
            this.m_btnOK.Name = "m_btnOK";
            this.m_btnOK.Size = new System.Drawing.Size(81, 23);
            this.m_btnOK.TabIndex = 14;
            this.m_btnOK.Text = "&OK";
            this.m_btnOK.UseVisualStyleBackColor = true;
            this.m_btnOK.Click += new System.EventHandler(this.m_btnOK_Click);
            // 
            // m_btnCancel
            // 
            this.m_btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.m_btnCancel.Font = global::GalraNo.GaldaRel.UI.Properties.Settings.Default.Std_Button_Font;
            this.m_btnCancel.Location = new System.Drawing.Point(371, 624);
            this.m_btnCancel.Name = "m_btnCancel";
            this.m_btnCancel.Size = new System.Drawing.Size(82, 23);
            this.m_btnCancel.TabIndex = 15;
            this.m_btnCancel.Text = "C&ancel";
            this.m_btnCancel.UseVisualStyleBackColor = true;
            this.m_btnCancel.Click += new System.EventHandler(this.m_btnCancel_Click);
            // 
            // splitContainer1
            // 
            this.splitContainer1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.splitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.splitContainer1.Location = new System.Drawing.Point(3, 2);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.label2);
            this.splitContainer1.Panel1.Controls.Add(this.ocxMixedUserDocuments1);
            this.splitContainer1.Panel1MinSize = 225;
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.label1);
            this.splitContainer1.Panel2.Controls.Add(this.m_richTextEditor);
            this.splitContainer1.Panel2MinSize = 225;
            this.splitContainer1.Size = new System.Drawing.Size(452, 612);
            this.splitContainer1.SplitterDistance = 303;
            this.splitContainer1.TabIndex = 16;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(6, 3);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(97, 13);
            this.label2.TabIndex = 3;
            this.label2.Text = "Patient Documents";
            this.label2.Visible = false;
            // 
            // ocxMixedUserDocuments1
            // 
            this.ocxMixedUserDocuments1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.ocxMixedUserDocuments1.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange;
            this.ocxMixedUserDocuments1.Documents = null;
            this.ocxMixedUserDocuments1.ICSImages = null;
            this.ocxMixedUserDocuments1.Location = new System.Drawing.Point(6, 8);
            this.ocxMixedUserDocuments1.Margin = new System.Windows.Forms.Padding(2);
            this.ocxMixedUserDocuments1.Name = "ocxMixedUserDocuments1";
            this.ocxMixedUserDocuments1.NumberChecked = 0;
            this.ocxMixedUserDocuments1.Size = new System.Drawing.Size(435, 288);
            this.ocxMixedUserDocuments1.TabIndex = 2;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(6, 9);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(59, 13);
            this.label1.TabIndex = 11;
            this.label1.Text = "Comments:";
            // 
            // m_richTextEditor
            // 
            this.m_richTextEditor.AllowDrop = true;
            this.m_richTextEditor.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_richTextEditor.AutoAddNewLine = false;
            this.m_richTextEditor.CurrentCategory = GalraNo.GaldaRel.Practice.DefaultResponseCategory.ProgressNote;
            this.m_richTextEditor.InitialDockingState = RichTextEditor.DockedLocation.enFloatLeft;
            this.m_richTextEditor.Location = new System.Drawing.Point(9, 30);
            this.m_richTextEditor.MaxLength = int.MaxValue;
            this.m_richTextEditor.Name = "m_richTextEditor";
            this.m_richTextEditor.ReadOnly = false;
            this.m_richTextEditor.SelectedText = "";
            this.m_richTextEditor.SelectionLength = 0;
            this.m_richTextEditor.SelectionStart = 0;
            this.m_richTextEditor.Size = new System.Drawing.Size(432, 256);
            this.m_richTextEditor.TabIndex = 12;
            this.m_richTextEditor.VariablesSubstituionData = null;
            // 
            // frmSendPatientDoc
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(461, 652);
            this.Controls.Add(this.m_btnOK);
            this.Controls.Add(this.m_btnCancel);
            this.Controls.Add(this.splitContainer1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = false;
            this.Margin = new System.Windows.Forms.Padding(2);
            this.MinimumSize = new System.Drawing.Size(400, 400);
            this.Name = "frmSendPatientDoc";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Send Document(s) to  Patient";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmSendPatientDoc_FormClosing);
            this.Load += new System.EventHandler(this.frmSendPatientDoc_Load);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel1.PerformLayout();
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.Panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.splitContainer1)).EndInit();
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.ocxMixedUserDocuments1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_richTextEditor)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        // Required designer variable declaration.  DO NOT MODIFY !!!

        private System.Windows.Forms.ImageList m_ilButtonImages;
        private System.Windows.Forms.OpenFileDialog openFileDialog1;
        private ContextMenuDefaultResponses contextMenuDefaultResponses1;
        private System.Windows.Forms.Button m_btnOK;
        private System.Windows.Forms.Button m_btnCancel;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private GalraNo.GaldaRel.UI.Custom_Controls.ocxMixedUserDocuments ocxMixedUserDocuments1;
        private System.Windows.Forms.Label label1;
        private RichTextEditor m_richTextEditor;
        private System.Windows.Forms.Label label2;
    }
}
