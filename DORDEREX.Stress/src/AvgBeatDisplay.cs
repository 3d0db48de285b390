/*
 * Draws one ECG lead of a current and a resting averaged beat over a grid, marks three reference
 * points on the current trace, and shows ST values for current, resting and their difference in
 * labels beside the trace. SetRestingAvg, SetCurrentAvgBeat, LeadIndex and Gain each turn the
 * beats into fixed-size pixel arrays through BuildSamplePoints, which repaints; the Paint handler
 * only draws those arrays. ST settings must exist before a beat is set, either from
 * SetConfigParams or from the defaults applied on Load, because the measurement updates read
 * m_StSettings. Clicking the control raises LeadSelected.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Resources;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for AvgBeatDisplay.
	/// </summary>
	internal class AvgBeatDisplay : System.Windows.Forms.UserControl
	{
		protected const int DEF_DISP_WIDTH = 72;
		protected const int DEF_DISP_WIDTH_MS = 720;
		/// <summary>
		/// Number of samples shown before the iso point; sets where the trace window starts and
		/// where the iso marker falls inside it.
		/// </summary>
		protected const int SAMPLE_POINTS_BEFORE = 125;
		protected const int DrawingStartX = 2;
		protected const int DefReferenceLineHeight = 20;

		protected Scaling m_Scaling;
		protected Font m_LeadLabelFont;
		protected Font m_SmallLabelFont;
		protected Font m_CurrentValueFont;
		protected Font m_MediumValueFont;
		protected float m_GainFactor = 1.0F;
		protected Pen m_BorderPen;
		protected Rectangle m_BorderRect;
		protected bool m_Standard12Lead;
		protected int m_LeadIdx;
		protected StSettings m_StSettings;
		protected ResourceManager m_RM;

		protected AvgBeat m_CurAvg;
		protected AvgBeat m_RestingAvg;
		protected int m_DispWidth;
		protected int m_SampleWidth;
		protected float m_YScale;
		protected double m_PointsToSkip;
		/// <summary>
		/// One point per display column, allocated once in the constructor and overwritten in place
		/// by BuildSamplePoints.
		/// </summary>
		protected Point [] m_CurPoints;
		protected Point [] m_RestPoints;
		private Point [] m_IsoPts;
		protected Point [] m_JPts;
		protected Point [] m_MeasPts;

		/// <summary>
		/// Cached by the Update...StMeasurements methods and read by UpdateMeasDisplays.
		/// </summary>
		protected double m_CurStLevel, m_RestStLevel, m_StLevelChange;
		protected double m_RestStSlope;
		protected double m_CurStSlope, m_StSlopeChange;
		protected Pen m_BlackPen;
		protected Pen m_GrayPen;
		protected Pen m_ReferenceLinePen;
		protected int m_ReferenceLineHeight;

		protected MajorGrid m_MajorGrid;
		public event System.EventHandler LeadSelected;

		private System.ComponentModel.Container components;

        #region Controls

		protected System.Windows.Forms.Label LeadLabel;
		protected System.Windows.Forms.Label CurrentLabel;
		protected System.Windows.Forms.Label CurrentValue;
		protected System.Windows.Forms.Label RestingLabel;
		protected System.Windows.Forms.Label RestingValue;
		protected System.Windows.Forms.Label ChangeLabel;
		protected System.Windows.Forms.Label ChangeValue;

        #endregion

        #region Constructor / Destructor

		public AvgBeatDisplay()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();

			m_RM = new ResourceManager("DORDEREX.Stress.SyroNiaStrings",typeof(AvgBeatDisplay).Assembly);
			m_Scaling = new Scaling();
			m_LeadLabelFont = new Font("Arial",m_Scaling.ScaleFontHeight(12.0F),FontStyle.Bold);
			m_SmallLabelFont = new Font("Arial",m_Scaling.ScaleFontHeight(7.0F),FontStyle.Regular);
			m_CurrentValueFont = new Font("Arial",m_Scaling.ScaleFontHeight(24.0F),FontStyle.Regular);
			m_MediumValueFont = new Font("Arial",m_Scaling.ScaleFontHeight(12.0F),FontStyle.Regular);
			m_BorderPen = new Pen(Color.Black,1);
			m_BorderRect = new Rectangle(0,0,this.Width - 1,this.Height - 1);

			// build point arrays
			m_DispWidth = m_Scaling.ScaleX(GetDefDisplayWidth());
			// Converts the window length in ms to a sample count at 500 samples per second: 720 ms
			// gives 360 samples.
			m_SampleWidth = (500 * GetDefDisplayWidthMS())/1000;
			// Samples advanced per pixel column, kept fractional. If ScaleX returns 72, 360/72
			// gives 5.0, so each column takes every fifth sample.
			m_PointsToSkip = (double)m_SampleWidth/(double)m_DispWidth;
			m_CurPoints = new Point[m_DispWidth];
            m_RestPoints = new Point[m_DispWidth];
			for (int i=0;i<m_DispWidth;i++)
			{
				m_CurPoints[i] = new Point(0,0);
				m_RestPoints[i] = new Point(0,0);
			}

			m_IsoPts =new Point[2];
			m_JPts = new Point[2];
			m_MeasPts = new Point[2];
			for (int i=0;i<2;i++)
			{
				m_IsoPts[i] = new Point(0,0);
				m_JPts[i] = new Point(0,0);
				m_MeasPts[i] = new Point(0,0);
			}

			// Vertical pixels per sample unit: 410 sample units span two major grid widths.
			m_YScale = (float)(m_Scaling.MajorScaleWidth*2)/(410);

			m_BlackPen = new Pen(Color.DarkBlue,1);
			m_GrayPen = new Pen(Color.Gray,1);
			m_ReferenceLinePen = new Pen(Color.SeaGreen,1);
			LeadSelected = null;
			m_ReferenceLineHeight = m_Scaling.ScaleY(DefReferenceLineHeight);

			m_MajorGrid = new MajorGrid(m_Scaling.MajorScaleWidth);
		}

		/// <summary>
		/// Virtual and called from the constructor, so an override runs before the derived class's
		/// own constructor body.
		/// </summary>
		protected virtual int GetDefDisplayWidth()
		{
			return DEF_DISP_WIDTH;
		}

		protected virtual int GetDefDisplayWidthMS()
		{
			return DEF_DISP_WIDTH_MS;
		}

        /// <summary>
        /// Puts the labels 4 units right of the trace area at fixed vertical offsets. Load calls
        /// this method.
        /// </summary>
        public virtual void ReScaleNow()
		{
			// only rescale if we are not in design mode
			if (!DesignMode) {

				// scale the lead id label
				m_Scaling.ScaleControl(LeadLabel,(GetDefDisplayWidth() + 4),2,m_LeadLabelFont);
				// scale current msmt display
				m_Scaling.ScaleControl(CurrentLabel,(GetDefDisplayWidth() + 4),24,m_SmallLabelFont);
				m_Scaling.ScaleControl(CurrentValue,(GetDefDisplayWidth() + 4),40,m_CurrentValueFont);
				// scale resting msmt display
				m_Scaling.ScaleControl(RestingLabel,(GetDefDisplayWidth() + 4),84,m_SmallLabelFont);
				m_Scaling.ScaleControl(RestingValue,(GetDefDisplayWidth() + 4),100,m_MediumValueFont);
				// scale change msmt display
				m_Scaling.ScaleControl(ChangeLabel,(GetDefDisplayWidth() + 4),124,m_SmallLabelFont);
				m_Scaling.ScaleControl(ChangeValue,(GetDefDisplayWidth() + 4),140,m_MediumValueFont);
			}
		}

		/// <summary>
		/// Releases the components container and the fonts and pens made in the constructor.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
				m_LeadLabelFont.Dispose();
				m_SmallLabelFont.Dispose();
				m_CurrentValueFont.Dispose();
				m_MediumValueFont.Dispose();
				m_BorderPen.Dispose();
				m_BlackPen.Dispose();
				m_GrayPen.Dispose();
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
            LeadLabel = new Label();
            CurrentLabel = new Label();
            CurrentValue = new Label();
            RestingLabel = new Label();
            RestingValue = new Label();
            ChangeLabel = new Label();
            ChangeValue = new Label();

            SuspendLayout();

            LeadLabel.BackColor = System.Drawing.Color.Green;
            LeadLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            LeadLabel.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            LeadLabel.ForeColor = System.Drawing.Color.White;
            LeadLabel.Location = new System.Drawing.Point(76, 2);
            LeadLabel.Name = "LeadLabel";
            LeadLabel.Size = new System.Drawing.Size(76, 18);
            LeadLabel.TabIndex = 0;
            LeadLabel.Text = "label1";
            LeadLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // CurrentLabel
            // 
            CurrentLabel.Location = new System.Drawing.Point(76, 24);
            CurrentLabel.Name = "CurrentLabel";
            CurrentLabel.Size = new System.Drawing.Size(76, 16);
            CurrentLabel.TabIndex = 1;
            CurrentLabel.Text = "Current (mm)";
            CurrentLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // CurrentValue
            // 
            CurrentValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            CurrentValue.Font = new System.Drawing.Font("Arial", 24F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            CurrentValue.Location = new System.Drawing.Point(76, 40);
            CurrentValue.Name = "CurrentValue";
            CurrentValue.Size = new System.Drawing.Size(76, 40);
            CurrentValue.TabIndex = 2;
            CurrentValue.Text = "----";
            CurrentValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // RestingLabel
            // 
            RestingLabel.Location = new System.Drawing.Point(76, 84);
            RestingLabel.Name = "RestingLabel";
            RestingLabel.Size = new System.Drawing.Size(76, 16);
            RestingLabel.TabIndex = 3;
            RestingLabel.Text = "Resting (mm)";
            RestingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // RestingValue
            // 
            RestingValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            RestingValue.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            RestingValue.Location = new System.Drawing.Point(76, 100);
            RestingValue.Name = "RestingValue";
            RestingValue.Size = new System.Drawing.Size(76, 20);
            RestingValue.TabIndex = 4;
            RestingValue.Text = "----";
            RestingValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // ChangeLabel
            // 
            ChangeLabel.Location = new System.Drawing.Point(76, 124);
            ChangeLabel.Name = "ChangeLabel";
            ChangeLabel.Size = new System.Drawing.Size(76, 16);
            ChangeLabel.TabIndex = 5;
            ChangeLabel.Text = "Change (mm)";
            ChangeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // ChangeValue
            // 
            ChangeValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            ChangeValue.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            ChangeValue.Location = new System.Drawing.Point(76, 140);
            ChangeValue.Name = "ChangeValue";
            ChangeValue.Size = new System.Drawing.Size(76, 20);
            ChangeValue.TabIndex = 6;
            ChangeValue.Text = "----";
            ChangeValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // AvgBeatDisplay
            // 
            BackColor = System.Drawing.Color.WhiteSmoke;
            Controls.Add(ChangeValue);
            Controls.Add(ChangeLabel);
            Controls.Add(RestingValue);
            Controls.Add(RestingLabel);
            Controls.Add(CurrentValue);
            Controls.Add(CurrentLabel);
            Controls.Add(LeadLabel);
            Cursor = System.Windows.Forms.Cursors.Hand;
            Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
            Name = "AvgBeatDisplay";
            Size = new System.Drawing.Size(156, 166);
            Click += new System.EventHandler(this.AvgBeatDisplay_Click);
            Load += new System.EventHandler(this.AvgBeatDisplay_Load);
            SizeChanged += new System.EventHandler(this.AvgBeatDisplay_SizeChanged);
            Paint += new System.Windows.Forms.PaintEventHandler(this.AvgBeatDisplay_Paint);
            ResumeLayout(false);
		}
		#endregion

		/// <summary>
		/// Width of the trace area. Paint draws the grid up to this x and a divider line there.
		/// </summary>
		protected virtual int GetGridWidth()
		{
			return m_DispWidth;
		}

        #region Painting & drawing

		/// <summary>
		/// Grid, divider and border are drawn first. The resting trace comes next so the current
		/// trace and its markers lie on top.
		/// </summary>
		private void AvgBeatDisplay_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			int GridWidth = GetGridWidth();
			m_MajorGrid.DrawGrid(e.Graphics,GridWidth,this.Height);
			e.Graphics.DrawLine(m_MajorGrid.Gp,GridWidth,0,GridWidth,this.Height);
			e.Graphics.DrawRectangle(m_BorderPen,m_BorderRect);

			// Set SmoothingMode to AntiAlias which
			// enables antialiasing.
			e.Graphics.SmoothingMode = 
				System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

			e.Graphics.PixelOffsetMode = 
				System.Drawing.Drawing2D.PixelOffsetMode.Default;

			// redraw the newly sampled points
			if (m_RestingAvg != null)
				DrawAvgBeat(e.Graphics,m_RestingAvg,false);
			if (m_CurAvg != null)
				DrawAvgBeat(e.Graphics,m_CurAvg,true);
		}

		/// <summary>
		/// Draws the prebuilt point arrays. Only the current beat gets reference markers.
		/// </summary>
		private void DrawAvgBeat(Graphics grfx,AvgBeat Ab,
			bool DrawingCurrent)
		{
			if (DrawingCurrent)
			{
				DrawReferencePoints(grfx);
				grfx.DrawLines(m_BlackPen,m_CurPoints);
			}
			else
			{
				grfx.DrawLines(m_GrayPen,m_RestPoints);
			}
		}

		// analysis results for reference points get drawn on top of
		// the currently displayed average beat
		private void DrawReferencePoints(Graphics grfx)
		{
			// calculate ISO point offset from start of points
			int IsoOffset = Convert.ToInt32(((double)SAMPLE_POINTS_BEFORE)/m_PointsToSkip);
			// With a step of 5 the iso point is 125/5 = 25 columns in, so at x 25 + 2 = 27. Each
			// marker is a vertical segment m_ReferenceLineHeight tall, centred on the trace at
			// that column.
			m_IsoPts[0].X = IsoOffset + m_CurPoints[0].X;
			m_IsoPts[1].X = m_IsoPts[0].X;
			m_IsoPts[0].Y = m_CurPoints[IsoOffset].Y - (m_ReferenceLineHeight/2);
			m_IsoPts[1].Y = m_CurPoints[IsoOffset].Y + (m_ReferenceLineHeight/2);
			grfx.DrawLines(m_ReferenceLinePen,m_IsoPts);

			// calculate J point offset from start of points
			int JOffset = m_IsoPts[0].X + Convert.ToInt32((m_CurAvg.JPt + m_CurAvg.JPtOffset - (m_CurAvg.IsoPt + m_CurAvg.IsoPtOffset))/m_PointsToSkip);
			m_JPts[0].X = JOffset;
			m_JPts[1].X = m_JPts[0].X;
			m_JPts[0].Y = m_CurPoints[JOffset - m_CurPoints[0].X].Y - (m_ReferenceLineHeight/2);
			m_JPts[1].Y = m_CurPoints[JOffset - m_CurPoints[0].X].Y + (m_ReferenceLineHeight/2);
			grfx.DrawLines(m_ReferenceLinePen,m_JPts);

			// calculate offset to measurement point
			int MPOffset = m_JPts[0].X + Convert.ToInt32(AvgBeat.StMeasPointToSamplePoints(m_StSettings.StMeasPoint,
				(int)m_CurAvg.HR,m_StSettings)/m_PointsToSkip);
			// The distance past J comes from the measurement-point setting and the current heart
			// rate. It is converted to columns the same way as the J offset.
			m_MeasPts[0].X = MPOffset;
			m_MeasPts[1].X = m_MeasPts[0].X;
			m_MeasPts[0].Y = m_CurPoints[MPOffset - m_CurPoints[0].X].Y - (m_ReferenceLineHeight/2);
			m_MeasPts[1].Y = m_CurPoints[MPOffset - m_CurPoints[0].X].Y + (m_ReferenceLineHeight/2);
			grfx.DrawLines(m_ReferenceLinePen,m_MeasPts);

		}


        #endregion

        #region Display measurements on numeric display boxes

        /// <summary>
        /// New method designed to accept a "resting" waveform.
        /// </summary>
        /// <param name="RestAvg"></param>
		public void SetRestingAvg(AvgBeat RestAvg)
		{
			// Order matters: points first, then the cached values, then the labels. m_StSettings
			// must be set and RestAvg must be non-null, because the measurement step does not
			// check either.
			m_RestingAvg = RestAvg;
			BuildSamplePoints(m_RestingAvg,m_RestPoints);
			UpdateRestingStMeasurements();
			UpdateMeasDisplays();
		}

		/// <summary>
		/// Reads m_RestingAvg without a null check, so call it only after a resting beat is set.
		/// </summary>
		public void UpdateRestingStMeasurements()
		{
			// Measurements
			m_RestStLevel = m_RestingAvg.StMeas.GetStLevel(m_LeadIdx,m_StSettings.LevelInMM,m_StSettings.StMeasPoint,m_Standard12Lead);
			m_RestStSlope = m_RestingAvg.StMeas.GetStSlope(m_LeadIdx,m_StSettings.SlopeInMvPerSec,m_StSettings.StMeasPoint,m_Standard12Lead);
		}

		public void SetCurrentAvgBeat(AvgBeat CurAvg)
		{
			m_CurAvg = CurAvg;
            BuildSamplePoints(m_CurAvg,m_CurPoints);

			// Rebuilt because the resting window is aligned on the current beat's iso point
			// whenever a current beat exists.
			if (m_RestingAvg != null)
				BuildSamplePoints(m_RestingAvg,m_RestPoints);
			UpdateCurrentStMeasurements();
			UpdateMeasDisplays();
		}

		public void UpdateCurrentStMeasurements()
		{
			// Measurements
			m_CurStLevel = m_CurAvg.StMeas.GetStLevel(m_LeadIdx,m_StSettings.LevelInMM,m_StSettings.StMeasPoint,m_Standard12Lead);
			m_CurStSlope = m_CurAvg.StMeas.GetStSlope(m_LeadIdx,m_StSettings.SlopeInMvPerSec,m_StSettings.StMeasPoint,m_Standard12Lead);
		}

		/// <summary>
		/// Each label is filled only when its beat exists. The change and its colour need both
		/// beats.
		/// </summary>
		protected virtual void UpdateMeasDisplays()
		{
			// update measurement displays
			if (m_CurAvg != null) 
			{
				FormatDisplayValue(CurrentValue,m_CurStLevel);
			}
			if (m_RestingAvg != null)
			{
				FormatDisplayValue(RestingValue,m_RestStLevel);
			}
			if (m_CurAvg != null && m_RestingAvg != null)
			{
				// Both values are rounded to one decimal before subtracting so the change matches
				// the shown numbers: -1.26 and 0.04 show as -1.3 and 0.0, giving a change of -1.3.
				m_StLevelChange = Math.Round(m_CurStLevel,1) - Math.Round(m_RestStLevel,1);
				m_StLevelChange = Math.Round(m_StLevelChange,1);
				FormatDisplayValue(ChangeValue, m_StLevelChange);
				double ChangeValLVCmp = Math.Abs(m_StLevelChange);

				// check detection loss criterion
				double Slope = m_CurAvg.StMeas.GetStSlope(m_LeadIdx, true,m_StSettings.StMeasPoint,m_Standard12Lead); 
				// The slope is read with true where the other calls pass
				// m_StSettings.SlopeInMvPerSec. At slope 1.0 or less, a change of 2.0 or more
				// turns the value red and 1.0 or more turns it orange, so -1.3 gives orange. A
				// larger slope keeps it black.
				if (Slope <= 1.0)
				{	
					if (ChangeValLVCmp >= 2.0)
					{
						CurrentValue.ForeColor = Color.Red;
					}
					else if (ChangeValLVCmp >= 1.0)
					{
						CurrentValue.ForeColor = Color.Orange;
					}
					else
					{
						CurrentValue.ForeColor = Color.Black;
					}
				}
				else
				{
					CurrentValue.ForeColor = Color.Black;
				}
			}
		}

		/// <summary>
		/// Rounds to one decimal and always shows at least one integer digit: 1.26 shows as "1.3"
		/// and 0.5 as "0.5".
		/// </summary>
		private void FormatDisplayValue(Label DispLabel,double Value)
		{
			Value = Math.Round(Value,1);
			DispLabel.Text = String.Format("{0:#0.0}",Value);
		}
        #endregion

        #region Building waveform points

        /// <summary>
        /// A null beat is ignored, so callers may pass either beat before it exists.
        /// </summary>
        private void BuildSamplePoints(AvgBeat Ab,Point [] Pts)
		{
			if (Ab == null)
				return;

			// go through sample data and use every Nth point, using
			// difference between sample width in Ms and display width
			// to determine N
			int ErSamplePoint;
			if (m_CurAvg != null) 
			{
				// Window start is the iso point plus its offset minus 125 samples, clamped at 0.
				// The current beat's iso point is used whenever one is set.
				ErSamplePoint = m_CurAvg.IsoPt + m_CurAvg.IsoPtOffset - SAMPLE_POINTS_BEFORE;
			}
			else
			{
				ErSamplePoint = Ab.IsoPt + Ab.IsoPtOffset - SAMPLE_POINTS_BEFORE;
			}

			if (ErSamplePoint < 0) 
				ErSamplePoint = 0;

			// fill point array used for display from points on existing wave samples
			// add half the height of the drawing area to the point to translate
			// from centered zero position
			int TempSampleIdx;
			// X runs from the start column in steps of one, so Pts[i].X is 2 + i by default.
			int SamplePtX = GetDrawingStartX();
			int PtsY = Height/2;
			short ReferenceSample;

			// Adding this iso sample back shifts the trace so that, at gain 1, the iso sample
			// lands exactly at Height/2.
			ReferenceSample = Ab.EcgData[Ab.IsoPt + Ab.IsoPtOffset].Get12LeadSampleFromIdx(m_LeadIdx,m_Standard12Lead);
			
			for (int i=0;i<Pts.Length;i++)
			{
				// Convert.ToInt32 rounds the fractional step to the nearest sample: with a start
				// of 200 and a step of 5, column 3 reads sample 215.
				TempSampleIdx = Convert.ToInt32(ErSamplePoint + i*m_PointsToSkip);
				// wrap back to beginning 
				if (TempSampleIdx >= Ab.EcgData.Length)
				{
					TempSampleIdx = 0;
				}
				Pts[i].X = SamplePtX++;		
				Pts[i].Y = 
					Convert.ToInt32(PtsY - 
					(Ab.EcgData[TempSampleIdx].Get12LeadSampleFromIdx(m_LeadIdx,m_Standard12Lead)*m_YScale*m_GainFactor)
					+ ((float)ReferenceSample*m_YScale))
					;
			}

			// force redraw
			this.Refresh();
		}

		protected virtual int GetDrawingStartX()
		{
			return DrawingStartX;
		}
		
#endregion

		/// <summary>
		/// Rebuilds only the current trace, so a changed IsoPtOffset moves its window and baseline,
		/// then repaints.
		/// </summary>
		public void RefreshForStPointAdjust()
		{
			BuildSamplePoints(m_CurAvg,m_CurPoints);
		}

        /// <summary>
        /// Maps the gain enum to a multiplier; any other value keeps the previous factor. Both
        /// traces are rebuilt, and a null beat is skipped.
        /// </summary>
        public ECG_GAIN Gain
		{
			set
			{
				ECG_GAIN GainVal = value;
				switch (GainVal)
				{
					case ECG_GAIN.ONE_HALF:
					{
						m_GainFactor = 0.5F; 
					}
					break;
					case ECG_GAIN.STANDARD:
					{
						m_GainFactor = 1.0F; 
					}
					break;
					case ECG_GAIN.TIMES_TWO:
					{
						m_GainFactor = 2.0F;
					}
					break;

				}

				// reset point arrays
				BuildSamplePoints(m_CurAvg,m_CurPoints);
				BuildSamplePoints(m_RestingAvg,m_RestPoints);
			}
		}


		/// <summary>
		/// The border stays one pixel inside because DrawRectangle with a one-pixel pen covers
		/// width + 1 pixels.
		/// </summary>
		private void AvgBeatDisplay_SizeChanged(object sender, System.EventArgs e)
		{
			// rebuild border rect
			m_BorderRect.Width = Width - 1;
			m_BorderRect.Height = Height - 1;
			this.Refresh();
		}

		/// <summary>
		/// The value must be 0 to 11, because SetLeadLabel indexes a 12-entry table. Whichever
		/// beats exist are rebuilt and re-measured before the labels update.
		/// </summary>
		public int LeadIndex
		{
			get
			{
				return m_LeadIdx;
			}
			set
			{
				m_LeadIdx = value;
				SetLeadLabel();
				if (m_RestingAvg != null)
				{
					BuildSamplePoints(m_RestingAvg,m_RestPoints);
					UpdateRestingStMeasurements();
				}
				if (m_CurAvg != null)
				{
					BuildSamplePoints(m_CurAvg,m_CurPoints);				
					UpdateCurrentStMeasurements();
				}
				UpdateMeasDisplays();
			}
		}

        /// <summary>
        /// Only stores the settings and refreshes the text labels. Traces and values already built
        /// stay as they are until the next set call.
        /// </summary>
        public void SetConfigParams(bool Standard12Lead,int LeadIdx,
	        StSettings Settings)
        {
            m_Standard12Lead = Standard12Lead;
            m_LeadIdx = LeadIdx;
            m_StSettings = Settings;
            SetLeadLabel();
            SetLabelStrings();
        }

        /// <summary>
        /// The two tables differ only at index 3, "aVR" against "-aVR".
        /// </summary>
        private void SetLeadLabel()
		{
			string [] LeadLables;

			if (m_Standard12Lead)
			{
				// diag configuration
				string [] StandardLabels = new string [12];
				StandardLabels[0] = "I";
				StandardLabels[1] = "II";
				StandardLabels[2] = "III";
				StandardLabels[3] = "aVR";
				StandardLabels[4] = "aVL";
				StandardLabels[5] = "aVF";
				StandardLabels[6] = "V1";
				StandardLabels[7] = "V2";
				StandardLabels[8] = "V3";
				StandardLabels[9] = "V4";
				StandardLabels[10] = "V5";
				StandardLabels[11] = "V6";
				LeadLables = StandardLabels;
				LeadLabel.Text = LeadLables[m_LeadIdx];
			}
			else
			{
				// non-diag configuration
				string [] NonStandardLabels = new string [12];
				NonStandardLabels[0] = "I";
				NonStandardLabels[1] = "II";
				NonStandardLabels[2] = "III";
				NonStandardLabels[3] = "-aVR";
				NonStandardLabels[4] = "aVL";
				NonStandardLabels[5] = "aVF";
				NonStandardLabels[6] = "V1";
				NonStandardLabels[7] = "V2";
				NonStandardLabels[8] = "V3";
				NonStandardLabels[9] = "V4";
				NonStandardLabels[10] = "V5";
				NonStandardLabels[11] = "V6";
				LeadLables = NonStandardLabels;
				LeadLabel.Text = LeadLables[m_LeadIdx];
			}
		}

		/// <summary>
		/// Chooses the mm or mV resource strings for the three captions from LevelInMM.
		/// </summary>
		protected virtual void SetLabelStrings()
		{
			if (m_StSettings.LevelInMM)
			{
				CurrentLabel.Text = m_RM.GetString("Current_mm");
				RestingLabel.Text = m_RM.GetString("Resting_mm");
				ChangeLabel.Text = m_RM.GetString("Change_mm");
			}
			else
			{
				CurrentLabel.Text = m_RM.GetString("Current_mv");
				RestingLabel.Text = m_RM.GetString("Resting_mv");
				ChangeLabel.Text = m_RM.GetString("Change_mv");
			}
		}

		/// <summary>
		/// Only LEAD_OFF turns the label red; every other status shows green.
		/// </summary>
		public void SetLeadStatus(ECG_LEAD_STATUS Stat)
		{
			if (Stat == ECG_LEAD_STATUS.LEAD_OFF)
			{
				LeadLabel.BackColor = Color.Red;
				LeadLabel.ForeColor = Color.White;
			}
			else
			{
				LeadLabel.BackColor = Color.Green;
				LeadLabel.ForeColor = Color.White;
			}
		}

		/// <summary>
		/// Clicks on the child labels go to those labels and never reach this handler.
		/// </summary>
		private void AvgBeatDisplay_Click(object sender, System.EventArgs e)
		{
			if (LeadSelected != null)
				LeadSelected(this,new EventArgs());
		}

		/// <summary>
		/// Defaults are applied only if SetConfigParams has not run yet: standard labelling, lead 0
		/// and a fresh StSettings.
		/// </summary>
		private void AvgBeatDisplay_Load(object sender, System.EventArgs e)
		{
			ReScaleNow();

			// set up default configuration
			if (m_StSettings == null)
				SetConfigParams(true,0,new StSettings(true,true,ST_MEAS_POINT.J_60,60));
		}


	}
}
