/*
 * A narrower average-beat control derived from AvgBeatDisplay. It reports a default display width
 * of 84 and a default width in milliseconds of 840 through overrides. ReScaleNow places the lead,
 * current, resting and change captions and values in one column just right of that width. The
 * constructor builds the small caption font only after InitializeComponent has set the designer
 * layout.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for EnhAvgBeatDisplay.
	/// </summary>
	internal class EnhAvgBeatDisplay : AvgBeatDisplay
	{
		protected const int DEF_DISP_WIDTH=84;
		protected const int DEF_DISP_WIDTH_MS=840;
		private System.ComponentModel.IContainer components=null;// Required designer variable.

		public EnhAvgBeatDisplay()
		{
			// this call is required by the Windows Form designer
			InitializeComponent();
			// Replaces m_SmallLabelFont with an 8-point Arial whose height is scaled by m_Scaling;
			// ReScaleNow applies this font to the three small captions.
			m_SmallLabelFont=new Font("Arial",m_Scaling.ScaleFontHeight(8f),
				FontStyle.Regular);
		}

		/// <summary>
		/// Gets the default display width.
		/// </summary>
		/// <returns></returns>
		protected override int GetDefDisplayWidth()
		{
			return(DEF_DISP_WIDTH);
		}

		/// <summary>
		/// Gets the default display width in milliseconds.
		/// </summary>
		/// <returns></returns>
		protected override int GetDefDisplayWidthMS()
		{
			return(DEF_DISP_WIDTH_MS);
		}

		/// <summary>
		/// Nothing moves in design mode, so the designer keeps the x = 124 positions from
		/// InitializeComponent. At run time each control goes to x = GetDefDisplayWidth() + 4,
		/// which is 88 here, at fixed y offsets from 2 to 172. m_Scaling scales each position and
		/// sets the control's font.
		/// </summary>
		public override void ReScaleNow()
		{
			if(!this.DesignMode)
			{
				m_Scaling.ScaleControl(LeadLabel,GetDefDisplayWidth() + 4,2,m_LeadLabelFont);
				m_Scaling.ScaleControl(CurrentLabel,GetDefDisplayWidth() + 4,24,
					m_SmallLabelFont);
				m_Scaling.ScaleControl(CurrentValue,GetDefDisplayWidth() + 4,40,
					m_CurrentValueFont);
				m_Scaling.ScaleControl(RestingLabel,GetDefDisplayWidth() + 4,96,
					m_SmallLabelFont);
				m_Scaling.ScaleControl(RestingValue,GetDefDisplayWidth() + 4,112,
					m_MediumValueFont);
				m_Scaling.ScaleControl(ChangeLabel,GetDefDisplayWidth() + 4,156,
					m_SmallLabelFont);
				m_Scaling.ScaleControl(ChangeValue,GetDefDisplayWidth() + 4,172,
					m_MediumValueFont);
			}
		}


		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			// Designer components are released only on an explicit dispose, not on finalization;
			// the base class always gets the call.
			if(disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		#region WindowsFormsDesigner
		private void InitializeComponent()
		{
			this.SuspendLayout();
			// 
			// EnhAvgBeatDisplay
			// 
			this.LeadLabel.Text = "I";
			this.CurrentLabel.Location = new System.Drawing.Point(124, 24);
			this.CurrentValue.Location = new System.Drawing.Point(124, 40);
			this.RestingLabel.Location = new System.Drawing.Point(124, 96);
			this.RestingValue.Location = new System.Drawing.Point(124, 112);
			this.ChangeLabel.Location = new System.Drawing.Point(124, 156);
			this.ChangeValue.Location = new System.Drawing.Point(124, 172);
			this.Name = "EnhAvgBeatDisplay";
			this.Size = new System.Drawing.Size(166, 216);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
