/*
 * A small form that shows one grid cell's text in a read-only, multiline textbox with both scroll
 * bars, anchored on all sides so it resizes with the form. The constructor builds the controls
 * first and then fills in the text.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace GalraNo.iFX.Utilities.LogViewer.NGLogViewer
{
	internal class CellData : System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components;
        private System.Windows.Forms.TextBox cellText;
		
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				// components is not assigned in InitializeComponent, so it stays null, and this
				// check keeps disposal from failing.
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		private void InitializeComponent()
		{
            this.cellText = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // cellText
            // 
            this.cellText.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.cellText.BackColor = System.Drawing.Color.White;
            this.cellText.Location = new System.Drawing.Point(12, 4);
            this.cellText.Multiline = true;
            this.cellText.Name = "cellText";
            this.cellText.ReadOnly = true;
            this.cellText.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.cellText.Size = new System.Drawing.Size(452, 120);
            this.cellText.TabIndex = 0;
            this.cellText.TabStop = false;
            this.cellText.TextChanged += new System.EventHandler(this.cellText_TextChanged);
            // 
            // CellData
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(476, 136);
            this.Controls.Add(this.cellText);
            this.Name = "CellData";
            this.Text = "CellData";
            this.ResumeLayout(false);
            this.PerformLayout();
		}


		internal CellData(string gridCellText)
        {
            //
            // Required for Windows Form Designer support
            //
            this.InitializeComponent();

            // Must come after InitializeComponent, which creates cellText.
            cellText.Text = gridCellText;

		}


        public void cellText_TextChanged(object sender, EventArgs e)
        {

        }

	}
}
