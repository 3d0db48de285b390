/*
 * Shows the stress test summary in a read-only spreadsheet control. SetDataParams stores the
 * report and configuration and prepares the first sheet. It then calls InitData, which runs
 * SummaryData and writes cell values, followed by InitSpread, which styles the sheet, writes the
 * two header rows and trims the column count to the test type's layout. Both steps use the same
 * column arithmetic, four fixed columns plus one per load parameter followed by HR, BP, DP, VE and
 * three ST columns, so any layout change must be made in both.
 */
using System;
using FarPoint.Win.Spread;
using System.Drawing;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Summary table is based on Spread control.
	/// </summary>
	internal class SummaryGrid : FarPoint.Win.Spread.FpSpread
	{
		#region private members
		private StressReport			m_StressReport = null;
		private StressConfig			m_StressConfig = null;
		private CommonConfig			m_CommonConfig = null;
		private StressProfile			m_StressProfile = null;
		private bool					m_bUsingMetric = false;
		private Scaling					m_Scaling = null;
		private FarPoint.Win.Spread.SheetView 		m_DataSheet = null;
		private System.Drawing.Font				m_DataFont;

		/// <summary>
		/// Filled and sorted in InitSpread, in the same order SummaryData uses for its ST values.
		/// </summary>
		public  STD_12_LEADS[]			m_WorstSTLevelLeads;

		private System.ComponentModel.Container components;

		#endregion

		public SummaryGrid()
		{
			InitializeComponent();

			m_Scaling = new Scaling();
			m_WorstSTLevelLeads = new STD_12_LEADS[3];
			// The grid owns this font and disposes it in Dispose.
			m_DataFont = new System.Drawing.Font("Arial", m_Scaling.ScaleXFontHeight(9), FontStyle.Regular);
			this.Font = m_DataFont;

			this.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
				m_DataFont.Dispose();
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
			this.components = new System.ComponentModel.Container();
		}
		#endregion

		#region Initialize table
		/// <summary>
		/// Must be called before the grid shows anything. The sheet is reset on every call, so
		/// calling it again rebuilds the table from scratch.
		/// </summary>
		public void SetDataParams(StressReport Rpt, StressConfig Cfg, CommonConfig ComConf)
		{
			m_StressReport	= Rpt;
			m_StressConfig	= Cfg;
			m_CommonConfig	= ComConf;

			if (m_StressConfig != null)
			{
				m_StressProfile = m_StressConfig.SelectedProfile;
			}

			if (m_CommonConfig != null)
			{
				m_bUsingMetric = m_CommonConfig.UsingMetric;
			}
			
			// Initializes data sheet.
			if (this.Sheets.Count > 0)
			{
				m_DataSheet = this.Sheets[0];
			}
			else
			{
				m_DataSheet = new SheetView();
				this.Sheets.Add(m_DataSheet);
			}
			
			m_DataSheet.Reset();
			// Starting size; InitData adds rows if the report needs more than 30, and InitSpread
			// trims the columns.
			m_DataSheet.Rows.Count = 30;
			m_DataSheet.Columns.Count = 15;
			
			// Data goes in first, so InitSpread's row heights also cover any rows InitData added.
			InitData();
			
			// Add user controls and others style information
			InitSpread(Rpt.TestData.TestType);
		}

		/// <summary>
		/// Styles the sheet and writes headers. Header row 0 holds the column titles. Header row 1
		/// holds only the three ST lead labels, under a title spanning three columns; all other
		/// titles span both header rows.
		/// </summary>
		private void InitSpread(TestType tt)
		{
			m_DataSheet.RowHeaderVisible = false;
			m_DataSheet.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly;
			
			m_DataSheet.DefaultStyle.Font				= m_DataFont;
			m_DataSheet.ColumnHeader.DefaultStyle.Font	= m_DataFont;
			m_DataSheet.ColumnHeader.DefaultStyle.BackColor	=	System.Drawing.Color.MediumSeaGreen;
			m_DataSheet.ColumnHeader.DefaultStyle.ForeColor	=	System.Drawing.Color.White;
			m_DataSheet.DefaultStyle.HorizontalAlignment	=	CellHorizontalAlignment.Center;
			
			m_DataSheet.Columns[0].HorizontalAlignment	=	CellHorizontalAlignment.Left;

			m_DataSheet.ColumnHeader.Rows.Add(1,1);
			m_DataSheet.ColumnHeader.AutoText = HeaderAutoText.Blank;
			
			m_DataSheet.AlternatingRows[0].BackColor	=	System.Drawing.Color.MintCream;

			m_DataSheet.SetMultipleColumnWidths(0, m_DataSheet.Columns.Count, m_Scaling.ScaleX(66));
			m_DataSheet.SetMultipleRowHeights(0, m_DataSheet.Rows.Count, m_Scaling.ScaleY(20));

			m_DataSheet.ColumnHeader.Rows[0,1].Height		= m_Scaling.ScaleY(22);
			m_DataSheet.ColumnHeader.Cells[0,0].Text		= GenFunc.LoadString("Phase");
			m_DataSheet.ColumnHeader.Cells[0,1].Text		= GenFunc.LoadString("PhaseTime");
			m_DataSheet.ColumnHeader.Cells[0,2].Text		= GenFunc.LoadString("Stage");
			m_DataSheet.ColumnHeader.Cells[0,3].Text		= GenFunc.LoadString("StageTime");

			// iOffset becomes the first column after the load parameters: 7 for treadmill, 6 for
			// ergometer, 5 otherwise.
			int iOffset = 4;
			int iNameColumnWidth = 88;
			if (tt == TestType.Treadmill)
			{
				if (m_bUsingMetric)
				{
					m_DataSheet.ColumnHeader.Cells[0,4].Text	= GenFunc.LoadString("SpeedKph");
				}
				else
				{
					m_DataSheet.ColumnHeader.Cells[0,4].Text	= GenFunc.LoadString("SpeedMph");
				}
				m_DataSheet.ColumnHeader.Cells[0,5].Text	= GenFunc.LoadString("GradePercent");
				m_DataSheet.ColumnHeader.Cells[0,6].Text	= GenFunc.LoadString("METS");
				iOffset			= 7;
				iNameColumnWidth = 88;
			}
			else if (tt == TestType.Ergometer)
			{
				m_DataSheet.ColumnHeader.Cells[0,4].Text	= GenFunc.LoadString("Watts");
				m_DataSheet.ColumnHeader.Cells[0,5].Text	= GenFunc.LoadString("METS");
				iOffset			= 6;
				iNameColumnWidth = 120;
			}
			else
			{
				m_DataSheet.ColumnHeader.Cells[0,4].Text	= GenFunc.LoadString("Dose");
				iOffset			= 5;
				iNameColumnWidth = 152;
			}

			// For treadmill, HR, BP, DP and VE fill columns 7 to 10, the ST title sits at 11, and
			// the lead labels fill 11 to 13.
			m_DataSheet.ColumnHeader.Cells[0,iOffset++].Text	= GenFunc.LoadString("MaxHr");
			m_DataSheet.ColumnHeader.Cells[0,iOffset++].Text	= GenFunc.LoadString("MaxBp");
			m_DataSheet.ColumnHeader.Cells[0,iOffset++].Text	= GenFunc.LoadString("MaxDpOver100");
			m_DataSheet.ColumnHeader.Cells[0,iOffset++].Text	= GenFunc.LoadString("VEPerMin");
			if (m_StressProfile.StSettings.LevelInMM)
			{
				m_DataSheet.ColumnHeader.Cells[0,iOffset].Text		= GenFunc.LoadString("STLevelMmWorst3Leads");
			}
			else
			{
				m_DataSheet.ColumnHeader.Cells[0,iOffset].Text		= GenFunc.LoadString("STLevelMvWorst3Leads");
			}

			m_WorstSTLevelLeads[0] = m_StressReport.TestSummary.MaxSTLead;
			m_WorstSTLevelLeads[1] = m_StressReport.TestSummary.SecondMaxSTLead;
			m_WorstSTLevelLeads[2] = m_StressReport.TestSummary.ThirdMaxSTLead;

			// Must match SummaryData's sort, or the lead labels would not match the values under
			// them.
			Array.Sort(m_WorstSTLevelLeads);

			FarPoint.Win.Spread.CellType.NumberCellType numCell = new FarPoint.Win.Spread.CellType.NumberCellType();
			numCell.DecimalPlaces = 1;
			// Shows one decimal place in columns 4 and 5.
			m_DataSheet.Columns[4].CellType = numCell;
			m_DataSheet.Columns[5].CellType = numCell;

			m_DataSheet.ColumnHeader.Cells[1,iOffset++].Text	= GenFunc.GetLeadLabel((int)m_WorstSTLevelLeads[0], m_StressProfile.MiscSettings.Standard12Lead);
			m_DataSheet.ColumnHeader.Cells[1,iOffset++].Text	= GenFunc.GetLeadLabel((int)m_WorstSTLevelLeads[1], m_StressProfile.MiscSettings.Standard12Lead);
			m_DataSheet.ColumnHeader.Cells[1,iOffset++].Text	= GenFunc.GetLeadLabel((int)m_WorstSTLevelLeads[2], m_StressProfile.MiscSettings.Standard12Lead);

			// Drops the unused columns of the 15 allocated; for treadmill this leaves 14.
			m_DataSheet.Columns.Count = iOffset;
			
			m_DataSheet.Columns[0].Width = m_DataSheet.Columns[2].Width = m_Scaling.ScaleX(iNameColumnWidth);

			// iOffset - 3 is the first ST column, so every column before it gets a two-row header.
			int iRemainColumns = iOffset-3;

			m_DataSheet.Models.ColumnHeaderSpan.Add(0, iOffset-3, 1, 3);
			for (int i=0; i<iRemainColumns; i++)
			{
				m_DataSheet.ColumnHeader.Cells[0,i].RowSpan = 2;
			}
		}

		/// <summary>
		/// Writes values only; a missing report leaves the sheet empty. Zero values, a null BP and
		/// the float.MaxValue ST sentinel all leave their cells blank.
		/// </summary>
		private void InitData()
		{
			if (m_StressReport == null)
				return;

			SummaryData sd	= new SummaryData(m_StressReport, m_StressProfile, m_bUsingMetric);
			sd.GenRowData();

			if (m_DataSheet.Rows.Count < sd.NumRows)
				m_DataSheet.Rows.Count = sd.NumRows;

			string strPhaseName	= string.Empty;
			string strStageName	= string.Empty;
	
			// Matches InitSpread's layout: for treadmill, 4 + 3 = 7 is the MaxHr column.
			int iStartColumn = 4 + sd.NumELParams;
			for (int i=0; i<sd.NumRows; i++)
			{
				// Phase and stage names are written only when they differ from the previous row,
				// so each name appears once at the top of its block.
				if (string.Compare(strPhaseName, GenFunc.GetPhaseTypeName(sd.RowData[i].Phase)) != 0)
				{
					strPhaseName = GenFunc.GetPhaseTypeName(sd.RowData[i].Phase);
					m_DataSheet.SetValue(i, 0, strPhaseName);
				}
				if (string.Compare(strStageName, sd.RowData[i].Stage) != 0)
				{
					strStageName = sd.RowData[i].Stage;
					m_DataSheet.SetValue(i, 2, strStageName);
				}
				m_DataSheet.SetValue(i, 1, sd.RowData[i].PhaseTime);
				m_DataSheet.SetValue(i, 3, sd.RowData[i].StageTime);

				if (sd.RowData[i].ELParam1 != 0)
				{
					m_DataSheet.SetValue(i, 4, sd.RowData[i].ELParam1);
				}
				if (sd.NumELParams == 2)
				{
					if (sd.RowData[i].ELParam2 != 0)
					{
						m_DataSheet.SetValue(i, 5, sd.RowData[i].ELParam2);
					}
				}
				else if (sd.NumELParams == 3)
				{
					if (sd.RowData[i].ELParam2 != 0)
					{
						m_DataSheet.SetValue(i, 5, sd.RowData[i].ELParam2);
					}
					if (sd.RowData[i].ELParam3 != 0)
					{
						m_DataSheet.SetValue(i, 6, sd.RowData[i].ELParam3);
					}
				}

				if (sd.RowData[i].MaxHR != 0)
				{
					m_DataSheet.SetValue(i, iStartColumn, sd.RowData[i].MaxHR.ToString());
				}
				// DP is shown only alongside a BP reading, because both come from the same BP
				// samples.
				if (sd.RowData[i].MaxBP != null)
				{
					m_DataSheet.SetValue(i, iStartColumn+1, sd.RowData[i].MaxBP);
					m_DataSheet.SetValue(i, iStartColumn+2, sd.RowData[i].MaxDpOver100);
				}
				if (sd.RowData[i].MaxVeOverMin != 0)
				{
					m_DataSheet.SetValue(i, iStartColumn+3, sd.RowData[i].MaxVeOverMin);
				}
				if (sd.RowData[i].WorstSTLevel != float.MaxValue)
				{
					m_DataSheet.SetValue(i, iStartColumn+4, sd.RowData[i].WorstSTLevel.ToString("#0.0"));
				}
				if (sd.RowData[i].SecondWorstSTLevel != float.MaxValue)
				{
					m_DataSheet.SetValue(i, iStartColumn+5, sd.RowData[i].SecondWorstSTLevel.ToString("#0.0"));
				}
				if (sd.RowData[i].ThirdWorstSTLevel != float.MaxValue)
				{
					m_DataSheet.SetValue(i, iStartColumn+6, sd.RowData[i].ThirdWorstSTLevel.ToString("#0.0"));
				}
			}
		}

		#endregion
	}
}
