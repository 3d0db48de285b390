/*
 * An expanded average-beat control that shows ST slope alongside ST level. It adds labels for the
 * current, resting and change slope values, their captions, and two section headings. It also
 * doubles the vertical scale, uses 2-wide pens, and widens the grid to 288 with the 216-wide
 * drawing centred inside it. UpdateMeasDisplays runs the base update first, then fills the slope
 * values. SetLabelStrings picks the heading text from the level and slope unit settings.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for ExpAvgBeatDisplay.
	/// </summary>
	internal class ExpAvgBeatDisplay : AvgBeatDisplay
	{
		private System.Windows.Forms.Label CurrentSlopeValue;
		private System.Windows.Forms.Label RestingSlopeValue;
		private System.Windows.Forms.Label ChangeSlopeValue;
		private System.Windows.Forms.Label STLevelLabel;
		private System.Windows.Forms.Label StSlopeLabel;
		private System.Windows.Forms.Label CurrentSlopeLabel;
		private System.Windows.Forms.Label RestingSlopeLabel;
		private System.Windows.Forms.Label ChangeSlopeLabel;
		private System.ComponentModel.IContainer components=null;// Required designer variable.

		public ExpAvgBeatDisplay()
		{
			
			// this call is required by the Windows Form designer
			InitializeComponent();

			// Copies the slope captions' designer text onto the base captions, so both rows start
			// with matching text.
			CurrentLabel.Text=CurrentSlopeLabel.Text;
			RestingLabel.Text=RestingSlopeLabel.Text;
			ChangeLabel.Text=ChangeSlopeLabel.Text;

			m_SmallLabelFont=new Font("Arial",m_Scaling.ScaleFontHeight(9f),
				FontStyle.Regular);
			// Traces are drawn twice as tall as the base scale. The pens below replace the base
			// pens with width-2 pens.
			m_YScale*=2f;
			m_BlackPen=new Pen(Color.DarkBlue,2f);
			m_GrayPen=new Pen(Color.Gray,2f);
			m_ReferenceLinePen=new Pen(Color.SeaGreen,2f);
			// Reference line height is 80 units run through m_Scaling.ScaleY.
			m_ReferenceLineHeight=m_Scaling.ScaleY(80);

			// Major grid spacing is twice the scaled major width.
			m_MajorGrid=new MajorGrid(m_Scaling.MajorScaleWidth*2);
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if(disposing)
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Sets the default display width.
		/// </summary>
		/// <returns></returns>
		protected override int GetDefDisplayWidth()
		{
			// 216 is the inner width that GetDrawingStartX centres within the 288 grid.
			return(216);
		}

		#region PrivateMethods
		/// <summary>
		/// Only the base captions and the two headings are reloaded here; the three slope captions
		/// keep their designer text. When SlopeInMvPerSec is false, the heading falls back to mm
		/// per second.
		/// </summary>
		protected override void SetLabelStrings()
		{
			CurrentLabel.Text=GenFunc.LoadString("Current");
			RestingLabel.Text=GenFunc.LoadString("Resting");
			ChangeLabel.Text=GenFunc.LoadString("Change");
			if(m_StSettings.LevelInMM)
			{
				STLevelLabel.Text=GenFunc.LoadString("STLevelMm");
			}
			else
			{
				STLevelLabel.Text=GenFunc.LoadString("STLevelMv");
			}
			if(m_StSettings.SlopeInMvPerSec)
			{
				StSlopeLabel.Text=GenFunc.LoadString("STSlopeMvPerSec");
			}
			else
			{
				StSlopeLabel.Text=GenFunc.LoadString("STSlopeMmPerSec");
			}
		}

		/// <summary>
		/// Rescales the display controls.
		/// </summary>
		public override void ReScaleNow()
		{
			// Two columns are used: captions at x 296 and values at x 368. Headings sit at y 36
			// for level and y 184 for slope.
			if(!this.DesignMode)
			{
				m_Scaling.ScaleControl(LeadLabel,368,4,m_LeadLabelFont);
				m_Scaling.ScaleControl(CurrentLabel,296,64,m_SmallLabelFont);
				m_Scaling.ScaleControl(CurrentValue,368,64,m_CurrentValueFont);
				m_Scaling.ScaleControl(RestingLabel,296,120,m_SmallLabelFont);
				m_Scaling.ScaleControl(RestingValue,368,120,m_MediumValueFont);
				m_Scaling.ScaleControl(ChangeLabel,296,148,m_SmallLabelFont);
				m_Scaling.ScaleControl(ChangeValue,368,148,m_MediumValueFont);
				m_Scaling.ScaleControl(STLevelLabel,296,36,m_MediumValueFont);
				m_Scaling.ScaleControl(StSlopeLabel,296,184,m_MediumValueFont);
				m_Scaling.ScaleControl(CurrentSlopeLabel,296,212,m_SmallLabelFont);
				m_Scaling.ScaleControl(CurrentSlopeValue,368,212,m_CurrentValueFont);
				m_Scaling.ScaleControl(RestingSlopeLabel,296,268,m_SmallLabelFont);
				m_Scaling.ScaleControl(RestingSlopeValue,368,268,m_MediumValueFont);
				m_Scaling.ScaleControl(ChangeSlopeLabel,296,300,m_SmallLabelFont);
				m_Scaling.ScaleControl(ChangeSlopeValue,368,300,m_MediumValueFont);
			}
		}

		
		/// <summary>
		/// Each slope value is written only when its average exists. The change is recomputed into
		/// m_StSlopeChange only when both averages exist; otherwise ChangeSlopeValue keeps its
		/// previous text, initially "----".
		/// </summary>
		protected override void UpdateMeasDisplays()
		{
			base.UpdateMeasDisplays();
			if(m_CurAvg!=null)
			{
				FormatSlopeDisplayValue(CurrentSlopeValue,m_CurStSlope);
			}
			if(m_RestingAvg!=null)
			{
				FormatSlopeDisplayValue(RestingSlopeValue,m_RestStSlope);
			}
			if(m_CurAvg!=null && m_RestingAvg!=null)
			{
				m_StSlopeChange=m_CurStSlope-m_RestStSlope;
				FormatSlopeDisplayValue(ChangeSlopeValue,m_StSlopeChange);
			}
		}

		/// <summary>
		/// The value is rounded to one decimal and then formatted with one integer digit minimum.
		/// For example, -0.36 shows as "-0.4", and 0.04 shows as "0.0".
		/// </summary>
		private void FormatSlopeDisplayValue(Label DispLabel,double Value)
		{
			string FormatString="{0:#0.0}";
			Value=Math.Round(Value,1);
			DispLabel.Text=string.Format(FormatString,Value);
		}
		#endregion

		#region WindowsFormsDesigner
		private void InitializeComponent()
		{
			this.STLevelLabel = new System.Windows.Forms.Label();
			this.StSlopeLabel = new System.Windows.Forms.Label();
			this.CurrentSlopeValue = new System.Windows.Forms.Label();
			this.RestingSlopeValue = new System.Windows.Forms.Label();
			this.ChangeSlopeValue = new System.Windows.Forms.Label();
			this.CurrentSlopeLabel = new System.Windows.Forms.Label();
			this.RestingSlopeLabel = new System.Windows.Forms.Label();
			this.ChangeSlopeLabel = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// LeadLabel
			// 
			this.LeadLabel.Location = new System.Drawing.Point(368, 4);
			this.LeadLabel.Name = "LeadLabel";
			this.LeadLabel.Size = new System.Drawing.Size(96, 18);
			this.LeadLabel.Text = "I";
			// 
			// CurrentLabel
			// 
			this.CurrentLabel.Location = new System.Drawing.Point(296, 64);
			this.CurrentLabel.Name = "CurrentLabel";
			this.CurrentLabel.Size = new System.Drawing.Size(64, 21);
			this.CurrentLabel.Text = "Current";
			this.CurrentLabel.TextAlign = System.Drawing.ContentAlignment.TopLeft;
			// 
			// CurrentValue
			// 
			this.CurrentValue.Location = new System.Drawing.Point(368, 64);
			this.CurrentValue.Name = "CurrentValue";
			this.CurrentValue.Size = new System.Drawing.Size(95, 53);
			// 
			// RestingLabel
			// 
			this.RestingLabel.Location = new System.Drawing.Point(296, 120);
			this.RestingLabel.Name = "RestingLabel";
			this.RestingLabel.Size = new System.Drawing.Size(64, 21);
			this.RestingLabel.Text = "Resting";
			this.RestingLabel.TextAlign = System.Drawing.ContentAlignment.TopLeft;
			// 
			// RestingValue
			// 
			this.RestingValue.Location = new System.Drawing.Point(368, 120);
			this.RestingValue.Name = "RestingValue";
			this.RestingValue.Size = new System.Drawing.Size(95, 26);
			// 
			// ChangeLabel
			// 
			this.ChangeLabel.Location = new System.Drawing.Point(296, 148);
			this.ChangeLabel.Name = "ChangeLabel";
			this.ChangeLabel.Size = new System.Drawing.Size(64, 21);
			this.ChangeLabel.Text = "Change";
			this.ChangeLabel.TextAlign = System.Drawing.ContentAlignment.TopLeft;
			// 
			// ChangeValue
			// 
			this.ChangeValue.Location = new System.Drawing.Point(368, 148);
			this.ChangeValue.Name = "ChangeValue";
			this.ChangeValue.Size = new System.Drawing.Size(95, 26);
			// 
			// STLevelLabel
			// 
			this.STLevelLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.STLevelLabel.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.STLevelLabel.Location = new System.Drawing.Point(296, 36);
			this.STLevelLabel.Name = "STLevelLabel";
			this.STLevelLabel.Size = new System.Drawing.Size(168, 23);
			this.STLevelLabel.TabIndex = 7;
			this.STLevelLabel.Text = "ST Level (mm)";
			this.STLevelLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// StSlopeLabel
			// 
			this.StSlopeLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.StSlopeLabel.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.StSlopeLabel.Location = new System.Drawing.Point(296, 184);
			this.StSlopeLabel.Name = "StSlopeLabel";
			this.StSlopeLabel.Size = new System.Drawing.Size(168, 23);
			this.StSlopeLabel.TabIndex = 8;
			this.StSlopeLabel.Text = "ST Slope (mv/sec)";
			this.StSlopeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// CurrentSlopeValue
			// 
			this.CurrentSlopeValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.CurrentSlopeValue.Font = new System.Drawing.Font("Arial", 32.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.CurrentSlopeValue.Location = new System.Drawing.Point(368, 212);
			this.CurrentSlopeValue.Name = "CurrentSlopeValue";
			this.CurrentSlopeValue.Size = new System.Drawing.Size(95, 53);
			this.CurrentSlopeValue.TabIndex = 9;
			this.CurrentSlopeValue.Text = "----";
			this.CurrentSlopeValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// RestingSlopeValue
			// 
			this.RestingSlopeValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.RestingSlopeValue.Font = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.RestingSlopeValue.Location = new System.Drawing.Point(368, 268);
			this.RestingSlopeValue.Name = "RestingSlopeValue";
			this.RestingSlopeValue.Size = new System.Drawing.Size(95, 26);
			this.RestingSlopeValue.TabIndex = 10;
			this.RestingSlopeValue.Text = "----";
			this.RestingSlopeValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// ChangeSlopeValue
			// 
			this.ChangeSlopeValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.ChangeSlopeValue.Font = new System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.ChangeSlopeValue.Location = new System.Drawing.Point(368, 300);
			this.ChangeSlopeValue.Name = "ChangeSlopeValue";
			this.ChangeSlopeValue.Size = new System.Drawing.Size(95, 26);
			this.ChangeSlopeValue.TabIndex = 11;
			this.ChangeSlopeValue.Text = "----";
			this.ChangeSlopeValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// CurrentSlopeLabel
			// 
			this.CurrentSlopeLabel.Location = new System.Drawing.Point(296, 212);
			this.CurrentSlopeLabel.Name = "CurrentSlopeLabel";
			this.CurrentSlopeLabel.Size = new System.Drawing.Size(64, 21);
			this.CurrentSlopeLabel.TabIndex = 12;
			this.CurrentSlopeLabel.Text = "Current";
			// 
			// RestingSlopeLabel
			// 
			this.RestingSlopeLabel.Location = new System.Drawing.Point(296, 268);
			this.RestingSlopeLabel.Name = "RestingSlopeLabel";
			this.RestingSlopeLabel.Size = new System.Drawing.Size(64, 21);
			this.RestingSlopeLabel.TabIndex = 13;
			this.RestingSlopeLabel.Text = "Resting";
			// 
			// ChangeSlopeLabel
			// 
			this.ChangeSlopeLabel.Location = new System.Drawing.Point(296, 300);
			this.ChangeSlopeLabel.Name = "ChangeSlopeLabel";
			this.ChangeSlopeLabel.Size = new System.Drawing.Size(64, 21);
			this.ChangeSlopeLabel.TabIndex = 14;
			this.ChangeSlopeLabel.Text = "Change";
			this.Controls.Add(this.ChangeSlopeLabel);
			this.Controls.Add(this.RestingSlopeLabel);
			this.Controls.Add(this.CurrentSlopeLabel);
			this.Controls.Add(this.ChangeSlopeValue);
			this.Controls.Add(this.RestingSlopeValue);
			this.Controls.Add(this.CurrentSlopeValue);
			this.Controls.Add(this.StSlopeLabel);
			this.Controls.Add(this.STLevelLabel);
			this.Cursor = System.Windows.Forms.Cursors.Default;
			this.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.Name = "ExpAvgBeatDisplay";
			this.Size = new System.Drawing.Size(468, 332);
			this.Controls.SetChildIndex(this.STLevelLabel, 0);
			this.Controls.SetChildIndex(this.LeadLabel, 0);
			this.Controls.SetChildIndex(this.CurrentLabel, 0);
			this.Controls.SetChildIndex(this.CurrentValue, 0);
			this.Controls.SetChildIndex(this.RestingLabel, 0);
			this.Controls.SetChildIndex(this.RestingValue, 0);
			this.Controls.SetChildIndex(this.ChangeLabel, 0);
			this.Controls.SetChildIndex(this.ChangeValue, 0);
			this.Controls.SetChildIndex(this.StSlopeLabel, 0);
			this.Controls.SetChildIndex(this.CurrentSlopeValue, 0);
			this.Controls.SetChildIndex(this.RestingSlopeValue, 0);
			this.Controls.SetChildIndex(this.ChangeSlopeValue, 0);
			this.Controls.SetChildIndex(this.CurrentSlopeLabel, 0);
			this.Controls.SetChildIndex(this.RestingSlopeLabel, 0);
			this.Controls.SetChildIndex(this.ChangeSlopeLabel, 0);
			this.ResumeLayout(false);

		}
		#endregion

		#region OverRideMethods

		/// <summary>
		/// Grid width is 288 units, scaled horizontally.
		/// </summary>
		protected override int GetGridWidth()
		{
			int GridWidth=288;
			return(m_Scaling.ScaleX(GridWidth));
		}

		/// <summary>
		/// Gets the starting point of the drawing region relative to the bounding
		/// square.
		/// </summary>
		/// <returns></returns>
		protected override int GetDrawingStartX()
		{
			// Both widths are scaled before subtracting. With unit scaling, (288 - 216) / 2 = 36,
			// which centres the 216-wide drawing in the grid.
			int GridMargin=(m_Scaling.ScaleX(288)-m_Scaling.ScaleX(216))/2;
			return(GridMargin);
		}
		#endregion
	}
}
