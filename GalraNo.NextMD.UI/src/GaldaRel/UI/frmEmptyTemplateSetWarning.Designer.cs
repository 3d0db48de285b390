namespace GalraNo.GaldaRel.UI
{
   partial class frmEmptyTemplateSetWarning
   {
      /// <summary>
      /// Required designer variable.
      /// </summary>
      private System.ComponentModel.IContainer components = null;

      /// <summary>
      /// Clean up any resources being used.
      /// </summary>
      /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
      protected override void Dispose( bool disposing )
      {
         if ( disposing && ( components != null ) )
         {
            components.Dispose();
         }
         base.Dispose( disposing );
      }

      #region Windows Form Designer generated code

      /// <summary>
      /// Required method for Designer support - do not modify
      /// the contents of this method with the code editor.
      /// </summary>
      private void InitializeComponent()
      {
         this.components = new System.ComponentModel.Container();
         this.m_lblMsg1 = new System.Windows.Forms.Label();
         this.m_lblMsg2 = new System.Windows.Forms.Label();
         this.m_btnPublishAsIs = new System.Windows.Forms.Button();
         this.m_btnCancelPublishing = new System.Windows.Forms.Button();
         this.m_btnSave = new System.Windows.Forms.Button();
         this.m_picExclamation = new System.Windows.Forms.PictureBox();
         this.m_ilExclamation = new System.Windows.Forms.ImageList( this.components );
         this.m_pnlEmptyTemplateSetList = new System.Windows.Forms.FlowLayoutPanel();
         ( (System.ComponentModel.ISupportInitialize)( this.m_picExclamation ) ).BeginInit();
         this.SuspendLayout();
         // 
         // m_lblMsg1
         // 
         this.m_lblMsg1.AutoSize = true;
         this.m_lblMsg1.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
         this.m_lblMsg1.Location = new System.Drawing.Point( 56, 5 );
         this.m_lblMsg1.Name = "m_lblMsg1";
         this.m_lblMsg1.Size = new System.Drawing.Size( 332, 15 );
         this.m_lblMsg1.TabIndex = 0;
         this.m_lblMsg1.Text = "The following online form set(s) has/have no forms in them:";
         // 
         // m_lblMsg2
         // 
         this.m_lblMsg2.AutoSize = true;
         this.m_lblMsg2.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
         this.m_lblMsg2.Location = new System.Drawing.Point( 56, 100 );
         this.m_lblMsg2.Name = "m_lblMsg2";
         this.m_lblMsg2.Size = new System.Drawing.Size( 99, 15 );
         this.m_lblMsg2.TabIndex = 2;
         this.m_lblMsg2.Text = "Would you like to";
         // 
         // m_btnPublishAsIs
         // 
         this.m_btnPublishAsIs.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
         this.m_btnPublishAsIs.Location = new System.Drawing.Point( 12, 123 );
         this.m_btnPublishAsIs.Name = "m_btnPublishAsIs";
         this.m_btnPublishAsIs.Size = new System.Drawing.Size( 113, 23 );
         this.m_btnPublishAsIs.TabIndex = 3;
         this.m_btnPublishAsIs.Text = "Publish them as is";
         this.m_btnPublishAsIs.UseVisualStyleBackColor = true;
         this.m_btnPublishAsIs.Click += new System.EventHandler( this.m_btnPublishAsIs_Click );
         // 
         // m_btnCancelPublishing
         // 
         this.m_btnCancelPublishing.DialogResult = System.Windows.Forms.DialogResult.Cancel;
         this.m_btnCancelPublishing.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
         this.m_btnCancelPublishing.Location = new System.Drawing.Point( 131, 123 );
         this.m_btnCancelPublishing.Name = "m_btnCancelPublishing";
         this.m_btnCancelPublishing.Size = new System.Drawing.Size( 171, 23 );
         this.m_btnCancelPublishing.TabIndex = 4;
         this.m_btnCancelPublishing.Text = "Cancel publication and edit";
         this.m_btnCancelPublishing.UseVisualStyleBackColor = true;
         this.m_btnCancelPublishing.Click += new System.EventHandler( this.m_btnCancelPublishing_Click );
         // 
         // m_btnSave
         // 
         this.m_btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
         this.m_btnSave.Location = new System.Drawing.Point( 308, 123 );
         this.m_btnSave.Name = "m_btnSave";
         this.m_btnSave.Size = new System.Drawing.Size( 162, 23 );
         this.m_btnSave.TabIndex = 5;
         this.m_btnSave.Text = "Save, but don\'t publish, them";
         this.m_btnSave.UseVisualStyleBackColor = true;
         this.m_btnSave.Click += new System.EventHandler( this.m_btnSave_Click );
         // 
         // m_picExclamation
         // 
         this.m_picExclamation.Image = global::GalraNo.GaldaRel.UI.Properties.Resources.imgExclamation_32x32;
         this.m_picExclamation.Location = new System.Drawing.Point( 12, 38 );
         this.m_picExclamation.Name = "m_picExclamation";
         this.m_picExclamation.Size = new System.Drawing.Size( 32, 32 );
         this.m_picExclamation.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
         this.m_picExclamation.TabIndex = 6;
         this.m_picExclamation.TabStop = false;
         // 
         // m_ilExclamation
         // 
         this.m_ilExclamation.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
         this.m_ilExclamation.ImageSize = new System.Drawing.Size( 32, 32 );
         this.m_ilExclamation.TransparentColor = System.Drawing.Color.Magenta;
         // 
         // m_pnlEmptyTemplateSetList
         // 
         this.m_pnlEmptyTemplateSetList.AutoScroll = true;
         this.m_pnlEmptyTemplateSetList.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
         this.m_pnlEmptyTemplateSetList.Location = new System.Drawing.Point( 93, 24 );
         this.m_pnlEmptyTemplateSetList.Name = "m_pnlEmptyTemplateSetList";
         this.m_pnlEmptyTemplateSetList.Size = new System.Drawing.Size( 295, 73 );
         this.m_pnlEmptyTemplateSetList.TabIndex = 7;
         this.m_pnlEmptyTemplateSetList.WrapContents = false;
         // 
         // frmEmptyTemplateSetWarning
         // 
         this.AcceptButton = this.m_btnPublishAsIs;
         this.AutoScaleDimensions = new System.Drawing.SizeF( 6F, 13F );
         this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
         this.CancelButton = this.m_btnCancelPublishing;
         this.ClientSize = new System.Drawing.Size( 481, 155 );
         this.ControlBox = false;
         this.Controls.Add( this.m_pnlEmptyTemplateSetList );
         this.Controls.Add( this.m_picExclamation );
         this.Controls.Add( this.m_btnSave );
         this.Controls.Add( this.m_btnCancelPublishing );
         this.Controls.Add( this.m_btnPublishAsIs );
         this.Controls.Add( this.m_lblMsg2 );
         this.Controls.Add( this.m_lblMsg1 );
         this.Name = "frmEmptyTemplateSetWarning";
         this.Text = "Warning: One or more online form sets is empty";
         ( (System.ComponentModel.ISupportInitialize)( this.m_picExclamation ) ).EndInit();
         this.ResumeLayout( false );
         this.PerformLayout();

      }

      #endregion

      private System.Windows.Forms.Label m_lblMsg1;
      private System.Windows.Forms.Label m_lblMsg2;
      private System.Windows.Forms.Button m_btnPublishAsIs;
      private System.Windows.Forms.Button m_btnCancelPublishing;
      private System.Windows.Forms.Button m_btnSave;
      private System.Windows.Forms.PictureBox m_picExclamation;
      private System.Windows.Forms.ImageList m_ilExclamation;
      private System.Windows.Forms.FlowLayoutPanel m_pnlEmptyTemplateSetList;


   }
}
