namespace GalraNo.GaldaRel.UI
{
   partial class frmEnterComment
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
         this.m_pnlFill = new System.Windows.Forms.Panel();
         this.m_richTextEditor = new RichTextEditor();
         this.m_txtComment = new System.Windows.Forms.TextBox();
         this.m_pnlBottom = new System.Windows.Forms.Panel();
         this.m_btnOK = new System.Windows.Forms.Button();
         this.m_btnCancel = new System.Windows.Forms.Button();
         this.m_pnlFill.SuspendLayout();
         this.m_pnlBottom.SuspendLayout();
         this.SuspendLayout();
         // 
         // m_pnlFill
         // 
         this.m_pnlFill.Controls.Add(this.m_richTextEditor);
         this.m_pnlFill.Controls.Add(this.m_txtComment);
         this.m_pnlFill.Dock = System.Windows.Forms.DockStyle.Fill;
         this.m_pnlFill.Location = new System.Drawing.Point(0, 0);
         this.m_pnlFill.Margin = new System.Windows.Forms.Padding(2, 3, 2, 3);
         this.m_pnlFill.Name = "m_pnlFill";
         this.m_pnlFill.Size = new System.Drawing.Size(654, 372);
         this.m_pnlFill.TabIndex = 0;
         // 
         // m_richTextEditor
         // 
         this.m_richTextEditor.AllowDrop = true;
         this.m_richTextEditor.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
         this.m_richTextEditor.AutoAddNewLine = false;
         this.m_richTextEditor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
         this.m_richTextEditor.CurrentCategory = GalraNo.GaldaRel.Practice.DefaultResponseCategory.CommentOfForm;
         this.m_richTextEditor.InitialDockingState = RichTextEditor.DockedLocation.enFloatLeft;
         this.m_richTextEditor.Location = new System.Drawing.Point(3, 3);
         this.m_richTextEditor.Margin = new System.Windows.Forms.Padding(4);
         this.m_richTextEditor.MaxLength = 1000;
         this.m_richTextEditor.Name = "m_richTextEditor";
         this.m_richTextEditor.ReadOnly = false;
         this.m_richTextEditor.SelectedText = "";
         this.m_richTextEditor.SelectionLength = 0;
         this.m_richTextEditor.SelectionStart = 0;
         this.m_richTextEditor.Size = new System.Drawing.Size(651, 336);
         this.m_richTextEditor.TabIndex = 2;
         this.m_richTextEditor.VariablesSubstituionData = null;
         // 
         // m_txtComment
         // 
         this.m_txtComment.AcceptsReturn = true;
         this.m_txtComment.AcceptsTab = true;
         this.m_txtComment.Dock = System.Windows.Forms.DockStyle.Top;
         this.m_txtComment.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
         this.m_txtComment.Location = new System.Drawing.Point(0, 0);
         this.m_txtComment.Margin = new System.Windows.Forms.Padding(2, 3, 2, 3);
         this.m_txtComment.MaxLength = 1000;
         this.m_txtComment.Multiline = true;
         this.m_txtComment.Name = "m_txtComment";
         this.m_txtComment.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
         this.m_txtComment.Size = new System.Drawing.Size(654, 176);
         this.m_txtComment.TabIndex = 0;
         this.m_txtComment.Visible = false;
         // 
         // m_pnlBottom
         // 
         this.m_pnlBottom.Controls.Add(this.m_btnOK);
         this.m_pnlBottom.Controls.Add(this.m_btnCancel);
         this.m_pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
         this.m_pnlBottom.Location = new System.Drawing.Point(0, 340);
         this.m_pnlBottom.Margin = new System.Windows.Forms.Padding(2, 3, 2, 3);
         this.m_pnlBottom.Name = "m_pnlBottom";
         this.m_pnlBottom.Size = new System.Drawing.Size(654, 32);
         this.m_pnlBottom.TabIndex = 1;
         // 
         // m_btnOK
         // 
         this.m_btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
         this.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
         this.m_btnOK.Location = new System.Drawing.Point(517, 6);
         this.m_btnOK.Margin = new System.Windows.Forms.Padding(2, 3, 2, 3);
         this.m_btnOK.Name = "m_btnOK";
         this.m_btnOK.Size = new System.Drawing.Size(64, 23);
         this.m_btnOK.TabIndex = 0;
         this.m_btnOK.Text = "OK";
         this.m_btnOK.UseVisualStyleBackColor = true;
         // 
         // m_btnCancel
         // 
         this.m_btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
         this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
         this.m_btnCancel.Location = new System.Drawing.Point(588, 6);
         this.m_btnCancel.Margin = new System.Windows.Forms.Padding(2, 3, 2, 3);
         this.m_btnCancel.Name = "m_btnCancel";
         this.m_btnCancel.Size = new System.Drawing.Size(64, 23);
         this.m_btnCancel.TabIndex = 1;
         this.m_btnCancel.Text = "Cancel";
         this.m_btnCancel.UseVisualStyleBackColor = true;
         // 
         // frmEnterComment
         // 
         this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
         this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
         this.ClientSize = new System.Drawing.Size(654, 372);
         this.Controls.Add(this.m_pnlBottom);
         this.Controls.Add(this.m_pnlFill);
         this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
         this.Name = "frmEnterComment";
         this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
         this.Text = "Enter comment (Limit 1000 Characters)";
         this.m_pnlFill.ResumeLayout(false);
         this.m_pnlFill.PerformLayout();
         this.m_pnlBottom.ResumeLayout(false);
         this.ResumeLayout(false);

      }

      #endregion
      private System.Windows.Forms.Panel m_pnlFill;
      private System.Windows.Forms.Panel m_pnlBottom;
      private System.Windows.Forms.Button m_btnOK;
      private System.Windows.Forms.Button m_btnCancel;
      private System.Windows.Forms.TextBox m_txtComment;
      private RichTextEditor m_richTextEditor;
   }
}
