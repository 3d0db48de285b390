namespace GalraNo.Controls.MacControls
{
   partial class DropDown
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
         this.lblLine = new System.Windows.Forms.Label();
         this.rectangleShapeInner = new GalraNo.Controls.MacControls.RoundedRectangle();
         ((System.ComponentModel.ISupportInitialize)(this.rectangleShapeOuter)).BeginInit();
         this.rectangleShapeOuter.SuspendLayout();
         ((System.ComponentModel.ISupportInitialize)(this.rectangleShapeInner)).BeginInit();
         this.SuspendLayout();
         // 
         // rectangleShapeOuter
         // 
         this.rectangleShapeOuter.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                     | System.Windows.Forms.AnchorStyles.Left)
                     | System.Windows.Forms.AnchorStyles.Right));
         this.rectangleShapeOuter.BackColor = System.Drawing.Color.White;
         this.rectangleShapeOuter.BackColorStart = System.Drawing.Color.LightGray;
         this.rectangleShapeOuter.BackDrawGradient = true;
         this.rectangleShapeOuter.BorderColor = System.Drawing.Color.DimGray;
         this.rectangleShapeOuter.BorderWidth = 1;
         this.rectangleShapeOuter.Controls.Add(this.lblLine);
         this.rectangleShapeOuter.Controls.Add(this.rectangleShapeInner);
         this.rectangleShapeOuter.CornerRadius = 20;
         this.rectangleShapeOuter.Location = new System.Drawing.Point(0, 0);
         this.rectangleShapeOuter.Margin = new System.Windows.Forms.Padding(0);
         this.rectangleShapeOuter.Name = "rectangleShapeOuter";
         this.rectangleShapeOuter.Size = new System.Drawing.Size(125, 22);
         this.rectangleShapeOuter.TabIndex = 2;
         this.rectangleShapeOuter.TabStop = false;
         this.rectangleShapeOuter.Paint += new System.Windows.Forms.PaintEventHandler(this.rectangleShapeOuter_Paint);
         this.rectangleShapeOuter.MouseDown += new System.Windows.Forms.MouseEventHandler(this.rectangleShapeOuter_MouseDown);
         // 
         // lblLine
         // 
         this.lblLine.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                     | System.Windows.Forms.AnchorStyles.Right)));
         this.lblLine.BackColor = System.Drawing.Color.DimGray;
         this.lblLine.ForeColor = System.Drawing.Color.Transparent;
         this.lblLine.Location = new System.Drawing.Point(99, 1);
         this.lblLine.Name = "lblLine";
         this.lblLine.Size = new System.Drawing.Size(1, 20);
         this.lblLine.TabIndex = 1;
         // 
         // rectangleShapeInner
         // 
         this.rectangleShapeInner.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                     | System.Windows.Forms.AnchorStyles.Left)
                     | System.Windows.Forms.AnchorStyles.Right));
         this.rectangleShapeInner.BackColor = System.Drawing.Color.Transparent;
         this.rectangleShapeInner.BackColorStart = System.Drawing.Color.LightGray;
         this.rectangleShapeInner.BackDrawGradient = false;
         this.rectangleShapeInner.BorderColor = System.Drawing.Color.Transparent;
         this.rectangleShapeInner.BorderWidth = 1;
         this.rectangleShapeInner.CornerRadius = 8;
         this.rectangleShapeInner.Location = new System.Drawing.Point(4, 1);
         this.rectangleShapeInner.Margin = new System.Windows.Forms.Padding(0);
         this.rectangleShapeInner.Name = "rectangleShapeInner";
         this.rectangleShapeInner.Size = new System.Drawing.Size(117, 10);
         this.rectangleShapeInner.TabIndex = 0;
         this.rectangleShapeInner.TabStop = false;
         this.rectangleShapeInner.Paint += new System.Windows.Forms.PaintEventHandler(this.rectangleShapeInner_Paint);
         this.rectangleShapeInner.MouseDown += new System.Windows.Forms.MouseEventHandler(this.rectangleShapeInner_MouseDown);
         // 
         // MacDropDown
         // 
         this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
         this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
         this.BackColor = System.Drawing.Color.Transparent;
         this.Controls.Add(this.rectangleShapeOuter);
         this.DoubleBuffered = true;
         this.MaximumSize = new System.Drawing.Size(4096, 22);
         this.MinimumSize = new System.Drawing.Size(39, 20);
         this.Name = "_MyMacDropDown";
         this.Size = new System.Drawing.Size(124, 22);
         this.Paint += new System.Windows.Forms.PaintEventHandler(this.rectangleShapeOuter_Paint);
         this.Enter += new System.EventHandler(this.MacDropDown_Enter);
         this.Leave += new System.EventHandler(this.MacDropDown_Leave);
         ((System.ComponentModel.ISupportInitialize)(this.rectangleShapeOuter)).EndInit();
         this.rectangleShapeOuter.ResumeLayout(false);
         ((System.ComponentModel.ISupportInitialize)(this.rectangleShapeInner)).EndInit();
         this.ResumeLayout(false);

      }

      #endregion

      private RoundedRectangle rectangleShapeOuter;
      private RoundedRectangle rectangleShapeInner;
      private System.Windows.Forms.Label lblLine;
   }
}
