/*
 * Draws one lead of an averaged heartbeat inside a small panel: a major grid, the waveform
 * resampled to the panel's pixel width, and short vertical markers at the isoelectric point, the J
 * point and the ST measurement point. SetData must come first, supplying the test data, ST
 * settings and lead system. SetAvgBeat then fills the shared point buffer m_CurPoints and the ST
 * level and slope, and Paint draws from that buffer. Changes of lead, gain or zoom rebuild the
 * buffer from the stored beat and repaint. Zoom doubles the drawn width, vertical scale, marker
 * height and grid size while keeping the same 430-sample window.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary description for AvgBeatReviewDisplay.
	/// </summary>
	internal class AvgBeatReviewDisplay : System.Windows.Forms.Panel
    {
        /// <summary>
        /// Unscaled pixel width of the trace, before m_Scaling and zoom are applied.
        /// </summary>
        protected const int DEF_DISP_WIDTH      = 86;
        protected const int DEF_DISP_WIDTH_MS   = 860;
        /// <summary>
        /// Number of samples shown ahead of the isoelectric point at the left of the trace.
        /// </summary>
        protected const int SAMPLE_POINTS_BEFORE = 125;

        /// <summary>
        /// Left pixel offset of the first trace point; GetDrawingStartX returns it unless a derived
        /// class overrides it.
        /// </summary>
        protected const int DrawingStartX = 2;
        protected const int DefReferenceLineHeight = 20;

        protected Label LeadLabel;

        protected Scaling m_Scaling;
        protected Font m_LeadLabelFont;
        protected Font m_LeadLabelBoldFont;
        protected Pen m_BorderPen;
        protected Rectangle m_BorderRect;
        protected bool m_bIsZoomView = false;

        AvgBeat m_CurAvg= null;
        int m_LeadIdx = 0;
        
        protected StSettings m_StSettings;
        protected TestData m_TestData;

        protected int m_DispWidth;
        protected int m_SampleWidth;
        protected float m_YScale;
        /// <summary>
        /// Samples per pixel, which can be fractional. At a scaling that leaves 86 unchanged it is
        /// 430 / 86 = 5.0 unzoomed and 430 / 172 = 2.5 zoomed.
        /// </summary>
        protected double m_PointsToSkip;
        /// <summary>
        /// Holds one point per drawn pixel column. InitParams reallocates it, so points are lost on
        /// a zoom change until BuildSamplePoints runs again.
        /// </summary>
        protected Point[] m_CurPoints;

        /// <summary>
        /// Each of these three arrays holds the two ends of one vertical marker segment.
        /// </summary>
        Point[] m_IsoPts;
        protected Point[] m_JPts;
        protected Point[] m_MeasPts;

        protected double m_CurStLevel;
        protected double m_StLevelChange;
        protected double m_CurStSlope;
        protected double m_StSlopeChange;

        protected int m_ReferenceLineHeight;
        protected MajorGrid m_MajorGrid;

        protected Pen m_BlackPen;
        protected Pen m_ReferenceLinePen;

        protected Color m_LeadBackColor;
        protected Color m_LeadForeColor;

        protected float m_GainFactor = 1.0F;

        private bool m_bStandard12Lead = true;
        protected LeadData m_LeadData= new LeadData(true, 0);

        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

		public AvgBeatReviewDisplay()
		{
			InitializeComponent();

            m_Scaling = new Scaling();
            m_LeadLabelFont = new Font("Arial", m_Scaling.ScaleX(9), FontStyle.Regular);
            m_LeadLabelBoldFont = new Font("Arial", m_Scaling.ScaleX(12), FontStyle.Bold);

            LeadLabel.Text = GenFunc.GetLeadLabel(m_LeadIdx, m_bStandard12Lead);
            LeadLabel.Location = new Point(0, 0);

            LeadBackColor = SystemColors.Control;

            // Pens.Black is a shared stock pen, which is why Dispose frees only the pens created
            // in this class.
            m_BorderPen = Pens.Black;

            m_BorderRect = new Rectangle(0 , 0, Width-1, Height-1);

            // ReScaleNow and InitParams rely on m_Scaling and the fonts created above, and
            // InitParams also allocates m_CurPoints.
            ReScaleNow();
            InitParams();

            m_IsoPts = new Point[2];
            m_JPts = new Point[2];
            m_MeasPts = new Point[2];
            for (int i = 0; i < 2; i++)
            {
                m_IsoPts[i] = new Point(0,0);
                m_JPts[i] = new Point(0,0);
                m_MeasPts[i] = new Point(0,0);
            }

            m_BlackPen = new Pen(Color.DarkBlue, 1);
            m_ReferenceLinePen = new Pen(Color.SeaGreen, 1);
            // InitParams only creates a grid in zoom mode, so the normal-size grid is made here.
            m_MajorGrid = new MajorGrid(m_Scaling.MajorScaleWidth);
        }

        /// <summary>
        /// The buffer size and X step depend on zoom, so this must run again whenever zoom changes.
        /// IsZoomView calls it whenever zoom is turned on or off, so the doubling is undone on zoom off.
        /// </summary>
        protected void InitParams()
        {
            m_DispWidth = m_Scaling.ScaleX(DEF_DISP_WIDTH);
            // Vertical pixels per sample unit, set as two major grid squares per 410 units and
            // doubled under zoom.
            m_YScale = 
                ((float)m_Scaling.MajorScaleWidth * 2 / (float)410);

            m_ReferenceLineHeight = m_Scaling.ScaleY(DefReferenceLineHeight);
            if (IsZoomView)
            {
                m_DispWidth *= 2;
                m_YScale *= 2;
                m_ReferenceLineHeight *= 2;

                m_MajorGrid = new MajorGrid(m_Scaling.MajorScaleWidth*2);

                LeadLabel.Height = m_Scaling.ScaleY(25);
            }

            // The window always spans 430 samples; only the number of pixels per sample changes
            // with zoom.
            m_SampleWidth = 430;
            m_PointsToSkip = ((double)m_SampleWidth / (double)m_DispWidth);
                                    
            m_CurPoints = new Point[m_DispWidth];
            for (int i = 0; i < m_DispWidth; i++)
            {
                m_CurPoints[i] = new Point(0, 0);
            }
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

                // These fonts and pens were created by this control, so it disposes them itself.
                m_LeadLabelFont.Dispose();
                m_LeadLabelBoldFont.Dispose();
                m_ReferenceLinePen.Dispose();
                m_BlackPen.Dispose();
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
            this.LeadLabel = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // LeadLabel
            // 
            this.LeadLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.LeadLabel.Name = "LeadLabel";
            this.LeadLabel.Size = new System.Drawing.Size(88, 18);
            this.LeadLabel.TabIndex = 0;
            this.LeadLabel.Text = "Lead";
            this.LeadLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // AvgBeatReviewDisplay
            // 
            this.BackColor = System.Drawing.Color.WhiteSmoke;
            this.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.Controls.Add(this.LeadLabel);
            this.Cursor = System.Windows.Forms.Cursors.Hand;
            this.Size = new System.Drawing.Size(88, 176);
            this.Click += new System.EventHandler(this.AvgBeatReviewDisplay_Click);
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.AvgBeatReviewDisplay_Paint);
            this.SizeChanged += new System.EventHandler(this.AvgBeatReviewDisplay_SizeChanged);
            this.ResumeLayout(false);

        }
        #endregion
       
        public Color LeadBackColor
        {
            get
            {
                return m_LeadBackColor;
            } 
            set
            {
                LeadLabel.BackColor = value;

                m_LeadBackColor = value;
            } 
        }

        public Color LeadForeColor
        {
            get
            {
                return m_LeadForeColor;
            } 
            set
            {
                LeadLabel.ForeColor = value;

                m_LeadForeColor = value;
            } 
        }

        public void ReScaleNow()
        {
            // Nothing is scaled while the control is hosted in the designer.
            if (!DesignMode)
            {
                if (m_bIsZoomView)
                {
                    m_Scaling.ScaleControl(LeadLabel, m_LeadLabelBoldFont);
                }
                else
                {
                    m_Scaling.ScaleControl(LeadLabel, m_LeadLabelFont);
                }
            }
        }

        private void AvgBeatReviewDisplay_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
        {
            // The grid is drawn first, across m_DispWidth, so the markers and trace land on top.
            // Antialiasing is switched on after it and applies only to them.
            m_MajorGrid.DrawGrid(e.Graphics, m_DispWidth, Height);
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            e.Graphics.PixelOffsetMode=System.Drawing.Drawing2D.PixelOffsetMode.Default; 

            // With no beat set yet, only the grid is shown.
            if (m_CurAvg != null)
            {
                DrawAvgBeat(e.Graphics, m_CurAvg, true);
            }
        }

        private void DrawAvgBeat(Graphics grfx, AvgBeat Ab, bool DrawingCurrent)
        {
            // Markers are drawn before the trace so the waveform line lies over them.
            DrawReferencePoints(grfx);
            grfx.DrawLines(m_BlackPen, m_CurPoints);
        }

        private void DrawReferencePoints(Graphics grfx)
        {
            int AddedPoint = 0;

            // Pixel column of the isoelectric point relative to the trace start: 125 / 5.0 = 25
            // unzoomed, 125 / 2.5 = 50 zoomed. Convert.ToInt32 rounds to nearest, sending halves
            // to the even number.
            AddedPoint = Convert.ToInt32(SAMPLE_POINTS_BEFORE / m_PointsToSkip);

            m_IsoPts[0].X = AddedPoint + m_CurPoints[0].X;
            m_IsoPts[1].X = m_IsoPts[0].X;

            // Each marker is centred vertically on the trace point at its column and spans
            // m_ReferenceLineHeight.
            m_IsoPts[0].Y = m_CurPoints[AddedPoint].Y - m_ReferenceLineHeight/2;
            m_IsoPts[1].Y = m_CurPoints[AddedPoint].Y + m_ReferenceLineHeight/2;

            grfx.DrawLines(m_ReferenceLinePen, m_IsoPts);

            // The J marker sits further right by the iso-to-J sample distance, with both offsets
            // applied. For example, 40 samples at 5.0 per pixel puts it 8 columns past the iso
            // marker at x 27, giving x 35 and buffer index 35 - 2 = 33.
            AddedPoint = m_IsoPts[0].X + 
                Convert.ToInt32((m_CurAvg.JPt + m_CurAvg.JPtOffset - (m_CurAvg.IsoPt + m_CurAvg.IsoPtOffset)) 
                / m_PointsToSkip);
            
            m_JPts[0].X = AddedPoint;
            m_JPts[1].X = m_JPts[0].X;

            // Subtracting the first point's X turns the screen column back into an index into
            // m_CurPoints.
            m_JPts[0].Y = m_CurPoints[AddedPoint - m_CurPoints[0].X].Y - m_ReferenceLineHeight/2;
            m_JPts[1].Y = m_CurPoints[AddedPoint - m_CurPoints[0].X].Y + m_ReferenceLineHeight/2;

            grfx.DrawLines(m_ReferenceLinePen, m_JPts);

            // The ST marker follows the J marker by the measurement point from m_StSettings. That
            // point is converted to samples using the beat's heart rate, then to pixels.
            AddedPoint = m_JPts[0].X + 
                Convert.ToInt32(AvgBeat.StMeasPointToSamplePoints(m_StSettings.StMeasPoint, 
                                                    (int)m_CurAvg.StMeas.HR, m_StSettings) / m_PointsToSkip);				
        
            m_MeasPts[0].X = AddedPoint;
            m_MeasPts[1].X = m_MeasPts[0].X;

            m_MeasPts[0].Y = m_CurPoints[AddedPoint - m_CurPoints[0].X].Y - m_ReferenceLineHeight/2;
            m_MeasPts[1].Y = m_CurPoints[AddedPoint - m_CurPoints[0].X].Y + m_ReferenceLineHeight/2;

            grfx.DrawLines(m_ReferenceLinePen, m_MeasPts);
        }
				
        private void AvgBeatReviewDisplay_Click(object sender, System.EventArgs e)
        {
        }

        public void SetAvgBeat(AvgBeat avgBeat)
        {
            // The beat is stored so that later lead, gain and zoom changes can rebuild from it.
            m_CurAvg = avgBeat;
            BuildSamplePoints(m_CurAvg, m_CurPoints);
            UpdateCurrentStMeasurements();
        }

        public void UpdateCurrentStMeasurements()
        {
            if (m_CurAvg != null)
            {
                // Requires SetData first, since m_StSettings and m_TestData are read here. The
                // unit flags come from the settings, and the measurement point is the one chosen
                // by the user.
                m_CurStLevel = m_CurAvg.StMeas.GetStLevel(m_LeadIdx, m_StSettings.LevelInMM, m_TestData.UserSTMeasPt, Std12LeadSystem);
                m_CurStSlope = m_CurAvg.StMeas.GetStSlope(m_LeadIdx, m_StSettings.SlopeInMvPerSec, m_TestData.UserSTMeasPt, Std12LeadSystem);				
            }
        }

        private void BuildSamplePoints(AvgBeat Ab, Point[] Pts)
        {
            int StartIdx; 

            if (m_CurAvg != null)
            {
                // The window starts SAMPLE_POINTS_BEFORE samples ahead of the adjusted isoelectric
                // point, and the stored beat takes precedence over Ab for this start.
                StartIdx = m_CurAvg.IsoPt + m_CurAvg.IsoPtOffset - SAMPLE_POINTS_BEFORE;
            }
            else
            {
                // With no beat at all, for example when Gain is set before SetAvgBeat, the points
                // are left as they were.
                if (Ab == null)
                {
                    return;
                }
                StartIdx = Ab.IsoPt + Ab.IsoPtOffset - SAMPLE_POINTS_BEFORE;
            }

            // Clamped to the first sample when the isoelectric point lies fewer than 125 samples
            // from the start.
            if (StartIdx < 0)
            {
                StartIdx = 0;
            }

            int X = GetDrawingStartX();
            // The baseline is midway between the label's bottom edge and the panel bottom. Samples
            // are subtracted from it because screen Y grows downward, so positive values rise.
            int iY = (Height + LeadLabel.Height) / 2;

            for (int i = 0; i < Pts.Length; i++)
            {
                Pts[i].X  = X++;
                // Each pixel advances m_PointsToSkip samples, rounded: with a start of 200 and 5.0
                // samples per pixel, point 3 reads sample 215.
                int nCurSample = Convert.ToInt32(StartIdx + i * m_PointsToSkip);

                //some times in combination tests we get values slightly greater max_samps
                if (nCurSample >= Ab.EcgData.Length) 
                       nCurSample = Ab.EcgData.Length - 1;

                // m_LeadIdxs maps the displayed lead index to the sample's lead slot, and gain
                // scales the height on top of m_YScale.
                Pts[i].Y = Convert.ToInt32(iY -
                    Ab.EcgData[nCurSample].Get12LeadSampleFromIdx(
                                        m_LeadData.m_LeadIdxs[m_LeadIdx], m_bStandard12Lead) * m_YScale * m_GainFactor);
            }

            // Repaints so the new points show at once.
            Refresh();
        }

        protected virtual int GetDrawingStartX()
        {
            return DrawingStartX;
        }

        public ECG_GAIN Gain
        {
            set
            {
                // Converts the gain setting into a multiplier and rebuilds the points; with no
                // beat set, only the factor is kept.
                m_GainFactor = GenFunc.GetGainValue(value);
                BuildSamplePoints(m_CurAvg, m_CurPoints);
            }
        }

        private void AvgBeatReviewDisplay_SizeChanged(object sender, System.EventArgs e)
        {
            m_BorderRect.Width = Width-1;
            m_BorderRect.Height = Height-1;

            // The label is stretched to the panel's full width on every resize.
            Size label_size = LeadLabel.Size;
            label_size.Width = this.Size.Width;
            LeadLabel.Size = label_size;

            Refresh();
        }

        public void SetData(TestData td, StSettings Settings)
        {
            m_TestData = td;
            m_StSettings = Settings;

            // Setting Std12LeadSystem reloads the lead data and the current lead's label.
            Std12LeadSystem = td.Standard12Lead;
        }

        public bool Std12LeadSystem
        {
            get
            {
                return m_bStandard12Lead;
            }
            set
            {
                m_bStandard12Lead = value;

                // Passes the highest lead index of the chosen lead set to SetRtLeadData, then
                // relabels the current lead from the refreshed labels.
                int anLeadSet = (m_bStandard12Lead) ? 
                    ((int)STD_12_LEADS.MAX_LEADS - 1) : ((int)CMD_12_LEADS.MAX_LEADS - 1);

                m_LeadData.SetRtLeadData(m_bStandard12Lead, anLeadSet);
                LeadLabel.Text = m_LeadData.m_LeadLabels[m_LeadIdx];
            }
        }

        public bool IsZoomView
        {
            get
            {
                return m_bIsZoomView;
            }
            set
            {
                m_bIsZoomView = value;
                
                // In both branches InitParams reallocates the point buffer at the new width, so it
                // runs before the rebuild below.
                if (value)
                {
                    LeadLabel.Font = m_LeadLabelBoldFont;
                    InitParams();
                }
                else
                {
                    LeadLabel.Font = m_LeadLabelFont;
                    InitParams();
                    // InitParams only replaces the grid when zoomed, so the normal-size grid is
                    // restored here.
                    m_MajorGrid = new MajorGrid(m_Scaling.MajorScaleWidth);
                }
                if (m_CurAvg != null)
                {
                    BuildSamplePoints(m_CurAvg, m_CurPoints);
                }
                Refresh();
            }
        }

        public int LeadIndex
        {
            get
            {
                return m_LeadIdx;
            }
            set
            {
                // The value must be a valid index into m_LeadLabels and m_LeadIdxs. Points and ST
                // values are rebuilt only when a beat is set.
                m_LeadIdx = value;
                LeadLabel.Text = m_LeadData.m_LeadLabels[value];
                if (m_CurAvg != null)
                {
                    BuildSamplePoints(m_CurAvg, m_CurPoints);
                    UpdateCurrentStMeasurements();
                }
                
                // Refreshes only the label, since BuildSamplePoints already repaints the panel.
                LeadLabel.Refresh();
            }
        }
	}
}
