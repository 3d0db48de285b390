/*
 * Panel whose background is a left-to-right gradient from LightColor to DarkColor, with an
 * optional bold header line and italic instructions line drawn over it. Setting either text
 * invalidates the panel so it repaints at once; a changed color shows only at the next repaint.
 */
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Drawing2D;

namespace GalraNo.Core.UI
{
	/// <summary>
	/// Summary description for GradientPanel.
	/// </summary>
	public class GradientPanel : Panel
	{
		private string m_HeaderText = "";
		private string m_InstructionsText = "";
		private Color m_DarkColor = SystemColors.AppWorkspace;
		private Color m_LightColor = SystemColors.Control;

		public GradientPanel()
		{
		}

		public string HeaderText
		{
			get{ return m_HeaderText;}
			set{ m_HeaderText = value; Invalidate();}
		}

		public string InstructionsText
		{
			get{ return m_InstructionsText;}
			set{ m_InstructionsText = value; Invalidate();}
		}

		public Color DarkColor
		{
			get{ return m_DarkColor;}
			set{ m_DarkColor = value;}
		}

		public Color LightColor
		{
			get{ return m_LightColor;}
			set{ m_LightColor = value;}
		}

		protected override void OnPaintBackground(PaintEventArgs pevent)
		{
			try
			{
				// A zero width or height would give an empty gradient rectangle, so painting stops
				// here.
				if( this.Width == 0 || this.Height == 0 ) return;
				Graphics g = pevent.Graphics;

				Rectangle rect = new Rectangle(0,0,this.Width,this.Height);

				using( LinearGradientBrush br = new LinearGradientBrush( rect, m_LightColor,m_DarkColor,LinearGradientMode.Horizontal))
				{
					g.FillRectangle( br, rect );
				}

				// Text sits at fixed offsets: the header at (16, 8) and the instructions below it
				// at (16, 32).
				if( HeaderText.Length != 0 )
				{
					g.DrawString( HeaderText,
						new Font("Microsoft Sans Serif",12.0f,FontStyle.Bold),
						new SolidBrush(SystemColors.ControlText),
						16.0f,8.0f);
				}
				if( InstructionsText.Length != 0 )
				{
					g.DrawString( InstructionsText,
						new Font("Microsoft Sans Serif",8.0f,FontStyle.Italic),
						new SolidBrush(SystemColors.ControlText),
						16.0f,32.0f);
				}
			}
			catch
			{
			}
		}
	}
}
