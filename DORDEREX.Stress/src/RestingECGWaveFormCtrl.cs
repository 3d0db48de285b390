/*
 * Draws a resting ECG on a millimetre-style grid, both on screen and onto a print Graphics, with
 * click zoom and Shift-drag panning. Setting the stress profile or calling UpdateDisplay builds
 * the lead selections, and SetupChannelCenters places one baseline origin per channel for the
 * chosen layout. Paint draws the grid and then DrawEcgSamples, which steps through the samples
 * with a stride, scales each value by m_YScale, Gain and the zoom factor, and joins successive
 * points per channel through the LastPoints and CurPoints arrays. The parameterless overloads used
 * for painting pick the twelve-plus-one layout, while PrintWaveForms uses the format from the
 * report settings and swaps in print fonts and pens for the duration of the call.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Windows.Forms;

namespace DORDEREX.Stress
{
	/// <summary>
	///  This control will draw the resting ECG waves on the screen and it also supports
	///  voltage gain and zoom and pan features.
	/// </summary>
	internal class RestingEcgWaveFormCtrl : UserControlBorderStyle, IScrollNotify
	{
		public delegate void ZoomEventHandler(object sender, System.EventArgs e);
		public delegate void VScrollEventHandler(object sender, System.EventArgs e);
		/// <summary>
		/// Multiplier applied to every drawn coordinate; 1 is normal size, and a mouse-up toggles
		/// it by a factor of 2 or 0.5.
		/// </summary>
		protected		float				m_fZoomFactor = 1.0F;
		/// <summary>
		/// Time span of one column in the 3x4 layouts; with MajorScaleWidth 50 a column is 50 * 5 *
		/// 2.5 = 625 pixels wide.
		/// </summary>
		private const	float				RESTING_ECG_DISPLAY_SECS = 2.5F;
		/// <summary>
		/// Time span of one column in the 6x2 layout, used the same way as
		/// RESTING_ECG_DISPLAY_SECS.
		/// </summary>
		protected const	float				RESTING_ECG_DISPLAY_SECS_SIX_BY_TWO = 4.8F;
		protected		Scaling				m_Scaling;
		protected		MajorMinorGrid		m_Grid;
		protected		bool				m_bShowZoomOutKey;
		protected		Cursor				m_ZoomInCursor;
		protected		Cursor				m_ZoomOutCursor;
		protected		Cursor				m_PanCursor;
		protected		bool				m_bPanMode;
		protected		bool				m_bMouseDown;
		protected		bool				m_bShiftKeyPressed;
		protected		Point				m_ScrollStartPos;
		/// <summary>
		/// Converts a raw sample value to pixels; it is derived from MajorScaleWidth in that
		/// property's setter.
		/// </summary>
		protected		float				m_YScale;
		/// <summary>
		/// Stride through the sample array: 2 on screen and 1 when printing. Sample counts are
		/// divided by it, so the drawn width stays the same and only the point density changes.
		/// </summary>
		protected		float				m_PtsToSkip;
		private			float				m_Gain;
		protected		Font				m_LeadLabelLargeFont;
		protected		Font				m_LeadLabelFont;
		protected		Pen				m_CalibPen;
		protected		Pen				m_StripPen;
		protected		Brush				m_LabelBrush;
		protected		bool				m_bFontsCreated;
		/// <summary>
		/// Baseline origin for each of 15 channel slots: 12 leads plus up to three rhythm strips in
		/// slots 12 to 14.
		/// </summary>
		private			Point[]			m_ChanCenters;
		/// <summary>
		/// Previous drawn point per channel; each new sample is joined to it with a line segment.
		/// </summary>
		private			PointF[]		m_LastPoints;
		private			PointF[]		m_CurPoints;
		private			EcgSample[]		m_EcgData;
		/// <summary>
		/// Half-height in pixels of the column separator line, before Gain and zoom are applied.
		/// </summary>
		private			const	int		THREE_BY_FOUR_BORDER_LINE_HEIGHT = 40;
		private			int				m_RhythmLead;
		private			RESTING_LEAD_GROUPS m_RhythmLeadGroup;
		/// <summary>
		/// Lead selection built from the profile's resting lead group; only the twelve-plus-three
		/// layout reads it, for its rhythm strips.
		/// </summary>
		private			LeadData		m_LeadData;
		/// <summary>
		/// Lead selection created in the constructor that drives the labels and the 12 main traces
		/// in every layout; the Standard12Lead setter switches it between the twelve and six lead
		/// groups.
		/// </summary>
		private			LeadData		m_12LeadData;
		private			bool			m_bIsDemoReport;
		private			int				m_MajorScaleWidth;
		/// <summary>
		/// Passed to every sample lookup and lead label lookup, so it changes which lead values and
		/// names are shown.
		/// </summary>
		private			bool			m_Standard12Lead = true;
		private			StressProfile	m_curProfile;

		private System.ComponentModel.Container components = null;

		public RestingEcgWaveFormCtrl()
		{
			InitializeComponent();
			// Scaling, grid, fonts, cursors and the window hook are created only at run time, not
			// in the designer.
			if( this.DesignMode == false )
			{
				m_Scaling = new Scaling();
				// Goes through the property so that m_YScale is derived before anything draws.
				MajorScaleWidth = m_Scaling.MajorScaleWidth;
				InitPtsToSkip( true );

				m_Grid = new MajorMinorGrid( m_MajorScaleWidth, false );
				m_ScrollStartPos = new Point( 0, 0 );
				m_Gain = 1.0F;
				// SetScrollSize(1.0F) further down replaces this value with an empty scroll area,
				// because the zoom factor is still 1.
				AutoScrollMinSize = new Size( MajorScaleWidth * 52, m_MajorScaleWidth * 24 );

				m_12LeadData = new LeadData( true, 0 );
				CreateFontsAndPens( false );
				// Fixed at 15 slots because the twelve-plus-three layout indexes channels 0 to 14.
				m_ChanCenters = new Point[ 15 ];
				m_LastPoints = new PointF[ 15 ];
				m_CurPoints  = new PointF[ 15 ];

				for( int i = 0; i < 12; i++ )
				{
					m_LastPoints[ i ] = new PointF( 0, m_ChanCenters[ i ].Y );
					m_CurPoints[ i ]  = new PointF( 0, m_ChanCenters[ i ].Y );
				}

				// The three cursors are loaded from resources stored alongside this type in its
				// assembly.
				m_ZoomInCursor	= new System.Windows.Forms.Cursor(GetType(), "ZoomIn.cur");
				m_ZoomOutCursor	= new System.Windows.Forms.Cursor(GetType(), "ZoomOut.cur");
				m_PanCursor		= new System.Windows.Forms.Cursor(GetType(), "Pan.cur");
				SetScrollSize( 1.0F );
				Cursor = m_ZoomInCursor;

				// Attaches a ScrollNotifyWindow to this control's window handle and gives it a
				// reference to the control; reading Handle creates the handle if it does not exist
				// yet.
				ScrollNotifyWindow notifyWindow = new ScrollNotifyWindow();
				notifyWindow.control = this;
				notifyWindow.AssignHandle( Handle );
			}
		}
		
		/// <summary>
		/// Releases the label fonts and both pens. m_LabelBrush is the shared Brushes.Green object,
		/// so it is not disposed here.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null)
				{
					components.Dispose();
				}
				DisposeFontsAndPens();
				m_EcgData = null;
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
			this.Name = "RestingEcgWaveFormCtrl";
			this.Size = new System.Drawing.Size(208, 144);
			this.MouseUp += new System.Windows.Forms.MouseEventHandler(this.RestingEcgWaveFormCtrl_MouseUp);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.RestingEcgWaveFormCtrl_Paint);
			this.KeyDown += new System.Windows.Forms.KeyEventHandler(this.RestingEcgWaveFormCtrl_KeyDown);
			this.MouseMove += new System.Windows.Forms.MouseEventHandler(this.RestingEcgWaveFormCtrl_MouseMove);
			this.MouseDown += new System.Windows.Forms.MouseEventHandler(this.RestingEcgWaveFormCtrl_MouseDown);

		}
		#endregion

		/// <summary>
		/// Scales sample amplitude, the calibration pulse height and the separator height; setting
		/// it repaints the control.
		/// </summary>
		public float	Gain
		{
			get
			{
				return m_Gain;
			}

			set
			{
				m_Gain = value;
				Invalidate();
			}
		}

		#region ** Public properties **
		[ Browsable( false )]
		public StressProfile CurrentStressProfile
		{
			get
			{
				return m_curProfile;
			}
			// Rebuilds m_LeadData from the report's resting lead group using the current
			// Standard12Lead value, and takes the rhythm lead from the report. If the value is
			// null, the previous lead data is kept.
			set
			{
				m_curProfile = value;
				if( m_curProfile != null )
				{
					m_LeadData = new LeadData( Standard12Lead, (int)m_curProfile.ReportSettings.RestingLeadGroup );
					m_LeadData.SetRtLeadData( Standard12Lead, (int)m_curProfile.ReportSettings.RestingLeadGroup );
					m_RhythmLead = m_curProfile.ReportSettings.TwelvePlusOneRhythmLead;
				}
			}
		}
		[ Browsable( false )]
		public bool Standard12Lead
		{
			get
			{
				return m_Standard12Lead;
			}
			// Only m_12LeadData is switched here; m_LeadData keeps its old mode until the profile
			// is assigned again.
			set
			{
				m_Standard12Lead = value;
				m_12LeadData.SetRtLeadData( m_Standard12Lead, m_Standard12Lead ? (int)RESTING_LEAD_GROUPS.TWELVE_LEAD : (int)RESTING_LEAD_GROUPS.SIX_LEAD );
			}
		}

		public GRID_COLOR GridColor
		{
			get
			{
				return m_Grid.GridColor;
			}

			set
			{
				m_Grid.GridColor = value;
			}
		}

		public MajorMinorGrid MajorMinorGrid
		{
			get
			{
				return m_Grid;
			}
		}

		protected Point[]	ChanCenters
		{
			get
			{
				return m_ChanCenters;
			}
			set
			{
				m_ChanCenters = value;
			}
		}

		protected PointF[]	LastPoints
		{
			get
			{
				return m_LastPoints;
			}
			set
			{
				m_LastPoints = value;
			}
		}

		protected PointF[]	CurPoints
		{
			get
			{
				return m_CurPoints;
			}
			set
			{
				m_CurPoints = value;
			}
		}

		public LeadData LeadData
		{
			get
			{
				return m_LeadData;
			}
			set
			{
				m_LeadData = value;
			}
		}

		/// <summary>
		/// Stores the data and the demo flag but does not call Invalidate, so the screen only shows
		/// the new data at the next paint.
		/// </summary>
		public void SetEcgData( EcgSample[] ecgData, bool bIsDemo )
		{
			EcgData = ecgData;
			m_bIsDemoReport = bIsDemo;
		}

		[ Browsable( false )]
		public EcgSample[] EcgData
		{
			get
			{
				return m_EcgData;
			}
			set
			{
				m_EcgData = value;
			}
		}

		protected Pen StripPen
		{
			get
			{
				return m_StripPen;
			}
		}
		#endregion
		
		/// <summary>
		/// The screen set sizes the fonts through m_Scaling.ScaleY and uses 1-pixel pens with a red
		/// calibration pulse. The print set uses fixed font sizes and 2-pixel pens with a black
		/// pulse. Either way it sets m_bFontsCreated, which Paint and PrintWaveForms check.
		/// </summary>
		protected void CreateFontsAndPens( bool bForPrinting )
		{
			// Create label font
			if( !bForPrinting )
			{
				m_LeadLabelFont = new Font( "Arial", m_Scaling.ScaleY( 9.5F ), FontStyle.Bold );
				m_LeadLabelLargeFont = new Font( "Arial", m_Scaling.ScaleY( 18.0F ), FontStyle.Bold );

				// pen for ecg strip
				m_StripPen = new Pen( Color.DarkBlue, 1.0F );

				// pen for calibration pulse
				m_CalibPen = new Pen( Color.Red, 1.0F );
				m_LabelBrush = Brushes.Green;
			}

			else
			{
				m_LeadLabelFont = new Font( "Arial", 9.0F );
				m_LeadLabelLargeFont = new Font( "Arial", 18.0F, FontStyle.Bold );

				m_StripPen = new Pen( Color.DarkBlue, 2.0F );
				m_CalibPen = new Pen( Color.Black, 2.0F );
				m_LabelBrush = Brushes.Green;
			}

			m_bFontsCreated = true;
		}

		/// <summary>
		/// Clearing the flag makes the next Paint recreate the screen fonts, for example after
		/// printing has disposed its own set.
		/// </summary>
		protected void DisposeFontsAndPens()
		{
			m_LeadLabelFont.Dispose();
			m_LeadLabelLargeFont.Dispose();
			m_StripPen.Dispose();
			m_CalibPen.Dispose();
			m_bFontsCreated = false;
		}

		/// <summary>
		/// The painting path always lays out twelve-plus-one; only printing passes the report's
		/// format to the private overload.
		/// </summary>
		protected virtual void SetupChannelCenters()
		{
			SetupChannelCenters( RESTING_ECG_FORMAT.TWELVE_PLUS_ONE_RHYTHM );
		}

		private void SetupChannelCenters( RESTING_ECG_FORMAT ecgFormat )
		{
			int i;

			switch( ecgFormat )
			{
				case RESTING_ECG_FORMAT.SIX_BY_TWO:
					SetupChannelSixByTwo();
					break;

				case RESTING_ECG_FORMAT.TWELVE_LEAD_SIMULTANEOUS:
					SetupChannelTwelveLeads();
					break;

				case RESTING_ECG_FORMAT.TWELVE_PLUS_THREE_RHYTHM:
					SetupChannelTwelvePlusThree();
					break;

				case RESTING_ECG_FORMAT.TWELVE_PLUS_ONE_RHYTHM:
				default:
					SetupChannelTwelvePlusOne();
					break;
			}

			// Only the X of the first 12 previous points is reset; the draw routines overwrite the
			// previous points at the first sample anyway.
			for( i = 0; i < 12; i++ )
			{
				m_LastPoints[ i ].X = 0;
			}
		}

		/// <summary>
		/// Six rows in two columns. For a 1000x600 display, j = 100, k = 500 and l = 50, so leads
		/// 0-5 sit at X 0 and leads 6-11 at X 500, on rows Y = 50, 150, ... 550.
		/// </summary>
		protected void SetupChannelSixByTwo()
		{
			int i, j, k, l;

			j = DisplayRectangle.Height / 6;
			k = DisplayRectangle.Width  / 2;
			l = j / 2;

			for( i = 0; i < 6; i++ )
			{
				m_ChanCenters[ i ].X = 0;
				m_ChanCenters[ i ].Y = l + j * i;

				m_ChanCenters[ i + 6 ].X = k;
				m_ChanCenters[ i + 6 ].Y = m_ChanCenters[ i ].Y;
			}
		}

		/// <summary>
		/// One row per lead across the full width; with a height of 1200 the rows are 100 apart,
		/// centred at 50, 150, ... 1150.
		/// </summary>
		private void SetupChannelTwelveLeads()
		{
			int i;
			int j = DisplayRectangle.Height / 12;
			int k = j / 2;

			for( i = 0; i < 12; i++ )
			{
				m_ChanCenters[ i ].X = 0;
				m_ChanCenters[ i ].Y = k + j * i;
			}
		}

		/// <summary>
		/// Four equal rows: three lead rows of four columns and one rhythm row. With
		/// MajorScaleWidth 50 and height 800, columns start at X 0, 625, 1250 and 1875, and rows
		/// are centred at 100, 300 and 500, with the rhythm row at 700.
		/// </summary>
		protected void SetupChannelTwelvePlusOne()
		{
			int i, j;
			float fSecondsPerWindow = (float)MajorScaleWidth * 5.0F * RESTING_ECG_DISPLAY_SECS;
			int   iRowHeight = DisplayRectangle.Height / 4;
			int   iYCenter = iRowHeight / 2;

			// The bound 14 lets i reach 12, so slots 12-14 also get column-style values; slot 12
			// is then overwritten just below.
			for (i = 0; i < m_ChanCenters.Length - 1; i += 3)
			{
				m_ChanCenters[i].X = Convert.ToInt32(fSecondsPerWindow * (i / 3));
				m_ChanCenters[i].Y = iYCenter;

				for( j = 1; j <= 2; j++ )
				{
					m_ChanCenters[ i + j ].X = m_ChanCenters[ i ].X;
					m_ChanCenters[ i + j ].Y = iYCenter + ( iRowHeight * j );
				}
			}

			// rhythm strip chan center
			m_ChanCenters[ 12 ].X = 0;
			m_ChanCenters[ 12 ].Y = iYCenter + ( iRowHeight * 3 );
		}

		/// <summary>
		/// Six rows: three lead rows in four columns, then three full-width rhythm rows. With
		/// height 600, rows are centred at 50, 150, ... 550.
		/// </summary>
		private void SetupChannelTwelvePlusThree()
		{
			int i, j;
			float fSecondsPerWindow = (float)MajorScaleWidth * 5.0F * RESTING_ECG_DISPLAY_SECS;
			int   iRowHeight = DisplayRectangle.Height / 6;
			int   iYCenter = iRowHeight / 2;

			for (i = 0; i < m_ChanCenters.Length - 1; i += 3)
			{
				m_ChanCenters[i].X = Convert.ToInt32(fSecondsPerWindow * (i / 3));
				m_ChanCenters[i].Y = iYCenter;

				for( j = 1; j <= 2; j++ )
				{
					m_ChanCenters[ i + j ].X = m_ChanCenters[ i ].X;
					m_ChanCenters[ i + j ].Y = iYCenter + ( iRowHeight * j );
				}
			}

			// Overwrites the values the column loop left in slots 12-14, placing them at X 0 on
			// rows 3, 4 and 5.
			for( i = 0; i <= 2; i++ )
			{
				m_ChanCenters[ 12 + i ].X = 0;
				m_ChanCenters[ 12 + i ].Y = iYCenter + ( iRowHeight * ( 3 + i ) );
			}
		}

		[ Browsable( false )]
		public int RhythmLead
		{
			get
			{
				return m_RhythmLead;
			} 

			set
			{
				m_RhythmLead = value;
			}
		}

		[ Browsable( false )]
		public RESTING_LEAD_GROUPS RhythmLeadGroup
		{
			get
			{
				return m_RhythmLeadGroup;
			} 

			set
			{
				m_RhythmLeadGroup = value;
			}
		}

#region ** Public Methods **
		/// <summary>
		/// When zoomed in, this first halves the zoom back to normal, hides the minor grid,
		/// restores the zoom-in cursor and scrolls to the origin. It then applies the report's grid
		/// colour and rhythm lead, rebuilds the lead data through CurrentStressProfile, and lays
		/// out the screen channels. The order matters: centres are computed last, from the current
		/// DisplayRectangle.
		/// </summary>
		public void UpdateDisplay( StressProfile sp )
		{
			float	fMajorGridScaling = 1.0F;
			// if we are in the zoomed in situation, restore to normal zoom
			if( m_bShowZoomOutKey == true )
			{
				fMajorGridScaling = 0.5F;
				m_bShowZoomOutKey = false;
				m_Grid.ShowMinorGrid = false;
				Cursor = m_ZoomInCursor;
				DoZoomInOrZoomOut( fMajorGridScaling );
				AutoScrollPosition = new Point( 0, 0 );
			}

			GridColor				= sp.ReportSettings.GridColor;
			m_RhythmLead			= sp.ReportSettings.TwelvePlusOneRhythmLead;
			CurrentStressProfile	= sp;
			SetupChannelCenters();
		}
#endregion

		/// <summary>
		/// Fonts are recreated here if printing disposed them. The transform shifts drawing by
		/// AutoScrollPosition, which is negative when scrolled, so all drawing uses content
		/// coordinates. The grid is drawn before the traces so the traces sit on top.
		/// </summary>
		private void RestingEcgWaveFormCtrl_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			if( DesignMode == false )
			{
				if( m_bFontsCreated == false )
				{
					CreateFontsAndPens( false );
				}

				Graphics	g		= e.Graphics;
				Point		ptScroll = AutoScrollPosition;
				g.TranslateTransform( ptScroll.X, ptScroll.Y );
				m_Grid.DrawMajorMinorGrid( g, DisplayRectangle.Width, DisplayRectangle.Height );
				g.SmoothingMode		= SmoothingMode.AntiAlias;
				g.PixelOffsetMode	= System.Drawing.Drawing2D.PixelOffsetMode.Default;
				DrawEcgSamples( g );
			}
		}

		#region **** PRINTING HELPER FUNTIONS /METHODS/ PROCEDURES ****
		public virtual void PrintWaveForms( Graphics g, Rectangle rect )
		{
			PrintWaveForms( g, rect, m_EcgData, m_bIsDemoReport );
		}

		/// <summary>
		/// Setting Size makes DisplayRectangle match the print area before the layout is computed,
		/// and MajorScaleWidth 50 also resets m_YScale. Requires CurrentStressProfile to be set.
		/// The zoom factor is forced to 1 while drawing and then restored, but the size, scale
		/// width, stride and channel centres keep their print values afterwards. The print fonts
		/// are disposed at the end, so the next Paint creates screen fonts again.
		/// </summary>
		public virtual void PrintWaveForms( Graphics g, Rectangle rect, EcgSample[] ecgData, bool bDemoReport )
		{
			Size = rect.Size;
			MajorScaleWidth = 50;
			InitPtsToSkip( false );
			SetEcgData( ecgData, bDemoReport );
			SetupChannelCenters( CurrentStressProfile.ReportSettings.RestingEcgFormat );

			if( m_bFontsCreated == true )
			{
				DisposeFontsAndPens();
			}

			CreateFontsAndPens( true );
			// Moves the origin to the top-left of the print rectangle, so all channel coordinates
			// are relative to it.
			g.TranslateTransform( rect.Left, rect.Top );
			g.SmoothingMode		= SmoothingMode.AntiAlias;
			g.PixelOffsetMode	= System.Drawing.Drawing2D.PixelOffsetMode.Default;
			float fScreenZoomFactor = m_fZoomFactor;
			m_fZoomFactor = 1.0F;
			DrawEcgSamples( g, CurrentStressProfile.ReportSettings.RestingEcgFormat );
			m_fZoomFactor = fScreenZoomFactor;
			g.ResetTransform();

			DisposeFontsAndPens();
		}
		#endregion

		#region ** Major Grid/Minor Grid Functions/Properties **
		[ Browsable( false )]
		public int MajorScaleWidth
		{
			get
			{
				return m_MajorScaleWidth;
			}
			set
			{
				m_MajorScaleWidth = value;
				// Example: a width of 50 gives m_YScale = 100 / 410, about 0.244 pixels per sample
				// unit.
				m_YScale = ( ( float )m_MajorScaleWidth * 2.0F ) / 410.0F;
			}
		}
		#endregion

		public void InitPtsToSkip( bool bForDisplay )
		{
			if( bForDisplay )
			{
				m_PtsToSkip = 2;
			}
			else
			{
				m_PtsToSkip = 1;
			}
		}

		/// <summary>
		/// The large label font is used only while zoomed above 1.
		/// </summary>
		private Font	LabelFont
		{
			get
			{
				return m_fZoomFactor > 1.0F ? m_LeadLabelLargeFont : m_LeadLabelFont;
			}
		}

		/// <summary>
		/// Centres the localized demo caption horizontally, a quarter major unit from the top
		/// (times zoom). The box is padded by a fifth of a major unit, and the text is centred in
		/// it without wrapping.
		/// </summary>
		private void DrawDemoTag( Graphics g )
		{
			if( m_bIsDemoReport )
			{
				Font	font = LabelFont;
				string	s    = GenFunc.LoadString( "DemoSimulatedECG" );
				SizeF	size = g.MeasureString( s, font );
				float	fX   = DisplayRectangle.Width / 2 - size.Width / 2;
				float	fY   = ( ( float )MajorScaleWidth / 4.0F ) * m_fZoomFactor;
				RectangleF	rc = new RectangleF( fX, fY, size.Width + m_MajorScaleWidth / 5.0F * m_fZoomFactor, size.Height + m_MajorScaleWidth / 5.0F * m_fZoomFactor );

				g.DrawRectangle( Pens.Gray, rc.Left, rc.Top, rc.Width, rc.Height );
				g.FillRectangle( Brushes.LightYellow, rc.Left, rc.Top, rc.Width, rc.Height ); 
				StringFormat	sf = new StringFormat( StringFormatFlags.NoWrap );
				sf.LineAlignment = StringAlignment.Center;
				sf.Alignment	 = StringAlignment.Center;
				g.DrawString( s, font, Brushes.DarkBlue, rc,sf ); 
			}
		}

		/// <summary>
		/// Draws a rectangular pulse 2 major units high (times Gain) with a flat lead-in and
		/// lead-out. With MajorScaleWidth 50, Gain 1, zoom 1 and pt (0,100): iY = 0, iX = 12 (12.5
		/// rounds to even), iBtmY = 100 and iStartX = 4. The points are (4,100) (10,100) (10,0)
		/// (22,0) (22,100) (28,100).
		/// </summary>
		protected void DrawCalibration( Graphics g, Point pt )
		{
			const int	CALIB_HORZ_WIDTH = 8;
			int			iY = Convert.ToInt32( ( pt.Y - ( 2 * (float)MajorScaleWidth * Gain ) ) * m_fZoomFactor );
			int			iX = Convert.ToInt32( (float)MajorScaleWidth / 4 * m_fZoomFactor  );
			int			iBtmY = Convert.ToInt32( pt.Y * m_fZoomFactor );
			int			iStartX = Convert.ToInt32( ( pt.X + CALIB_HORZ_WIDTH / 2 ) * m_fZoomFactor );

			Point[]	pts = new Point[ 6 ];
			pts[0] = new Point( iStartX, iBtmY );
			pts[1] = new Point( iStartX + iX / 2, iBtmY );
			pts[2] = new Point( iStartX + iX / 2, iY );
			pts[3] = new Point( iStartX + 3 * iX / 2, iY );
			pts[4] = new Point( iStartX + 3 * iX / 2, iBtmY );
			pts[5] = new Point( iStartX + 2 * iX, iBtmY );

			g.DrawLines( m_CalibPen, pts );
		}

		#region Draw ECG waveform functions
		/// <summary>
		/// The painting path; PrintWaveForms calls the private overload with the report's format.
		/// </summary>
		protected virtual void DrawEcgSamples( Graphics g )
		{
			DrawEcgSamples( g, RESTING_ECG_FORMAT.TWELVE_PLUS_ONE_RHYTHM );
		}

		private void DrawEcgSamples( Graphics g, RESTING_ECG_FORMAT ecgFormat )
		{
			switch( ecgFormat )
			{
				case RESTING_ECG_FORMAT.SIX_BY_TWO:
					DrawEcgSamplesSixByTwo( g );
					break;

				case RESTING_ECG_FORMAT.TWELVE_LEAD_SIMULTANEOUS:
					DrawEcgSamplesTwelveLeads( g );
					break;

				case RESTING_ECG_FORMAT.TWELVE_PLUS_THREE_RHYTHM:
					DrawEcgSamplesTwelvePlusThree( g );
					break;

				case RESTING_ECG_FORMAT.TWELVE_PLUS_ONE_RHYTHM:
				default:
					DrawEcgSamplesTwelvePlusOne( g );
					break;
			}
		}

		/// <summary>
		/// Draws 2400 / stride points per lead over 4.8 * 5 major units. With width 50 and stride 1
		/// that is 1200 pixels for 2400 samples, 0.5 pixels per point. Leads 6-11 read from sample
		/// offset 2500, so up to index 4899 is read.
		/// </summary>
		private void DrawEcgSamplesSixByTwo( Graphics g )
		{
			int		dwMaxNoOfSamples = Convert.ToInt32( 2400.0F / m_PtsToSkip );
			int		iToBeSkipped = MajorScaleWidth / 4;
			Font	font = LabelFont;
			int		i;

			for( i = 0; i < m_12LeadData.NumActiveLeads; i++ )
			{
				g.DrawString( m_12LeadData.m_LeadLabels[ i ], font, m_LabelBrush,
					m_ChanCenters[ i ].X * m_fZoomFactor, ( m_ChanCenters[ i ].Y + iToBeSkipped ) * m_fZoomFactor, StringFormat.GenericDefault );
			}

			if( m_EcgData != null )
			{
				int		iStartingPoint = MajorScaleWidth;
				float	fSecondsPerWindow = MajorScaleWidth * RESTING_ECG_DISPLAY_SECS_SIX_BY_TWO * 5.0F / dwMaxNoOfSamples;
				for( int j = 0; j < dwMaxNoOfSamples; j++ )
				{
					for( int k = 0; k < m_12LeadData.NumActiveLeads; k++ )
					{
						int iLeadIdx = m_12LeadData.m_LeadIdxs[ k ];
						// Integer division k / 6 gives 0 for the left column and 1 for the right
						// one, giving a sample offset of 0 or 2500.
						int iLineIdx = Convert.ToInt32( 2500.0F * ( k / 6 ));

						CurPoints[ k ].X = Convert.ToInt32( ( m_ChanCenters[ k ].X + iStartingPoint + ( j * fSecondsPerWindow ) ) * m_fZoomFactor );
						CurPoints[ k ].Y = ( m_ChanCenters[ k ].Y - ( m_EcgData[ Convert.ToInt32( iLineIdx + ( j * m_PtsToSkip ) ) ].Get12LeadSampleFromIdx( iLeadIdx, Standard12Lead ) * m_YScale * Gain ) ) * m_fZoomFactor;

						// At the first sample the previous point is set to the current one, so the
						// first segment has zero length and no line joins this trace to the last
						// one drawn.
						if( j == 0 )
						{
							// Only the left column gets a calibration pulse; the right column
							// continues on the same rows.
							if( k < 6 )
								DrawCalibration( g, m_ChanCenters[ k ]  );

							m_LastPoints[ k ] = CurPoints[ k ];
						}

						g.DrawLine( StripPen, m_LastPoints[ k ], CurPoints[ k ] );
						m_LastPoints[ k ] = CurPoints[ k ];
					}
				}
			}
		}

		private void DrawEcgSamplesTwelveLeads( Graphics g )
		{
			// Draws up to 5000 / stride points per lead across 50 major units, with the count
			// capped at the data length. With width 50 and 2500 points, each point advances 1
			// pixel.
			int		dwMaxNoOfSamples = Convert.ToInt32( 5000.0F / m_PtsToSkip );
			int		iToBeSkipped = MajorScaleWidth / 4;
			Font	font = LabelFont;
			int		i;

			for( i = 0; i < m_12LeadData.NumActiveLeads; i++ )
			{
				g.DrawString( m_12LeadData.m_LeadLabels[ i ], font, m_LabelBrush,
					m_ChanCenters[ i ].X * m_fZoomFactor, ( m_ChanCenters[ i ].Y + iToBeSkipped ) * m_fZoomFactor, StringFormat.GenericDefault );
			}

			if( m_EcgData != null )
			{
				if( dwMaxNoOfSamples > m_EcgData.Length )
				{
					dwMaxNoOfSamples = m_EcgData.Length;
				}

				int		iStartingPoint = MajorScaleWidth;
				float	fSecondsPerWindow = MajorScaleWidth * 50.0F / dwMaxNoOfSamples;

				for( int j = 0; j < dwMaxNoOfSamples; j++ )
				{
					for( int k = 0; k < m_12LeadData.NumActiveLeads; k++ )
					{
						int iLeadIdx = m_12LeadData.m_LeadIdxs[ k ];
						CurPoints[ k ].X = Convert.ToInt32( ( m_ChanCenters[ k ].X + iStartingPoint + ( j * fSecondsPerWindow ) ) * m_fZoomFactor );
						CurPoints[ k ].Y = ( m_ChanCenters[ k ].Y - ( m_EcgData[ Convert.ToInt32( j * m_PtsToSkip ) ].Get12LeadSampleFromIdx( iLeadIdx, Standard12Lead ) * m_YScale * Gain ) ) * m_fZoomFactor;

						if( j == 0 )
						{
							DrawCalibration( g, m_ChanCenters[ k ]  );

							m_LastPoints[ k ] = CurPoints[ k ];
						}

						g.DrawLine( StripPen, m_LastPoints[ k ], CurPoints[ k ] );
						m_LastPoints[ k ] = CurPoints[ k ];
					}
				}
			}
		}

		protected void DrawEcgSamplesTwelvePlusOne( Graphics g )
		{
			// Each of the four columns draws 1250 / stride points over 2.5 seconds' worth of
			// width. Column c = k / 3 reads from sample offset 1250 * c, so the columns show
			// consecutive stretches of the same recording, and up to index 4999 is read.
			int		dwMaxNoOfSamples = Convert.ToInt32( 1250.0F / m_PtsToSkip );
			int		iStartingPoint = MajorScaleWidth;
			int		iToBeSkipped = MajorScaleWidth / 4;
			Font	font = LabelFont;
			int		i;

			for( i = 0; i < m_12LeadData.NumActiveLeads; i++ )
			{
				// Labels in columns after the first are moved right by one major unit, to match
				// the trace starting point.
				g.DrawString( m_12LeadData.m_LeadLabels[ i ], font, m_LabelBrush,
					( m_ChanCenters[ i ].X + ( i < 3 ? 0 : iStartingPoint ) + 2 ) * m_fZoomFactor, ( m_ChanCenters[ i ].Y + iToBeSkipped ) * m_fZoomFactor, StringFormat.GenericDefault );
			}

			// Draw the rhythm strip label
			g.DrawString( GenFunc.GetLeadLabel( m_RhythmLead, Standard12Lead ), font, m_LabelBrush,
				( m_ChanCenters[ 12 ].X + 2 ) * m_fZoomFactor, ( m_ChanCenters[ 12 ].Y + 10 ) * m_fZoomFactor, StringFormat.GenericDefault );

			if( m_EcgData != null )
			{
				int iLineIdx;
				float	fSecondsPerWindow = MajorScaleWidth * RESTING_ECG_DISPLAY_SECS * 5.0F / dwMaxNoOfSamples;

				int j, k, iLeadIdx;
				for( j = 0; j < dwMaxNoOfSamples; j++ )
				{
					for( k = 0; k < m_12LeadData.NumActiveLeads; k++ )
					{
						iLeadIdx = m_12LeadData.m_LeadIdxs[ k ];
						iLineIdx = Convert.ToInt32( 1250.0F * ( k / 3 ) );
						CurPoints[ k ].X = Convert.ToInt32( ( m_ChanCenters[ k ].X + iStartingPoint + ( j * fSecondsPerWindow ) ) * m_fZoomFactor );
						CurPoints[ k ].Y = ( m_ChanCenters[ k ].Y - ( m_EcgData[ Convert.ToInt32( iLineIdx + ( j * m_PtsToSkip ) ) ].Get12LeadSampleFromIdx( iLeadIdx, Standard12Lead ) * m_YScale * Gain ) ) * m_fZoomFactor;

						if( j == 0 )
						{
							if( k < 3 )
								DrawCalibration( g, m_ChanCenters[ k ]  );

							m_LastPoints[ k ] = CurPoints[ k ];
						}

						g.DrawLine( StripPen, m_LastPoints[ k ], CurPoints[ k ] );
						m_LastPoints[ k ] = CurPoints[ k ];
					}
				}

				// The rhythm strip uses the whole array at the current stride, spread across 50
				// major units. For example, 5000 samples at stride 2 give 2500 points, 1 pixel
				// apart at width 50. Its X starts at iStartingPoint and ignores the channel
				// centre's X.
				dwMaxNoOfSamples = Convert.ToInt32( m_EcgData.Length / m_PtsToSkip );
				iLeadIdx = m_RhythmLead;
				fSecondsPerWindow = MajorScaleWidth * 50.0F / dwMaxNoOfSamples;
				k = 12;
				for( j = 0; j < dwMaxNoOfSamples; j++ )
				{
					CurPoints[ k ].X = Convert.ToInt32( ( iStartingPoint + ( j * fSecondsPerWindow ) ) * m_fZoomFactor );
					CurPoints[ k ].Y = ( m_ChanCenters[ k ].Y - ( m_EcgData[ Convert.ToInt32( j * m_PtsToSkip ) ].Get12LeadSampleFromIdx( iLeadIdx, Standard12Lead ) * m_YScale * Gain ) ) * m_fZoomFactor;

					if( j == 0 )
					{
						DrawCalibration( g, m_ChanCenters[ k ]  );
						m_LastPoints[ k ] = CurPoints[ k ];
					}

					g.DrawLine( StripPen, m_LastPoints[ k ], CurPoints[ k ] );
					m_LastPoints[ k ] = CurPoints[ k ];
				}

				// Draw 3x4 border line
				DrawThreeByFourBorderLine( g, iStartingPoint );
			}
		}

		private void DrawEcgSamplesTwelvePlusThree( Graphics g )
		{
			// Same column scheme as twelve-plus-one, followed by one full-width strip per lead in
			// m_LeadData, placed in slots 12 onward.
			int		dwMaxNoOfSamples = Convert.ToInt32( 1250.0F / m_PtsToSkip );
			int		iStartingPoint = MajorScaleWidth;
			int		iToBeSkipped = MajorScaleWidth / 4;
			Font	font = LabelFont;
			int		i;

			for( i = 0; i < m_12LeadData.NumActiveLeads; i++ )
			{
				g.DrawString( m_12LeadData.m_LeadLabels[ i ], font, m_LabelBrush,
					( m_ChanCenters[ i ].X + ( i < 3 ? 0 : iStartingPoint ) + 2 ) * m_fZoomFactor, ( m_ChanCenters[ i ].Y + iToBeSkipped ) * m_fZoomFactor, StringFormat.GenericDefault );
			}

			if( m_EcgData != null )
			{
				int iLineIdx;
				float	fSecondsPerWindow = MajorScaleWidth * RESTING_ECG_DISPLAY_SECS * 5.0F / dwMaxNoOfSamples;

				int j, k, iLeadIdx;
				for( j = 0; j < dwMaxNoOfSamples; j++ )
				{
					for( k = 0; k < m_12LeadData.NumActiveLeads; k++ )
					{
						iLeadIdx = m_12LeadData.m_LeadIdxs[ k ];
						iLineIdx = Convert.ToInt32( 1250.0F * ( k / 3 ) );
						CurPoints[ k ].X = Convert.ToInt32( ( m_ChanCenters[ k ].X + iStartingPoint + ( j * fSecondsPerWindow ) ) * m_fZoomFactor );
						CurPoints[ k ].Y = ( m_ChanCenters[ k ].Y - ( m_EcgData[ Convert.ToInt32( iLineIdx + ( j * m_PtsToSkip ) ) ].Get12LeadSampleFromIdx( iLeadIdx, Standard12Lead ) * m_YScale * Gain ) ) * m_fZoomFactor;

						if( j == 0 )
						{
							if( k < 3 )
								DrawCalibration( g, m_ChanCenters[ k ]  );

							m_LastPoints[ k ] = CurPoints[ k ];
						}

						g.DrawLine( StripPen, m_LastPoints[ k ], CurPoints[ k ] );
						m_LastPoints[ k ] = CurPoints[ k ];
					}
				}

				dwMaxNoOfSamples = Convert.ToInt32( m_EcgData.Length / m_PtsToSkip );
				// For Rhythm Strips
				fSecondsPerWindow = MajorScaleWidth * 50.0F / dwMaxNoOfSamples;
				for( i = 0; i < m_LeadData.NumActiveLeads; i++ )
				{
					iLeadIdx = m_LeadData.m_LeadIdxs[ i ];
					k = i + 12;
					for( j = 0; j < dwMaxNoOfSamples; j++ )
					{
						CurPoints[ k ].X = Convert.ToInt32( ( iStartingPoint + ( j * fSecondsPerWindow ) ) * m_fZoomFactor );
						CurPoints[ k ].Y = ( m_ChanCenters[ k ].Y - ( m_EcgData[ Convert.ToInt32( j * m_PtsToSkip ) ].Get12LeadSampleFromIdx( iLeadIdx, Standard12Lead ) * m_YScale * Gain ) ) * m_fZoomFactor;

						if( j == 0 )
						{
							DrawCalibration( g, m_ChanCenters[ k ]  );

							// Draw the rhythm strip label
							g.DrawString( GenFunc.GetLeadLabel( iLeadIdx, Standard12Lead ), font, m_LabelBrush,
								m_ChanCenters[ k ].X * m_fZoomFactor, ( m_ChanCenters[ k ].Y + iToBeSkipped ) * m_fZoomFactor, StringFormat.GenericDefault );

							m_LastPoints[ k ] = CurPoints[ k ];
						}

						g.DrawLine( StripPen, m_LastPoints[ k ], CurPoints[ k ] );
						m_LastPoints[ k ] = CurPoints[ k ];
					}
				}

				// Draw 3x4 border line
				DrawThreeByFourBorderLine( g, iStartingPoint );
			}
		}

		/// <summary>
		/// Draws a vertical tick at the start of every column except the first (leads 3 onward), at
		/// the column X plus SpaceX. It extends 40 * Gain above and below the baseline; with Gain 1
		/// and a baseline of 300 it spans 260 to 340, times zoom.
		/// </summary>
		private void DrawThreeByFourBorderLine( Graphics g, int SpaceX )
		{
			PointF	ptStart;
			PointF	ptEnd;
			float fHeightOffset;

			for( int rhLeadIdx = 3; rhLeadIdx < m_12LeadData.NumActiveLeads; rhLeadIdx++ )
			{
				ptStart = new PointF();
				ptEnd = new PointF();

				ptStart.X = ( m_ChanCenters[ rhLeadIdx ].X + SpaceX ) * m_fZoomFactor;
				fHeightOffset = THREE_BY_FOUR_BORDER_LINE_HEIGHT * Gain;
				ptStart.Y = ( m_ChanCenters[ rhLeadIdx ].Y - fHeightOffset )* m_fZoomFactor;
				ptEnd.X = ptStart.X;						
				ptEnd.Y = ( m_ChanCenters[ rhLeadIdx ].Y + fHeightOffset )* m_fZoomFactor;

				g.DrawLine( StripPen, ptStart, ptEnd );
			}
		}
		#endregion

		#region Zoom/Pan/ScrollBar functions
		/// <summary>
		/// When zoomed above 1, the scroll area becomes the client size times fToScale, so 800x600
		/// zoomed by 2 gives 1600x1200. At zoom 1 or below, the scroll area is removed.
		/// </summary>
		protected virtual void SetScrollSize( float fToScale )
		{
			if( m_fZoomFactor > 1.0F )
			{
					AutoScrollMinSize = new Size( Convert.ToInt32(ClientSize.Width * fToScale ),
						Convert.ToInt32(ClientSize.Height * fToScale) );
			}
			else
			{
				AutoScrollMinSize = new Size( 0, 0 );
			}
		}

		public event ZoomEventHandler	ZoomChanged;

		/// <summary>
		/// Multiplies the zoom and the grid's major spacing by the same factor so the traces and
		/// the grid stay aligned. A factor that leaves the zoom unchanged, such as 1, returns early
		/// without repainting. The scroll position is reset to the origin; MouseUp then sets its
		/// own position.
		/// </summary>
		private void DoZoomInOrZoomOut( float fScaling )
		{
			float	fTmpZoomFactor = m_fZoomFactor * fScaling;

			// If the scaling factor doesn't support another scaling up of down, return
			if( m_fZoomFactor == fTmpZoomFactor )
				return;

			m_Grid.MajorGrid = Convert.ToInt32( m_Grid.MajorGrid * fScaling );

			m_fZoomFactor = fTmpZoomFactor;

			SetScrollSize( fScaling );
			AutoScrollPosition = new Point( 0, 0 );
			Invalidate();
		}

		private bool PanMode
		{
			get
			{
				return m_bPanMode;
			}

			// The cursor follows the mode: pan first, then zoom-out while zoomed in, otherwise
			// zoom-in.
			set
			{
				m_bPanMode = value;
				if( m_bPanMode == true )
				{
					Cursor = m_PanCursor;
				}
				else if( m_bShowZoomOutKey == true )
				{
					Cursor = m_ZoomOutCursor;
				}
				else
				{
					Cursor = m_ZoomInCursor;
				}
			}
		}

		/// <summary>
		/// Panning starts only on a left press with Shift as the sole modifier; Ctrl+Shift does not
		/// match. Capturing the mouse keeps moves arriving while dragging outside the control.
		/// </summary>
		private void RestingEcgWaveFormCtrl_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if( e.Button != System.Windows.Forms.MouseButtons.Left )
			{
				return;
			}

			if( Control.ModifierKeys == System.Windows.Forms.Keys.Shift )
			{
				m_ScrollStartPos.X = e.X;
				m_ScrollStartPos.Y = e.Y;

				PanMode = true;
				Capture = true;
			}
		}

		/// <summary>
		/// Outside pan mode, a left release inside the client area toggles the zoom between 1 and
		/// 2. Pan mode and capture are cleared on every left release.
		/// </summary>
		private void RestingEcgWaveFormCtrl_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if( e.Button != System.Windows.Forms.MouseButtons.Left )
			{
				return;
			}

			Point	ptMouse = new Point( e.X, e.Y );

			// zoom in/zoomout only when the pan mode is off
			if( PanMode == false )
			{
				if( ClientRectangle.Contains( ptMouse ) == true )
				{
					// AutoScrollPosition reads back as a negative offset, so it is negated below
					// to get the positive position the setter expects.
					Point ptCurAutoScrollPos = AutoScrollPosition,
						  ptTmp;
					Size  szWinSize = AutoScrollMinSize;
					float fScaling;

					if( m_bShowZoomOutKey == true )
					{
						fScaling = 0.5F;
						m_bShowZoomOutKey = false;
						m_Grid.ShowMinorGrid = false;
						Cursor = m_ZoomInCursor;
					}
					else
					{
						fScaling = 2.0F;
						m_bShowZoomOutKey = true;
						m_Grid.ShowMinorGrid = true;
						Cursor = m_ZoomOutCursor;
					}


					DoZoomInOrZoomOut( fScaling );
					// Zooming in from offset (0,0) with a click at (100,50) scrolls to (100,50).
					// Zooming out from offset (-300,-200) with a click at (100,50) gives (150,100)
					// minus (50,25) = (100,75).
					ptTmp = new Point( ( int )( -ptCurAutoScrollPos.X * fScaling ), ( int )( -ptCurAutoScrollPos.Y * fScaling ) );
					if( fScaling > 1.0F )
					{
						ptTmp.Offset( ptMouse.X, ptMouse.Y );
						AutoScrollPosition = ptTmp;
					}
					else
					{
						ptTmp.X -= ( int )( ptMouse.X * fScaling );
						ptTmp.Y -= ( int )( ptMouse.Y * fScaling );
						AutoScrollPosition = ptTmp;
					}

					if( ZoomChanged != null )
					{
						ZoomChanged( this, new System.EventArgs() );
					}
				}
			}

			PanMode = false;
			Capture = false;
		}

		/// <summary>
		/// While panning with the left button held, the movement since the last event is added to
		/// the current scroll position and clamped at zero. For example, a start of (200,150), a
		/// move to (180,160) and a scroll offset of (0,40) give (20,30). The start point is updated
		/// on every move, so the deltas are incremental.
		/// </summary>
		private void RestingEcgWaveFormCtrl_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			if( PanMode == true && e.Button == System.Windows.Forms.MouseButtons.Left )
			{
				Point	ptLoc = new Point( e.X, e.Y );
				Size	sz = AutoScrollMinSize;

				// Scrolling is skipped when the scroll area is exactly the client size.
				if( sz.Width != ClientRectangle.Width || AutoScrollMinSize.Height != ClientRectangle.Height )
				{
					if( m_ScrollStartPos != ptLoc )
					{
						Point	delta;

						delta = m_ScrollStartPos;
						delta.X = m_ScrollStartPos.X - e.X;
						delta.Y = m_ScrollStartPos.Y - e.Y;

						if( delta.X != 0 || delta.Y != 0 )
						{
							Point ptCurrAutoScrollPos = AutoScrollPosition;
							ptCurrAutoScrollPos.X = -ptCurrAutoScrollPos.X;
							ptCurrAutoScrollPos.Y = -ptCurrAutoScrollPos.Y;

							ptCurrAutoScrollPos.X += delta.X;
							ptCurrAutoScrollPos.Y += delta.Y;

							if( ptCurrAutoScrollPos.X < 0 )
							{
								ptCurrAutoScrollPos.X = 0;
							}

							if( ptCurrAutoScrollPos.Y < 0 )
							{
								ptCurrAutoScrollPos.Y = 0;
							}

							AutoScrollPosition = ptCurrAutoScrollPos;
							// Raises VScrollChanged after every pan step that changes the
							// position.
							OnVScroll();
						}
					}
				}
				
				m_ScrollStartPos = ptLoc;
			}
		}
		#endregion

		/// <summary>
		/// Pressing Shift while the left button is already held also switches on pan mode, without
		/// taking mouse capture.
		/// </summary>
		private void RestingEcgWaveFormCtrl_KeyDown(object sender, System.Windows.Forms.KeyEventArgs e)
		{
			if( e.Shift && Control.MouseButtons == System.Windows.Forms.MouseButtons.Left )
			{
				PanMode = true;
			}
		}

		[ Browsable( false )]
		public float ZoomFactor
		{
			get { return m_fZoomFactor; }
			// Assigns the factor directly; unlike DoZoomInOrZoomOut, this does not rescale the
			// grid, resize the scroll area or repaint.
			set { m_fZoomFactor = value; } 
		}

		public event VScrollEventHandler VScrollChanged;

		public void OnVScroll()
		{
			if( VScrollChanged != null )
			{
				VScrollChanged( this, new System.EventArgs() );
			}
		}

		/// <summary>
		/// When called during a pan, this takes mouse capture again so the drag keeps receiving
		/// mouse events.
		/// </summary>
		public void OnLostCapture()
		{
			if( PanMode )
			{
				Capture = true;
			}
		}	
	}
}
