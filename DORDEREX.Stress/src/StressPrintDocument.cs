/*
 * Renders a multi-page landscape stress-test report through the standard PrintDocument page
 * events. On the first page of each job, OnPrintPage calls OnPreparePrinting, which reads the page
 * options in ReportPagesInfo and counts the pages each report section needs. It records them as an
 * ordered list of section types plus a table of the page on which each section starts. Each later
 * PrintPage event takes the next entry from that list, sets the section title and calls the
 * matching Print* method. That method draws the shared header, the section body (often through
 * StressPrintSupport or the summary and chart controls), an optional demo watermark and the
 * footer. SetData must run before printing, because almost every drawing step reads the report and
 * session data it stores.
 */
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Collections;
using DORDEREX.Stress;
using System.Windows.Forms;
using System.Reflection;
using System.Text;

namespace DORDEREX.Stress
{
	internal class StressPrintDocument : PrintDocument
	{
		#region member variables

		/// <summary>
		/// Margins passed to PageSettings, which measures in hundredths of an inch, so 65 gives
		/// 0.65 inch left and right and 85 gives 0.85 inch top and bottom; the header and footer
		/// are drawn inside these bands.
		/// </summary>
		protected const int LR_MARGIN = 65;
		protected const int TB_MARGIN = 85;
		string							m_strReportTitle;
		StressReport					m_StressReport = null;
		IQmarkStress					m_IQmarkStress = null;
		/// <summary>
		/// Holds the page options (which sections to print, summary or detailed mode) and the
		/// currently chosen average beat or rhythm strip; the page plan and the footer both read
		/// it.
		/// </summary>
		ReportPagesInfo					m_RPI;

		Font							m_TinyPrintFont = null;
		Font							m_PrinterFont = null;
		Font							m_SmallPrintFont = null;
		Font							m_FooterFont = null;
		Font							m_TitleFont = null;
		Font							m_SubTitleFont = null;
		Font							m_SmallSubTitleFont = null;
		Font							m_WatermarkFont;
		/// <summary>
		/// Created on the first demo watermark and then reused for every later page and job.
		/// </summary>
		System.Drawing.Drawing2D.LinearGradientBrush m_DemoLinGrBrush;

		/// <summary>
		/// Number of pages already printed in the current job; 0 means the next PrintPage event
		/// starts a new job and triggers OnPreparePrinting. After the increment in OnPrintPage it
		/// is the 1-based number of the page being drawn.
		/// </summary>
		int								m_CurPage = 0;

		/// <summary>
		/// Created lazily for the cover page and given fresh data on every preparation pass.
		/// </summary>
		SummaryCtrl						m_SummaryCtrl = null;
		/// <summary>
		/// Either supplied through SummarySpread or created in OnPreparePrinting; once set it is
		/// reused for later jobs.
		/// </summary>
		SummaryGrid						m_SummarySpread = null;
		ArrayList						m_TrendChartArrayList = null;
		ArrayList						m_RhythmStripList = null;
		/// <summary>
		/// The beat and strip lists are rebuilt on each preparation pass and emptied in OnEndPrint.
		/// </summary>
		ArrayList						m_AvgBeatList = null;

		StressPrintSupport				m_PrintSupport;
		/// <summary>
		/// Page plan for the current job: PageNames lists one section type per physical page in
		/// print order, and FirstPageTable maps each section type to the 1-based page on which it
		/// starts.
		/// </summary>
		PrintPageParams					m_PrintPageParam = new PrintPageParams();

		StressProfile					m_CurProfile = null;

		#endregion

		#region constructors and initialization

		/// <summary>
		/// Constructs a stress print document with no data.
		/// You must call SetData()
		/// to initialize the document and make it printable
		/// </summary>
		public StressPrintDocument()
		{
			InitData();
		}	

		/// <summary>
		/// Constructs a stress print document with valid exam data
		/// </summary>
		/// <param name="sr">the stress report data</param>
		/// <param name="iqs">the stress session data</param>
		/// <param name="rp">the report pages info</param>
		public StressPrintDocument(StressReport sr, IQmarkStress iqs, ReportPagesInfo rp)
		{
			// SetData writes the cloned page options into the ReportPagesInfo created by InitData;
			// the next line then replaces that object with the caller's rp.
			InitData();
			SetData(sr, iqs);
			m_RPI = rp;
		}	

		/// <summary>
		/// Initialize the print document. We create a landscape print area.
		/// </summary>
		void InitData()
		{
			// Each font is created only while still null, so running InitData again keeps the
			// existing fonts.
			if (m_TinyPrintFont == null)
				m_TinyPrintFont = new Font("Arial", 7);
			if (m_FooterFont == null)
				m_FooterFont = new Font("Arial", 8);
			if (m_PrinterFont == null)
				m_PrinterFont = new Font("Arial", 9);
			if (m_SmallPrintFont == null)
				m_SmallPrintFont = new Font("Arial", 8);
			if (m_TitleFont == null)
				m_TitleFont = new Font("Arial", 14, FontStyle.Bold);
			if (m_SubTitleFont == null)
				m_SubTitleFont = new Font("Arial", 10, FontStyle.Bold);
			if (m_SmallSubTitleFont == null)
				m_SmallSubTitleFont = new Font("Arial",9, FontStyle.Bold);
			if (m_WatermarkFont == null)
				m_WatermarkFont = new Font("Arial", 36, FontStyle.Italic);

			// Landscape with fixed margins becomes the default for every page; GetMarginBounds and
			// all drawing later work inside these margins.
			PageSettings ps = new PageSettings();
			ps.Landscape = true;
			ps.Margins.Left = LR_MARGIN;
			ps.Margins.Right = LR_MARGIN;
			ps.Margins.Top = TB_MARGIN;
			ps.Margins.Bottom = TB_MARGIN;
			this.DefaultPageSettings = ps;

		
			this.DocumentName = GenFunc.LoadString("StressReports");

			// The support object keeps a reference back to this document and draws the average
			// beat, rhythm strip and resting ECG bodies.
			m_PrintSupport = new StressPrintSupport(this);

			m_CurPage = 0;

			// Empty collections for the page plan; OnPreparePrinting clears and refills them on
			// each job.
			m_PrintPageParam.PageNames = new ArrayList();
			m_PrintPageParam.FirstPageTable = new Hashtable();

			// Gives a default page-options object so SetData can write into m_RPI even when no
			// caller supplied one.
			ReportPagesInfo = new ReportPagesInfo();

		}

		/// <summary>
		/// set the data for the print document and make it ready for printing.
		/// </summary>
		public void SetData(StressReport stressReport, IQmarkStress stress)
		{
			// If stress has no StressConfig or selected profile, the dereferences below throw
			// before the profile is stored.
			m_IQmarkStress = stress;
			m_StressReport = stressReport;

			m_PrintSupport.SetData(stressReport, stress);
			m_RPI.ReportPages = (ReportPages)GenFunc.Clone(m_IQmarkStress.StressConfig.SelectedProfile.ReportPages);
			m_CurProfile = m_IQmarkStress.StressConfig.SelectedProfile;
		}

		protected override void Dispose( bool disposing )
		{
			base.Dispose (disposing);

			//Clean up any resources being used if this object is being disposed
			//Or even if it is being finalized, the garbage collection
			//will only get rid of the Font objects eventually
			m_TinyPrintFont.Dispose();
			m_PrinterFont.Dispose();
			m_SmallPrintFont.Dispose();
			m_TitleFont.Dispose();
			m_SubTitleFont.Dispose();
			m_SmallSubTitleFont.Dispose();
			m_FooterFont.Dispose();
			m_WatermarkFont.Dispose();
		}
		#endregion

		#region: accessors

		/// <summary>
		/// Replacing this object changes which sections, and which current beat or strip, the next
		/// job prints.
		/// </summary>
		public ReportPagesInfo ReportPagesInfo
		{
			get { return m_RPI;}
			set {m_RPI = value;}
		}
		/// <summary>
		/// Get or set the print document report title
		/// </summary>
		public string ReportTitle
		{
			set
			{
				m_strReportTitle = value;
			}
			get
			{
				return m_strReportTitle;
			}
		}

		/// <summary>
		/// Get the IQmarkStress for printing
		/// </summary>
		public IQmarkStress IQmarkStress
		{
			get { return m_IQmarkStress;}
		}

		/// <summary>
		/// Get the StressReport for printing
		/// </summary>
		public StressReport StressReport
		{
			get { return m_StressReport;}
		}

		/// <summary>
		/// Get printer font
		/// </summary>
		public Font FontPrinter
		{
			get { return m_PrinterFont;}
		}		

		/// <summary>
		/// Get small print font
		/// </summary>
		public Font FontTinyPrint
		{
			get { return m_TinyPrintFont;}
		}		

		/// <summary>
		/// Get small print font
		/// </summary>
		public Font FontSmallPrint
		{
			get { return m_SmallPrintFont;}
		}		

		/// <summary>
		/// Get title font
		/// </summary>
		public Font FontTitle
		{
			get { return m_TitleFont;}
		}		

		/// <summary>
		/// Get sub title font
		/// </summary>
		public Font FontSubTitle
		{
			get { return m_SubTitleFont;}
		}		

		/// <summary>
		/// Get sub title font
		/// </summary>
		public Font FontSmallSubTitle
		{
			get { return m_SmallSubTitleFont;}
		}		

		/// <summary>
		/// Get footer print font
		/// </summary>
		public Font FontFooter
		{
			get { return m_FooterFont;}
		}

		public Font FontWatermark
		{
			get { return m_WatermarkFont;}
		}


		/// <summary>
		/// Get or set the summary stress table
		/// </summary>
		public SummaryGrid SummarySpread
		{
			// A grid supplied here is printed as it is; OnPreparePrinting calls SetDataParams only
			// on a grid it creates itself.
			set { m_SummarySpread = value;}
		}

		/// <summary>
		/// Get or set the trend charts array list
		/// </summary>
		public ArrayList TrendChartArrayList
		{
			// Charts set here are used in place of the ones PrintTrendReport would otherwise load
			// from a ReviewForm.
			set { m_TrendChartArrayList = value;}
		}

		/// <summary>
		/// Get the average beat array list
		/// </summary>
		public ArrayList AvgBeats
		{
			get{ return m_AvgBeatList;}
		}

		/// <summary>
		/// Fills m_AvgBeatList for the average beat pages. Summary mode keeps at most three beats:
		/// the latest beat of each distinct phase, skipping uninitialized phases. Detailed mode
		/// takes up to three beats starting at the current beat, or every beat when none is chosen.
		/// </summary>
		private void SetupAvgBeatList(bool bSummary)
		{
			if(m_AvgBeatList == null)
				m_AvgBeatList = new ArrayList();

			m_AvgBeatList.Clear();

			if(bSummary)
			{
				if(m_StressReport.AvgBeats.Count <= 0)
					return;

				// Walking backwards makes the last beat of each phase win, and inserting at index
				// 0 keeps chronological order. Example: phases Pre, Ex, Ex, Rec add Rec, then the
				// second Ex; the first Ex is skipped as a repeated phase, then Pre is added,
				// giving Pre, Ex, Rec.
				for(int ix = m_StressReport.AvgBeats.Count-1;ix>=0;ix--)
				{
					AvgBeat ab = (AvgBeat)m_StressReport.AvgBeats[ix];
					bool bFind = false;
					foreach(AvgBeat av in m_AvgBeatList)
					{
						if(av.PhaseAndStage.Phase == ab.PhaseAndStage.Phase)
						{
							bFind = true;
							break;
						}
					}
					if(!bFind && ab.PhaseAndStage.Phase != PhaseType.Uninit)
						m_AvgBeatList.Insert(0, ab);
					// A summary page holds three beats, so the scan stops once three phases are
					// found.
					if(m_AvgBeatList.Count == 3)
						break;
				}
			}
			else
			{
				if(this.ReportPagesInfo.CurAvgBeat != null)
				{
					// Example: with ten beats and the current beat at index 8, the loop adds beats
					// 8 and 9 and stops when index 10 reaches Count.
					int iIdx = m_StressReport.AvgBeats.IndexOf(this.ReportPagesInfo.CurAvgBeat);
					for(int iy = 0;iy<3;iy++)
					{
						if((iIdx+iy) >= m_StressReport.AvgBeats.Count)
							break;
						m_AvgBeatList.Add(m_StressReport.AvgBeats[iIdx+iy]);
					}
				}
				else
					m_AvgBeatList.AddRange(m_StressReport.AvgBeats);
			}
		}

		/// <summary>
		/// Get the rhythm strip array list
		/// </summary>
		public ArrayList RhythmStrips
		{
			get{ return m_RhythmStripList;}
		}

		/// <summary>
		/// Summary mode keeps only pre-exercise, peak exercise and recovery strips, in report
		/// order; detailed mode prints just the current strip, or every strip when none is chosen
		/// and a report is loaded.
		/// </summary>
		private void SetupRhythmStripList(bool bSummary)
		{
			if(m_RhythmStripList == null)
				m_RhythmStripList = new ArrayList();

			m_RhythmStripList.Clear();
			if(bSummary)
			{
				foreach(RhythmStrip rs1 in m_StressReport.RhythmStrips)
				{
					if(rs1.StripType == RhythmStripType.PreExercise ||
						rs1.StripType == RhythmStripType.PeakExercise ||
						rs1.StripType == RhythmStripType.Recovery)
						m_RhythmStripList.Add(rs1);
				}
			}
			else
			{
				if(this.ReportPagesInfo.CurRhythmStrip != null)
				{
					m_RhythmStripList.Add(this.ReportPagesInfo.CurRhythmStrip);
				}
				else
				{
					if(m_StressReport != null)
						m_RhythmStripList.AddRange(m_StressReport.RhythmStrips);
				}
			}
		}

		#endregion

		#region: PrintPage and sub print functions

		/// <summary>
		/// Appends nPages entries of eType to the plan and records the 1-based page where they
		/// start. Example: after a one-page cover, a two-page summary table stores first page 2 and
		/// fills pages 2 and 3. Hashtable.Add throws on a repeated key, so each section type may be
		/// added only once per plan.
		/// </summary>
		private void SetReportPageParams(EnumRptTypes eType, int nPages) 
		{
			int nPageFirstI = m_PrintPageParam.PageNames.Count+1;
			for (int i = 0; i < nPages; i++)
			{
				m_PrintPageParam.PageNames.Add(eType);
			}
			m_PrintPageParam.FirstPageTable.Add(eType, nPageFirstI);

		}
		/// <summary>
		/// Returns the margin rectangle in the coordinates drawing actually uses. In preview the
		/// margins are returned as they are; on a printer the rectangle is shifted up and left by
		/// half the unprintable border. Example: a page 1100 wide with a visible clip 1060 wide
		/// moves Left by 20.
		/// </summary>
		public Rectangle GetMarginBounds(PrintPageEventArgs e)
		{
			Graphics g = e.Graphics;
			Rectangle recTest = e.MarginBounds;
			if(!this.PrintController.IsPreview)
			{
				Rectangle trueImageablePageSize = e.MarginBounds;
				recTest = new Rectangle(trueImageablePageSize.Left - (int) (e.PageBounds.Width - g.VisibleClipBounds.Width)/2,
					e.MarginBounds.Top - (int) (e.PageBounds.Height - g.VisibleClipBounds.Height)/2,
					e.MarginBounds.Width,
					e.MarginBounds.Height);
			}
			return recTest;
		}
		
		/// <summary>
		/// Builds the page plan in the fixed order cover, summary table, average beats, trend,
		/// resting ECG, rhythm strips, preparing each section's data so its page count is known. It
		/// clears the plan first so a repeated job never adds a section type twice.
		/// </summary>
		private void OnPreparePrinting(PrintPageEventArgs e)
		{
			m_PrintPageParam.PageNames.Clear();
			m_PrintPageParam.FirstPageTable.Clear();

			Rectangle tempRect = GetMarginBounds(e);

			//set the numbers of page for every table
			if(m_RPI.ReportPages.CoverPage)
			{
				if(m_SummaryCtrl == null)
					m_SummaryCtrl = new SummaryCtrl();

				m_SummaryCtrl.SetData(m_IQmarkStress, m_StressReport);
                 
				SetReportPageParams(EnumRptTypes.COVER_PAGE, 1);
			}

			if(m_RPI.ReportPages.SummaryTable)
			{
				if(m_SummarySpread == null)
				{
					m_SummarySpread = new SummaryGrid();
					m_SummarySpread.SetDataParams(m_StressReport,
						m_IQmarkStress.StressConfig,
						m_IQmarkStress.CommonConfig);
				}

				// Prints the whole first sheet as one cell range without row headers or automatic
				// fitting, so the page count below depends only on grid size, zoom and the margin
				// rectangle.
				FarPoint.Win.Spread.PrintInfo prtInfo;
				prtInfo = new FarPoint.Win.Spread.PrintInfo();
				prtInfo.ColStart = 0;
				prtInfo.ColEnd = m_SummarySpread.Sheets[0].Columns.Count;
				prtInfo.RowStart = 0; 
				prtInfo.RowEnd = m_SummarySpread.Sheets[0].Rows.Count;
				prtInfo.PrintType = FarPoint.Win.Spread.PrintType.CellRange;

				prtInfo.UseSmartPrint = false;
				prtInfo.ShowRowHeaders = false;
				prtInfo.UseMax = false;

				Scaling sc = new Scaling();
				const float f = 1.0f;
				// The zoom divides out the factor Scaling reports for 1.0; for example, if
				// ScaleX(1) returned 1.25 the zoom would be 0.8.
				prtInfo.ZoomFactor = f / sc.ScaleX(f);
				m_SummarySpread.Sheets[0].PrintInfo = prtInfo;

				// The grid reports how many pages sheet 0 needs within the margin rectangle, and
				// that many pages are reserved in the plan.
				int nPageCount = m_SummarySpread.GetOwnerPrintPageCount(e.Graphics, tempRect, 0);
				
				SetReportPageParams(EnumRptTypes.SUMMARY_TABLE, nPageCount);
			}

			if(m_RPI.ReportPages.AverageBeatReport)
			{
				int nPages;
				this.SetupAvgBeatList(m_RPI.ReportPages.SummaryAverageBeats);

				// A detailed report of one chosen beat fits on a single page.
				if(!m_RPI.ReportPages.SummaryAverageBeats && m_RPI.CurAvgBeat != null)
				{
					nPages = 1;
				}
				else
				{
					// Otherwise three beats per page, rounded up: 7 beats give 7/3 = 2, plus 1 for
					// the remainder, so 3 pages.
					nPages = this.AvgBeats.Count/3;
					if((this.AvgBeats.Count % 3) > 0)
						nPages++;
				}
				// An empty list still reserves one page so the section appears.
				if(nPages == 0)
					nPages = 1;

				SetReportPageParams((EnumRptTypes)(m_RPI.ReportPages.SummaryAverageBeats?
					EnumRptTypes.SUMMARY_AVG_BEAT_RPT:EnumRptTypes.DETAILED_AVG_BEAT_RPT),
					nPages);
			}

			if(m_RPI.ReportPages.TrendReport)
			{
				SetReportPageParams(EnumRptTypes.TREND_RPT, 1);
			}

			// The resting ECG page is planned only when a report with a valid resting ECG exists,
			// because PrintRestingECGReport reads it.
			if(m_RPI.ReportPages.RestingEcgReport &&
				m_StressReport != null &&
				m_StressReport.RestingEcgReport.IsValid)
			{
				SetReportPageParams(EnumRptTypes.RESTING_ECG_RPT, 1);
			}

			if(m_RPI.ReportPages.RhythmStripReport)
			{
				int nPages;
				this.SetupRhythmStripList(m_RPI.ReportPages.SummaryRhythmStrips);

				// One page per rhythm strip, or a single page for one chosen strip in detailed
				// mode; an empty list still gets one page.
				if(!m_RPI.ReportPages.SummaryRhythmStrips && m_RPI.CurRhythmStrip != null)
					nPages = 1;
				else
					nPages = this.RhythmStrips.Count;

				if(nPages == 0)
					nPages = 1;

				SetReportPageParams((EnumRptTypes)(m_RPI.ReportPages.SummaryRhythmStrips?
					EnumRptTypes.SUMMARY_RHYTHM_STRIP_RPT:EnumRptTypes.DETAILED_RHYTHM_STRIP_RPT),
					nPages);
			}

			m_CurPage = 0;
		}

		/// <summary>
		/// Maps a section type to a resource key and returns the localized title. In real-time
		/// printing the detailed rhythm strip uses the shorter rhythm strip title, and any unlisted
		/// type gets the unknown-report title.
		/// </summary>
		private string GetReportTitle(EnumRptTypes eCurPageName)
		{
			string strTitle = "UnknownReport";
			switch ( eCurPageName )
			{
				case EnumRptTypes.COVER_PAGE:
					strTitle = "CoverPageReport";
					break;
				case EnumRptTypes.SUMMARY_TABLE:
					strTitle = "SummaryTableReport";					
					break;
				case EnumRptTypes.DETAILED_AVG_BEAT_RPT:
					strTitle = "DetailedAvgBeatReport";					
					break;
				case EnumRptTypes.SUMMARY_AVG_BEAT_RPT:
					strTitle = "SummaryAvgBeatReport";					
					break;
				case EnumRptTypes.TREND_RPT:
					strTitle = "TrendReport";					
					break;
				case EnumRptTypes.RESTING_ECG_RPT:
					strTitle = "RestingEcgReport";					
					break;
				case EnumRptTypes.DETAILED_RHYTHM_STRIP_RPT:
					if(this.ReportPagesInfo.RealTimePrinting)
						strTitle = "RhythmStrip";
					else
						strTitle = "DetailedRhythmStripReport";					
					break;
				case EnumRptTypes.SUMMARY_RHYTHM_STRIP_RPT:
					strTitle = "SummaryRhythmStripReport";					
					break;
				case EnumRptTypes.FULL_DISCLOSURE_RPT:
					strTitle = "FullDisclosureReport";					
					break;
				default:
					strTitle = "UnknownReport";					
					break;
			}
			return GenFunc.LoadString(strTitle);
		}

		protected override void OnBeginPrint(PrintEventArgs e)
		{
			base.OnBeginPrint (e);
		}

		/// <summary>
		/// Resets the page counter and empties the beat and strip lists so the next job starts from
		/// a fresh plan.
		/// </summary>
		protected override void OnEndPrint(PrintEventArgs e)
		{
			base.OnEndPrint (e);

			m_CurPage = 0;
			if(this.RhythmStrips != null)
				this.RhythmStrips.Clear();
			if(this.AvgBeats != null)
				this.AvgBeats.Clear();
		}
		/// <summary>
		/// Draws the patient line above the margin rectangle and the section title centered below
		/// it. Name, ID, sex and birth date run from the left with equal gaps, and the test date is
		/// right-aligned.
		/// </summary>
		protected virtual void PrintHeader(PrintPageEventArgs e)
		{
			Graphics g = e.Graphics;
			Rectangle tempRect = GetMarginBounds(e);
			Brush brush = System.Drawing.Brushes.Black;

			#region: print title

			StringBuilder sb = new StringBuilder();
			sb.Append(GenFunc.LoadString("Name"));
			sb.Append(this.m_StressReport.PatientData.PatientName);
			SizeF szNames = g.MeasureString(sb.ToString(), FontPrinter);

			StringBuilder sb1 = new StringBuilder();
			sb1.Append(GenFunc.LoadString("ID"));
			sb1.Append(this.m_StressReport.PatientData.PatientID);
			SizeF szIDs = g.MeasureString(sb1.ToString(), FontPrinter);

			StringBuilder sb2 = new StringBuilder();
			sb2.Append(GenFunc.LoadString("Sex"));
			sb2.Append(this.m_StressReport.PatientData.Sex);
			SizeF szSexs = g.MeasureString(sb2.ToString(), FontPrinter);

			StringBuilder sb3 = new StringBuilder();
			// DateTime.MinValue marks an unknown birth date; then only the label is printed, with
			// no date or age.
			if(m_StressReport.PatientData.DateOfBirth != DateTime.MinValue)
			{
				string dtFmt = GenFunc.GetDateTimeFormatString(this.IQmarkStress.CommonConfig.DateFormat,
					true, false, false, false);
				sb3.AppendFormat(GenFunc.LoadString("DOBFormat"),
					this.m_StressReport.PatientData.DateOfBirth.ToString(dtFmt),
					m_StressReport.PatientData.AgeInYears(m_StressReport.TestData.TestDate));
			}
			else
				sb3.Append(GenFunc.LoadString("DOB"));

			SizeF szDOBs = g.MeasureString(sb3.ToString(), FontPrinter);

			StringBuilder sb4 = new StringBuilder();
			sb4.Append(GenFunc.LoadString("TestDate"));
			string strTestDateTime = GenFunc.GetDateTimeFormatString(this.IQmarkStress.CommonConfig.DateFormat,
				true, true, true, this.IQmarkStress.CommonConfig.AmPmTimeFormat);
			sb4.Append(this.m_StressReport.TestData.TestDate.ToString(strTestDateTime));
			SizeF szDateTime = g.MeasureString(sb4.ToString(), FontPrinter);

			// The space left after all five strings is split into four equal gaps. Example: a
			// width of 1000 with strings totalling 800 gives gaps of 50.
			float fMarg = (tempRect.Width - szNames.Width - szIDs.Width - szSexs.Width - szDOBs.Width - szDateTime.Width)/4;
			// Patient text sits 50 units above the top margin and the title 25 units above it,
			// both inside the top margin band.
			int nH = tempRect.Top - 50;

			g.DrawString(sb.ToString(),FontPrinter,brush,tempRect.Left,nH,StringFormat.GenericDefault);
			g.DrawString(sb1.ToString(),FontPrinter,brush,tempRect.Left+szNames.Width+fMarg,nH,StringFormat.GenericDefault);
			g.DrawString(sb2.ToString(),FontPrinter,brush,tempRect.Left+szNames.Width+szIDs.Width+fMarg*2,nH,StringFormat.GenericDefault);
			g.DrawString(sb3.ToString(),FontPrinter,brush,tempRect.Left+szNames.Width+szIDs.Width+szSexs.Width+fMarg*3,nH,StringFormat.GenericDefault);
			g.DrawString(sb4.ToString(),FontPrinter,brush,tempRect.Right-szDateTime.Width,nH,StringFormat.GenericDefault);

			SizeF szTitle = g.MeasureString(m_strReportTitle, FontSubTitle);
			g.DrawString(m_strReportTitle, FontSubTitle, brush, 
						(tempRect.Left + (tempRect.Width - szTitle.Width)/2),
						tempRect.Y-25,
						StringFormat.GenericDefault);

			#endregion
		}

		/// <summary>
		/// Called once per physical page. The first call of a job builds the plan; each call then
		/// prints the plan entry at m_CurPage and tells the framework whether another page follows.
		/// </summary>
		protected override void OnPrintPage(PrintPageEventArgs e)
		{
			base.OnPrintPage (e);
			if(m_CurPage == 0)
				OnPreparePrinting(e);

			// An empty plan, or a counter past its end, prints nothing for this page.
			if(m_CurPage >=  m_PrintPageParam.PageNames.Count || m_PrintPageParam.PageNames.Count==0)
				return;

			this.PrinterSettings.MaximumPage = m_PrintPageParam.PageNames.Count;
				
			EnumRptTypes eCurPageName = (EnumRptTypes)m_PrintPageParam.PageNames[m_CurPage];

			ReportTitle = GetReportTitle(eCurPageName);
			// Incremented before dispatch, so each Print* method sees the 1-based number of the
			// page it draws; the footer and the section offsets from FirstPageTable rely on this.
			m_CurPage++;
			
			switch(eCurPageName) 
			{
				case EnumRptTypes.COVER_PAGE:
					PrintCoverPage(e);
					break;
				case EnumRptTypes.SUMMARY_TABLE:
					PrintSummaryTable(e);
					break;
				case EnumRptTypes.SUMMARY_AVG_BEAT_RPT:
					PrintAvgBeatReport(e, true);
					break;
				case EnumRptTypes.DETAILED_AVG_BEAT_RPT:
					PrintAvgBeatReport(e, false);
					break;
				case EnumRptTypes.TREND_RPT:
					PrintTrendReport(e);
					break;
				case EnumRptTypes.RESTING_ECG_RPT:
					PrintRestingECGReport(e);
					break;
				case EnumRptTypes.SUMMARY_RHYTHM_STRIP_RPT:
					PrintRhythmStripReport(e, true);
					break;
				case EnumRptTypes.DETAILED_RHYTHM_STRIP_RPT:
					PrintRhythmStripReport(e, false);
					break;
				case EnumRptTypes.FULL_DISCLOSURE_RPT:
					PrintFullDisclosureReport(e);
					break;
			}

			// After the last planned page the counter returns to 0, so the next job prepares a new
			// plan.
			if(m_CurPage < m_PrintPageParam.PageNames.Count)
			{
				e.HasMorePages = true;
			}
			else
			{
				e.HasMorePages = false;
				m_CurPage = 0;
			}


		}

		/// <summary>
		/// Draws one line below the bottom margin, in columns a third of the margin width each: a
		/// label, the version, the print time, and a right-aligned page number.
		/// </summary>
		protected virtual void PrintFooter(PrintPageEventArgs e)
		{
			Graphics g = e.Graphics;
			Rectangle tempRect = GetMarginBounds(e);

			Brush brush = System.Drawing.Brushes.Black;
			int nH = tempRect.Bottom + 25;
			int nTotalW = tempRect.Width/3;
			
			g.DrawString(GenFunc.LoadString("DORDEREX"), FontFooter, brush, tempRect.Left, nH, StringFormat.GenericDefault);

			StringBuilder sb = new StringBuilder();
			sb.Append(GenFunc.LoadString("IQmarkEzStressVersion"));
			Version v;
			object[] attrbs;

			// The file version attribute is preferred; without it the assembly version is used.
			// ToString(3) keeps major, minor and build.
			attrbs=Assembly.GetExecutingAssembly().GetCustomAttributes(typeof(AssemblyFileVersionAttribute),false);
			if (attrbs.Length>0)
			{
				AssemblyFileVersionAttribute fileversion=(AssemblyFileVersionAttribute)attrbs[0];
				v=new Version(fileversion.Version);
			}
			else
			{
				v = Assembly.GetExecutingAssembly().GetName().Version;
			}
			sb.Append(v.ToString(3));
			g.DrawString(sb.ToString(), FontFooter, brush, tempRect.Left+nTotalW, nH, StringFormat.GenericDefault);

			int nX = tempRect.Left + 2*nTotalW + 5;
			StringBuilder sb1 = new StringBuilder();
			sb1.Append(GenFunc.LoadString("Printed"));
			string strDateTime = GenFunc.GetDateTimeFormatString(this.IQmarkStress.CommonConfig.DateFormat,
				true, true, true, this.IQmarkStress.CommonConfig.AmPmTimeFormat);
			sb1.Append(DateTime.Now.ToString(strDateTime));
			g.DrawString(sb1.ToString(), FontFooter, brush, nX, nH, StringFormat.GenericDefault);

			StringBuilder sbPageFormat = new StringBuilder();
			int iTotalPage = 0;
			// Real-time rhythm strips carry their own numbering. With three total pages the
			// strip's own page out of 3 is shown; with one total page the job's numbering is used;
			// otherwise only the strip's page number is printed.
			if(m_RPI.CurRhythmStrip != null && m_RPI.CurRhythmStrip.RealTimeRhythmStrip)
			{
				if(m_RPI.CurRhythmStrip.TotalPages == 3)
				{
					iTotalPage = 3;
					sbPageFormat.AppendFormat(GenFunc.LoadString("PageNumFormat"),
						(m_RPI.CurRhythmStrip.PageNumber).ToString(),
						iTotalPage.ToString());
				}
				else if(m_RPI.CurRhythmStrip.TotalPages == 1)
				{
					sbPageFormat.AppendFormat(GenFunc.LoadString("PageNumFormat"),
						(m_CurPage).ToString(),
						m_PrintPageParam.PageNames.Count);
				}
				else
				{
					sbPageFormat.AppendFormat(GenFunc.LoadString("PageNumFormat1"),
						(m_RPI.CurRhythmStrip.PageNumber).ToString());
				}
			}
			else
			{
				sbPageFormat.AppendFormat(GenFunc.LoadString("PageNumFormat"),
					(m_CurPage).ToString(),
					m_PrintPageParam.PageNames.Count);
			}

			string strPageFormat = sbPageFormat.ToString();
			SizeF szF = g.MeasureString(strPageFormat, FontFooter);
			g.DrawString(strPageFormat,FontFooter,brush,tempRect.Right-szF.Width,nH,StringFormat.GenericDefault);
		}

		/// <summary>
		/// Prints the gain label just below the bottom margin: half gain maps to 5, standard to 10,
		/// double to 20, and any other value falls back to 10.
		/// </summary>
		protected virtual void PrintAvgBeatLegend(PrintPageEventArgs e)
		{
			Graphics g = e.Graphics;
			Rectangle tempRect = GetMarginBounds(e);

			Brush brush = System.Drawing.Brushes.Black;
			int nH = tempRect.Bottom + 3;

			string strGain;
			switch(this.m_StressReport.Gain)
			{
				case ECG_GAIN.ONE_HALF:
					strGain = "5";
					break;
				case ECG_GAIN.STANDARD:
					strGain = "10";
					break;
				case ECG_GAIN.TIMES_TWO:
					strGain = "20";
					break;
				default:
					strGain = "10";
					break;
			}
			
			string strText = string.Format(GenFunc.LoadString("GainIndicator"), strGain);


			g.DrawString(strText, FontFooter, brush, tempRect.Left, nH, StringFormat.GenericDefault);
		}

		/// <summary>
		/// Prints one line below the margin describing the waveform: a fixed paper speed of 25,
		/// gain mapped as in PrintAvgBeatLegend, the muscle filter text, and on or off for the AC
		/// and drift filters in fs.
		/// </summary>
		protected virtual void PrintWaveFormFooter(PrintPageEventArgs e, FilterSettings fs)
		{
			Graphics g = e.Graphics;
			Rectangle tempRect = GetMarginBounds(e);

			Brush brush = System.Drawing.Brushes.Black;
			int nH = tempRect.Bottom + 3;

			string strPaperSpeed = "25";
			string strSweepSpeedIndicator;
			string strGain;
			string strNoiseReducation;
			string srtAC,srtDrift;

			switch(this.m_StressReport.Gain)
			{
				case ECG_GAIN.ONE_HALF:
					strGain = "5";
					break;
				case ECG_GAIN.STANDARD:
					strGain = "10";
					break;
				case ECG_GAIN.TIMES_TWO:
					strGain = "20";
					break;
				default:
					strGain = "10";
					break;
			}
			
			strNoiseReducation = GenFunc.GetMuscleFilterString(fs.Muscle);

			if(fs.AC)
				srtAC= GenFunc.LoadString("On");
			else
				srtAC = GenFunc.LoadString("Off");
			
			if(fs.Drift)
				srtDrift= GenFunc.LoadString("On");
			else
				srtDrift = GenFunc.LoadString("Off");

			strSweepSpeedIndicator = string.Format(GenFunc.LoadString("RTIndicator"), strPaperSpeed,strGain,strNoiseReducation,srtAC,srtDrift);

			g.DrawString(strSweepSpeedIndicator, 
						FontFooter, brush,tempRect.Left - 12,nH,StringFormat.GenericDefault);

		}

		/// <summary>
		/// Overlays a rotated, semi-transparent demo notice on pages of a demo report. A
		/// current-user registry value SkipDemoMark equal to "1" suppresses it.
		/// </summary>
		private void PrintDemoWatermark(PrintPageEventArgs e)
		{
			if(this.m_StressReport == null)
				return;

			Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.CurrentUser;
			Microsoft.Win32.RegistryKey key0;
			key0 = key.OpenSubKey("Software\\Northwind Cardiology\\Stress");
			if(key0 != null)
			{
				string strVal = (string)key0.GetValue("SkipDemoMark");
				key0.Close();
				if(strVal == "1")
				{
					return;
				}
			}

			Graphics g = e.Graphics;
			if(this.m_StressReport.IsDemoReport)
			{
				string strDemoText = GenFunc.LoadString("DemoSimulatedData");

				System.Drawing.Size szText = g.MeasureString(strDemoText, m_WatermarkFont).ToSize();

				StringFormat ft = new StringFormat();
				ft.LineAlignment = StringAlignment.Near;
				Rectangle rec = GetMarginBounds(e);
				RectangleF brushRect1 = new RectangleF(new PointF(0, 0), szText);
			
				if(m_DemoLinGrBrush == null)
				{
					// Red and orange-red at partial alpha (100 and 50 of 255) across a rectangle
					// the size of the text, with an 8 degree gradient angle.
					m_DemoLinGrBrush = new System.Drawing.Drawing2D.LinearGradientBrush(
						brushRect1,
						Color.FromArgb(100,Color.Red),
						Color.FromArgb(50,Color.OrangeRed),
						8);
				}

				// The text starts horizontally centered and at the vertical middle of the margin
				// rectangle.
				Point ptCenter = new Point(rec.Left+(rec.Width - szText.Width)/2,
					 rec.Top+rec.Height/2);

				// Translating and then rotating turns the text 8 degrees about its start point.
				// ResetTransform afterwards keeps the legend and footer, which are drawn after the
				// watermark, unrotated.
				g.TranslateTransform(ptCenter.X,ptCenter.Y);
				g.RotateTransform(-8);
				g.DrawString(strDemoText,
							m_WatermarkFont,
							this.m_DemoLinGrBrush,
							0,0);
				g.ResetTransform();
			}
		}

		/// <summary>
		/// Cover content comes from the summary control prepared in OnPreparePrinting; this page
		/// gets no shared header or watermark.
		/// </summary>
		private void PrintCoverPage(PrintPageEventArgs e)
		{
			m_SummaryCtrl.PrintCoverPageHeader(this, e);
			m_SummaryCtrl.PrintReviewSummary(this, e);

			PrintFooter(e);
		}

		private void PrintSummaryTable(PrintPageEventArgs e)
		{
			PrintHeader(e);
			if(m_SummarySpread != null)
			{
				int nFirst;
				// The page within the table is 1-based: with the table starting on page 2, page 3
				// draws grid page 2.
				nFirst = (int)m_PrintPageParam.FirstPageTable[EnumRptTypes.SUMMARY_TABLE];
				Rectangle contentRect = GetMarginBounds(e);
			
				try
				{
					m_SummarySpread.OwnerPrintDraw(e.Graphics, contentRect, 0, m_CurPage-nFirst+1);
				}
				catch(Exception ex)
				{
					// A failure while drawing the grid shows a message box, and the page still
					// gets its watermark and footer.
					MessageBox.Show("Error on printing summary table. " + ex.Message);
				}

				// The worst ST lead note appears only on the table's first page, right-aligned 20
				// units above the content.
				if(m_CurPage == nFirst)
				{
					string sMessage = string.Format(GenFunc.LoadString("WorstSTLeadFormat"), 
						GenFunc.GetLeadLabel((int)m_StressReport.TestSummary.MaxSTLead, 
						m_StressReport.TestData.Standard12Lead));
					SizeF textSize = e.Graphics.MeasureString(sMessage, FontPrinter);
					e.Graphics.DrawString(sMessage, FontPrinter, Brushes.Black, 
						          contentRect.Right-textSize.Width, 
								  contentRect.Y-20,
							      StringFormat.GenericDefault);
				}
			}

			PrintDemoWatermark(e);
			PrintFooter(e);
		}

		private void PrintAvgBeatReport(PrintPageEventArgs e, bool bSummary)
		{
			PrintHeader(e);

			int nFirst;
			// Unlike the summary table, the page index passed to the support object is 0-based
			// within the section.
			nFirst = (int)m_PrintPageParam.FirstPageTable[bSummary ? EnumRptTypes.SUMMARY_AVG_BEAT_RPT:EnumRptTypes.DETAILED_AVG_BEAT_RPT];
			m_PrintSupport.PrintAvgBeatsReport(e, m_CurPage - nFirst);

			PrintDemoWatermark(e);
			PrintAvgBeatLegend(e);
			PrintFooter(e);
		}

		private void PrintTrendReport(PrintPageEventArgs e)
		{
			PrintHeader(e);
			if(m_TrendChartArrayList == null)
			{
				// Without supplied charts, a ReviewForm built from the session provides them.
				ReviewForm tempFrom = new ReviewForm(m_IQmarkStress);
				m_TrendChartArrayList = tempFrom.TrendChartArrayList;
			}
			try
			{
				Rectangle tempRect = GetMarginBounds(e);
				// Charts fill a 4 by 4 grid of equal cells; chart i goes to column i % 4 and row i
				// / 4, so chart 5 sits in column 1, row 1.
				int wd = tempRect.Width/4;
				int hd = tempRect.Height/4;
				for(int i= 0; i< m_TrendChartArrayList.Count; i++)
				{
					Rectangle rec;
					rec = new Rectangle(
						tempRect.Left + (i%4) * wd,
						tempRect.Top + (i/4) * hd,
						wd,
						hd);
					C1.Win.C1Chart.C1Chart tchart = 
						(C1.Win.C1Chart.C1Chart)m_TrendChartArrayList[i];
					// The chart's border and fonts are changed only for drawing to the page and
					// then restored, so the chart controls keep their own look.
					C1.Win.C1Chart.BorderStyleEnum oldBorder = tchart.Style.Border.BorderStyle;
					Font oldFont = tchart.Style.Font;
					Font oldHeaderFont = tchart.Header.Style.Font;
					tchart.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Double;
					tchart.Style.Font = this.FontFooter;
					tchart.Header.Style.Font = this.FontSmallSubTitle;
					tchart.Draw(e.Graphics, rec);
					tchart.Style.Border.BorderStyle = oldBorder;
					tchart.Style.Font = oldFont;
					tchart.Header.Style.Font = oldHeaderFont;
				}
			}
			catch(Exception ex)
			{
				MessageBox.Show("Error printing trend chart controls - " + ex.Message);
			}

			PrintDemoWatermark(e);
			PrintFooter(e);
		}

		private void PrintRestingECGReport(PrintPageEventArgs e)
		{
			PrintHeader(e);

			// The absolute page number is passed here, not an offset within the section.
			m_PrintSupport.PrintRestingECGReport(e, m_CurPage, m_StressReport.RestingEcgReport);

			PrintDemoWatermark(e);

			PrintWaveFormFooter(e, m_StressReport.RestingEcgReport.FilterSettings);
			PrintFooter(e);
		}

		private void PrintRhythmStripReport(PrintPageEventArgs e, bool bSummary)
		{
			PrintHeader(e);
			int nFirst;
			nFirst = (int)m_PrintPageParam.FirstPageTable[bSummary?EnumRptTypes.SUMMARY_RHYTHM_STRIP_RPT:EnumRptTypes.DETAILED_RHYTHM_STRIP_RPT];
			// The support object returns the strip it drew; its filter settings feed the waveform
			// footer, which is skipped when nothing is returned.
			RhythmStrip rs = m_PrintSupport.PrintRhythmStripReport(e, m_CurPage - nFirst);
			PrintDemoWatermark(e);
			if(rs != null)
				PrintWaveFormFooter(e, rs.FilterSettings);
			PrintFooter(e);
		}

		/// <summary>
		/// Prints only the header and footer, with no body.
		/// </summary>
		private void PrintFullDisclosureReport(PrintPageEventArgs e)
		{
			PrintHeader(e);

			PrintFooter(e);
		}
		#endregion

		private void InitializeComponent()
		{
			this.DocumentName = "Stress Report";
		}
	}
}
