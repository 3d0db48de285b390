/*
 * A Windows Forms user control that shows a parameter's current value against a maximum and a
 * sub-maximum, with a percentage and a vertical progress bar. Callers set Max and SubMax before
 * Value, because Value works out the percentage and bar colour from the stored m_MaxValue and
 * m_SubMaxValue. If Max is zero or less, Value updates only the number and leaves the percentage
 * and bar as they were. The constructor builds fonts through Scaling, and ReScaleNow later applies
 * them to the child labels. A border rectangle is rebuilt on every resize and drawn in Paint,
 * while the two auto-sized value labels keep their right edge lined up with MaxValue.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	internal class TargetProgressDisplay : UserControl
	{
		#region Private Members

		private Scaling m_Scaling;
		private Font m_LabelFont;
		private Font m_ValueFont;
		private Font m_PercentFont;
		private Pen m_BorderPen;
		private Rectangle m_BorderRect;
		private const string EmptyValue = "---";
		private int m_MaxValue;
		private decimal m_SubMaxValue;
		private System.Resources.ResourceManager m_RM;

		
		private System.Windows.Forms.Label ParamLabel;
		private System.Windows.Forms.Label ParamValue;
		private System.Windows.Forms.Label MaxLabel;
		private System.Windows.Forms.Label MaxValue;
		private System.Windows.Forms.Label SubMaxLabel;
		private System.Windows.Forms.Label SubMaxValue;
		private System.Windows.Forms.Label PercentLabel;
		private System.Windows.Forms.Label PercentValue;
		private VerticalProgressBar Progress;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		#endregion

		public TargetProgressDisplay()
		{
			m_RM = new System.Resources.ResourceManager("DORDEREX.Stress.SyroNiaStrings", typeof(TargetProgressDisplay).Assembly);
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			// Scaling object to scale fonts.
			m_Scaling = new Scaling();

			// Font information for scaling. The dimensions of the labels are taken from the 
			// original design resolution of the fonts in pixels as created.
			// Note: Values of Height and Width in new Font() must not be scaled.
			// Use ScaleFontHeight to convert each size prior to the constructor.
			m_LabelFont = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(8.25f), FontStyle.Regular);
			m_ValueFont = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(20.25f), FontStyle.Regular);
			m_PercentFont = new System.Drawing.Font("Arial", m_Scaling.ScaleFontHeight(9.0f), FontStyle.Bold);
			
			m_BorderPen = new Pen(Color.DarkBlue, 1.0f);

			m_BorderRect = new System.Drawing.Rectangle(new Point(0, 0), this.Size);
			// Shrinks the rectangle by one pixel on each side, so at 168x64 it spans (1,1) with
			// size 166x62 and the one-pixel pen's right and bottom edges still fall inside the
			// control.
			m_BorderRect.Inflate(-1, -1);
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if (disposing)
			{
				if (components != null) 
				{
					components.Dispose();
					m_LabelFont.Dispose();
					m_ValueFont.Dispose();
					m_BorderPen.Dispose();
				}
			}
			base.Dispose( disposing );
        }

        #region Component Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.ParamLabel = new System.Windows.Forms.Label();
            this.ParamValue = new System.Windows.Forms.Label();
            this.MaxLabel = new System.Windows.Forms.Label();
            this.MaxValue = new System.Windows.Forms.Label();
            this.PercentLabel = new System.Windows.Forms.Label();
            this.PercentValue = new System.Windows.Forms.Label();
            this.SubMaxLabel = new System.Windows.Forms.Label();
            this.SubMaxValue = new System.Windows.Forms.Label();
            this.Progress = new DORDEREX.Stress.VerticalProgressBar();
            this.SuspendLayout();
            // 
            // ParamLabel
            // 
            this.ParamLabel.ForeColor = System.Drawing.Color.White;
            this.ParamLabel.Location = new System.Drawing.Point(2, 4);
            this.ParamLabel.Name = "ParamLabel";
            this.ParamLabel.Size = new System.Drawing.Size(64, 14);
            this.ParamLabel.TabIndex = 0;
            this.ParamLabel.Text = "Parameter";
            this.ParamLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // ParamValue
            // 
            this.ParamValue.Font = new System.Drawing.Font("Arial", 20.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.ParamValue.ForeColor = System.Drawing.Color.White;
            this.ParamValue.Location = new System.Drawing.Point(2, 24);
            this.ParamValue.Name = "ParamValue";
            this.ParamValue.Size = new System.Drawing.Size(64, 34);
            this.ParamValue.TabIndex = 1;
            this.ParamValue.Text = "---";
            this.ParamValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // MaxLabel
            // 
            this.MaxLabel.AutoSize = true;
            this.MaxLabel.ForeColor = System.Drawing.Color.White;
            this.MaxLabel.Location = new System.Drawing.Point(80, 4);
            this.MaxLabel.Name = "MaxLabel";
            this.MaxLabel.Size = new System.Drawing.Size(27, 14);
            this.MaxLabel.TabIndex = 2;
            this.MaxLabel.Text = "Max";
            this.MaxLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // MaxValue
            // 
            this.MaxValue.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.MaxValue.ForeColor = System.Drawing.Color.White;
            this.MaxValue.Location = new System.Drawing.Point(134, 4);
            this.MaxValue.Name = "MaxValue";
            this.MaxValue.Size = new System.Drawing.Size(32, 14);
            this.MaxValue.TabIndex = 3;
            this.MaxValue.Text = "000";
            this.MaxValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            // 
            // PercentLabel
            // 
            this.PercentLabel.AutoSize = true;
            this.PercentLabel.ForeColor = System.Drawing.Color.White;
            this.PercentLabel.Location = new System.Drawing.Point(80, 44);
            this.PercentLabel.Name = "PercentLabel";
            this.PercentLabel.Size = new System.Drawing.Size(44, 14);
            this.PercentLabel.TabIndex = 6;
            this.PercentLabel.Text = "Percent";
            this.PercentLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // PercentValue
            // 
            this.PercentValue.AutoSize = true;
            this.PercentValue.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.PercentValue.ForeColor = System.Drawing.Color.White;
            this.PercentValue.Location = new System.Drawing.Point(142, 42);
            this.PercentValue.Name = "PercentValue";
            this.PercentValue.Size = new System.Drawing.Size(19, 14);
            this.PercentValue.TabIndex = 7;
            this.PercentValue.Text = "---";
            this.PercentValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.PercentValue.SizeChanged += new System.EventHandler(this.PercentValue_SizeChanged);
            // 
            // SubMaxLabel
            // 
            this.SubMaxLabel.AutoSize = true;
            this.SubMaxLabel.ForeColor = System.Drawing.Color.White;
            this.SubMaxLabel.Location = new System.Drawing.Point(80, 24);
            this.SubMaxLabel.Name = "SubMaxLabel";
            this.SubMaxLabel.Size = new System.Drawing.Size(46, 14);
            this.SubMaxLabel.TabIndex = 4;
            this.SubMaxLabel.Text = "SubMax";
            this.SubMaxLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // SubMaxValue
            // 
            this.SubMaxValue.AutoSize = true;
            this.SubMaxValue.ForeColor = System.Drawing.Color.White;
            this.SubMaxValue.Location = new System.Drawing.Point(142, 22);
            this.SubMaxValue.Name = "SubMaxValue";
            this.SubMaxValue.Size = new System.Drawing.Size(19, 14);
            this.SubMaxValue.TabIndex = 5;
            this.SubMaxValue.Text = "---";
            this.SubMaxValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.SubMaxValue.SizeChanged += new System.EventHandler(this.SubMaxValue_SizeChanged);
            // 
            // Progress
            // 
            this.Progress.BackColor = System.Drawing.SystemColors.Control;
            this.Progress.Location = new System.Drawing.Point(66, 4);
            this.Progress.Name = "Progress";
            this.Progress.Size = new System.Drawing.Size(12, 56);
            this.Progress.Step = 1;
            this.Progress.Style = System.Windows.Forms.ProgressBarStyle.Continuous;
            this.Progress.TabIndex = 8;
            // 
            // TargetProgressDisplay
            // 
            this.BackColor = System.Drawing.SystemColors.Desktop;
            this.Controls.Add(this.SubMaxValue);
            this.Controls.Add(this.SubMaxLabel);
            this.Controls.Add(this.Progress);
            this.Controls.Add(this.PercentValue);
            this.Controls.Add(this.PercentLabel);
            this.Controls.Add(this.MaxValue);
            this.Controls.Add(this.MaxLabel);
            this.Controls.Add(this.ParamValue);
            this.Controls.Add(this.ParamLabel);
            this.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Name = "TargetProgressDisplay";
            this.Size = new System.Drawing.Size(168, 64);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.TargetProgressDisplay_Paint);
            this.SizeChanged += new System.EventHandler(this.TargetProgressDisplay_SizeChanged);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

		//-------------------------------------------------------------------------
		// Drawing Methods
		//-------------------------------------------------------------------------
		private void TargetProgressDisplay_Paint(object sender, PaintEventArgs e)
		{
			// This draws a border around the display.
			e.Graphics.DrawRectangle(m_BorderPen, m_BorderRect);	
		}

		//-------------------------------------------------------------------------
		// Event Handling Methods
		//-------------------------------------------------------------------------

		private void TargetProgressDisplay_SizeChanged(object sender, EventArgs e)
		{
			// This makes sure the display is redrawn correctly after a resize.
			m_BorderRect = new System.Drawing.Rectangle(new Point(0, 0), this.Size);
			m_BorderRect.Inflate(-1, -1);
			// Refresh repaints at once, so the old border is erased and the new rectangle is
			// drawn.
			this.Refresh();
		}

		//-------------------------------------------------------------------------
		// Properties
		//-------------------------------------------------------------------------

		public string Label
		{
			set
			{
				ParamLabel.Text = value;
			}
		}

		public string LabelMax
		{
			set
			{
				MaxLabel.Text = value;
			}
		}

		public string LabelSubMax
		{
			set
			{
				SubMaxLabel.Text = value;
				// An empty sub-max caption also blanks its value, while a non-empty caption leaves
				// the value text unchanged.
				if ( value == "" ) SubMaxValue.Text = "";
			}
		}

		public string LabelPercent
		{
			set
			{
				PercentLabel.Text = value;
			}
		}

		public int Max
		{
			get
			{
				return m_MaxValue;
			}
			set
			{
				m_MaxValue = value;
				// The max is stored even when it is zero or less, which later makes Value skip the
				// percentage and bar.
				if ( value <= 0 ) 
				{
					MaxValue.Text = EmptyValue;
					PercentValue.Text = EmptyValue;
					Progress.Value = 0;
					return;
				}
				// The custom format prints every integer digit without leading zeros, so 250 gives
				// "250" and 1500 gives "1500".
				MaxValue.Text = String.Format("{0:###}", value);
			}
		}

		public decimal SubMax
		{
			set
			{
				m_SubMaxValue = value;
				if ( value <= 0 ) 
				{
					SubMaxValue.Text = EmptyValue;
					return;
				}
				// Convert.ToInt32 rounds half to even, so 12.5 shows "12" and 13.5 shows "14".
				SubMaxValue.Text = System.Convert.ToInt32(value).ToString();
			}
		}

		public int Value
		{
			set
			{
				// A value of zero or less is not stored anywhere, and it resets the number,
				// percentage and bar to their empty state.
				if ( value  <= 0 )
				{
					ParamValue.Text = EmptyValue;
					PercentValue.Text = EmptyValue;
					Progress.Value = 0;
					return;
				}
				ParamValue.Text = value.ToString();
				
				if ( m_MaxValue > 0 )
				{
					// For a value of 45 and a max of 60, d is 75, which shows "75%" with the bar
					// at 75. A value of 90 gives 150, which shows "150%" while the bar is clamped
					// to 100.
					decimal d = (decimal)value * 100.0M / (decimal)m_MaxValue;

					PercentValue.Text = System.Convert.ToInt32(d).ToString()+"%";
					if ( d > 100.0M ) Progress.Value = 100;
					else Progress.Value = System.Convert.ToInt32(d);

					// With SubMax at 40, a value of 40 or more turns the bar OrangeRed. A sub-max
					// of zero or less never triggers the colour.
					if ( ( m_SubMaxValue > 0 ) && ( value >= m_SubMaxValue ) )
					{
						Progress.ForeColor = System.Drawing.Color.OrangeRed;
					}
					else
					{
						Progress.ForeColor = System.Drawing.SystemColors.Highlight;
					}
				}
			}
		}

		public void ReScaleNow()
		{
			// Scaling runs only at run time, so the designer keeps its unscaled layout.
			if (this.DesignMode == false)
			{
				m_Scaling.ScaleControl(ParamLabel, m_LabelFont);
				m_Scaling.ScaleControl(ParamValue, m_ValueFont);
				m_Scaling.ScaleControl(MaxLabel, m_LabelFont);
				m_Scaling.ScaleControl(MaxValue, m_PercentFont);
				m_Scaling.ScaleControl(SubMaxLabel, m_LabelFont);
				m_Scaling.ScaleControl(SubMaxValue, m_PercentFont);
				m_Scaling.ScaleControl(PercentLabel, m_LabelFont);
				m_Scaling.ScaleControl(PercentValue, m_PercentFont);
				m_Scaling.ScaleControl(Progress, null);
            }
		}

		private void PercentValue_SizeChanged(object sender, System.EventArgs e)
		{
			// With MaxValue at Left 134 and Width 32, its right edge is 166, so a 19-pixel-wide
			// PercentValue moves to Left 147.
			PercentValue.Left = MaxValue.Left + MaxValue.Width - PercentValue.Width;
		}

		private void SubMaxValue_SizeChanged(object sender, System.EventArgs e)
		{
			// This uses the same right-edge alignment as PercentValue and overrides the designer's
			// Location whenever the text width changes.
			SubMaxValue.Left = MaxValue.Left + MaxValue.Width - SubMaxValue.Width;
		}

	}
}
