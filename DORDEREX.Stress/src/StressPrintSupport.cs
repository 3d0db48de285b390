/*
 * Lays out and draws the printed pages of a stress test report: averaged-beat pages, rhythm strip
 * pages and the resting ECG page. All drawing is done in tenths of a millimetre. Each public Print
 * method saves the Graphics state, switches to that unit and converts the document's margin bounds
 * into it. It then draws a text header, tiles the grid image under the waveform area and hands the
 * traces to a waveform control or to the private lead drawers before restoring the state. SetData
 * must have run with a report and stress object first. It supplies the report, the selected
 * profile and the grid image that every drawer reads.
 */
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Printing;
using System.Drawing.Text;
using System.Resources;
using System.Text;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	class StressPrintSupport
	{
		#region Constants

		/// <summary>
		/// All sizes below are in tenths of a millimetre, the page unit the Print methods set. One
		/// grid cell is 50 units, which is 5 mm.
		/// </summary>
		protected const int CELL_WIDTH = 50;
		protected const int AVG_BEAT_CHART_WIDTH = 2480;
		protected const int AVG_BEAT_CHART_HEIGHT = 1650;
		protected const int AVG_BEAT_WIDTH = 180;
		protected const int AVG_BEAT_ST_MEAS_HT = 120;
		protected const int REST_ECG_DATA_RECT_HEIGHT = 275;
		protected const int RS_WAVEFORM_WIDTH = 2500;
		protected const int RS_DATA_RECT_HEIGHT = 160;
		protected const int RS_AB_ST_MEAS_HT = 120;

		#endregion Constants

		#region Data

		/// <summary>
		/// Single grid tile, loaded from an embedded resource in SetData and stretched to
		/// CELL_WIDTH squares by DrawGridBitmap.
		/// </summary>
		private Image m_GridImage = null;
		private StressPrintDocument m_PrnDoc = null;

		/// <summary>
		/// Pen widths are in page units, so 2.0 draws a 0.2 mm line once PageScale is 0.1 mm.
		/// </summary>
		private Pen m_LinePen = new Pen( Color.Black, 2.0f );
		private Pen m_RhythmPen = new Pen( Color.DarkBlue, 2.0f );
		private Pen m_ReferenceLinePen = new Pen( Color.SeaGreen, 2.0f );

		private StressReport m_StressReport = null;
		private IQmarkStress m_IQmarkStress = null;
		private StressProfile m_CurProfile = null;

		#endregion Data

		#region Constructor

		/// <summary>
		/// PrnDoc is assigned before SetData so the document is available to every drawer; if the
		/// document carries no report, the data fields stay null and PrintAvgBeatsReport prints
		/// nothing.
		/// </summary>
		public StressPrintSupport( StressPrintDocument spd )
		{
			PrnDoc = spd;
			SetData( spd.StressReport, spd.IQmarkStress );
		}

		/// <summary>
		/// Either argument null leaves all previously set data untouched, including the grid image
		/// and profile.
		/// </summary>
		public void SetData( StressReport sr, IQmarkStress stress )
		{
			if( sr == null || stress == null )
				return;

			m_StressReport = sr;
			m_IQmarkStress = stress;

			// The profile is captured once here; later changes to the selected profile are not
			// seen until SetData runs again.
			m_CurProfile = m_IQmarkStress.StressConfig.SelectedProfile;

			// Load Grid Image base on selection
			GRID_COLOR gridColor = m_CurProfile.ReportSettings.GridColor;
			string gridImageFile;

			if( gridColor == GRID_COLOR.BLACK )
			{
				gridImageFile = "grid_blk.PNG";
			}
			else if( gridColor == GRID_COLOR.GREEN )
			{
				gridImageFile = "grid_grn.PNG";
			}
			else
			{
				gridImageFile = "grid_red.PNG";
			}
				
			// The resource name is the assembly namespace prefix plus the file name, so the PNG
			// must be embedded under that exact name.
			m_GridImage = Image.FromStream( this.GetType().Assembly.GetManifestResourceStream( "DORDEREX.Stress." + gridImageFile ) );

		}

		#endregion Constructor

		#region Avg_Beat printing

		/// <summary>
		/// DrawAvgBeatData
		/// </summary>
		/// <param name="g"></param>
		/// <param name="rect"></param>
		/// <param name="ab"></param>
		private void DrawAvgBeatData( Graphics g, Rectangle rect, AvgBeat ab )
		{
			// Inset by 2 units so text does not touch the chart border drawn by the caller.
			Rectangle curRect = new Rectangle( rect.Left + 2, rect.Top + 2, rect.Width-2, rect.Height-2 );

			// The control panel is used only to build the phase, stage and exercise text for this
			// beat, then disposed.
			AvgBeatControlPanel abc = new AvgBeatControlPanel();
			abc.SetDataParams( m_StressReport, m_IQmarkStress.CommonConfig );
			abc.SetAvgBeat( ab );

			string strBeat = abc.GetPhaseAndStageStr();
			strBeat += abc.GetELDataStr( false );
			abc.Dispose();

			// One tab stop at 55% of the box width splits each label and value pair into two
			// columns.
			float[] tabs = { 0.55f * curRect.Width };
			StringFormat strFormat = new StringFormat();
			strFormat.SetTabStops( 0.0f, tabs );

			g.DrawString( strBeat, PrnDoc.FontSmallPrint, Brushes.Black, curRect, strFormat );

			StringBuilder sb = new StringBuilder();
			sb.Append( GenFunc.LoadString( "STLevel" ) );
			sb.Append( "(" );
			sb.Append( GenFunc.GetSTMeasPointName( m_StressReport.TestData.UserSTMeasPt , m_StressReport.TestData.UserDefinedInterval) );
			sb.Append( ")\n" );

			sb.Append( GenFunc.LoadString( "STSlope" ) );
			sb.Append( "\n" );

			sb.Append( GenFunc.LoadString( "QRSAmplitude" ) );

			// Labels are anchored AVG_BEAT_ST_MEAS_HT above the bottom, the same top DrawAvgBeats
			// gives the per-lead value boxes. Their three lines (level, slope, QRS amplitude)
			// therefore line up with the values printed by DrawAvgBeatSTMeas.
			g.DrawString( sb.ToString(), PrnDoc.FontSmallPrint, Brushes.Black, curRect.X, curRect.Bottom - AVG_BEAT_ST_MEAS_HT, strFormat );
		}

		/// <summary>
		/// DrawAvgBeatLead
		/// </summary>
		/// <param name="g">Graphics</param>
		/// <param name="rect">Bounds</param>
		/// <param name="ab">AvgBeat</param>
		/// <param name="leadIndex">Int</param>
		/// <param name="bShowLabel">Bool</param>
		private void DrawAvgBeatLead( Graphics g, Rectangle rect, AvgBeat ab, int leadIndex, bool bShowLabel )
		{
			StringFormat strFormat = new StringFormat();
			strFormat.Alignment = StringAlignment.Center;
			strFormat.LineAlignment = StringAlignment.Center;

			string strLeadLabel = GenFunc.GetLeadLabel( leadIndex, m_StressReport.TestData.Standard12Lead );

			int yRef;

			if( bShowLabel )
			{
				// With a label, a CELL_WIDTH high band across the top holds the lead name, and the
				// baseline is centred in the remaining height. For example, a 400 high rect puts
				// yRef at Top + 225, which is 50 + 350/2.
				Rectangle curRect = new Rectangle( rect.Left, rect.Top, rect.Width, CELL_WIDTH );
				g.FillRectangle( Brushes.MediumSeaGreen, curRect );
				g.DrawRectangle( m_LinePen, curRect );
				g.DrawString( strLeadLabel, PrnDoc.FontFooter, Brushes.White, curRect, strFormat );

				yRef = rect.Top + (rect.Height + CELL_WIDTH)/2;
			}
			else
			{
				yRef = rect.Top + rect.Height/2;
			}

			// A fixed window of 360 samples starting ISO_OFFSET samples before the beat's iso
			// point is plotted across the full rect width.
			const int AVG_BEAT_SAMPLE_POINTS	= 360;
			const int ISO_OFFSET				= 137;
			const int RECORD_INTERVAL			= 1;
			const float AVG_SAMPLE_AMP_TO_MM	= 0.24390244f;
			const int CP_OFFSET					= 25;

			Point[] avgPoints = new Point[AVG_BEAT_SAMPLE_POINTS];

			// isoPoint = IPt(Avg) - ISO_OFFSET
			int isoPoint = ab.IsoPt + ab.IsoPtOffset - ISO_OFFSET;
			if( isoPoint < 0 )
				isoPoint = 0;

			for( int x = 0; x < avgPoints.Length; x++ )
			{
				// X spreads the 360 samples evenly over the width; with the 180 wide column two
				// samples share each unit of x, e.g. x = 101 maps to Left + 50.
				avgPoints[x].X = rect.Left + (x*rect.Width/avgPoints.Length);
				// Y goes upward from the baseline: sample amplitude times the fixed scale times
				// the report gain, rounded to an int.
				avgPoints[x].Y = Convert.ToInt32( yRef - ( 
					ab.EcgData[ Convert.ToInt32( isoPoint + (x*RECORD_INTERVAL) ) ].Get12LeadSampleFromIdx( leadIndex,m_StressReport.TestData.Standard12Lead)
					* AVG_SAMPLE_AMP_TO_MM * GenFunc.GetGainValue( m_StressReport.Gain)
					) );
			}

			g.SmoothingMode = SmoothingMode.AntiAlias;
			g.DrawLines( m_RhythmPen, avgPoints );

			// Draw the Iso Pt reference line 
			int iso_point_idx = Convert.ToInt32( ISO_OFFSET/RECORD_INTERVAL );
			int xTemp1 = avgPoints[iso_point_idx].X;
			int yTemp1 = avgPoints[iso_point_idx].Y;
			g.DrawLine( m_ReferenceLinePen, xTemp1, yTemp1 - CP_OFFSET, xTemp1, yTemp1 + CP_OFFSET );

			// Draw the J Pt reference line
			int j_point_idx = Convert.ToInt32( (ab.JPt + ab.JPtOffset - isoPoint)/RECORD_INTERVAL );
			int xTemp2 = avgPoints[j_point_idx].X;
			int yTemp2 = avgPoints[j_point_idx].Y;
			g.DrawLine( m_ReferenceLinePen, xTemp2, yTemp2 - CP_OFFSET, xTemp2, yTemp2 + CP_OFFSET );

			// Draw the ST Meas Pt reference line	
			int offset = Convert.ToInt32( AvgBeat.StMeasPointToSamplePoints( m_StressReport.TestData.UserSTMeasPt, (int)ab.StMeas.HR, m_StressReport.TestData.UserDefinedInterval )/(RECORD_INTERVAL) );
			int st_meas_pt_idx = j_point_idx + offset;
			int xTemp3 = avgPoints[st_meas_pt_idx].X;
			int yTemp3 = avgPoints[st_meas_pt_idx].Y;
			g.DrawLine( m_ReferenceLinePen, xTemp3, yTemp3 - CP_OFFSET, xTemp3, yTemp3 + CP_OFFSET );

		}
		

		/// <summary>
		/// DrawAvgBeat for each lead
		/// </summary>
		/// <param name="g"></param>
		/// <param name="rect"></param>
		/// <param name="ab"></param>
		/// <param name="leadIndex"></param>
		private void DrawAvgBeatSTMeas( Graphics g, Rectangle rect, AvgBeat ab, int leadIndex )
		{
			// Three lines are produced (level, slope, QRS amplitude), matching the three label
			// lines drawn by DrawAvgBeatData. Units follow the profile's mm/mV and mV/s flags.
			StringBuilder sb = new StringBuilder();
			sb.Append( ab.StMeas.GetStLevel( leadIndex, StSettings.LevelInMM, m_StressReport.TestData.UserSTMeasPt, m_StressReport.TestData.Standard12Lead ).ToString( "#0.0" ) );
			sb.Append( " " );
			sb.Append( GenFunc.LoadString( m_CurProfile.StSettings.LevelInMM ? "Mm" : "Mv" ) );  sb.Append( "\n" );

			sb.Append( ab.StMeas.GetStSlope( leadIndex, m_CurProfile.StSettings.SlopeInMvPerSec, m_StressReport.TestData.UserSTMeasPt, m_StressReport.TestData.Standard12Lead ).ToString( "#0.0" ) );
			sb.Append( " " );
			sb.Append( GenFunc.LoadString( m_CurProfile.StSettings.SlopeInMvPerSec ? "MvPerSec" : "MmPerSec" ) ); sb.Append( "\n" );

			sb.Append( ab.QRSAmpl[leadIndex].ToString( "#0.0" ) );
			sb.Append( " " );
			sb.Append( GenFunc.LoadString( "Mv" ) );

			g.DrawString( sb.ToString(), PrnDoc.FontFooter, Brushes.Black, rect.X + 5, rect.Y+2, StringFormat.GenericDefault );
		}

		/// <summary>
		/// DrawAvgBeats
		/// </summary>
		/// <param name="g"></param>
		/// <param name="rect"></param>
		/// <param name="ab"></param>
		private void DrawAvgBeats( Graphics g, Rectangle rect, AvgBeat ab )
		{
			//Calculate the width for Avg Beat Data
			int dataWidth = (rect.Width - (AVG_BEAT_WIDTH * 12));
			Rectangle abDataRect = new Rectangle( rect.X, rect.Y, dataWidth, rect.Height );
			DrawAvgBeatData( g, abDataRect, ab );

			// Now we will draw avg beat waveform
			int step = ( rect.Height - AVG_BEAT_ST_MEAS_HT ) / CELL_WIDTH;
			Size waveFormSize = new Size( AVG_BEAT_WIDTH, (step*CELL_WIDTH) );

			int left = (rect.Left + dataWidth);
			Point pt = new Point( left, rect.Top );
			Rectangle waveFormRect = new Rectangle( pt, waveFormSize );

			// For ST Meas data rectangle
			Rectangle stMeasRect = new Rectangle( waveFormRect.Left, rect.Bottom - AVG_BEAT_ST_MEAS_HT, waveFormRect.Width, AVG_BEAT_ST_MEAS_HT );

			// Active LeadData
			LeadData ld = new LeadData( true, 0 );
			ld.SetRtLeadData( m_StressReport.TestData.Standard12Lead, m_StressReport.TestData.Standard12Lead ? 11 : 6 );

			for( int cnt = 0; cnt < ld.m_LeadIdxs.Length; cnt++ )
			{
				DrawGridBitmap( g, waveFormRect );
				DrawAvgBeatLead( g, waveFormRect, ab, ld.m_LeadIdxs[cnt], true );
				DrawAvgBeatSTMeas( g, stMeasRect, ab, ld.m_LeadIdxs[cnt] );

				// The border is drawn at full chart height so it also encloses the ST value strip,
				// then the height is put back for the next column's grid and trace.
				waveFormRect.Height = rect.Height;
				g.DrawRectangle( m_LinePen, waveFormRect );
				waveFormRect.Height = waveFormSize.Height;


				waveFormRect.X += AVG_BEAT_WIDTH;
				stMeasRect.X += AVG_BEAT_WIDTH;
			}

		}

		/// <summary>
		/// Tiles the grid image in CELL_WIDTH squares from the top-left corner. Clipping to rect
		/// cuts off the partial tiles at the right and bottom edges.
		/// </summary>
		protected void DrawGridBitmap( Graphics grfx, Rectangle rect )
		{
			int cellWidth = CELL_WIDTH;
			grfx.SetClip( rect );

			for( int x = rect.Left; x < rect.Right; x += cellWidth )
			{
				grfx.DrawImage( m_GridImage, x, rect.Top, cellWidth, cellWidth );
				for( int y = rect.Top + cellWidth; y < rect.Bottom; y += cellWidth )
				{
					grfx.DrawImage( m_GridImage, x, y, cellWidth, cellWidth );
				}
			}

			// The clip is removed before the outline so the half of the pen width lying outside
			// rect is not cut off.
			grfx.ResetClip();
			grfx.DrawRectangle( m_LinePen, rect );

		}

		/// <summary>
		/// Prints three averaged beats per page, each a third of the printable height. pageNo is
		/// zero based.
		/// </summary>
		public void PrintAvgBeatsReport( PrintPageEventArgs e , int pageNo )
		{
			if( m_StressReport == null )
				return;

			Graphics grfx = e.Graphics;
			GraphicsState state = grfx.Save();

			// Printable area 
			Rectangle printableRect = PrnDoc.GetMarginBounds( e );
			// Margin bounds come in display units (hundredths of an inch) and are converted to
			// tenths of a millimetre to match the page unit set below.
			Rectangle rect = System.Drawing.Printing.PrinterUnitConvert.Convert( printableRect, PrinterUnit.Display, System.Drawing.Printing.PrinterUnit.TenthsOfAMillimeter );

			// Millimetre units at scale 0.1 make one drawing unit 0.1 mm, so the constants and
			// converted rect can be used directly.
			grfx.PageUnit = GraphicsUnit.Millimeter;
			grfx.PageScale = 0.1f;

			int height = rect.Height/3;
			int top = rect.Y;
			// Page n covers beats 3n to 3n + 2. For example, page 1 of 4 beats gives start 3, end
			// 5, clamped to 3, so only one chart is drawn.
			int start = pageNo*3;
			int end = ((pageNo+1)*3)-1;

			if( end >= PrnDoc.AvgBeats.Count )
				end = PrnDoc.AvgBeats.Count - 1;

			for( int x = start; x <= end; x++ )
			{
				// Chart width is the fixed AVG_BEAT_CHART_WIDTH, not the printable width, so the
				// 12 lead columns always get 180 units each.
				Rectangle curRect = new Rectangle( rect.X, top, AVG_BEAT_CHART_WIDTH, height );
				AvgBeat ab = (AvgBeat)PrnDoc.AvgBeats[x];
				DrawAvgBeats( grfx, curRect, ab );
				grfx.DrawRectangle( m_LinePen, curRect );

				top += height;
			}

			grfx.Restore( state );

		}

#endregion Avg_Beat Printing

#region Rhythm Strip Printing

		private void DrawRhythmStripData( Graphics g, Rectangle rect, RhythmStrip curRs )
		{
			// Header box with the strip type above it, a two-column text area on the left third,
			// and an ST table in the right two thirds.
			g.DrawRectangle( m_LinePen, rect );
			Rectangle leftRect = new Rectangle( rect.Left + 6, rect.Top + 6, rect.Width/6, rect.Height-10 );

			// Strip type
			string strData = GenFunc.LoadString( "StripType" ) + ": ";
			strData += GenFunc.GetStripTypeName( curRs.StripType );
			// Strip type is written CELL_WIDTH units (5 mm) above the box, in the space above the
			// header.
			g.DrawString( strData, PrnDoc.FontSmallPrint, Brushes.Black, rect.Left, rect.Top-CELL_WIDTH );

			RhythmStripControlPanel rsc = new RhythmStripControlPanel();
			rsc.SetDataParams( m_StressReport, m_IQmarkStress.CommonConfig );
			rsc.SetRhythmStrip( curRs );

			float[] tabs = { 200.0f };
			StringFormat format = new StringFormat();
			format.LineAlignment = StringAlignment.Center;
			format.SetTabStops( 0.0f, tabs );

			strData = rsc.GetPhaseAndStageStr();

			g.DrawString( strData, PrnDoc.FontSmallPrint, Brushes.Black, leftRect, format );

			// The second text column starts 40 units before the first column's right edge and is
			// widened by 40 to cover the same extent.
			leftRect.X = leftRect.Right - 40;
			leftRect.Width += 40;

			float[] tabs1 = { 120.0f, 150.0f };
			format.SetTabStops( 0.0f, tabs1 );

			strData = rsc.GetELDataStr( true );
			g.DrawString( strData, PrnDoc.FontSmallPrint, Brushes.Black, leftRect, format );

			//Boundary
			Rectangle rightRect = new Rectangle( rect.Left + rect.Width/3, rect.Top, rect.Width * 2 / 3, rect.Height );
			g.DrawRectangle( m_LinePen, rightRect );

			// Grid
			int cw = rightRect.Width/15;	//15 Colum Grid
			int ch = rightRect.Height/3;	//3 rows Grid

			// Rows
			for( int x = 1; x <= 2; x++ )
			{
				int y = rightRect.Top + (x * ch);
				g.DrawLine( m_LinePen, rightRect.Left, y, rightRect.Right, y );
			}

			// For First Row Item
			format.Alignment = StringAlignment.Near;
			// Row labels start in the second row; the first row is left for the lead names.
			Rectangle curRect = new Rectangle( rightRect.Left + 5, rightRect.Top + ch, cw * 3, ch );

			StringBuilder sb= new StringBuilder();
			sb.Append( GenFunc.LoadString( "STLevel" ) );
			sb.Append( "(" );
			sb.Append( GenFunc.GetSTMeasPointName( StMeasPoint, m_StressReport.TestData.UserDefinedInterval) );
			sb.Append( ") (" );
			sb.Append( GenFunc.LoadString( StSettings.LevelInMM ? "Mm" : "Mv" ) );
			sb.Append( ")" );
			g.DrawString(  sb.ToString(), PrnDoc.FontSmallPrint, Brushes.Black, curRect, format );

			curRect.Y = curRect.Bottom;
			g.DrawString( StSettings.SlopeInMvPerSec ? GenFunc.LoadString( "STSlopeMvPerSec" ) : GenFunc.LoadString( "STSlopeMmPerSec" ), PrnDoc.FontSmallPrint, Brushes.Black, curRect, format );

			// For all length
			format.Alignment = StringAlignment.Center;
			// Lead columns start after the three label columns; each lead draws the separator on
			// its left edge.
			curRect = new Rectangle( rightRect.Left + cw * 3, rightRect.Top, cw, ch );

			LeadData ld = new LeadData( m_StressReport.TestData.Standard12Lead, 0 );
			ld.SetRtLeadData( m_StressReport.TestData.Standard12Lead, m_StressReport.TestData.Standard12Lead ? 11 : 6 );

			for( int x = 0; x < ld.NumActiveLeads; x++ )
			{
				int curLeadIdx = ld.m_LeadIdxs[x];

				g.DrawString( ld.m_LeadLabels[x], PrnDoc.FontSmallPrint,Brushes.Black, curRect, format );
				g.DrawLine( m_LinePen, curRect.Left, rightRect.Top, curRect.Left, rightRect.Bottom );

				Rectangle curRect1 = curRect;
				curRect1.Y = curRect.Bottom;

				g.DrawString( curRs.StMeas.GetStLevel(curLeadIdx, StSettings.LevelInMM, m_StressReport.TestData.UserSTMeasPt, m_StressReport.TestData.Standard12Lead).ToString("#0.0"), PrnDoc.FontSmallPrint, Brushes.Black, curRect1, format );

				curRect1.Y = curRect1.Bottom;

				g.DrawString( curRs.StMeas.GetStSlope(curLeadIdx, StSettings.SlopeInMvPerSec, m_StressReport.TestData.UserSTMeasPt,m_StressReport.TestData.Standard12Lead).ToString("#0.0"), PrnDoc.FontSmallPrint, Brushes.Black, curRect1, format );

				curRect.X += cw;
			}

		}

		/// <summary>
		/// Every drawer reaches fonts and page data through this property, so any print call before
		/// a document is assigned throws.
		/// </summary>
		private StressPrintDocument PrnDoc
		{
			get
			{
				if( m_PrnDoc == null )
					throw new Exception( "Stress Print Dcoument object is either null or not set!" );

				return m_PrnDoc;
			}
			set
			{
				m_PrnDoc = value;
			}
		}

		/// <summary>
		/// Throws when SetData has not stored a profile, instead of returning default ST settings.
		/// </summary>
		private StSettings StSettings
		{
			get
			{
				if( m_CurProfile == null )
					throw new Exception("Current profile is either not set or null");

				return m_CurProfile.StSettings;
			}
		}

		/// <summary>
		/// The report's user-chosen point wins. The profile's setting is used only when no report
		/// has been set.
		/// </summary>
		private ST_MEAS_POINT StMeasPoint
		{
			get
			{
				if( m_StressReport == null )
				{
					if( m_CurProfile == null )
						throw new Exception("Current profile is either not set or null");

					return m_CurProfile.StSettings.StMeasPoint;
				}
				else
				{
					return m_StressReport.TestData.UserSTMeasPt;
				}

			}
		}

		/// <summary>
		/// Prints one rhythm strip per page: pageNo indexes RhythmStrips directly. Returns that
		/// strip, or null when there are none.
		/// </summary>
		public RhythmStrip PrintRhythmStripReport( PrintPageEventArgs e, int pageNo )
		{
			RhythmStrip retRs = null;

			if( PrnDoc.RhythmStrips.Count <= 0 )
				return null;

			retRs = (RhythmStrip)PrnDoc.RhythmStrips[pageNo];

			Graphics grfx = e.Graphics;
			GraphicsState state = grfx.Save();

			// Printable area 
			Rectangle printableRect = PrnDoc.GetMarginBounds( e );
			Rectangle rect = PrinterUnitConvert.Convert( printableRect, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter );

			// Moves the page 2.5 mm left and fixes its width at 2550 units (255 mm), whatever the
			// margins give.
			rect.X -= 25;
			rect.Width = 2550;

			grfx.PageUnit = GraphicsUnit.Millimeter;
			grfx.PageScale = 0.1f;

			// Rhythm strip data and the grid.
			Rectangle rsDataRect = new Rectangle( rect.Left, rect.Top, rect.Width, RS_DATA_RECT_HEIGHT );
			DrawRhythmStripData( grfx, rsDataRect, retRs );

			Rectangle gridRect = new Rectangle( rect.Left, rsDataRect.Bottom, rect.Width, rect.Height - rsDataRect.Height );
			DrawGridBitmap( grfx, gridRect );

			bool standard12Lead = m_StressReport.TestData.Standard12Lead;
			int rhythmLeadIdx;

			// The first matching rule wins: the strip's own rhythm lead for real-time strips, the
			// fixed index for 12 plus 1 and 6 by 2 layouts, and the profile's rhythm leads only
			// when the profile's lead system matches the report's.
			if( retRs.RealTimeRhythmStrip )
			{
				 rhythmLeadIdx = retRs.RhythmLeadIdx;
			}
			else if( retRs.RealTime12Plus1RhythmStrip )
			{
				rhythmLeadIdx = standard12Lead ? 11 : 6;
			}
			else if( m_CurProfile.ReportSettings.Use12Plus1LeadRhythmFormat )
			{
				rhythmLeadIdx = standard12Lead ? 11 : 6;
			}
			else if( m_CurProfile.ReportSettings.Use6x2RhythmFormat )
			{
				rhythmLeadIdx = standard12Lead ? 11 : 6;
			}
			else if( m_CurProfile.MiscSettings.Standard12Lead == standard12Lead )
			{
				rhythmLeadIdx = m_CurProfile.ReportSettings.RhythmLeads;
			}
			else
			{
				rhythmLeadIdx = standard12Lead ? 8 : 5;
			}

			LeadData ld = new LeadData( standard12Lead, 0 );
			ld.SetRtLeadData( standard12Lead, rhythmLeadIdx );

			RhythmStripWaveFormCtrl rc = new RhythmStripWaveFormCtrl();
			rc.Standard12Lead = standard12Lead;
			rc.GridSize = gridRect.Size;
			rc.Gain = GenFunc.GetGainValue( m_StressReport.Gain );
			rc.UpdateData( retRs.EcgData, ld );

            // Real-time strips print just their traces. Averaged-beat overlays are added only on
            // the non-real-time path, when the profile asks for them.
            if (retRs.RealTimeRhythmStrip){
                rc.PrintWaveForms(grfx, gridRect, false, false);
            }
            else if (retRs.RealTime12Plus1RhythmStrip){
                // The control's rhythm lead is swapped for the profile's 12 plus 1 lead just for
                // this print and restored afterwards, so the control's own setting is unchanged.
                int leadCount = rc.RhythmLead;
                rc.RhythmLead = m_CurProfile.ReportSettings.Rhythm12Plus1RhythmLead;
                rc.PrintWaveForms12Plus1( grfx, gridRect );
                rc.RhythmLead = leadCount;
            }
            else{
                if (m_CurProfile.ReportSettings.Use6x2RhythmFormat || m_CurProfile.ReportSettings.UseCustomLeadRhythmFormat)
                {
                    rc.PrintWaveForms(grfx, gridRect, m_CurProfile.ReportSettings.Use6x2RhythmFormat, m_CurProfile.ReportSettings.ShowAvgBeats);
                }
                else if (m_CurProfile.ReportSettings.Use12Plus1LeadRhythmFormat)
                {

                    int leadCount = rc.RhythmLead;
                    rc.RhythmLead = m_CurProfile.ReportSettings.Rhythm12Plus1RhythmLead;
                    rc.PrintWaveForms12Plus1(grfx, gridRect);
                    rc.RhythmLead = leadCount;
                }

    			if( m_CurProfile.ReportSettings.ShowAvgBeats )
			    {
				    if( m_CurProfile.ReportSettings.Use6x2RhythmFormat)
				    {
					    // The 6 by 2 layout needs the two-column placement; custom layouts use one
					    // column at the right edge.
					    PrintRhythmStripAvgBeatSixByTwo( grfx, retRs, gridRect, ld );
				    }
				    else if( m_CurProfile.ReportSettings.UseCustomLeadRhythmFormat)
				    {
					    PrintRhythmStripAvgBeat( grfx, retRs, gridRect, ld );
				    }
			    }
                
            }
			


			grfx.Restore( state );

			return retRs;
		}

		/// <summary>
		/// Places one small averaged beat per active lead in a column 225 units in from the right
		/// edge. Each beat gets an equal share of the grid height, so row positions follow the same
		/// division as the traces.
		/// </summary>
		private void PrintRhythmStripAvgBeat( Graphics g, RhythmStrip curRs, Rectangle rectRhythm, LeadData leadData )
		{
			int ch = rectRhythm.Height/(leadData.NumActiveLeads);
			Rectangle abRect = new Rectangle( rectRhythm.Right - (AVG_BEAT_WIDTH + 45), rectRhythm.Top, AVG_BEAT_WIDTH, ch );
			// ST values are drawn in the lower half of each row, 35 units in from the beat's left
			// edge, so they sit under the trace.
			Rectangle stMeasRect = new Rectangle( abRect.Left + 35, abRect.Bottom - (abRect.Height/2), AVG_BEAT_WIDTH, 80 );

			for( int x = 0; x < leadData.NumActiveLeads; x++ )
			{
				int curLeadIdx = leadData.m_LeadIdxs[x];

				DrawAvgBeatLead( g, abRect, curRs.AverageBeat, curLeadIdx, false );
				DrawAvgBeatSTMeasNoUnits( g, stMeasRect,curRs.AverageBeat, curLeadIdx );

				abRect.Y += ch;
				stMeasRect.Y += ch;
			}
		}

		/// <summary>
		/// Draws averaged beats in two columns of six rows. Leads 0 to 5 go 1500 units from the
		/// right edge and leads from index 6 on move to a column 225 units from the right edge,
		/// back at the top.
		/// </summary>
		private void PrintRhythmStripAvgBeatSixByTwo( Graphics g, RhythmStrip curRs, Rectangle rectRhythm, LeadData leadData )
		{
			// Row height is always a sixth of the grid, matching the 6 by 2 trace layout
			// regardless of the number of active leads.
			int ch = rectRhythm.Height/6;
			Rectangle abRect = new Rectangle( rectRhythm.Right - 1500, rectRhythm.Top, AVG_BEAT_WIDTH, ch );
			Rectangle stMeasRect = new Rectangle( abRect.Left + 35, abRect.Bottom - (abRect.Height/2), AVG_BEAT_WIDTH, 80 );

			for( int x = 0; x < leadData.NumActiveLeads; x++ )
			{
				int curLeadIdx = leadData.m_LeadIdxs[x];

				if( x == 6 )
				{
					abRect.X = rectRhythm.Right - (AVG_BEAT_WIDTH + 45);
					abRect.Y = rectRhythm.Top;
					stMeasRect.X = abRect.Left + 35;
					stMeasRect.Y = abRect.Bottom - (abRect.Height/2);
				}

				DrawAvgBeatLead( g, abRect, curRs.AverageBeat, curLeadIdx , false );
				DrawAvgBeatSTMeasNoUnits( g, stMeasRect, curRs.AverageBeat, curLeadIdx );

				abRect.Y += ch;
				stMeasRect.Y += ch;
			}
		}

		/// <summary>
		/// DrawAvgBeat for each lead (No Units)
		/// </summary>
		/// <param name="g"></param>
		/// <param name="rect"></param>
		/// <param name="ab"></param>
		/// <param name="leadIndex"></param>
		private void DrawAvgBeatSTMeasNoUnits( Graphics g, Rectangle rect, AvgBeat ab, int leadIndex )
		{
			StringBuilder sb = new StringBuilder();
			// The format string's trailing space separates the value from the short resource
			// label. Right and bottom alignment below keep it flush with the box's lower right
			// corner.
			sb.Append( ab.StMeas.GetStLevel( leadIndex, StSettings.LevelInMM, m_StressReport.TestData.UserSTMeasPt, m_StressReport.TestData.Standard12Lead ).ToString( "#0.0 " ) );
			sb.Append(GenFunc.LoadString("STL")); 
			sb.Append( "\n" );

			sb.Append( ab.StMeas.GetStSlope( leadIndex, m_CurProfile.StSettings.SlopeInMvPerSec, m_StressReport.TestData.UserSTMeasPt, m_StressReport.TestData.Standard12Lead ).ToString( "#0.0 " ) );
			sb.Append(GenFunc.LoadString("STS")); 
			
			StringFormat format = new StringFormat();
			format.Alignment = StringAlignment.Far;
			format.LineAlignment = StringAlignment.Far;

			g.DrawString( sb.ToString(), PrnDoc.FontTinyPrint, Brushes.Black, rect, format );
		}

		/// <summary>
		/// Three blocks of text: phase, stage and stage time in the left fifth, the measurement
		/// list in the next fifth, and the interpretation lines to the right of a label that ends
		/// at the box centre.
		/// </summary>
		private void DrawRestingEcgData( Graphics g, Rectangle rect )
		{
			g.DrawRectangle( m_LinePen, rect );
			Rectangle leftRect = new Rectangle( rect.Left + 5, rect.Top + 5, rect.Width/5, rect.Height - 10 );

			RestingEcg re = m_StressReport.RestingEcgReport;

			StringBuilder sb = new StringBuilder();
			sb.Append( GenFunc.LoadString( "Phase" ) );
			sb.Append( ":\t" );
			sb.Append( GenFunc.GetPhaseTypeName( re.PhaseAndStage.Phase ) );
			sb.Append( "\n" );

			sb.Append( GenFunc.LoadString( "Stage" ) );
			sb.Append( ":\t" );
			sb.Append( re.PhaseAndStage.Stage );
			sb.Append( "\n" );

			sb.Append( GenFunc.LoadString( "StageTime" ) );
			sb.Append( ":\t" );
			sb.Append( GenFunc.GetTimeInMMSS( re.PhaseAndStage.StageTime ) );

			// Tab stops split the labels from values and, in the measurement block, values from
			// their units.
			float[] tabs = { 200.0f,100.0f };
			StringFormat format = new StringFormat();
			format.SetTabStops( 0.0f, tabs );

			g.DrawString( sb.ToString(), PrnDoc.FontSmallPrint, Brushes.Black, leftRect, format );

			sb = new StringBuilder( 256 );

			sb.Append( GenFunc.LoadString( "RateLabel" ) );
			sb.Append( "\t" );
			sb.Append( re.StMeas.HR );
			sb.Append( "\t" );
			sb.Append( GenFunc.LoadString( "BPM" ) );
			sb.Append( "\n" );

			sb.Append( GenFunc.LoadString( "PRLabel" ) );
			sb.Append( "\t" );
			sb.Append( re.PR );
			sb.Append( "\t" );
			sb.Append( GenFunc.LoadString( "MSEC" ) );
			sb.Append( "\n" );

			sb.Append( GenFunc.LoadString( "QTLabel" ) );
			sb.Append( "\t" );
			sb.Append( re.QT );
			sb.Append( "\t" );
			sb.Append( GenFunc.LoadString( "MSEC" ) );
			sb.Append( "\n" );

			sb.Append( GenFunc.LoadString( "QTcLabel" ) );
			sb.Append( "\t" );
			sb.Append( re.QTc );
			sb.Append( "\t" );
			sb.Append( GenFunc.LoadString( "MSEC" ) );
			sb.Append( "\n" );

			sb.Append( GenFunc.LoadString( "QRSDLabel" ) );
			sb.Append( "\t" );
			sb.Append( re.QrsDuration);
			sb.Append( "\t" );
			sb.Append( GenFunc.LoadString( "MSEC" ) );
			sb.Append( "\n" );

			sb.Append( GenFunc.LoadString( "PAxisLabel" ) );
			sb.Append( "\t" );
			sb.Append( re.PAxis );
			sb.Append( "\n" );

			sb.Append( GenFunc.LoadString( "QRSAxisLabel" ) );
			sb.Append( "\t" );
			sb.Append( re.QrsAxis );
			sb.Append( "\n" );

			sb.Append( GenFunc.LoadString( "TAxisLabel" ) );
			sb.Append( "\t" );
			sb.Append( re.TAxis );
			sb.Append( "\n" );

			// The measurement block starts where the phase block's box ends, reusing the same
			// width and tab stops.
			leftRect.X = leftRect.Right;
			g.DrawString( sb.ToString(), PrnDoc.FontFooter, Brushes.Black, leftRect, format );


			string strInt = GenFunc.LoadString( "Interpretation" );
			Size s = g.MeasureString( strInt, PrnDoc.FontSmallPrint ).ToSize();

			// The label is measured and placed so its right edge lands on the horizontal middle.
			// The interpretation lines then start just past it.
			leftRect.X = rect.Left + rect.Width/2 - s.Width;
		    leftRect.Width = rect.Width/2;

			g.DrawString( strInt, PrnDoc.FontFooter, Brushes.Black, leftRect.X, leftRect.Top );

			leftRect.X += s.Width + 2;

			sb = new StringBuilder(2000);
            foreach( string s1 in re.Interpretation )
			{
				sb.Append( s1 );
				sb.Append( "\n" );
			}

			g.DrawString(sb.ToString(), PrnDoc.FontFooter, Brushes.Black, leftRect, format );
		}

		/// <summary>
		/// Header of RestingEcgReport data, then a grid below it filling the rest of the 2550 unit
		/// wide page. The traces are drawn onto the grid by RestingEcgWaveFormCtrl.
		/// </summary>
		public void PrintRestingECGReport( PrintPageEventArgs e , int pageNo, RestingEcg re )
		{
			Graphics grfx = e.Graphics;
			GraphicsState state = grfx.Save();

			// Printable area 
			Rectangle printableRect = PrnDoc.GetMarginBounds( e );
			Rectangle rect = PrinterUnitConvert.Convert( printableRect, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter );

			rect.X -= 25;
			rect.Width = 2550;

			grfx.PageUnit = GraphicsUnit.Millimeter;
			grfx.PageScale = 0.1f;

			Rectangle recRhythm = new Rectangle( rect.Left, rect.Top, rect.Width, REST_ECG_DATA_RECT_HEIGHT );
			DrawRestingEcgData( grfx, recRhythm );

			// The grid takes the full height below the REST_ECG_DATA_RECT_HEIGHT header, e.g. a
			// 1900 high page leaves 1625 for traces.
			Rectangle gridRect = new Rectangle( rect.Left, recRhythm.Bottom, rect.Width, rect.Height - recRhythm.Height );
			DrawGridBitmap( grfx, gridRect );

			RestingEcgWaveFormCtrl rc = new RestingEcgWaveFormCtrl();
			rc.Gain = GenFunc.GetGainValue( m_StressReport.Gain );
			rc.Standard12Lead = m_StressReport.TestData.Standard12Lead;
			rc.CurrentStressProfile = m_CurProfile;

			// Waveforms come from the stored report's resting ECG, and the demo flag is passed
			// through to the control.
			rc.PrintWaveForms( grfx, gridRect, m_StressReport.RestingEcgReport.EcgData, m_StressReport.IsDemoReport );

			grfx.Restore( state );
		}

#endregion Rhythm Strip Printing
	}
}
