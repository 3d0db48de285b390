using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Waveform control of a rhythm strip: the active leads of its LeadData, one strip a row
	/// over the grid, or the 6x2 and 12+1 layouts of the resting ECG control when printed.
	/// </summary>
	internal class RhythmStripWaveFormCtrl : RestingEcgWaveFormCtrl
	{
		private Size m_GridSize;

		public RhythmStripWaveFormCtrl()
		{
		}

		/// <summary>
		/// The extent of the grid the strips are drawn over; it is also the scroll extent.
		/// </summary>
		public Size GridSize
		{
			get
			{
				return m_GridSize;
			}
			set
			{
				m_GridSize = value;
				AutoScrollMinSize = value;
			}
		}

		public void UpdateData( EcgSample[] ecgData, LeadData ld )
		{
			EcgData = ecgData;
			LeadData = ld;
			SetupChannelCenters();
			Invalidate();
		}

		protected override void SetupChannelCenters()
		{
			SetupChannelRows( DisplayRectangle.Height );
		}

		/// <summary>
		/// One row a lead; each strip is centred in its row.
		/// </summary>
		private void SetupChannelRows( int height )
		{
			int iLeads = ( LeadData == null || LeadData.NumActiveLeads == 0 ) ? 1 : LeadData.NumActiveLeads;
			int iRowHeight = height / iLeads;
			for( int i = 0; i < iLeads; i++ )
			{
				ChanCenters[ i ].X = 0;
				ChanCenters[ i ].Y = iRowHeight / 2 + iRowHeight * i;
				LastPoints[ i ].X = 0;
			}
		}

		protected override void DrawEcgSamples( Graphics g )
		{
			DrawRows( g, DisplayRectangle.Width );
		}

		/// <summary>
		/// Draws each active lead over the width given, from the first sample on.
		/// </summary>
		private void DrawRows( Graphics g, int width )
		{
			if( LeadData == null )
				return;

			int iToBeSkipped = MajorScaleWidth / 4;
			for( int k = 0; k < LeadData.NumActiveLeads; k++ )
			{
				g.DrawString( LeadData.m_LeadLabels[ k ], Font, Brushes.Black,
					ChanCenters[ k ].X * m_fZoomFactor, ( ChanCenters[ k ].Y + iToBeSkipped ) * m_fZoomFactor, StringFormat.GenericDefault );
			}

			if( EcgData == null || EcgData.Length == 0 )
				return;

			int iStartingPoint = MajorScaleWidth;
			int iPoints = Math.Max( 1, width - iStartingPoint );
			int iSamples = Convert.ToInt32( EcgData.Length / m_PtsToSkip );
			float fStep = Math.Min( 1.0F, (float)iPoints / iSamples );
			for( int j = 0; j < iSamples && j * fStep < iPoints; j++ )
			{
				for( int k = 0; k < LeadData.NumActiveLeads; k++ )
				{
					int iLeadIdx = LeadData.m_LeadIdxs[ k ];
					CurPoints[ k ].X = ( ChanCenters[ k ].X + iStartingPoint + j * fStep ) * m_fZoomFactor;
					CurPoints[ k ].Y = ( ChanCenters[ k ].Y - ( EcgData[ Convert.ToInt32( j * m_PtsToSkip ) ].Get12LeadSampleFromIdx( iLeadIdx, Standard12Lead ) * m_YScale * Gain ) ) * m_fZoomFactor;

					if( j == 0 )
					{
						DrawCalibration( g, ChanCenters[ k ] );
						LastPoints[ k ] = CurPoints[ k ];
					}

					g.DrawLine( StripPen, LastPoints[ k ], CurPoints[ k ] );
					LastPoints[ k ] = CurPoints[ k ];
				}
			}
		}

		/// <summary>
		/// Prints the strip into rect: as 6x2 columns, or one row a lead.
		/// </summary>
		public void PrintWaveForms( Graphics g, Rectangle rect, bool bSixByTwo, bool bShowAvgBeats )
		{
			BeginPrint( rect );
			if( bSixByTwo )
			{
				SetupChannelSixByTwo();
			}
			else
			{
				SetupChannelRows( rect.Height );
			}
			g.TranslateTransform( rect.Left, rect.Top );
			g.SmoothingMode = SmoothingMode.AntiAlias;
			DrawRows( g, bSixByTwo ? rect.Width / 2 : rect.Width );
			g.ResetTransform();
			DisposeFontsAndPens();
		}

		/// <summary>
		/// Prints the strip into rect in the 12+1 layout: twelve leads in four columns and the
		/// rhythm lead below.
		/// </summary>
		public void PrintWaveForms12Plus1( Graphics g, Rectangle rect )
		{
			BeginPrint( rect );
			SetupChannelTwelvePlusOne();
			g.TranslateTransform( rect.Left, rect.Top );
			g.SmoothingMode = SmoothingMode.AntiAlias;
			DrawEcgSamplesTwelvePlusOne( g );
			g.ResetTransform();
			DisposeFontsAndPens();
		}

		private void BeginPrint( Rectangle rect )
		{
			Size = rect.Size;
			MajorScaleWidth = 50;
			InitPtsToSkip( false );
			if( m_bFontsCreated )
			{
				DisposeFontsAndPens();
			}
			CreateFontsAndPens( true );
		}
	}
}
