namespace GalraNo.Controls.MacControls
{
   partial class Edit
   {
      /// <summary> 
      /// Required designer variable.
      /// </summary>
      private System.ComponentModel.IContainer components = null;

      #region Von Windows Form-Designer generierter Code

      /// <summary>Required method for Designer support.</summary>
      private void InitializeComponent()
      {
         this.rectangleShapeOuter = new GalraNo.Controls.MacControls.RoundedRectangle();
         this.txtBox = new System.Windows.Forms.TextBox();
         ((System.ComponentModel.ISupportInitialize)(this.rectangleShapeOuter)).BeginInit();
         this.rectangleShapeOuter.SuspendLayout();
         this.SuspendLayout();
         // 
         // rectangleShapeOuter
         // 
         this.rectangleShapeOuter.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                     | System.Windows.Forms.AnchorStyles.Left)
                     | System.Windows.Forms.AnchorStyles.Right));
         this.rectangleShapeOuter.BackColor = System.Drawing.Color.White;
         this.rectangleShapeOuter.BackColorStart = System.Drawing.Color.Gainsboro;
         this.rectangleShapeOuter.BackDrawGradient = false;
         this.rectangleShapeOuter.BorderColor = System.Drawing.Color.DarkGray;
         this.rectangleShapeOuter.BorderWidth = 1;
         this.rectangleShapeOuter.Controls.Add(this.txtBox);
         this.rectangleShapeOuter.CornerRadius = 20;
         this.rectangleShapeOuter.Location = new System.Drawing.Point(0, 0);
         this.rectangleShapeOuter.Name = "rectangleShapeOuter";
         this.rectangleShapeOuter.Size = new System.Drawing.Size(152, 22);
         this.rectangleShapeOuter.TabIndex = 3;
         // 
         // txtBox
         // 
         this.txtBox.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                     | System.Windows.Forms.AnchorStyles.Right)));
         this.txtBox.BorderStyle = System.Windows.Forms.BorderStyle.None;
         this.txtBox.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F);
         this.txtBox.Location = new System.Drawing.Point(11, 3);
         this.txtBox.Name = "txtBox";
         this.txtBox.Size = new System.Drawing.Size(128, 16);
         this.txtBox.TabIndex = 1;
         this.txtBox.TextChanged += new System.EventHandler(this.textBox_TextChanged);
         // 
         // MacEditSearch
         // 
         this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
         this.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
         this.AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange;
         this.BackColor = System.Drawing.Color.Transparent;
         this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
         this.Controls.Add(this.rectangleShapeOuter);
         this.DoubleBuffered = true;
         this.Name = "_MyMacEdit";
         this.Size = new System.Drawing.Size(151, 22);
         this.Enter += new System.EventHandler(this.MacEditSearch_Enter);
         this.Leave += new System.EventHandler(this.MacEditSearch_Leave);
         ((System.ComponentModel.ISupportInitialize)(this.rectangleShapeOuter)).EndInit();
         this.rectangleShapeOuter.ResumeLayout(false);
         this.rectangleShapeOuter.PerformLayout();
         this.ResumeLayout(false);

      }

      #endregion

      private System.Windows.Forms.TextBox txtBox;
      private RoundedRectangle rectangleShapeOuter;

   }
}
