/*
 * Windows Forms user control that shows a small caption above a large value, inside a one-pixel
 * dark blue border. Callers set text through write-only properties. Numeric setters show dashes
 * for negative input, and ValueExpired switches the value colour between yellow and white.
 * ReScaleNow applies the scaled fonts to both labels, then recentres them and redraws. The border
 * rectangle is rebuilt on every size change and drawn on every paint.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;


namespace DORDEREX.Stress
{
	public enum AnginaHistory
	{
		Unknown = 0,
		None,
		DefiniteOrTypical,
		ProbableOrAtypical,
		NonCardiacPain,
		NotAvailable,
	}

	internal class LabeledDisplay : System.Windows.Forms.UserControl
	{
		private Scaling m_Scaling;
		private Pen m_BorderPen;
		private Rectangle m_BorderRect;
		private Font m_LabelFont;
		private Font m_ValueFont;

		#region Member Controls
		private System.Windows.Forms.Label LabelBox;
		private System.Windows.Forms.Label ValueBox;
		private System.ComponentModel.Container components = null;
		#endregion

		#region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.LabelBox = new System.Windows.Forms.Label();
			this.ValueBox = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// LabelBox
			// 
			this.LabelBox.ForeColor = System.Drawing.Color.White;
			this.LabelBox.Location = new System.Drawing.Point(6, 4);
			this.LabelBox.Name = "LabelBox";
			this.LabelBox.Size = new System.Drawing.Size(72, 16);
			this.LabelBox.TabIndex = 0;
			this.LabelBox.Text = "Label";
			this.LabelBox.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// ValueBox
			// 
			this.ValueBox.Font = new System.Drawing.Font("Arial", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.ValueBox.ForeColor = System.Drawing.Color.White;
			this.ValueBox.Location = new System.Drawing.Point(6, 24);
			this.ValueBox.Name = "ValueBox";
			this.ValueBox.Size = new System.Drawing.Size(72, 36);
			this.ValueBox.TabIndex = 1;
			this.ValueBox.Text = "----";
			this.ValueBox.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// LabeledDisplay
			// 
			this.BackColor = System.Drawing.SystemColors.Desktop;
			this.Controls.Add(this.ValueBox);
			this.Controls.Add(this.LabelBox);
			this.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Name = "LabeledDisplay";
			this.Size = new System.Drawing.Size(84, 64);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.LabeledDisplay_Paint);
			this.SizeChanged += new System.EventHandler(this.LabeledDisplay_SizeChanged);
			this.ResumeLayout(false);
		}
		#endregion

		public LabeledDisplay()
		{
			InitializeComponent();

			m_Scaling = new Scaling();
			// Heights are scaled from the designer sizes of 8.25 and 20.25 points. The fonts are
			// kept in fields so ReScaleNow can apply them and Dispose can release them.
			m_LabelFont = new System.Drawing.Font( "Arial", m_Scaling.ScaleFontHeight( 8.25F ), FontStyle.Regular );
			m_ValueFont = new System.Drawing.Font( "Arial", m_Scaling.ScaleFontHeight( 20.25F ), FontStyle.Regular );
			m_BorderPen = new Pen( Color.DarkBlue, 1.0F );
			Point BorderOffset = new Point( 0, 0 );
			m_BorderRect = new Rectangle( BorderOffset, this.Size );
			// Shrinking by one pixel on each side keeps the pen inside the client area: an 84x64
			// control gives a rectangle at (1,1) that is 82x62.
			m_BorderRect.Inflate( -1, -1 );
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null)
					components.Dispose();

				m_LabelFont.Dispose();
				m_ValueFont.Dispose();
				m_BorderPen.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Properties
		public string Label
		{
			set { LabelBox.Text = value; }
		}

		public string Value
		{
			set { ValueBox.Text = value; }
		}

		public int IntValue
		{
			set 
			{ 
				// A negative value counts as no reading and shows the same dashes the designer
				// starts with.
				if ( value < 0 )
					ValueBox.Text = "----";
				else
					ValueBox.Text = value.ToString(); 
			}
		}

		public double DblValue
		{
			set 
			{ 
				if ( value < 0 )
					ValueBox.Text = "----";
				else
					ValueBox.Text = string.Format( "{0:#0.0}", Math.Round( value, 1 ) ); 
			}
		}

		public bool ValueExpired
		{
			set
			{
				if ( value )
					ValueBox.ForeColor = Color.Yellow;
				else
					ValueBox.ForeColor = Color.White;
			}
		}
		#endregion

		public void ReScaleNow()
		{
			// In design mode the scaling step is skipped, but the labels are still resized and
			// centred.
			if ( ! this.DesignMode )
			{
				m_Scaling.ScaleControl( LabelBox, 2, 4, m_LabelFont );
				m_Scaling.ScaleControl( ValueBox, 2, 24, m_ValueFont );
			}

			RePositionControls();
		}

		public void RePositionControls()
		{
			// Each label is 4 pixels narrower than the control, so centring leaves 2 pixels on
			// each side: a width of 84 gives labels 80 wide at left 2.
			LabelBox.Width = this.Width - 4;
			CenterHorizontally( LabelBox );
			ValueBox.Width = this.Width - 4;
			CenterHorizontally( ValueBox );
			this.Refresh();
		}

		private void CenterHorizontally( System.Windows.Forms.Control Ctrl )
		{
			int FreeSpace = this.Width - Ctrl.Width;
			Ctrl.Left = FreeSpace / 2;
		}
		
		#region Event Handlers
		private void LabeledDisplay_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			e.Graphics.DrawRectangle( m_BorderPen, m_BorderRect );
		}

		private void LabeledDisplay_SizeChanged(object sender, System.EventArgs e)
		{
			// Built from the new size so the border follows resizing; Refresh then raises Paint to
			// draw it.
			m_BorderRect = new Rectangle( new Point( 0, 0 ), this.Size );
			m_BorderRect.Inflate( -1, -1 );
			this.Refresh();
		}
		#endregion
	}
}
