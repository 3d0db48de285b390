namespace GalraNo.GaldaRel.UI
{
    partial class EmailTemplateEditor
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.TextBox txtTemplate;
        private System.Windows.Forms.Button btnPublish;
        private System.Windows.Forms.Button btnSave;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.WebBrowser webBrowser1;
        private ContextMenuTemplateTags contextMenuTemplateTags1;
		private System.Windows.Forms.Button btnRestoreDefault;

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
            splitContainer1 = new System.Windows.Forms.SplitContainer();
            btnRestoreDefault = new System.Windows.Forms.Button();
            btnPublish = new System.Windows.Forms.Button();
            btnSave = new System.Windows.Forms.Button();
            label1 = new System.Windows.Forms.Label();
            txtTemplate = new System.Windows.Forms.TextBox();
            contextMenuTemplateTags1 = new ContextMenuTemplateTags();
            webBrowser1 = new System.Windows.Forms.WebBrowser();
            splitContainer1.Panel1.SuspendLayout();
            splitContainer1.Panel2.SuspendLayout();
            splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            splitContainer1.Location = new System.Drawing.Point(0, 0);
            splitContainer1.Name = "splitContainer1";
            splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer1.Panel1
            // 
            splitContainer1.Panel1.Controls.Add(btnRestoreDefault);
            splitContainer1.Panel1.Controls.Add(btnPublish);
            splitContainer1.Panel1.Controls.Add(btnSave);
            splitContainer1.Panel1.Controls.Add(label1);
            splitContainer1.Panel1.Controls.Add(txtTemplate);
            // 
            // splitContainer1.Panel2
            // 
            splitContainer1.Panel2.Controls.Add(webBrowser1);
            splitContainer1.Size = new System.Drawing.Size(572, 430);
            splitContainer1.SplitterDistance = 190;
            splitContainer1.TabIndex = 0;
            // 
            // btnRestoreDefault
            // 
            btnRestoreDefault.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            btnRestoreDefault.Location = new System.Drawing.Point(474, 6);
            btnRestoreDefault.Name = "btnRestoreDefault";
            btnRestoreDefault.Size = new System.Drawing.Size(95, 23);
            btnRestoreDefault.TabIndex = 4;
            btnRestoreDefault.Text = "&Restore Default";
            btnRestoreDefault.UseVisualStyleBackColor = true;
            btnRestoreDefault.Click += new System.EventHandler(btnRestoreDefault_Click);
            // 
            // btnPublish
            // 
            btnPublish.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            btnPublish.Location = new System.Drawing.Point(413, 6);
            btnPublish.Name = "btnPublish";
            btnPublish.Size = new System.Drawing.Size(75, 23);
            btnPublish.TabIndex = 3;
            btnPublish.Text = "&Publish";
            btnPublish.UseVisualStyleBackColor = true;
            btnPublish.Visible = false;
            btnPublish.Click += new System.EventHandler(btnPublish_Click);
            // 
            // btnSave
            // 
            btnSave.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            btnSave.Location = new System.Drawing.Point(494, 6);
            btnSave.Name = "btnSave";
            btnSave.Size = new System.Drawing.Size(75, 23);
            btnSave.TabIndex = 2;
            btnSave.Text = "&Save";
            btnSave.UseVisualStyleBackColor = true;
            btnSave.Visible = false;
            btnSave.Click += new System.EventHandler(btnSave_Click);
            // 
            // label1
            // 
            label1.AutoSize = true;
            label1.Location = new System.Drawing.Point(3, 11);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(79, 13);
            label1.TabIndex = 1;
            label1.Text = "Email Template";
            // 
            // txtTemplate
            // 
            txtTemplate.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            txtTemplate.ContextMenuStrip = contextMenuTemplateTags1;
            txtTemplate.Location = new System.Drawing.Point(3, 35);
            txtTemplate.Multiline = true;
            txtTemplate.Name = "txtTemplate";
            txtTemplate.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            txtTemplate.Size = new System.Drawing.Size(566, 152);
            txtTemplate.TabIndex = 0;
            txtTemplate.TextChanged += new System.EventHandler(txtTemplate_TextChanged);
            txtTemplate.PreviewKeyDown += new System.Windows.Forms.PreviewKeyDownEventHandler(txtTemplate_PreviewKeyDown);
            txtTemplate.MouseClick += new System.Windows.Forms.MouseEventHandler(txtTemplate_MouseClick);
            // 
            // contextMenuTemplateTags1
            // 
            contextMenuTemplateTags1.Name = "contextMenuTemplateTags1";
            contextMenuTemplateTags1.Size = new System.Drawing.Size(153, 48);
            // 
            // webBrowser1
            // 
            webBrowser1.AllowNavigation = false;
            webBrowser1.AllowWebBrowserDrop = false;
            webBrowser1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            webBrowser1.IsWebBrowserContextMenuEnabled = false;
            webBrowser1.Location = new System.Drawing.Point(3, 3);
            webBrowser1.MinimumSize = new System.Drawing.Size(20, 20);
            webBrowser1.Name = "webBrowser1";
            webBrowser1.ScriptErrorsSuppressed = true;
            webBrowser1.Size = new System.Drawing.Size(566, 230);
            webBrowser1.TabIndex = 0;
            // 
            // EmailTemplateEditor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(splitContainer1);
            this.Name = "EmailTemplateEditor";
            this.Size = new System.Drawing.Size(572, 430);
            this.Enter += new System.EventHandler(this.EmailTemplateEditor_Enter);
            splitContainer1.Panel1.ResumeLayout(false);
            splitContainer1.Panel1.PerformLayout();
            splitContainer1.Panel2.ResumeLayout(false);
            splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion
    }
}
