/*
 * A button that draws its text in a bold Arial font whose height comes from a Scaling object, and
 * that can be rescaled on request. ScaleButton passes the button, its location and that font to
 * Scaling.ScaleControl. If the button has an Image, it stores a resized, transparent copy of it as
 * BackgroundImage. The Paint handler, hooked up in InitializeComponent, draws a focus rectangle
 * inset from the edges while the button has focus.
 */
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for BigButton.
	/// </summary>
	internal class BigButton : System.Windows.Forms.Button
	{
		private System.ComponentModel.Container components = null;
		private Scaling m_Scaling;
		private Font m_ButtonFont;

		public BigButton()
		{
			InitializeComponent();
			m_Scaling = new Scaling();
			// The base height of 11 goes through ScaleFontHeight on the same Scaling instance that
			// ScaleButton uses later.
			m_ButtonFont = new Font("Arial", m_Scaling.ScaleFontHeight(11f), FontStyle.Bold);
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
				// The button owns this font, so it is released here along with the designer
				// components.
				m_ButtonFont.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Component Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.Size = new System.Drawing.Size(102, 77);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.BigButton_Paint);
		}
		#endregion

		public void ScaleButton()
		{
			m_Scaling.ScaleControl(this, this.Location.X, this.Location.Y, m_ButtonFont);

			// scale the image
			if (this.Image != null)
			{
				// The Image is copied before MakeTransparent is called, so the original Image is
				// left unchanged.
				Bitmap bmpOrig = new Bitmap(this.Image);
				bmpOrig.MakeTransparent();
				Size OldImgSize = this.Image.Size;
				Size NewImgSize = new Size(m_Scaling.ScaleX(OldImgSize.Width), m_Scaling.ScaleY(OldImgSize.Height));
				Bitmap bmpNew = new Bitmap(bmpOrig, NewImgSize);
				// The scaled copy is set as BackgroundImage while Image keeps its unscaled bitmap.
				this.BackgroundImage = bmpNew;
			}
		}

		private void BigButton_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			Rectangle FocusRect;
			FocusRect = ClientRectangle;
			// Negative inflation shrinks the rectangle on both sides, using integer division. For
			// example, a 102x77 client area is inset by 12 pixels left and right and by 9 pixels
			// top and bottom.
			FocusRect.Inflate(-this.ClientSize.Width /8, -this.ClientSize.Height /8 );
			Button b = (Button) sender;
			if (b.Focused)
			{
				ControlPaint.DrawFocusRectangle(e.Graphics, FocusRect);
			}
		}
	}
}
