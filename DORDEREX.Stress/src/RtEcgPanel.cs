/*
 * Shows a live multi-lead ECG as a trace sweeping left to right over a grid. Samples arrive one at
 * a time through DrawSample and collect in ReceiveBuf. When ReceiveBufSize have arrived, each
 * active channel is reduced to DrawBufSize points in m_DrawBuf, and DrawRtBuf draws them onto the
 * panel at one pixel column per point. A white strip just ahead of the pen is wiped and its grid
 * redrawn. Every drawn point is also stored in m_Points so OnPaint can rebuild the picture.
 * Intake, painting and the setters all share thisLock.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;


namespace DORDEREX.Stress
{
    internal class RtEcgPanel : Panel
    {
        private System.ComponentModel.IContainer components = null;

        private Scaling m_Scaling;
        private MajorGrid m_MajorGrid;
        /// <summary>
        /// Created and disposed inside each DrawRtBuf call, so it holds no usable surface between
        /// calls.
        /// </summary>
        private Graphics m_grfx;

        private bool m_Standard12Lead;
        private int m_RtLeadGroup;
        public LeadData m_LeadData;
        /// <summary>
        /// Vertical pixel center of each display channel, filled by SetupChannelCenters.
        /// </summary>
        private int[] m_ChanCenters;

        private float m_LastX;
        const int MaxReceiveBufSize = 40;
        const int MaxDrawBufSize = 8;
        /// <summary>
        /// Samples collected per draw pass, and points drawn (columns advanced) per pass.
        /// SetupBufferSizes keeps them within MaxReceiveBufSize and MaxDrawBufSize.
        /// </summary>
        private int ReceiveBufSize = 16;
        private int DrawBufSize = 4;
        private EcgSample[] ReceiveBuf;
        /// <summary>
        /// Indexed [draw point][display channel].
        /// </summary>
        private float[][] m_DrawBuf;
        private int m_NumReceived;
        private SolidBrush m_WhiteBrush;

        /// <summary>
        /// Guards the drawing state shared by DrawSample, the paint handlers and the setters.
        /// </summary>
        private object thisLock = new Object();
        private RectangleF m_WipeBarRect;
        private float m_YScale;
        /// <summary>
        /// Per channel, the previous and the newest trace point. Channel 0's X also places the wipe
        /// strip.
        /// </summary>
        private PointF[] m_LastPoints;
        private PointF[] m_CurPoints;
        private Pen m_Pen;
        private RT_SWEEP_SPEED m_SweepSpeed;
        private float m_Gain;
	      /// <summary>
	      /// Per channel, one stored point per pixel column, indexed by X, for OnPaint to redraw.
	      /// It is allocated only in OnSizeChanged, so a resize must come before drawing.
	      /// </summary>
	      private PointF[][] m_Points;
      	/// <summary>
      	/// True once the pen has passed the right edge, meaning the columns right of the pen still
      	/// hold the previous sweep.
      	/// </summary>
      	private bool m_WrapAround;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        public RtEcgPanel()
        {
            // This call is required by the designer.
            InitializeComponent();

            this.DoubleBuffered = true;

            m_Scaling = new Scaling();
            m_Standard12Lead = true;
            m_RtLeadGroup = 8; // default to 2x6Irregular layout
            m_MajorGrid = new MajorGrid(m_Scaling.MajorScaleWidth);
            m_LeadData = new LeadData(m_Standard12Lead, m_RtLeadGroup);
            m_ChanCenters = new int[12];
            // The product is taken in integers before dividing by 410.0f. This gives pixels per
            // sample unit, which DrawRtBuf later multiplies by the gain.
            m_YScale = m_Scaling.MajorScaleWidth * 2 / 410.0f;   //200/410=20/41
            m_SweepSpeed = RT_SWEEP_SPEED.NORMAL_25;
            m_Gain = 1;

            m_LastPoints = new PointF[12];
            m_CurPoints = new PointF[12];
            ReceiveBuf = new EcgSample[MaxReceiveBufSize];
            m_LastX = 0;
            m_NumReceived = 0;

            // init m_DrawBuf
            {
                m_DrawBuf = new float[MaxDrawBufSize][];
                for (int i = 0; i < MaxDrawBufSize; i++ )
                    m_DrawBuf[i] = new float[12];
            }

			// Channel centers come from the client height at this moment and are recomputed only
			// when RtLeadGroup is set.
			m_LeadData.SetRtLeadData(m_Standard12Lead, m_RtLeadGroup); // figure out grouping
			SetupChannelCenters();  // get centers according to the number of active leads
			SetupBufferSizes();
            m_WhiteBrush = new SolidBrush(Color.White);
            m_Pen = new Pen(Color.DarkBlue, 1.0f);

            // setup points
            for (int i = 0; i < 12; i++ )
            {
                m_LastPoints[i] = new PointF(0, m_ChanCenters[i]);
                m_CurPoints[i] = new PointF(0, m_ChanCenters[i]);
            }
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            lock (thisLock)
            {
  	            // Replacing the history on resize keeps every stored column inside the new width,
  	            // since DrawRtBuf indexes this array by X.
  	            m_Points = new PointF[12][];
                for (int i = 0; i < 12; i++ )
                {
                    m_Points[i]=new PointF[this.ClientSize.Width ];
	                // The pen moves to column 0 at its last drawn height, so the first segment after
	                // a resize links to where the pen was.
	                m_LastPoints[i].X = 0;
	                m_CurPoints[i].X = 0;
	                m_Points[i][0]=m_LastPoints[i];
	                for(int n = 1; n < this.ClientSize.Width; n++)
	  	            {
		                m_Points[i][n] = new PointF(0, 0);
	  	            }
                }
                
                // Only the height lasts; DrawBackgroundGrid sets X and width before each fill.
                m_WipeBarRect = new RectangleF(0, 0, 4, this.ClientSize.Height);
  	            // The new history holds no earlier sweep, so OnPaint must not draw to the right of
  	            // the pen.
  	            m_WrapAround=false;

                base.OnSizeChanged(e);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            lock(thisLock)
            {
                Graphics g = e.Graphics;

                // clip with slightly bigger rectangle
                Rectangle r = e.ClipRectangle;
                RectangleF clippingRect = new RectangleF(r.X, e.ClipRectangle.Y,e.ClipRectangle.Width, (float)e.ClipRectangle.Height);
                // Inflating by one pixel keeps segments that lie on the border of the invalidated
                // area.
                clippingRect.Inflate(1, 1);
                g.SetClip(clippingRect);

                // draw grid, with clipping
                m_MajorGrid.DrawClipGrid(g, e.ClipRectangle);

                // draw trace
                g.SmoothingMode = SmoothingMode.AntiAlias;
                g.PixelOffsetMode = PixelOffsetMode.Default;

                for (int i = 0; i < m_LeadData.NumActiveLeads; i++ )
                {

                    // draw  the points
                    for (int c = 0; c < m_CurPoints[i].X; c++)
				    {
					    // A segment joins columns c and c+1. It is drawn if either end is in the
					    // clip, or if its bounding box meets the clip, so a steep segment crossing
					    // the area with both ends outside is still drawn.
					    if (clippingRect.Contains(m_Points[i][c]) || clippingRect.Contains(m_Points[i][c+1]))
					    {
						    g.DrawLine(m_Pen, m_Points[i][c], m_Points[i][c+1]);
					    }
					    else
					    {
						    RectangleF intersectRect=MakeIntersectRect(m_Points[i][c], m_Points[i][c+1]);
						    if (clippingRect.IntersectsWith(intersectRect))
						    {
							    g.DrawLine(m_Pen, m_Points[i][c], m_Points[i][c+1]);
						    }
					    }
                    }

                    // if wrap around,do same thing for the rest
                    if (m_WrapAround)
                    {
					    // Starting one column past the pen leaves out the segment joining the pen
					    // to the old sweep.
					    for (int c= (int)m_CurPoints[i].X+1; c < m_Points[i].Length-1; c++)
					    {
						    //if the current point in clippingRect
						    if(clippingRect.Contains(m_Points[i][c]) || clippingRect.Contains(m_Points[i][c+1]))
						    {
							    g.DrawLine(m_Pen, m_Points[i][c], m_Points[i][c+1]);
						    }
						    else
						    {
							    //
							    //check whether it intersected with clipping rect.
							    //
							    RectangleF intersectRect=MakeIntersectRect( m_Points[i][c], m_Points[i][c+1]);
							    if (clippingRect.IntersectsWith(intersectRect))
							    {
								    g.DrawLine(m_Pen, m_Points[i][c], m_Points[i][c+1]);
							    }
						    }
					    }
				    }
                }

                base.OnPaint(e);
            }
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            lock (thisLock)
            {
                // The lock keeps the background erase from running during a draw pass in
                // DrawSample.
                base.OnPaintBackground(e);
            }
        }

        /// <summary>
        /// Axis-aligned bounding box of a segment; for a horizontal or vertical segment one side is
        /// zero.
        /// </summary>
        private RectangleF MakeIntersectRect(PointF FirstPt, PointF SecondPt)
        {
           RectangleF intersectRect = new RectangleF();
	       intersectRect.X=Math.Min(FirstPt.X, SecondPt.X);
		   intersectRect.Y=Math.Min(FirstPt.Y, SecondPt.Y);
           intersectRect.Width=Math.Abs(FirstPt.X-SecondPt.X);
           intersectRect.Height=Math.Abs(FirstPt.Y-SecondPt.Y);
	       return intersectRect;
        }

        private void SetupChannelCenters()
        {
            int numActiveLeads = m_LeadData.NumActiveLeads;
            // Example: a height of 600 with 12 active leads gives 50-pixel bands centered at 25,
            // 75, …, 575. Entries past the active count keep their earlier values.
            int chanHt = this.ClientSize.Height/ numActiveLeads;
            int halfChanHt = chanHt/2;  // offset from top of channel (called ecg panel)
            for ( int chan = 0; chan < numActiveLeads; chan++)
                m_ChanCenters[chan] = halfChanHt + (chanHt*chan);   // same for OldDisp and NewDisp
        }

        private void SetupBufferSizes()
        {
            // Widths not listed get the same values as the 1280 group. In every group, FAST_50
            // advances twice as many columns per received sample as NORMAL_25, and SLOW_12_5 half
            // as many. For example, 16 samples to 8 points versus 16 to 4, or 40 samples to 3
            // points versus 20 to 3.
            switch (m_Scaling.XRes)
            {
                case 800:
                case 1024:
                case 1152:
                {
                    ReceiveBufSize = 20;  // 25 samples/sec draw rate
                    switch (m_SweepSpeed)
                    {
                        case RT_SWEEP_SPEED.SLOW_12_5:
                        {
                            ReceiveBufSize = 40;
                            DrawBufSize = 3;  // 6 samples/sec
                            break;
                        }
                        case RT_SWEEP_SPEED.NORMAL_25:
                        {
                            DrawBufSize = 3;  // 12 samples/sec
                            break;
                        }
                        case RT_SWEEP_SPEED.FAST_50:
                        {
                            DrawBufSize = 6;  // 24 samples/sec
                            break;
                        }
                        default:
                        {
                            DrawBufSize = 3;
                            break;
                        }
                    }
                    break;
                }
                case 1280:
                case 1360:
                case 1440:
                case 1600:
                case 1680:
                {
                    ReceiveBufSize = 15; // 25 samples/sec
                    switch (m_SweepSpeed)
                    {
                        case RT_SWEEP_SPEED.SLOW_12_5:
                        {
                            ReceiveBufSize = 30;
                            DrawBufSize = 3;  // 6 samples/sec
                            break;
                        }
                        case RT_SWEEP_SPEED.NORMAL_25:
                        {
                            DrawBufSize = 3;  // 12 samples/sec
                            break;
                        }
                        case RT_SWEEP_SPEED.FAST_50:
                        {
                            DrawBufSize = 6;  // 24 samples/sec
                            break;
                        }
                        default:
                        {
                            DrawBufSize = 3;
                            break;
                        }
                    }
                    break;
                }
                case 1920:
                case 2048:
                case 2560:
                {
                    ReceiveBufSize = 16;
                    switch (m_SweepSpeed)
                    {
                        case RT_SWEEP_SPEED.SLOW_12_5:
                        {
                            DrawBufSize = 2;  // 8 samples/sec
                            break;
                        }
                        case RT_SWEEP_SPEED.NORMAL_25:
                        {
                            DrawBufSize = 4;  // 16 samples/sec
                            break;
                        }
                        case RT_SWEEP_SPEED.FAST_50:
                        {
                            DrawBufSize = 8;  // 32 samples/sec
                            break;
                        }
                        default:
                        {
                            DrawBufSize = 4;
                            break;
                        }
                    }
                    break;
                }
                default:
                {
                    ReceiveBufSize = 15;
                    {
                        switch (m_SweepSpeed)
                        {
                            case RT_SWEEP_SPEED.SLOW_12_5:
                            {
                                ReceiveBufSize = 30;
                                DrawBufSize = 3;  // 6 samples/sec
                                break;
                            }
                            case RT_SWEEP_SPEED.NORMAL_25:
                            {
                                DrawBufSize = 3;  // 12 samples/sec
                                break;
                            }
                            case RT_SWEEP_SPEED.FAST_50:
                            {
                                DrawBufSize = 6;  // 24 samples/sec
                                break;
                            }
                            default:
                            {
                                DrawBufSize = 3;
                                break;
                            }
                        }
                        break;
                    }
                }
            }
        }

        /// <summary>
        /// Receives ECG samples from controller and initiates drawing when receive
        /// buffer is filled.
        /// </summary>
        /// <param name="Sample"></param>
        public void DrawSample(EcgSample Sample)
        {
            lock (thisLock)
            {
                // The count resets only on reaching ReceiveBufSize, which is why the SweepSpeed
                // setter also clears it when the size changes.
                ReceiveBuf[m_NumReceived++] = Sample;
                if (m_NumReceived == ReceiveBufSize)
                {
                    // Reduction must come before drawing, which reads m_DrawBuf. Clearing the
                    // count first lets the next sample start a fresh batch.
                    ProcessReceivedSamples();
                    m_NumReceived = 0;
  		            DrawRtBuf();
                }
            }
        }

        private void DrawRtBuf()
        {
            // Drawing goes straight onto the panel, outside the paint cycle, so each batch appears
            // as soon as it is ready.
            m_grfx = this.CreateGraphics();

            // The strip is wiped first so the new segments land on a freshly cleared background.
            DrawBackgroundGrid();
            m_grfx.SmoothingMode = SmoothingMode.AntiAlias;
            m_grfx.PixelOffsetMode = PixelOffsetMode.Default;

            for (int leadIdx = 0; leadIdx < m_LeadData.NumActiveLeads; leadIdx++ )
            {
                m_CurPoints[leadIdx ].X = m_LastPoints[ leadIdx].X;
                for (int i = 0; i < DrawBufSize; i++ )
                {
                    // Each draw point moves the trace one pixel column to the right.
                    m_CurPoints[ leadIdx].X = m_LastPoints[ leadIdx].X + 1;
                    if (	m_CurPoints[ leadIdx].X >= ClientSize.Width)
                    {
                        // Resetting both X values to 0 makes the wrapping segment a vertical step
                        // at column 0, not a line across the whole width.
                        m_WrapAround=true;
                        m_LastPoints[ leadIdx].X =0;
	    				m_CurPoints[ leadIdx].X =0;
                    }

				    // Screen Y grows downward, so subtracting lifts positive values above the
				    // channel center.
				    m_CurPoints[ leadIdx].Y = m_ChanCenters[ leadIdx] - m_DrawBuf[i][ leadIdx] * m_YScale * m_Gain;

		    		m_grfx.DrawLine(m_Pen, m_LastPoints[leadIdx], m_CurPoints[leadIdx]);

		    		m_LastPoints[leadIdx]=m_CurPoints[ leadIdx];
		    		// Stored by column for OnPaint; on later sweeps this replaces the point from
		    		// the previous pass.
		    		m_Points[leadIdx][(int )m_CurPoints[ leadIdx].X ]=m_CurPoints[ leadIdx];
                }
                
            }

            m_grfx.Dispose(); // so it isn't hanging around while object exists
        }

        private void DrawBackgroundGrid()
	    {
            // All channels advance together, so channel 0 stands for every trace. The strip starts
            // one column past it and spans DrawBufSize columns.
            m_LastX=m_LastPoints[0].X + 1;
		    float nextX = m_LastX + DrawBufSize;
            m_WipeBarRect.X = m_LastX;

            if (nextX >= ClientSize.Width)
            {
                // wipe to the right edge first, then continue from the left edge
                m_WipeBarRect.Width = (this.ClientSize.Width - m_LastX);
                m_grfx.FillRectangle(m_WhiteBrush, m_WipeBarRect);
                m_MajorGrid.DrawRtGrid(m_grfx, System.Convert.ToInt32(m_LastX), System.Convert.ToInt32(m_WipeBarRect.Width), 
                            ClientSize.Width, ClientSize.Height);
                m_WipeBarRect.X = 0;
                // Example: width 1000, channel 0 at X 998 and DrawBufSize 3. The strip starts at
                // 999, and 999 + 3 reaches the edge, so 1 column is wiped at the right and the
                // remaining 2 at the left.
                m_WipeBarRect.Width = (float) (DrawBufSize - (this.ClientSize.Width - m_LastX));
                // When the right-hand part used up the whole strip, nothing is wiped at the left.
                if (m_WipeBarRect.Width >= 1)
                {
					m_grfx.FillRectangle(m_WhiteBrush, m_WipeBarRect);
					m_MajorGrid.DrawRtGrid(m_grfx, 0, System.Convert.ToInt32(m_WipeBarRect.Width), 
					                   ClientSize.Width, ClientSize.Height);
					
  		            m_LastX = m_WipeBarRect.Width;
  		        }
  		        else
  		        {
  		            m_LastX = 0;
                    m_WipeBarRect.X = m_LastX;
  		        }
            }
            else
            {
                m_WipeBarRect.Width = nextX - m_LastX;
                m_WipeBarRect.X = m_LastX;
                m_grfx.FillRectangle(m_WhiteBrush, m_WipeBarRect);
                m_MajorGrid.DrawRtGrid(m_grfx, System.Convert.ToInt32(m_LastX), System.Convert.ToInt32(m_WipeBarRect.Width), 
                        ClientSize.Width, ClientSize.Height);

                m_LastX = nextX + DrawBufSize;  // next position to erase

                if (m_LastX >= ClientSize.Width)
                    m_LastX = 0;
            }

	    }
	
        private void ProcessReceivedSamples()
        {
			for (int i = 0; i < m_LeadData.NumActiveLeads; i++)
			{
				// m_DrawBuf is indexed by display channel i, while samples are read by the lead
				// that channel shows.
				int leadIdx = m_LeadData.m_LeadIdxs[i];
			
				if (DrawBufSize == 3)
				{
	    			Pick3OfN(leadIdx, i);
				}
				else if (DrawBufSize == 2)
				{
					// Two points stand for the whole batch of ReceiveBufSize samples.
					GetTwoPoints(0, 1, 0, ReceiveBufSize-1, leadIdx, i);
				}
				else
				{
	    			PickNOfM(leadIdx, i); // Normal 16:4, Slow 16:2, Fast 16:8
				}
			}
        }

        /// <summary>
        /// Reduces the batch to three points: the smallest and the largest value in the order they
        /// occur, with the sample halfway between their positions placed in the middle. Example:
        /// with 20 samples, the minimum at 4 and the maximum at 12 give min, sample 8, max. Keeping
        /// both extremes preserves sharp peaks that evenly spaced picks could miss.
        /// </summary>
        private void Pick3OfN(int LeadIdx, int ChanIdx)
        {
			int firstMinMaxIdx=0;
			int nextMinMaxIdx=0;
			int curMinMaxIdx=0;
		    short MinVal;
		    short MaxVal;
		
		    MinVal=0;
		    MaxVal = 0;
		
	    	// The first ref receives the index of the minimum and the second the index of the
	    	// maximum.
	    	GetMinAndMax(ref curMinMaxIdx, ref firstMinMaxIdx,ref MinVal, ref MaxVal, 0, ReceiveBufSize-1,LeadIdx);
            
  	    	if (curMinMaxIdx <= firstMinMaxIdx)
            {
  	    		nextMinMaxIdx=curMinMaxIdx +(firstMinMaxIdx-curMinMaxIdx)/2;
  	    		m_DrawBuf[0][ChanIdx]=MinVal;
  	    		m_DrawBuf[2][ChanIdx]=MaxVal;
  	    	}
            else
            {
  	    		nextMinMaxIdx=firstMinMaxIdx +(curMinMaxIdx-firstMinMaxIdx)/2;
  	    		m_DrawBuf[0][ChanIdx]=MaxVal;
  	    		m_DrawBuf[2][ChanIdx]=MinVal;
  	    	}

	    	m_DrawBuf[1][ChanIdx] = ReceiveBuf[nextMinMaxIdx].Get12LeadSampleFromIdx(LeadIdx, m_Standard12Lead);
        }

        /// <summary>
        /// Takes DrawBufSize evenly spaced samples, rounding each position. Example: 16 to 4 reads
        /// 0, 4, 8, 12. For 15 to 6 the step is 2.5, and Math.Round sends halves to the even
        /// integer, giving 0, 2, 5, 8, 10, 12.
        /// </summary>
        private void PickNOfM(int LeadIdx, int ChanIdx)
        {
	        double interval = Convert.ToDouble(ReceiveBufSize) / Convert.ToDouble(DrawBufSize);
	        double current = 0;

	        for (int drawBufIdx = 0; drawBufIdx < DrawBufSize; drawBufIdx++)
	        {
		        int idx = Convert.ToInt32(Math.Round(current));
		        // Clamping keeps a rounded position from running past the last sample.
		        if (idx >= ReceiveBufSize)
			        idx = ReceiveBufSize-1;
		        m_DrawBuf[drawBufIdx][ChanIdx] = ReceiveBuf[idx].Get12LeadSampleFromIdx(LeadIdx, m_Standard12Lead);
		        current += interval;
	        }
        }

        private void GetTwoPoints(int FirstIdx, int SecondIdx, int StartIdx, int StopIdx, int LeadIdx, int ChanIdx)
        {
	        int minIdx = 0, maxIdx = 0;
	        short minV = 0, maxV = 0;

	        // The value arguments are passed crosswise, so maxV receives the smallest value and
	        // minV the largest. With that, each branch writes the two extremes in the order they
	        // occur; if the minimum comes after the maximum, the largest goes first.
	        GetMinAndMax(ref minIdx, ref maxIdx, ref maxV, ref minV, StartIdx, StopIdx, LeadIdx);

	        if (minIdx > maxIdx)
	        {
		        m_DrawBuf[FirstIdx][ChanIdx] = minV;
		        m_DrawBuf[SecondIdx][ChanIdx]= maxV;
	        }
            else
	        {
		        m_DrawBuf[FirstIdx][ChanIdx] = maxV;
		        m_DrawBuf[SecondIdx][ChanIdx] = minV;
            }
        }

        private void GetMinAndMax(ref int MinIdx, ref int MaxIdx, ref short MinVal, ref short MaxVal, 
            int StartIdx, int StopIdx, int LeadIdx)
        {
	        MinIdx = StartIdx;
	        MaxIdx = StartIdx;
	        // Starting at the ends of the short range means the first sample replaces both values.
	        // Because of <= and >=, later ties win, so on a flat batch both indices point to the
	        // last sample. An empty range leaves both indices at StartIdx.
	        MaxVal =-32768;
	        MinVal = 32767;
	
	        for (int i = StartIdx; i <= StopIdx; i++)
	        {
		        short val = ReceiveBuf[i].Get12LeadSampleFromIdx(LeadIdx, m_Standard12Lead);
		        if (val <= MinVal)
		        {
		  	        MinIdx = i;
		  	        MinVal = val;
		        }
		        if (val >= MaxVal)
		        {
			        MaxIdx = i;
			        MaxVal = val;
		        }
	        }
        }

        public void RestartDrawing()
        {
            lock (thisLock)
            {
				// Traces restart at column 0 on their baselines. The history is then cleared, so
				// the repaint requested by Invalidate shows only the grid.
				for (int i = 0; i < 12;i++)
				{
					m_LastPoints[i] = new PointF(0, m_ChanCenters[i]);
					m_CurPoints[i] = new PointF(0, m_ChanCenters[i]);
				}

      	        for (int i = 0; i < 12; i++ )
                {
                    m_Points[i][0] = m_LastPoints[i];
					for(int n=1; n<this.ClientSize.Width; n++)
					{										
						m_Points[i][n] = new PointF(0, 0);
					}
                }

  	            m_WrapAround=false;
		        Invalidate();
            }

        }

        // public access functions
        public bool Standard12Lead { set { m_Standard12Lead = value; } }

        public RT_SWEEP_SPEED SweepSpeed
   	    {
            set
            {
                lock (thisLock)
                {
                    // Order matters: the sizes are recomputed first, the sweep restarts because
                    // the columns per batch change, and the partial batch collected under the old
                    // size is dropped.
                    m_SweepSpeed = value;
                    SetupBufferSizes();
     		        RestartDrawing();
                    m_NumReceived = 0;
                }
            }
		
        }

        public ECG_GAIN Gain
        {
            set
            {
                lock (thisLock)
                {
                    // Only points drawn after this change use the new gain; stored points keep the
                    // Y they were drawn at.
                    switch (value)
                    {
                        case ECG_GAIN.ONE_HALF:
                        {
                            m_Gain = 0.5f;
                            break;
                        }
                        case ECG_GAIN.STANDARD:
                        {
                            m_Gain = 1.0f;
                            break;
                        }
                        case ECG_GAIN.TIMES_TWO:
                        {
                            m_Gain = 2.0f;
                            break;
                        }
                        default:
                        {
                            m_Gain = 1.0f;
                            break;
                        }
                    }
                }
            }
        }

        public int RtLeadGroup
        {
            get { lock (thisLock) { return m_RtLeadGroup; } }
            set
            {
                lock (thisLock)
                {
                    m_RtLeadGroup = value;
                    // Regrouping can change the number of active leads, so the centers are
                    // recomputed before the traces restart on them.
                    m_LeadData.SetRtLeadData(m_Standard12Lead, m_RtLeadGroup);
                    SetupChannelCenters();
                    RestartDrawing();
                }
            }
        }

    }

}
