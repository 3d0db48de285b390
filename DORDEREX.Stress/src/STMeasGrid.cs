/*
 * Shows a read-only spreadsheet of ST measurements for one average beat, with rows for ST level,
 * ST slope and QRS amplitude across ReportDefn.ST_MEAS_COLS lead columns. SetData must come first:
 * it stores the test data and ST settings, sets the lead system, and builds the sheet, whose row
 * labels follow the unit choices in StSettings. SetAvgBeat then clears the values and fills each
 * column. It maps columns to leads through m_LeadData's index table, offset by six when
 * ShowFirstSixLeads is false.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;
using DORDEREX;
using FarPoint.Win.Spread;

namespace DORDEREX.Stress
{		
	internal class STMeasGrid: FarPoint.Win.Spread.FpSpread
	{
		#region Private data members
		private bool m_bStandard12Lead;
		private TestData m_TestData;
		private StSettings m_StSettings;
		private AvgBeat m_AvgBeat;
		private FarPoint.Win.Spread.SheetView m_DataSheet;
		private Font m_DataFont;
		private Font m_HeaderFont;
		/// <summary>
		/// Maps column positions to lead indices; it is rebuilt each time Std12LeadSystem is set.
		/// </summary>
		private LeadData m_LeadData = new LeadData(true, 0);
		private Scaling m_Scaling;
		private bool m_bShowFirstSixLeads;
		private System.ComponentModel.Container components;
		#endregion

		#region 'Structors
		public STMeasGrid()
		{
			// This call is required by the Windows.Forms Designer.
			InitializeComponent();
			m_Scaling = new Scaling();

			// set fonts
			m_HeaderFont = new Font("Arial", m_Scaling.ScaleXFontHeight(8.5F), FontStyle.Regular);
			m_DataFont = new Font("Arial", m_Scaling.ScaleXFontHeight(8.5F), FontStyle.Regular);
			m_bShowFirstSixLeads = true;
			this.Font = m_DataFont;

			// Scrollbars are never shown, and every row and column is frozen in InitSpread.
			VerticalScrollBarPolicy = ScrollBarPolicy.Never;
			HorizontalScrollBarPolicy = ScrollBarPolicy.Never;
		}
		protected override void Dispose(bool disposing)
		{
			// standard code in Dispose
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
				m_DataFont.Dispose();
				m_HeaderFont.Dispose();
			}
			base.Dispose(disposing);
		}
		#endregion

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

		#region Private functions
		/// <summary>
		/// Reuses the first existing sheet or adds a new one. It reads m_StSettings for the row
		/// labels, so it must run after that field is set.
		/// </summary>
		private void InitSpread()
		{
			if (Sheets.Count > 0)
			{
			  m_DataSheet = Sheets[0];
			}
			else
			{
				m_DataSheet = new FarPoint.Win.Spread.SheetView();
				Sheets.Add(m_DataSheet);
			}
			m_DataSheet.Rows.Count = 3;
			m_DataSheet.Columns.Count = ReportDefn.ST_MEAS_COLS;
			m_DataSheet.FrozenRowCount = 3;
			m_DataSheet.FrozenColumnCount = ReportDefn.ST_MEAS_COLS;

			m_DataSheet.RowHeaderVisible = true;
			m_DataSheet.ColumnHeaderVisible = false;
			m_DataSheet.OperationMode = OperationMode.ReadOnly;

			m_DataSheet.RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Left;
			m_DataSheet.RowHeader.DefaultStyle.Font = m_HeaderFont;
			m_DataSheet.RowHeader.DefaultStyle.BackColor = Color.Honeydew;
			m_DataSheet.RowHeader.Rows[0,CERDefn.STPARAM_LAST].Resizable = false;
			// Row labels follow the chosen units: mm or mV for level, and mV/s or mm/s for slope.
			m_DataSheet.RowHeader.Cells[CERDefn.STPARAM_LEVEL,0].Text = m_StSettings.LevelInMM ? GenFunc.LoadString("STLevelMm") : GenFunc.LoadString("STLevelMv");
			m_DataSheet.RowHeader.Cells[CERDefn.STPARAM_SLOPE,0].Text = m_StSettings.SlopeInMvPerSec ? GenFunc.LoadString("STSlopeMvPerSec") : GenFunc.LoadString("STSlopeMmPerSec");
			m_DataSheet.RowHeader.Cells[CERDefn.STPARAM_QRSAMP,0].Text = GenFunc.LoadString("QRSAmpMv");			

			m_DataSheet.DefaultStyle.Font = m_DataFont;
			m_DataSheet.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center;
			m_DataSheet.AlternatingRows[0].BackColor = Color.MintCream;

			m_DataSheet.SetMultipleColumnWidths(0, ReportDefn.ST_MEAS_COLS, m_Scaling.ScaleX(88));
			m_DataSheet.SetMultipleRowHeights(0, m_DataSheet.Rows.Count, m_Scaling.ScaleY(15));
			m_DataSheet.RowHeader.Columns[0].Width = m_Scaling.ScaleX(96);
			FarPoint.Win.Spread.CellType.NumberCellType ncell = new FarPoint.Win.Spread.CellType.NumberCellType();
			// Shows every value cell in the data rows with one decimal place.
			ncell.DecimalPlaces = 1;
			m_DataSheet.Rows[0,CERDefn.STPARAM_LAST].CellType = ncell;
		}
		/// <summary>
		/// Settings are stored before InitSpread because the layout reads them. The lead system is
		/// taken from the test data.
		/// </summary>
		public void SetData(TestData td, StSettings st)
		{
			m_TestData = td;
			m_StSettings = st;
			Std12LeadSystem = td.Standard12Lead;
			InitSpread();
		}
		#endregion	
	
		#region Public functions/properties
		public bool Std12LeadSystem
		{
			get {return m_bStandard12Lead;}
			set 
			{
				m_bStandard12Lead = value;
				// Rebuilding the lead table here keeps SetAvgBeat reading the lead order that
				// matches the current lead system.
				m_LeadData.SetRtLeadData(m_bStandard12Lead, 
					m_bStandard12Lead ? 11 : 6);
			}
		}
		public bool ShowFirstSixLeads
		{
			get {return m_bShowFirstSixLeads;}
			set {m_bShowFirstSixLeads = value;}
		}
		/// <summary>
		/// Needs SetData first, since it writes into m_DataSheet. A null beat leaves the grid
		/// cleared.
		/// </summary>
		public void SetAvgBeat(AvgBeat av)
		{
			m_AvgBeat = av;
			// Clears all three data rows across every column, so values from the previous beat
			// never remain.
			m_DataSheet.ClearRange(0, 0, 3, ReportDefn.ST_MEAS_COLS, true);
			int nStartLead = ShowFirstSixLeads ? 0 : 6;
			if (m_AvgBeat != null)
			{	
				int nLead;	
				for (int i=0; i < ReportDefn.ST_MEAS_COLS; i++)
				{
					// Column i reads table entry i + nStartLead; for example, with the later leads
					// shown, column 0 reads entry 6.
					nLead = m_LeadData.m_LeadIdxs[i + nStartLead];
					// Level and slope are computed in the units from StSettings, at the user's ST
					// measurement point from the test data.
					m_DataSheet.Cells[0,i].Value = m_AvgBeat.StMeas.GetStLevel(nLead, m_StSettings.LevelInMM, m_TestData.UserSTMeasPt, Std12LeadSystem);
					m_DataSheet.Cells[1,i].Value = m_AvgBeat.StMeas.GetStSlope(nLead, m_StSettings.SlopeInMvPerSec, m_TestData.UserSTMeasPt, Std12LeadSystem);
					m_DataSheet.Cells[2,i].Value = m_AvgBeat.QRSAmpl[nLead];
				}
			}
		}
		#endregion
	}
}
