/*
 * Shows a stress test report for review in a fixed-size window with tabs for the review summary,
 * summary table, average beats, trends, resting ECG and rhythm strips, and lets the user edit it,
 * print or preview it, archive it or send it by e-mail. The constructor pulls the report, configs
 * and permissions from the IQmarkStress host and keeps a clone of the report, then each Init*Page
 * method fills one tab. The Init*Page methods may remove the review summary and resting ECG tabs,
 * and always remove the full disclosure tab. Every edit handler sets m_ReportDataChanged and
 * m_PromptToSaveChange. Print, archive, e-mail and exit all pass through IsOkToPrintOrExit, which
 * can save through SaveReportChanges or revert from the clone. Accepting or declining an average
 * beat also sets m_bReqReAnalysis, which IsOkToProceed resolves when the user leaves the Average
 * Beats tab or saves.
 */
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using C1.Win.C1Chart;
using System.IO;
using System.Text;
using static DORDEREX.Stress.DORDEREXAmyuni;

namespace DORDEREX.Stress
{
	/// <summary>
	/// A modal, non-resizable review window. All report state lives in the m_ fields below and is
	/// shared by the tab handlers, so a handler on one tab often refreshes controls on the others.
	/// </summary>
	internal class ReviewForm : System.Windows.Forms.Form
	{
        //=====================================================================
        // Class-level fields
        //
        private System.Windows.Forms.TabPage tbSummary;
        /// <summary>
        /// Tab pages. Some of them are taken out of StressReviewTabCtrl at start-up, so comparisons
        /// against a removed page, such as in btnHelp_Click or OnPrintOrPreviewCurrent, simply
        /// never match.
        /// </summary>
        private System.Windows.Forms.TabPage tbAverageBeats;
        private System.Windows.Forms.TabPage tbTrends;
        private System.Windows.Forms.TabPage tbRhythmStrips;
        private System.Windows.Forms.TabPage tbRestingECG;
        private System.Windows.Forms.TabPage tbFullDisclosure;

		/// <summary>
		/// The live report that every tab reads and every edit changes in place. Pruning of
		/// declined beats and strips, and Analyze, also work on this object.
		/// </summary>
		private StressReport m_StressReport;
        /// <summary>
        /// Clone taken in the constructor before any edit. IsOkToPrintOrExit copies it back into
        /// m_StressReport when the user declines to save on exit, and the print paths use it while
        /// unsaved changes are still pending.
        /// </summary>
        private StressReport m_StressReportOriginal;
        private string m_strFullDisclosureFile;
        private StressConfig m_StressConfig;
        private CommonConfig m_CommonConfig;
        private UserInfo m_UserInfo;

        /// <summary>
        /// Profile whose ST, report and misc settings drive the displays. It is re-read from
        /// m_StressConfig whenever the settings change, and RefreshScreensWithCurrentProfile pushes
        /// it to every tab.
        /// </summary>
        private StressProfile m_CurProfile;
        private IQmarkStress m_IQmarkStress;

        /// <summary>
        /// Holds the vertical DPI read in the constructor. It converts the 96-DPI sizes used in
        /// InitializeComponent to screen pixels through ScaleX, ScaleY, ScaleFontHeight and
        /// ScaleControl.
        /// </summary>
        private Scaling m_Scaling;
        private Font m_TabFont;
        private Font m_ButtonFont;
        private Font m_ChartFont;
        private Font m_DemoFont;
        /// <summary>
        /// Created lazily on the first paint of a demo report and then reused on every later paint.
        /// Dispose releases it only if it was created.
        /// </summary>
        private System.Drawing.Drawing2D.LinearGradientBrush m_DemoLinGrBrush;

        /// <summary>
        /// Lead mapping filled by SetRtLeadData in the constructor. Its m_LeadIdxs entries 0 to 11
        /// pick the leads for trend charts 5 to 16, and IndexOf turns the report's MaxSTLead into a
        /// display index for the zoom view.
        /// </summary>
        private LeadData m_LeadData = new LeadData(true, 0);
        /// <summary>
        /// Working gain shared by all tabs. GainBtn_Click advances it, and SaveReportChanges writes
        /// it back to the report.
        /// </summary>
        private ECG_GAIN m_Gain;
        /// <summary>
        /// The twelve per-lead average beat displays followed by the zoom view, 13 entries in all,
        /// so loops can update every beat view in one pass.
        /// </summary>
        private ArrayList m_AvgBeatCtrlList = new ArrayList();
        /// <summary>
        /// Index into m_StressReport.AvgBeats of the beat on screen. It stays -1 when the report
        /// has no average beats, and every reader checks the range before indexing.
        /// </summary>
        private int m_iCurAvgIndex = -1;
        /// <summary>
        /// The enlarged trend chart, or null when none is shown. It overlays the small charts on
        /// the Trends tab and is disposed whenever it is closed or replaced.
        /// </summary>
        private C1.Win.C1Chart.C1Chart m_LargeTrendChart;
        /// <summary>
        /// Manager for m_LargeTrendChart, built by SetupATrendChart with the large-font flag.
        /// EnlargeTrendChart_MouseMove forwards mouse moves to it.
        /// </summary>
        private TrendChartMgr m_LargeTCM;
        /// <summary>
        /// Built by InitTrendData in the same order as m_TrendChartList, so the manager at index i
        /// belongs to chart i. c1TrendChart_MouseMove depends on this pairing.
        /// </summary>
        private ArrayList m_TrendChartMgrList = new ArrayList();
        /// <summary>
        /// The 16 small trend charts in display order 1 to 16. The position of a chart plus one is
        /// the trend number passed to SetupATrendChart.
        /// </summary>
        private ArrayList m_TrendChartList = new ArrayList();

        /// <summary>
        /// Where the mouse was last pressed on btnPrint, in button coordinates. btnPrint_Click
        /// opens PrintMenu at that point.
        /// </summary>
        private System.Drawing.Point m_btnPrintMouseDwnPt;
        
        /// <summary>
        /// Trend selection dialog. It keeps the left and right trend types, their leads, axis
        /// titles and ranges for the average beat trend chart, and it also supplies trend names and
        /// ranges to SetupTrendChart.
        /// </summary>
        private TrendParamSelection m_TrendDlg;
        /// <summary>
        /// Manager for avgBeatChart under the average beats. Its marker index tracks m_iCurAvgIndex
        /// in both directions.
        /// </summary>
        private TrendChartMgr m_AvgBeatTrendChart;
        /// <summary>
        /// Index into m_StressReport.RhythmStrips of the strip on screen. It starts at 0, and
        /// readers range-check it, so an empty list shows a null strip.
        /// </summary>
        private int m_iCurRhythmStripIndex;

        /// <summary>
        /// True once any edit happens, such as a beat or strip toggle, a gain change, an
        /// interpretation edit or a summary edit. Only a Yes answer in IsOkToPrintOrExit, or a No
        /// answer on exit, clears it.
        /// </summary>
        private bool m_ReportDataChanged;
        /// <summary>
        /// Set only when the user chooses to save in IsOkToPrintOrExit. ReportDataSaved exposes it.
        /// </summary>
        private bool m_ReportDataSaved;
        /// <summary>
        /// Together with m_ReportDataChanged, decides whether IsOkToPrintOrExit asks to save and
        /// whether printing uses the original clone.
        /// </summary>
        private bool m_PromptToSaveChange;
        /// <summary>
        /// Set when an average beat's accepted state flips. IsOkToProceed asks whether to remove
        /// declined beats and re-analyze, then clears it unless the user cancels.
        /// </summary>
        private bool m_bReqReAnalysis;
        /// <summary>
        /// Tells SaveReportChanges to remove declined average beats from the report.
        /// </summary>
        private bool m_bAvgBeatListChanged;
        /// <summary>
        /// Tells SaveReportChanges to remove declined rhythm strips from the report.
        /// </summary>
        private bool m_bRhythmStripListChanged;
        /// <summary>
        /// Recomputed in the constructor from the user's edit right and the host's Signed flag. It
        /// gates the accept and decline panels, the interpretation buttons, and whether a gain
        /// change counts as a report change.
        /// </summary>
        private bool m_bAllowEdit = true;
        
        /// <summary>
        /// The selected tab page. Help and print-current read it to choose a help topic or a report
        /// page.
        /// </summary>
        private TabPage m_curTabPage;
		/// <summary>
		/// Created on first use by CanPrint or Page Setup and then kept, so printer and page
		/// settings carry over between print jobs.
		/// </summary>
		private StressPrintDocument m_PrnDoc;
		/// <summary>
		/// Created on first use by CanPrint. It is disposed and cleared after a preview error so
		/// that the next print rebuilds it.
		/// </summary>
		private PrintPreviewDialog m_PreviewDlg;
		/// <summary>
		/// Created on first use by CanPrint and bound to m_PrnDoc.
		/// </summary>
		private PrintDialog m_PrnDlg;

		/// <summary>
		/// Cursor loaded from an embedded resource. It is shown over small trend charts, where a
		/// click enlarges the chart.
		/// </summary>
		private Cursor m_ZoomInCursor;
		/// <summary>
		/// Cursor shown over the enlarged trend chart, where a click closes it.
		/// </summary>
		private Cursor m_ZoomOutCursor;
		private TabPage tbReviewSummary;
		private SummaryCtrl summaryCtrl;
		private System.Windows.Forms.MenuItem menuItemPageSetup;
        private BigButton btnFile;
		private ContextMenu FileMenu;
		private System.Windows.Forms.MenuItem menuItemArchive;
		private System.Windows.Forms.MenuItem menuItemEMail;
		private System.Windows.Forms.MenuItem menuItem1;

		private BigButton btnPrint;
        private BigButton btnSettings;
        private BigButton btnHelp;
        private BigButton btnExit;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.TabControl StressReviewTabCtrl;
		private System.Windows.Forms.ToolTip toolTipCtrl;
		private System.Windows.Forms.ContextMenu PrintMenu;
		private System.Windows.Forms.MenuItem menuItem6;
		private AvgBeatReviewDisplay averageBeatReviewDisplay1;
		private AvgBeatReviewDisplay averageBeatReviewDisplay2;
		private AvgBeatReviewDisplay averageBeatReviewDisplay3;
		private AvgBeatReviewDisplay averageBeatReviewDisplay4;
		private AvgBeatReviewDisplay averageBeatReviewDisplay5;
		private AvgBeatReviewDisplay averageBeatReviewDisplay6;
		private AvgBeatReviewDisplay averageBeatReviewDisplay7;
		private AvgBeatReviewDisplay averageBeatReviewDisplay8;
		private AvgBeatReviewDisplay averageBeatReviewDisplay9;
		private AvgBeatReviewDisplay averageBeatReviewDisplay10;
		private AvgBeatReviewDisplay averageBeatReviewDisplay11;
		private AvgBeatReviewDisplay averageBeatReviewDisplay12;
		private RhythmStripScrollCtrl rhythmStripScrollView;
		private RhythmStripControlPanel rhythmStripControlLabel;
		private AvgBeatReviewDisplay averageBeatZoomView;
		private System.Windows.Forms.MenuItem menuItemPrintAll;
		private System.Windows.Forms.MenuItem menuItemPrintCurrent;
		private System.Windows.Forms.MenuItem menuItemPreviewAll;
		private System.Windows.Forms.MenuItem menuItemPreviewCurrent;
		private SummaryGrid summaryDataGrid;
		private AvgBeatControlPanel avgBeatControlPanel;
		private STMeasGrid avSTMeasGrid2;
		private FarPoint.Win.Spread.SheetView avSTMeasGrid2_Sheet1;
		private STMeasGrid avSTMeasGrid1;
		private FarPoint.Win.Spread.SheetView avSTMeasGrid1_Sheet1;
		private System.Windows.Forms.Label RestingECGPhaseLabel;
		private System.Windows.Forms.Label RestingECGStageLabel;
		private System.Windows.Forms.Label RestingECGStageTimeLabel;
		private System.Windows.Forms.Label RestingECGPhaseText;
		private System.Windows.Forms.Label RestingECGStageText;
		private System.Windows.Forms.Label RestingECGStageTimeText;
		private System.Windows.Forms.Label RestingECGStat;
		private System.Windows.Forms.ListBox RestingECGInterpListBox;
		private FarPoint.Win.Spread.FpSpread RestingECGGenMeasGrid;
		private System.Windows.Forms.Button RestingECGGainBtn;
		private System.Windows.Forms.Button RestingECGInterpAdd;
		private System.Windows.Forms.Button RestingECGInterpModify;
		private System.Windows.Forms.Button RestingECGInterpDelete;
		private System.Windows.Forms.Button RestingECGInterpClearAdd;
		private RestingEcgWaveFormCtrl RestingECGWaveFormDisplayCtrl;
		private System.Windows.Forms.Label summaryWostCaseLeadLabel;
		private FarPoint.Win.Spread.SheetView RestingECGGenMeasGrid_Sheet1;
		private C1.Win.C1Chart.C1Chart avgBeatChart;
		private FarPoint.Win.Spread.SheetView summaryDataGrid_Sheet1;
		private System.Windows.Forms.Button avgBeatGainBtn;
		private System.Windows.Forms.Button avgBeatTrendCtrlBtn;
		private RhythmStripSTMeasGrid rhythmStripSTMeasGrid;
		private FarPoint.Win.Spread.SheetView rhythmStripSTMeasGrid_Sheet1;
		private C1.Win.C1Chart.C1Chart c1TrendChart1;
		private C1.Win.C1Chart.C1Chart c1TrendChart2;
		private C1.Win.C1Chart.C1Chart c1TrendChart3;
		private C1.Win.C1Chart.C1Chart c1TrendChart4;
		private C1.Win.C1Chart.C1Chart c1TrendChart5;
		private C1.Win.C1Chart.C1Chart c1TrendChart6;
		private C1.Win.C1Chart.C1Chart c1TrendChart7;
		private C1.Win.C1Chart.C1Chart c1TrendChart8;
		private C1.Win.C1Chart.C1Chart c1TrendChart9;
		private C1.Win.C1Chart.C1Chart c1TrendChart10;
		private C1.Win.C1Chart.C1Chart c1TrendChart11;
		private C1.Win.C1Chart.C1Chart c1TrendChart12;
		private C1.Win.C1Chart.C1Chart c1TrendChart13;
		private C1.Win.C1Chart.C1Chart c1TrendChart14;
		private C1.Win.C1Chart.C1Chart c1TrendChart16;
		private C1.Win.C1Chart.C1Chart c1TrendChart15;

		/// <summary>
		/// Builds the review form for the host's current report. Everything the tabs need is copied
		/// from Iqm before the page initializers run, because those initializers read the m_
		/// fields.
		/// </summary>
		public ReviewForm(IQmarkStress Iqm)
		{
			// Do not use the Cursor.Current if designing since it looks like it is causing the 
			// designer to toss out components when it can't find";wait.cur"
			if (!DesignMode)
				Cursor.Current = Cursors.WaitCursor;

			// Get the form's current DPI setting, and store the scaling factor
			// Assume all pixel values passed into this class are at 96 DPI,
			// which is the value used if the form were designed at 100% scaling
			m_Scaling = new Scaling();
			// The DPI is read from a temporary Graphics before InitializeComponent. The later
			// scaling calls all depend on m_Scaling.Dpi.
			Graphics g =CreateGraphics();
			float dpiY = g.DpiY;
			g.Dispose();
			g = null;
			m_Scaling.Dpi = dpiY;
			// Controls are created at their 96-DPI designer sizes. The lines below resize them.
			InitializeComponent();
			this.Location = new Point(0, 0);
			m_IQmarkStress = Iqm;
			m_StressReport = Iqm.StressReport;
            m_strFullDisclosureFile = Iqm.FullDisclosureFilePath;
            m_StressConfig = Iqm.StressConfig;
            m_CommonConfig = Iqm.CommonConfig;
            m_UserInfo = Iqm.UserPermissions;
            m_Gain = m_StressReport.Gain;
            // Snapshot taken before any edit so that the report can be restored or printed as it
            // was loaded.
            m_StressReportOriginal = (StressReport)GenFunc.Clone(m_StressReport);

            SetTitle();
            // Passes 11 when the test uses the standard 12-lead system and 6 otherwise. These are
            // the values the m_LeadIdxs lookups below work from.
            m_LeadData.SetRtLeadData(m_StressReport.TestData.Standard12Lead, m_StressReport.TestData.Standard12Lead ? 11 : 6);
            // Editing is allowed only for a user with edit rights on a report the host does not
            // mark as signed.
            m_bAllowEdit = m_UserInfo.CanEdit && !m_IQmarkStress.Signed;
            m_CurProfile = m_StressConfig.SelectedProfile;
            m_TabFont = new Font("Arial", m_Scaling.ScaleFontHeight(12), FontStyle.Regular);
            m_ButtonFont = new Font("Arial", m_Scaling.ScaleFontHeight(10), FontStyle.Regular);
            m_ChartFont = new Font("Arial", m_Scaling.ScaleFontHeight(8.25f));
            m_DemoFont = new Font("Arial", m_Scaling.ScaleFontHeight(26), FontStyle.Italic);
            // The Cursor(Type, string) constructor loads these cursors from resources embedded in
            // the assembly next to this form's type.
            m_ZoomInCursor = new Cursor(this.GetType(), "ZoomIn.cur");
            m_ZoomOutCursor = new Cursor(this.GetType(), "ZoomOut.cur");
            m_btnPrintMouseDwnPt = new System.Drawing.Point(0, 0);

            #region Place ourselves in the middle of the screen in designated resolution
            // Scale the form's size now since we need to fit its children
            this.Size = new Size(m_Scaling.XRes, m_Scaling.YRes);
            // The tab control is scaled before the buttons are placed, since the buttons are then
            // aligned to the bottom of the already resized client area.
            m_Scaling.ScaleControl(this.StressReviewTabCtrl, m_TabFont);
            btnFile.ScaleButton();
            btnPrint.ScaleButton();
            btnSettings.ScaleButton();
            btnHelp.ScaleButton();
            btnExit.ScaleButton();
            
            // Vertical placing
            btnFile.Top = ClientSize.Height - btnFile.Height;
			// Each big button sits flush with the bottom edge of the client area, whatever height
			// it ended up with after scaling.
			btnPrint.Top = ClientSize.Height - btnPrint.Height;
            btnSettings.Top = ClientSize.Height - btnSettings.Height;
            btnHelp.Top = ClientSize.Height - btnHelp.Height;
            btnExit.Top = ClientSize.Height - btnExit.Height;

            // Tool tips
            toolTipCtrl.SetToolTip(btnFile,GenFunc.LoadString("ToolTipFileBtn"));
            toolTipCtrl.SetToolTip(btnPrint, GenFunc.LoadString("ToolTipPrintBtn"));
            toolTipCtrl.SetToolTip(btnSettings, GenFunc.LoadString("ToolTipSettingsBtn"));
            toolTipCtrl.SetToolTip(btnHelp, GenFunc.LoadString("ToolTipHelpBtn"));
            toolTipCtrl.SetToolTip(btnExit, GenFunc.LoadString("ToolTipExitBtn"));
            
            // Hiding the File button moves every other button one slot left. The order matters
            // because each button takes its left neighbour's location before that neighbour moves:
            // Exit takes Help's place, Help takes Settings', Settings takes Print's, and Print
            // takes File's.
            if(!m_IQmarkStress.ShowFileButton)
            {
                btnExit.Location = btnHelp.Location;
                btnHelp.Location = btnSettings.Location;
                btnSettings.Location = btnPrint.Location;
                btnPrint.Location = btnFile.Location;
                this.Controls.Remove(btnFile);
            }
            #endregion
            
            // Initial report
            InitReviewSummaryPage();
			// The initializers run in tab order. Review summary, resting ECG and full disclosure
			// may remove their own tab, so index 0 below is whichever tab is left first.
			InitSummaryTablePage();
			InitAverageBeatsPage();
			InitTrendPage();
			InitRestingECGPage();
			InitRhythmStripsPage();
			InitFullDisclosurePage();
			// m_curTabPage is set here directly so that help and print-current have a page before
			// the user changes tabs.
			StressReviewTabCtrl.SelectedIndex = 0;
			m_curTabPage = StressReviewTabCtrl.SelectedTab;

			if (!this.DesignMode)
				Cursor.Current = Cursors.Default;
		}

		/// <summary>
		/// Besides the designer components, this releases the fonts made in the constructor and the
		/// demo brush if a paint ever created it.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if (disposing)
			{
                if (components != null)
                    components.Dispose();
                
                // Theses fonts are disposed only when this form is dispseds
                m_TabFont.Dispose();
                m_ButtonFont.Dispose();
                m_ChartFont.Dispose();

                if(m_DemoLinGrBrush != null)
                    m_DemoLinGrBrush.Dispose();
 			}
			base.Dispose( disposing );
		}
        
        #region  displaying components
        /// <summary>
        /// Lays out all controls at 96-DPI pixel sizes, and the constructor scales them afterwards.
        /// The three gain buttons share GainBtn_Click, and the twelve beat displays share
        /// averageBeatReviewDisplay_Click. btnFile and btnPrint both carry PrintMenu as their
        /// right-click menu, while btnFile_Click opens FileMenu on a left click.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ReviewForm));
            FarPoint.Win.Spread.TipAppearance tipAppearance1 = new FarPoint.Win.Spread.TipAppearance();
            FarPoint.Win.Spread.TipAppearance tipAppearance2 = new FarPoint.Win.Spread.TipAppearance();
            FarPoint.Win.Spread.TipAppearance tipAppearance3 = new FarPoint.Win.Spread.TipAppearance();
            FarPoint.Win.Spread.TipAppearance tipAppearance4 = new FarPoint.Win.Spread.TipAppearance();
            FarPoint.Win.Spread.TipAppearance tipAppearance5 = new FarPoint.Win.Spread.TipAppearance();
            this.PrintMenu = new System.Windows.Forms.ContextMenu();
            this.menuItemPrintAll = new System.Windows.Forms.MenuItem();
            this.menuItemPrintCurrent = new System.Windows.Forms.MenuItem();
            this.menuItemPreviewAll = new System.Windows.Forms.MenuItem();
            this.menuItemPreviewCurrent = new System.Windows.Forms.MenuItem();
            this.menuItem6 = new System.Windows.Forms.MenuItem();
            this.menuItemPageSetup = new System.Windows.Forms.MenuItem();
            this.StressReviewTabCtrl = new System.Windows.Forms.TabControl();
            this.tbReviewSummary = new System.Windows.Forms.TabPage();
            this.tbSummary = new System.Windows.Forms.TabPage();
            this.summaryWostCaseLeadLabel = new System.Windows.Forms.Label();
            this.tbAverageBeats = new System.Windows.Forms.TabPage();
            this.avgBeatChart = new C1.Win.C1Chart.C1Chart();
            this.avgBeatGainBtn = new System.Windows.Forms.Button();
            this.avgBeatTrendCtrlBtn = new System.Windows.Forms.Button();
            this.tbTrends = new System.Windows.Forms.TabPage();
            this.c1TrendChart16 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart15 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart14 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart13 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart12 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart11 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart10 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart9 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart8 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart7 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart6 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart5 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart4 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart3 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart1 = new C1.Win.C1Chart.C1Chart();
            this.c1TrendChart2 = new C1.Win.C1Chart.C1Chart();
            this.tbRestingECG = new System.Windows.Forms.TabPage();
            this.RestingECGStat = new System.Windows.Forms.Label();
            this.RestingECGGainBtn = new System.Windows.Forms.Button();
            this.RestingECGGenMeasGrid = new FarPoint.Win.Spread.FpSpread();
            this.RestingECGInterpAdd = new System.Windows.Forms.Button();
            this.RestingECGInterpListBox = new System.Windows.Forms.ListBox();
            this.RestingECGPhaseText = new System.Windows.Forms.Label();
            this.RestingECGStageTimeLabel = new System.Windows.Forms.Label();
            this.RestingECGStageLabel = new System.Windows.Forms.Label();
            this.RestingECGPhaseLabel = new System.Windows.Forms.Label();
            this.RestingECGStageText = new System.Windows.Forms.Label();
            this.RestingECGStageTimeText = new System.Windows.Forms.Label();
            this.RestingECGInterpDelete = new System.Windows.Forms.Button();
            this.RestingECGInterpModify = new System.Windows.Forms.Button();
            this.RestingECGInterpClearAdd = new System.Windows.Forms.Button();
            this.tbRhythmStrips = new System.Windows.Forms.TabPage();
            this.tbFullDisclosure = new System.Windows.Forms.TabPage();
            this.toolTipCtrl = new System.Windows.Forms.ToolTip(this.components);
            this.FileMenu = new System.Windows.Forms.ContextMenu();
            this.menuItemArchive = new System.Windows.Forms.MenuItem();
            this.menuItemEMail = new System.Windows.Forms.MenuItem();
            this.menuItem1 = new System.Windows.Forms.MenuItem();
            this.btnFile = new DORDEREX.Stress.BigButton();
            this.btnPrint = new DORDEREX.Stress.BigButton();
            this.summaryCtrl = new DORDEREX.Stress.SummaryCtrl();
            this.summaryDataGrid = new DORDEREX.Stress.SummaryGrid();
            this.summaryDataGrid_Sheet1 = new FarPoint.Win.Spread.SheetView();
            this.avSTMeasGrid2 = new DORDEREX.Stress.STMeasGrid();
            this.avSTMeasGrid2_Sheet1 = new FarPoint.Win.Spread.SheetView();
            this.avSTMeasGrid1 = new DORDEREX.Stress.STMeasGrid();
            this.avSTMeasGrid1_Sheet1 = new FarPoint.Win.Spread.SheetView();
            this.avgBeatControlPanel = new DORDEREX.Stress.AvgBeatControlPanel();
            this.averageBeatZoomView = new DORDEREX.Stress.AvgBeatReviewDisplay();
            this.averageBeatReviewDisplay1 = new DORDEREX.Stress.AvgBeatReviewDisplay();
            this.averageBeatReviewDisplay2 = new DORDEREX.Stress.AvgBeatReviewDisplay();
            this.averageBeatReviewDisplay3 = new DORDEREX.Stress.AvgBeatReviewDisplay();
            this.averageBeatReviewDisplay4 = new DORDEREX.Stress.AvgBeatReviewDisplay();
            this.averageBeatReviewDisplay5 = new DORDEREX.Stress.AvgBeatReviewDisplay();
            this.averageBeatReviewDisplay6 = new DORDEREX.Stress.AvgBeatReviewDisplay();
            this.averageBeatReviewDisplay7 = new DORDEREX.Stress.AvgBeatReviewDisplay();
            this.averageBeatReviewDisplay8 = new DORDEREX.Stress.AvgBeatReviewDisplay();
            this.averageBeatReviewDisplay9 = new DORDEREX.Stress.AvgBeatReviewDisplay();
            this.averageBeatReviewDisplay10 = new DORDEREX.Stress.AvgBeatReviewDisplay();
            this.averageBeatReviewDisplay11 = new DORDEREX.Stress.AvgBeatReviewDisplay();
            this.averageBeatReviewDisplay12 = new DORDEREX.Stress.AvgBeatReviewDisplay();
            this.RestingECGWaveFormDisplayCtrl = new DORDEREX.Stress.RestingEcgWaveFormCtrl();
            this.RestingECGGenMeasGrid_Sheet1 = new FarPoint.Win.Spread.SheetView();
            this.btnSettings = new DORDEREX.Stress.BigButton();
            this.btnHelp = new DORDEREX.Stress.BigButton();
            this.btnExit = new DORDEREX.Stress.BigButton();
            this.rhythmStripSTMeasGrid = new DORDEREX.Stress.RhythmStripSTMeasGrid();
            this.rhythmStripSTMeasGrid_Sheet1 = new FarPoint.Win.Spread.SheetView();
            this.rhythmStripScrollView = new DORDEREX.Stress.RhythmStripScrollCtrl();
            this.rhythmStripControlLabel = new DORDEREX.Stress.RhythmStripControlPanel();
            this.StressReviewTabCtrl.SuspendLayout();
            this.tbReviewSummary.SuspendLayout();
            this.tbSummary.SuspendLayout();
            this.tbAverageBeats.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.avgBeatChart)).BeginInit();
            this.tbTrends.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart16)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart15)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart14)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart13)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart12)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart11)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart10)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart9)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart8)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart7)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart6)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart2)).BeginInit();
            this.tbRestingECG.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.RestingECGGenMeasGrid)).BeginInit();
            this.tbRhythmStrips.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.summaryDataGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.summaryDataGrid_Sheet1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.avSTMeasGrid2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.avSTMeasGrid2_Sheet1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.avSTMeasGrid1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.avSTMeasGrid1_Sheet1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.RestingECGGenMeasGrid_Sheet1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rhythmStripSTMeasGrid)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rhythmStripSTMeasGrid_Sheet1)).BeginInit();
            this.SuspendLayout();
            // 
            // PrintMenu
            // 
            this.PrintMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.menuItemPrintAll,
            this.menuItemPrintCurrent,
            this.menuItemPreviewAll,
            this.menuItemPreviewCurrent,
            this.menuItem6,
            this.menuItemPageSetup});
            // 
            // menuItemPrintAll
            // 
            this.menuItemPrintAll.Index = 0;
            this.menuItemPrintAll.Text = "Print the Entire Report";
            this.menuItemPrintAll.Click += new System.EventHandler(this.menuItemPrintAll_Click);
            // 
            // menuItemPrintCurrent
            // 
            this.menuItemPrintCurrent.Index = 1;
            this.menuItemPrintCurrent.Text = "Print the Current Page";
            this.menuItemPrintCurrent.Click += new System.EventHandler(this.menuItemPrintCurrent_Click);
            // 
            // menuItemPreviewAll
            // 
            this.menuItemPreviewAll.Index = 2;
            this.menuItemPreviewAll.Text = "Print Preview the Entire Report";
            this.menuItemPreviewAll.Click += new System.EventHandler(this.menuItemPreviewAll_Click);
            // 
            // menuItemPreviewCurrent
            // 
            this.menuItemPreviewCurrent.Index = 3;
            this.menuItemPreviewCurrent.Text = "Print Preview the Current Page";
            this.menuItemPreviewCurrent.Click += new System.EventHandler(this.menuItemPreviewCurrent_Click);
            // 
            // menuItem6
            // 
            this.menuItem6.Index = 4;
            this.menuItem6.Text = "-";
            // 
            // menuItemPageSetup
            // 
            this.menuItemPageSetup.Index = 5;
            this.menuItemPageSetup.Text = "Page Setup...";
            this.menuItemPageSetup.Click += new System.EventHandler(this.menuItemPageSetup_Click);
            // 
            // StressReviewTabCtrl
            // 
            this.StressReviewTabCtrl.Controls.Add(this.tbReviewSummary);
            this.StressReviewTabCtrl.Controls.Add(this.tbSummary);
            this.StressReviewTabCtrl.Controls.Add(this.tbAverageBeats);
            this.StressReviewTabCtrl.Controls.Add(this.tbTrends);
            this.StressReviewTabCtrl.Controls.Add(this.tbRestingECG);
            this.StressReviewTabCtrl.Controls.Add(this.tbRhythmStrips);
            this.StressReviewTabCtrl.Controls.Add(this.tbFullDisclosure);
            this.StressReviewTabCtrl.Location = new System.Drawing.Point(4, 4);
            this.StressReviewTabCtrl.Name = "StressReviewTabCtrl";
            this.StressReviewTabCtrl.SelectedIndex = 0;
            this.StressReviewTabCtrl.Size = new System.Drawing.Size(1012, 648);
            this.StressReviewTabCtrl.TabIndex = 0;
            this.StressReviewTabCtrl.Deselecting += new System.Windows.Forms.TabControlCancelEventHandler(this.StressReviewTabCtrl_Deselecting);
            this.StressReviewTabCtrl.SelectedIndexChanged += new System.EventHandler(this.StressReviewTabCtrl_SelectedIndexChanged);
            // 
            // tbReviewSummary
            // 
            this.tbReviewSummary.Controls.Add(this.summaryCtrl);
            this.tbReviewSummary.Location = new System.Drawing.Point(4, 22);
            this.tbReviewSummary.Name = "tbReviewSummary";
            this.tbReviewSummary.Size = new System.Drawing.Size(1004, 622);
            this.tbReviewSummary.TabIndex = 6;
            this.tbReviewSummary.Text = "Review Summary";
            // 
            // tbSummary
            // 
            this.tbSummary.Controls.Add(this.summaryWostCaseLeadLabel);
            this.tbSummary.Controls.Add(this.summaryDataGrid);
            this.tbSummary.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.tbSummary.Location = new System.Drawing.Point(4, 22);
            this.tbSummary.Name = "tbSummary";
            this.tbSummary.Size = new System.Drawing.Size(1004, 622);
            this.tbSummary.TabIndex = 0;
            this.tbSummary.Text = "Summary Table";
            // 
            // summaryWostCaseLeadLabel
            // 
            this.summaryWostCaseLeadLabel.Location = new System.Drawing.Point(792, 592);
            this.summaryWostCaseLeadLabel.Name = "summaryWostCaseLeadLabel";
            this.summaryWostCaseLeadLabel.Size = new System.Drawing.Size(200, 16);
            this.summaryWostCaseLeadLabel.TabIndex = 1;
            this.summaryWostCaseLeadLabel.TextAlign = System.Drawing.ContentAlignment.TopRight;
            // 
            // tbAverageBeats
            // 
            this.tbAverageBeats.Controls.Add(this.avgBeatChart);
            this.tbAverageBeats.Controls.Add(this.avgBeatGainBtn);
            this.tbAverageBeats.Controls.Add(this.avgBeatTrendCtrlBtn);
            this.tbAverageBeats.Controls.Add(this.avSTMeasGrid2);
            this.tbAverageBeats.Controls.Add(this.avSTMeasGrid1);
            this.tbAverageBeats.Controls.Add(this.avgBeatControlPanel);
            this.tbAverageBeats.Controls.Add(this.averageBeatZoomView);
            this.tbAverageBeats.Controls.Add(this.averageBeatReviewDisplay1);
            this.tbAverageBeats.Controls.Add(this.averageBeatReviewDisplay2);
            this.tbAverageBeats.Controls.Add(this.averageBeatReviewDisplay3);
            this.tbAverageBeats.Controls.Add(this.averageBeatReviewDisplay4);
            this.tbAverageBeats.Controls.Add(this.averageBeatReviewDisplay5);
            this.tbAverageBeats.Controls.Add(this.averageBeatReviewDisplay6);
            this.tbAverageBeats.Controls.Add(this.averageBeatReviewDisplay7);
            this.tbAverageBeats.Controls.Add(this.averageBeatReviewDisplay8);
            this.tbAverageBeats.Controls.Add(this.averageBeatReviewDisplay9);
            this.tbAverageBeats.Controls.Add(this.averageBeatReviewDisplay10);
            this.tbAverageBeats.Controls.Add(this.averageBeatReviewDisplay11);
            this.tbAverageBeats.Controls.Add(this.averageBeatReviewDisplay12);
            this.tbAverageBeats.Location = new System.Drawing.Point(4, 22);
            this.tbAverageBeats.Name = "tbAverageBeats";
            this.tbAverageBeats.Size = new System.Drawing.Size(1004, 622);
            this.tbAverageBeats.TabIndex = 1;
            this.tbAverageBeats.Text = "Average Beats";
            this.tbAverageBeats.Visible = false;
            // 
            // avgBeatChart
            // 
            this.avgBeatChart.DataSource = null;
            this.avgBeatChart.Location = new System.Drawing.Point(8, 448);
            this.avgBeatChart.Name = "avgBeatChart";
            this.avgBeatChart.PropBag = resources.GetString("avgBeatChart.PropBag");
            this.avgBeatChart.Size = new System.Drawing.Size(984, 160);
            this.avgBeatChart.TabIndex = 18;
            this.avgBeatChart.MouseMove += new System.Windows.Forms.MouseEventHandler(this.avgBeatChart_MouseMove);
            this.avgBeatChart.MouseDown += new System.Windows.Forms.MouseEventHandler(this.avgBeatChart_MouseDown);
            this.avgBeatChart.Paint += new System.Windows.Forms.PaintEventHandler(this.avgBeatChart_Paint);
            this.avgBeatChart.MouseUp += new System.Windows.Forms.MouseEventHandler(this.avgBeatChart_MouseUp);
            // 
            // avgBeatGainBtn
            // 
            this.avgBeatGainBtn.Location = new System.Drawing.Point(816, 416);
            this.avgBeatGainBtn.Name = "avgBeatGainBtn";
            this.avgBeatGainBtn.Size = new System.Drawing.Size(88, 23);
            this.avgBeatGainBtn.TabIndex = 16;
            this.avgBeatGainBtn.Text = "Gain 1X";
            this.avgBeatGainBtn.Click += new System.EventHandler(this.GainBtn_Click);
            // 
            // avgBeatTrendCtrlBtn
            // 
            this.avgBeatTrendCtrlBtn.Location = new System.Drawing.Point(912, 416);
            this.avgBeatTrendCtrlBtn.Name = "avgBeatTrendCtrlBtn";
            this.avgBeatTrendCtrlBtn.Size = new System.Drawing.Size(88, 23);
            this.avgBeatTrendCtrlBtn.TabIndex = 17;
            this.avgBeatTrendCtrlBtn.Text = "&Trend";
            this.avgBeatTrendCtrlBtn.Click += new System.EventHandler(this.avgBeatTrendCtrlBtn_Click);
            // 
            // tbTrends
            // 
            this.tbTrends.Controls.Add(this.c1TrendChart16);
            this.tbTrends.Controls.Add(this.c1TrendChart15);
            this.tbTrends.Controls.Add(this.c1TrendChart14);
            this.tbTrends.Controls.Add(this.c1TrendChart13);
            this.tbTrends.Controls.Add(this.c1TrendChart12);
            this.tbTrends.Controls.Add(this.c1TrendChart11);
            this.tbTrends.Controls.Add(this.c1TrendChart10);
            this.tbTrends.Controls.Add(this.c1TrendChart9);
            this.tbTrends.Controls.Add(this.c1TrendChart8);
            this.tbTrends.Controls.Add(this.c1TrendChart7);
            this.tbTrends.Controls.Add(this.c1TrendChart6);
            this.tbTrends.Controls.Add(this.c1TrendChart5);
            this.tbTrends.Controls.Add(this.c1TrendChart4);
            this.tbTrends.Controls.Add(this.c1TrendChart3);
            this.tbTrends.Controls.Add(this.c1TrendChart1);
            this.tbTrends.Controls.Add(this.c1TrendChart2);
            this.tbTrends.Location = new System.Drawing.Point(4, 22);
            this.tbTrends.Name = "tbTrends";
            this.tbTrends.Size = new System.Drawing.Size(1004, 622);
            this.tbTrends.TabIndex = 2;
            this.tbTrends.Text = "Trends";
            this.tbTrends.Visible = false;
            // 
            // c1TrendChart16
            // 
            this.c1TrendChart16.DataSource = null;
            this.c1TrendChart16.Location = new System.Drawing.Point(752, 464);
            this.c1TrendChart16.Name = "c1TrendChart16";
            this.c1TrendChart16.PropBag = resources.GetString("c1TrendChart16.PropBag");
            this.c1TrendChart16.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart16.TabIndex = 15;
            // 
            // c1TrendChart15
            // 
            this.c1TrendChart15.DataSource = null;
            this.c1TrendChart15.Location = new System.Drawing.Point(504, 464);
            this.c1TrendChart15.Name = "c1TrendChart15";
            this.c1TrendChart15.PropBag = resources.GetString("c1TrendChart15.PropBag");
            this.c1TrendChart15.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart15.TabIndex = 14;
            // 
            // c1TrendChart14
            // 
            this.c1TrendChart14.DataSource = null;
            this.c1TrendChart14.Location = new System.Drawing.Point(256, 464);
            this.c1TrendChart14.Name = "c1TrendChart14";
            this.c1TrendChart14.PropBag = resources.GetString("c1TrendChart14.PropBag");
            this.c1TrendChart14.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart14.TabIndex = 13;
            // 
            // c1TrendChart13
            // 
            this.c1TrendChart13.DataSource = null;
            this.c1TrendChart13.Location = new System.Drawing.Point(8, 464);
            this.c1TrendChart13.Name = "c1TrendChart13";
            this.c1TrendChart13.PropBag = resources.GetString("c1TrendChart13.PropBag");
            this.c1TrendChart13.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart13.TabIndex = 12;
            // 
            // c1TrendChart12
            // 
            this.c1TrendChart12.DataSource = null;
            this.c1TrendChart12.Location = new System.Drawing.Point(752, 312);
            this.c1TrendChart12.Name = "c1TrendChart12";
            this.c1TrendChart12.PropBag = resources.GetString("c1TrendChart12.PropBag");
            this.c1TrendChart12.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart12.TabIndex = 11;
            // 
            // c1TrendChart11
            // 
            this.c1TrendChart11.DataSource = null;
            this.c1TrendChart11.Location = new System.Drawing.Point(504, 312);
            this.c1TrendChart11.Name = "c1TrendChart11";
            this.c1TrendChart11.PropBag = resources.GetString("c1TrendChart11.PropBag");
            this.c1TrendChart11.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart11.TabIndex = 10;
            // 
            // c1TrendChart10
            // 
            this.c1TrendChart10.DataSource = null;
            this.c1TrendChart10.Location = new System.Drawing.Point(256, 312);
            this.c1TrendChart10.Name = "c1TrendChart10";
            this.c1TrendChart10.PropBag = resources.GetString("c1TrendChart10.PropBag");
            this.c1TrendChart10.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart10.TabIndex = 9;
            // 
            // c1TrendChart9
            // 
            this.c1TrendChart9.DataSource = null;
            this.c1TrendChart9.Location = new System.Drawing.Point(8, 312);
            this.c1TrendChart9.Name = "c1TrendChart9";
            this.c1TrendChart9.PropBag = resources.GetString("c1TrendChart9.PropBag");
            this.c1TrendChart9.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart9.TabIndex = 8;
            // 
            // c1TrendChart8
            // 
            this.c1TrendChart8.DataSource = null;
            this.c1TrendChart8.Location = new System.Drawing.Point(752, 160);
            this.c1TrendChart8.Name = "c1TrendChart8";
            this.c1TrendChart8.PropBag = resources.GetString("c1TrendChart8.PropBag");
            this.c1TrendChart8.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart8.TabIndex = 7;
            // 
            // c1TrendChart7
            // 
            this.c1TrendChart7.DataSource = null;
            this.c1TrendChart7.Location = new System.Drawing.Point(504, 160);
            this.c1TrendChart7.Name = "c1TrendChart7";
            this.c1TrendChart7.PropBag = resources.GetString("c1TrendChart7.PropBag");
            this.c1TrendChart7.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart7.TabIndex = 6;
            // 
            // c1TrendChart6
            // 
            this.c1TrendChart6.DataSource = null;
            this.c1TrendChart6.Location = new System.Drawing.Point(256, 160);
            this.c1TrendChart6.Name = "c1TrendChart6";
            this.c1TrendChart6.PropBag = resources.GetString("c1TrendChart6.PropBag");
            this.c1TrendChart6.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart6.TabIndex = 5;
            // 
            // c1TrendChart5
            // 
            this.c1TrendChart5.DataSource = null;
            this.c1TrendChart5.Location = new System.Drawing.Point(8, 160);
            this.c1TrendChart5.Name = "c1TrendChart5";
            this.c1TrendChart5.PropBag = resources.GetString("c1TrendChart5.PropBag");
            this.c1TrendChart5.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart5.TabIndex = 4;
            // 
            // c1TrendChart4
            // 
            this.c1TrendChart4.DataSource = null;
            this.c1TrendChart4.Location = new System.Drawing.Point(752, 8);
            this.c1TrendChart4.Name = "c1TrendChart4";
            this.c1TrendChart4.PropBag = resources.GetString("c1TrendChart4.PropBag");
            this.c1TrendChart4.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart4.TabIndex = 3;
            // 
            // c1TrendChart3
            // 
            this.c1TrendChart3.DataSource = null;
            this.c1TrendChart3.Location = new System.Drawing.Point(504, 8);
            this.c1TrendChart3.Name = "c1TrendChart3";
            this.c1TrendChart3.PropBag = resources.GetString("c1TrendChart3.PropBag");
            this.c1TrendChart3.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart3.TabIndex = 2;
            // 
            // c1TrendChart1
            // 
            this.c1TrendChart1.DataSource = null;
            this.c1TrendChart1.Location = new System.Drawing.Point(8, 8);
            this.c1TrendChart1.Name = "c1TrendChart1";
            this.c1TrendChart1.PropBag = resources.GetString("c1TrendChart1.PropBag");
            this.c1TrendChart1.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart1.TabIndex = 0;
            // 
            // c1TrendChart2
            // 
            this.c1TrendChart2.DataSource = null;
            this.c1TrendChart2.Location = new System.Drawing.Point(256, 8);
            this.c1TrendChart2.Name = "c1TrendChart2";
            this.c1TrendChart2.PropBag = resources.GetString("c1TrendChart2.PropBag");
            this.c1TrendChart2.Size = new System.Drawing.Size(240, 144);
            this.c1TrendChart2.TabIndex = 1;
            // 
            // tbRestingECG
            // 
            this.tbRestingECG.Controls.Add(this.RestingECGStat);
            this.tbRestingECG.Controls.Add(this.RestingECGWaveFormDisplayCtrl);
            this.tbRestingECG.Controls.Add(this.RestingECGGainBtn);
            this.tbRestingECG.Controls.Add(this.RestingECGGenMeasGrid);
            this.tbRestingECG.Controls.Add(this.RestingECGInterpAdd);
            this.tbRestingECG.Controls.Add(this.RestingECGInterpListBox);
            this.tbRestingECG.Controls.Add(this.RestingECGPhaseText);
            this.tbRestingECG.Controls.Add(this.RestingECGStageTimeLabel);
            this.tbRestingECG.Controls.Add(this.RestingECGStageLabel);
            this.tbRestingECG.Controls.Add(this.RestingECGPhaseLabel);
            this.tbRestingECG.Controls.Add(this.RestingECGStageText);
            this.tbRestingECG.Controls.Add(this.RestingECGStageTimeText);
            this.tbRestingECG.Controls.Add(this.RestingECGInterpDelete);
            this.tbRestingECG.Controls.Add(this.RestingECGInterpModify);
            this.tbRestingECG.Controls.Add(this.RestingECGInterpClearAdd);
            this.tbRestingECG.Location = new System.Drawing.Point(4, 22);
            this.tbRestingECG.Name = "tbRestingECG";
            this.tbRestingECG.Size = new System.Drawing.Size(1004, 622);
            this.tbRestingECG.TabIndex = 4;
            this.tbRestingECG.Text = "Resting ECG";
            this.tbRestingECG.Visible = false;
            // 
            // RestingECGStat
            // 
            this.RestingECGStat.Location = new System.Drawing.Point(8, 160);
            this.RestingECGStat.Name = "RestingECGStat";
            this.RestingECGStat.Size = new System.Drawing.Size(240, 23);
            this.RestingECGStat.TabIndex = 6;
            // 
            // RestingECGGainBtn
            // 
            this.RestingECGGainBtn.Location = new System.Drawing.Point(256, 160);
            this.RestingECGGainBtn.Name = "RestingECGGainBtn";
            this.RestingECGGainBtn.Size = new System.Drawing.Size(80, 23);
            this.RestingECGGainBtn.TabIndex = 9;
            this.RestingECGGainBtn.Text = "Gain 1X";
            this.RestingECGGainBtn.Click += new System.EventHandler(this.GainBtn_Click);
            // 
            // RestingECGGenMeasGrid
            // 
            this.RestingECGGenMeasGrid.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
            this.RestingECGGenMeasGrid.Location = new System.Drawing.Point(728, 8);
            this.RestingECGGenMeasGrid.Name = "RestingECGGenMeasGrid";
            this.RestingECGGenMeasGrid.RetainSelectionBlock = false;
            this.RestingECGGenMeasGrid.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None;
            this.RestingECGGenMeasGrid.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] {
            this.RestingECGGenMeasGrid_Sheet1});
            this.RestingECGGenMeasGrid.Size = new System.Drawing.Size(272, 176);
            this.RestingECGGenMeasGrid.TabIndex = 8;
            tipAppearance1.BackColor = System.Drawing.SystemColors.Info;
            tipAppearance1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            tipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText;
            this.RestingECGGenMeasGrid.TextTipAppearance = tipAppearance1;
            this.RestingECGGenMeasGrid.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.AsNeeded;
            // 
            // RestingECGInterpAdd
            // 
            this.RestingECGInterpAdd.Location = new System.Drawing.Point(360, 160);
            this.RestingECGInterpAdd.Name = "RestingECGInterpAdd";
            this.RestingECGInterpAdd.Size = new System.Drawing.Size(80, 23);
            this.RestingECGInterpAdd.TabIndex = 10;
            this.RestingECGInterpAdd.Text = "&Add";
            this.RestingECGInterpAdd.Click += new System.EventHandler(this.RestingECGInterpAdd_Click);
            // 
            // RestingECGInterpListBox
            // 
            this.RestingECGInterpListBox.Location = new System.Drawing.Point(336, 8);
            this.RestingECGInterpListBox.Name = "RestingECGInterpListBox";
            this.RestingECGInterpListBox.Size = new System.Drawing.Size(384, 147);
            this.RestingECGInterpListBox.TabIndex = 7;
            // 
            // RestingECGPhaseText
            // 
            this.RestingECGPhaseText.Location = new System.Drawing.Point(104, 16);
            this.RestingECGPhaseText.Name = "RestingECGPhaseText";
            this.RestingECGPhaseText.Size = new System.Drawing.Size(100, 23);
            this.RestingECGPhaseText.TabIndex = 3;
            // 
            // RestingECGStageTimeLabel
            // 
            this.RestingECGStageTimeLabel.Location = new System.Drawing.Point(8, 80);
            this.RestingECGStageTimeLabel.Name = "RestingECGStageTimeLabel";
            this.RestingECGStageTimeLabel.Size = new System.Drawing.Size(88, 23);
            this.RestingECGStageTimeLabel.TabIndex = 2;
            this.RestingECGStageTimeLabel.Text = "Stage Time:";
            // 
            // RestingECGStageLabel
            // 
            this.RestingECGStageLabel.Location = new System.Drawing.Point(8, 48);
            this.RestingECGStageLabel.Name = "RestingECGStageLabel";
            this.RestingECGStageLabel.Size = new System.Drawing.Size(80, 23);
            this.RestingECGStageLabel.TabIndex = 1;
            this.RestingECGStageLabel.Text = "Stage:";
            // 
            // RestingECGPhaseLabel
            // 
            this.RestingECGPhaseLabel.Location = new System.Drawing.Point(8, 16);
            this.RestingECGPhaseLabel.Name = "RestingECGPhaseLabel";
            this.RestingECGPhaseLabel.Size = new System.Drawing.Size(80, 23);
            this.RestingECGPhaseLabel.TabIndex = 0;
            this.RestingECGPhaseLabel.Text = "Phase:";
            // 
            // RestingECGStageText
            // 
            this.RestingECGStageText.Location = new System.Drawing.Point(104, 48);
            this.RestingECGStageText.Name = "RestingECGStageText";
            this.RestingECGStageText.Size = new System.Drawing.Size(100, 23);
            this.RestingECGStageText.TabIndex = 4;
            // 
            // RestingECGStageTimeText
            // 
            this.RestingECGStageTimeText.Location = new System.Drawing.Point(104, 80);
            this.RestingECGStageTimeText.Name = "RestingECGStageTimeText";
            this.RestingECGStageTimeText.Size = new System.Drawing.Size(100, 23);
            this.RestingECGStageTimeText.TabIndex = 5;
            // 
            // RestingECGInterpDelete
            // 
            this.RestingECGInterpDelete.Location = new System.Drawing.Point(448, 160);
            this.RestingECGInterpDelete.Name = "RestingECGInterpDelete";
            this.RestingECGInterpDelete.Size = new System.Drawing.Size(80, 23);
            this.RestingECGInterpDelete.TabIndex = 11;
            this.RestingECGInterpDelete.Text = "&Delete";
            this.RestingECGInterpDelete.Click += new System.EventHandler(this.RestingECGInterpDelete_Click);
            // 
            // RestingECGInterpModify
            // 
            this.RestingECGInterpModify.Location = new System.Drawing.Point(536, 160);
            this.RestingECGInterpModify.Name = "RestingECGInterpModify";
            this.RestingECGInterpModify.Size = new System.Drawing.Size(80, 23);
            this.RestingECGInterpModify.TabIndex = 12;
            this.RestingECGInterpModify.Text = "&Modify";
            this.RestingECGInterpModify.Click += new System.EventHandler(this.RestingECGInterpModify_Click);
            // 
            // RestingECGInterpClearAdd
            // 
            this.RestingECGInterpClearAdd.Location = new System.Drawing.Point(624, 160);
            this.RestingECGInterpClearAdd.Name = "RestingECGInterpClearAdd";
            this.RestingECGInterpClearAdd.Size = new System.Drawing.Size(96, 23);
            this.RestingECGInterpClearAdd.TabIndex = 13;
            this.RestingECGInterpClearAdd.Text = "&Clear/Add";
            this.RestingECGInterpClearAdd.Click += new System.EventHandler(this.RestingECGInterpClearAdd_Click);
            // 
            // tbRhythmStrips
            // 
            this.tbRhythmStrips.Controls.Add(this.rhythmStripSTMeasGrid);
            this.tbRhythmStrips.Controls.Add(this.rhythmStripScrollView);
            this.tbRhythmStrips.Controls.Add(this.rhythmStripControlLabel);
            this.tbRhythmStrips.Location = new System.Drawing.Point(4, 22);
            this.tbRhythmStrips.Name = "tbRhythmStrips";
            this.tbRhythmStrips.Size = new System.Drawing.Size(1004, 622);
            this.tbRhythmStrips.TabIndex = 3;
            this.tbRhythmStrips.Text = "Rhythm Strips";
            this.tbRhythmStrips.Visible = false;
            // 
            // tbFullDisclosure
            // 
            this.tbFullDisclosure.Location = new System.Drawing.Point(4, 22);
            this.tbFullDisclosure.Name = "tbFullDisclosure";
            this.tbFullDisclosure.Size = new System.Drawing.Size(1004, 622);
            this.tbFullDisclosure.TabIndex = 5;
            this.tbFullDisclosure.Text = "Full Disclosure ECG";
            this.tbFullDisclosure.Visible = false;
            // 
            // FileMenu
            // 
            this.FileMenu.MenuItems.AddRange(new System.Windows.Forms.MenuItem[] {
            this.menuItemArchive,
            this.menuItemEMail});
            // 
            // menuItemArchive
            // 
            this.menuItemArchive.Index = 0;
            this.menuItemArchive.Text = "Archive";
            this.menuItemArchive.Click += new System.EventHandler(this.menuItemArchive_Click);
            // 
            // menuItemEMail
            // 
            this.menuItemEMail.Index = 1;
            this.menuItemEMail.Text = "Send by E-Mail";
            this.menuItemEMail.Click += new System.EventHandler(this.menuItemEMail_Click);
            // 
            // menuItem1
            // 
            this.menuItem1.Index = -1;
            this.menuItem1.Text = "Archive";
            // 
            // btnFile
            // 
            this.btnFile.BackColor = System.Drawing.SystemColors.Control;
            this.btnFile.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnFile.BackgroundImage")));
            this.btnFile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnFile.ContextMenu = this.PrintMenu;
            this.btnFile.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control;
            this.btnFile.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control;
            this.btnFile.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control;
            this.btnFile.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnFile.ForeColor = System.Drawing.Color.White;
            this.btnFile.ImageAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnFile.Location = new System.Drawing.Point(4, 658);
            this.btnFile.Name = "btnFile";
            this.btnFile.Size = new System.Drawing.Size(102, 80);
            this.btnFile.TabIndex = 1;
            this.btnFile.Text = "File";
            this.btnFile.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnFile.UseVisualStyleBackColor = true;
            this.btnFile.Click += new System.EventHandler(this.btnFile_Click);
            // 
            // btnPrint
            // 
            this.btnPrint.BackColor = System.Drawing.SystemColors.Control;
            this.btnPrint.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnPrint.BackgroundImage")));
            this.btnPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnPrint.ContextMenu = this.PrintMenu;
            this.btnPrint.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control;
            this.btnPrint.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control;
            this.btnPrint.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control;
            this.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnPrint.ForeColor = System.Drawing.Color.White;
            this.btnPrint.ImageAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnPrint.Location = new System.Drawing.Point(104, 658);
            this.btnPrint.Name = "btnPrint";
            this.btnPrint.Size = new System.Drawing.Size(102, 80);
            this.btnPrint.TabIndex = 2;
            this.btnPrint.Text = "Print";
            this.btnPrint.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnPrint.UseVisualStyleBackColor = true;
            this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
            this.btnPrint.MouseDown += new System.Windows.Forms.MouseEventHandler(this.btnPrint_MouseDown);
            // 
            // summaryCtrl
            // 
            this.summaryCtrl.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.summaryCtrl.Location = new System.Drawing.Point(0, 16);
            this.summaryCtrl.Name = "summaryCtrl";
            this.summaryCtrl.ReportDataChanged = false;
            this.summaryCtrl.ReviewDetailsVisible = false;
            this.summaryCtrl.Size = new System.Drawing.Size(1000, 584);
            this.summaryCtrl.TabIndex = 0;
            this.summaryCtrl.RptDataChanged += new System.EventHandler(this.summaryCtrl_RptDataChanged);
            this.summaryCtrl.SettingChanged += new System.EventHandler(this.summaryCtrl_SettingChanged);
            // 
            // summaryDataGrid
            // 
            this.summaryDataGrid.Font = new System.Drawing.Font("Arial", 9F);
            this.summaryDataGrid.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
            this.summaryDataGrid.Location = new System.Drawing.Point(16, 16);
            this.summaryDataGrid.Name = "summaryDataGrid";
            this.summaryDataGrid.RetainSelectionBlock = false;
            this.summaryDataGrid.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None;
            this.summaryDataGrid.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] {
            this.summaryDataGrid_Sheet1});
            this.summaryDataGrid.Size = new System.Drawing.Size(976, 568);
            this.summaryDataGrid.TabIndex = 0;
            this.summaryDataGrid.TabStripPolicy = FarPoint.Win.Spread.TabStripPolicy.Always;
            tipAppearance2.BackColor = System.Drawing.SystemColors.Info;
            tipAppearance2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            tipAppearance2.ForeColor = System.Drawing.SystemColors.InfoText;
            this.summaryDataGrid.TextTipAppearance = tipAppearance2;
            // 
            // summaryDataGrid_Sheet1
            // 
            this.summaryDataGrid_Sheet1.Reset();
            this.summaryDataGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
            this.summaryDataGrid_Sheet1.ColumnCount = 15;
            this.summaryDataGrid_Sheet1.RowCount = 50;
            this.summaryDataGrid_Sheet1.SheetName = "Sheet1";
            this.summaryDataGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1;
            // 
            // avSTMeasGrid2
            // 
            this.avSTMeasGrid2.Font = new System.Drawing.Font("Arial", 9F);
            this.avSTMeasGrid2.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
            this.avSTMeasGrid2.Location = new System.Drawing.Point(8, 392);
            this.avSTMeasGrid2.Name = "avSTMeasGrid2";
            this.avSTMeasGrid2.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None;
            this.avSTMeasGrid2.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] {
            this.avSTMeasGrid2_Sheet1});
            this.avSTMeasGrid2.ShowFirstSixLeads = false;
            this.avSTMeasGrid2.Size = new System.Drawing.Size(624, 48);
            this.avSTMeasGrid2.Std12LeadSystem = false;
            this.avSTMeasGrid2.TabIndex = 14;
            tipAppearance3.BackColor = System.Drawing.SystemColors.Info;
            tipAppearance3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            tipAppearance3.ForeColor = System.Drawing.SystemColors.InfoText;
            this.avSTMeasGrid2.TextTipAppearance = tipAppearance3;
            this.avSTMeasGrid2.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
            // 
            // avSTMeasGrid2_Sheet1
            // 
            this.avSTMeasGrid2_Sheet1.Reset();
            this.avSTMeasGrid2_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
            this.avSTMeasGrid2_Sheet1.SheetName = "Sheet1";
            this.avSTMeasGrid2_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1;
            // 
            // avSTMeasGrid1
            // 
            this.avSTMeasGrid1.AllowUserZoom = false;
            this.avSTMeasGrid1.Font = new System.Drawing.Font("Arial", 9F);
            this.avSTMeasGrid1.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
            this.avSTMeasGrid1.Location = new System.Drawing.Point(8, 176);
            this.avSTMeasGrid1.Name = "avSTMeasGrid1";
            this.avSTMeasGrid1.RetainSelectionBlock = false;
            this.avSTMeasGrid1.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None;
            this.avSTMeasGrid1.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] {
            this.avSTMeasGrid1_Sheet1});
            this.avSTMeasGrid1.ShowFirstSixLeads = true;
            this.avSTMeasGrid1.Size = new System.Drawing.Size(624, 48);
            this.avSTMeasGrid1.Std12LeadSystem = false;
            this.avSTMeasGrid1.TabIndex = 13;
            tipAppearance4.BackColor = System.Drawing.SystemColors.Info;
            tipAppearance4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            tipAppearance4.ForeColor = System.Drawing.SystemColors.InfoText;
            this.avSTMeasGrid1.TextTipAppearance = tipAppearance4;
            this.avSTMeasGrid1.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
            // 
            // avSTMeasGrid1_Sheet1
            // 
            this.avSTMeasGrid1_Sheet1.Reset();
            this.avSTMeasGrid1_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
            this.avSTMeasGrid1_Sheet1.SheetName = "Sheet1";
            this.avSTMeasGrid1_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1;
            // 
            // avgBeatControlPanel
            // 
            this.avgBeatControlPanel.Location = new System.Drawing.Point(808, 0);
            this.avgBeatControlPanel.Name = "avgBeatControlPanel";
            this.avgBeatControlPanel.Size = new System.Drawing.Size(200, 424);
            this.avgBeatControlPanel.TabIndex = 15;
            this.avgBeatControlPanel.PrevBtnClick += new DORDEREX.Stress.AvgBeatControlPanel.PrevBtnClickEventHandler(this.avgBeatControlPanel_PrevBtnClick);
            this.avgBeatControlPanel.NextBtnClick += new DORDEREX.Stress.AvgBeatControlPanel.NextBtnClickEventHandler(this.avgBeatControlPanel_NextBtnClick);
            this.avgBeatControlPanel.SelectLeadsBtnClick += new DORDEREX.Stress.AvgBeatControlPanel.SelectLeadsBtnClickEventHandler(this.avgBeatControlPanel_SelectLeadsBtnClick);
            this.avgBeatControlPanel.AcceptBtnCheckedChanged += new DORDEREX.Stress.AvgBeatControlPanel.AcceptBtnCheckedChangedEventHandler(this.avgBeatControlPanel_AcceptBtnCheckedChanged);
            this.avgBeatControlPanel.DeclineBtnCheckedChanged += new DORDEREX.Stress.AvgBeatControlPanel.DeclineBtnCheckedChangedEventHandler(this.avgBeatControlPanel_DeclineBtnCheckedChanged);
            // 
            // averageBeatZoomView
            // 
            this.averageBeatZoomView.BackColor = System.Drawing.Color.WhiteSmoke;
            this.averageBeatZoomView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.averageBeatZoomView.Cursor = System.Windows.Forms.Cursors.Hand;
            this.averageBeatZoomView.IsZoomView = true;
            this.averageBeatZoomView.LeadBackColor = System.Drawing.SystemColors.Control;
            this.averageBeatZoomView.LeadForeColor = System.Drawing.Color.Empty;
            this.averageBeatZoomView.LeadIndex = 0;
            this.averageBeatZoomView.Location = new System.Drawing.Point(640, 8);
            this.averageBeatZoomView.Name = "averageBeatZoomView";
            this.averageBeatZoomView.Size = new System.Drawing.Size(168, 432);
            this.averageBeatZoomView.Std12LeadSystem = true;
            this.averageBeatZoomView.TabIndex = 12;
            // 
            // averageBeatReviewDisplay1
            // 
            this.averageBeatReviewDisplay1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.averageBeatReviewDisplay1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.averageBeatReviewDisplay1.Cursor = System.Windows.Forms.Cursors.Hand;
            this.averageBeatReviewDisplay1.IsZoomView = false;
            this.averageBeatReviewDisplay1.LeadBackColor = System.Drawing.SystemColors.Control;
            this.averageBeatReviewDisplay1.LeadForeColor = System.Drawing.Color.Empty;
            this.averageBeatReviewDisplay1.LeadIndex = 0;
            this.averageBeatReviewDisplay1.Location = new System.Drawing.Point(104, 8);
            this.averageBeatReviewDisplay1.Name = "averageBeatReviewDisplay1";
            this.averageBeatReviewDisplay1.Size = new System.Drawing.Size(88, 166);
            this.averageBeatReviewDisplay1.Std12LeadSystem = true;
            this.averageBeatReviewDisplay1.TabIndex = 0;
            this.averageBeatReviewDisplay1.Click += new System.EventHandler(this.averageBeatReviewDisplay_Click);
            // 
            // averageBeatReviewDisplay2
            // 
            this.averageBeatReviewDisplay2.BackColor = System.Drawing.Color.WhiteSmoke;
            this.averageBeatReviewDisplay2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.averageBeatReviewDisplay2.Cursor = System.Windows.Forms.Cursors.Hand;
            this.averageBeatReviewDisplay2.IsZoomView = false;
            this.averageBeatReviewDisplay2.LeadBackColor = System.Drawing.SystemColors.Control;
            this.averageBeatReviewDisplay2.LeadForeColor = System.Drawing.Color.Empty;
            this.averageBeatReviewDisplay2.LeadIndex = 1;
            this.averageBeatReviewDisplay2.Location = new System.Drawing.Point(192, 8);
            this.averageBeatReviewDisplay2.Name = "averageBeatReviewDisplay2";
            this.averageBeatReviewDisplay2.Size = new System.Drawing.Size(88, 166);
            this.averageBeatReviewDisplay2.Std12LeadSystem = true;
            this.averageBeatReviewDisplay2.TabIndex = 1;
            this.averageBeatReviewDisplay2.Click += new System.EventHandler(this.averageBeatReviewDisplay_Click);
            // 
            // averageBeatReviewDisplay3
            // 
            this.averageBeatReviewDisplay3.BackColor = System.Drawing.Color.WhiteSmoke;
            this.averageBeatReviewDisplay3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.averageBeatReviewDisplay3.Cursor = System.Windows.Forms.Cursors.Hand;
            this.averageBeatReviewDisplay3.IsZoomView = false;
            this.averageBeatReviewDisplay3.LeadBackColor = System.Drawing.SystemColors.Control;
            this.averageBeatReviewDisplay3.LeadForeColor = System.Drawing.Color.Empty;
            this.averageBeatReviewDisplay3.LeadIndex = 2;
            this.averageBeatReviewDisplay3.Location = new System.Drawing.Point(280, 8);
            this.averageBeatReviewDisplay3.Name = "averageBeatReviewDisplay3";
            this.averageBeatReviewDisplay3.Size = new System.Drawing.Size(88, 166);
            this.averageBeatReviewDisplay3.Std12LeadSystem = true;
            this.averageBeatReviewDisplay3.TabIndex = 2;
            this.averageBeatReviewDisplay3.Click += new System.EventHandler(this.averageBeatReviewDisplay_Click);
            // 
            // averageBeatReviewDisplay4
            // 
            this.averageBeatReviewDisplay4.BackColor = System.Drawing.Color.WhiteSmoke;
            this.averageBeatReviewDisplay4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.averageBeatReviewDisplay4.Cursor = System.Windows.Forms.Cursors.Hand;
            this.averageBeatReviewDisplay4.IsZoomView = false;
            this.averageBeatReviewDisplay4.LeadBackColor = System.Drawing.SystemColors.Control;
            this.averageBeatReviewDisplay4.LeadForeColor = System.Drawing.Color.Empty;
            this.averageBeatReviewDisplay4.LeadIndex = 3;
            this.averageBeatReviewDisplay4.Location = new System.Drawing.Point(368, 8);
            this.averageBeatReviewDisplay4.Name = "averageBeatReviewDisplay4";
            this.averageBeatReviewDisplay4.Size = new System.Drawing.Size(88, 166);
            this.averageBeatReviewDisplay4.Std12LeadSystem = true;
            this.averageBeatReviewDisplay4.TabIndex = 3;
            this.averageBeatReviewDisplay4.Click += new System.EventHandler(this.averageBeatReviewDisplay_Click);
            // 
            // averageBeatReviewDisplay5
            // 
            this.averageBeatReviewDisplay5.BackColor = System.Drawing.Color.WhiteSmoke;
            this.averageBeatReviewDisplay5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.averageBeatReviewDisplay5.Cursor = System.Windows.Forms.Cursors.Hand;
            this.averageBeatReviewDisplay5.IsZoomView = false;
            this.averageBeatReviewDisplay5.LeadBackColor = System.Drawing.SystemColors.Control;
            this.averageBeatReviewDisplay5.LeadForeColor = System.Drawing.Color.Empty;
            this.averageBeatReviewDisplay5.LeadIndex = 4;
            this.averageBeatReviewDisplay5.Location = new System.Drawing.Point(456, 8);
            this.averageBeatReviewDisplay5.Name = "averageBeatReviewDisplay5";
            this.averageBeatReviewDisplay5.Size = new System.Drawing.Size(88, 166);
            this.averageBeatReviewDisplay5.Std12LeadSystem = true;
            this.averageBeatReviewDisplay5.TabIndex = 4;
            this.averageBeatReviewDisplay5.Click += new System.EventHandler(this.averageBeatReviewDisplay_Click);
            // 
            // averageBeatReviewDisplay6
            // 
            this.averageBeatReviewDisplay6.BackColor = System.Drawing.Color.WhiteSmoke;
            this.averageBeatReviewDisplay6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.averageBeatReviewDisplay6.Cursor = System.Windows.Forms.Cursors.Hand;
            this.averageBeatReviewDisplay6.IsZoomView = false;
            this.averageBeatReviewDisplay6.LeadBackColor = System.Drawing.SystemColors.Control;
            this.averageBeatReviewDisplay6.LeadForeColor = System.Drawing.Color.Empty;
            this.averageBeatReviewDisplay6.LeadIndex = 5;
            this.averageBeatReviewDisplay6.Location = new System.Drawing.Point(544, 8);
            this.averageBeatReviewDisplay6.Name = "averageBeatReviewDisplay6";
            this.averageBeatReviewDisplay6.Size = new System.Drawing.Size(88, 166);
            this.averageBeatReviewDisplay6.Std12LeadSystem = true;
            this.averageBeatReviewDisplay6.TabIndex = 5;
            this.averageBeatReviewDisplay6.Click += new System.EventHandler(this.averageBeatReviewDisplay_Click);
            // 
            // averageBeatReviewDisplay7
            // 
            this.averageBeatReviewDisplay7.BackColor = System.Drawing.Color.WhiteSmoke;
            this.averageBeatReviewDisplay7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.averageBeatReviewDisplay7.Cursor = System.Windows.Forms.Cursors.Hand;
            this.averageBeatReviewDisplay7.IsZoomView = false;
            this.averageBeatReviewDisplay7.LeadBackColor = System.Drawing.SystemColors.Control;
            this.averageBeatReviewDisplay7.LeadForeColor = System.Drawing.Color.Empty;
            this.averageBeatReviewDisplay7.LeadIndex = 6;
            this.averageBeatReviewDisplay7.Location = new System.Drawing.Point(104, 224);
            this.averageBeatReviewDisplay7.Name = "averageBeatReviewDisplay7";
            this.averageBeatReviewDisplay7.Size = new System.Drawing.Size(88, 166);
            this.averageBeatReviewDisplay7.Std12LeadSystem = true;
            this.averageBeatReviewDisplay7.TabIndex = 6;
            this.averageBeatReviewDisplay7.Click += new System.EventHandler(this.averageBeatReviewDisplay_Click);
            // 
            // averageBeatReviewDisplay8
            // 
            this.averageBeatReviewDisplay8.BackColor = System.Drawing.Color.WhiteSmoke;
            this.averageBeatReviewDisplay8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.averageBeatReviewDisplay8.Cursor = System.Windows.Forms.Cursors.Hand;
            this.averageBeatReviewDisplay8.IsZoomView = false;
            this.averageBeatReviewDisplay8.LeadBackColor = System.Drawing.SystemColors.Control;
            this.averageBeatReviewDisplay8.LeadForeColor = System.Drawing.Color.Empty;
            this.averageBeatReviewDisplay8.LeadIndex = 7;
            this.averageBeatReviewDisplay8.Location = new System.Drawing.Point(192, 224);
            this.averageBeatReviewDisplay8.Name = "averageBeatReviewDisplay8";
            this.averageBeatReviewDisplay8.Size = new System.Drawing.Size(88, 166);
            this.averageBeatReviewDisplay8.Std12LeadSystem = true;
            this.averageBeatReviewDisplay8.TabIndex = 7;
            this.averageBeatReviewDisplay8.Click += new System.EventHandler(this.averageBeatReviewDisplay_Click);
            // 
            // averageBeatReviewDisplay9
            // 
            this.averageBeatReviewDisplay9.BackColor = System.Drawing.Color.WhiteSmoke;
            this.averageBeatReviewDisplay9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.averageBeatReviewDisplay9.Cursor = System.Windows.Forms.Cursors.Hand;
            this.averageBeatReviewDisplay9.IsZoomView = false;
            this.averageBeatReviewDisplay9.LeadBackColor = System.Drawing.SystemColors.Control;
            this.averageBeatReviewDisplay9.LeadForeColor = System.Drawing.Color.Empty;
            this.averageBeatReviewDisplay9.LeadIndex = 8;
            this.averageBeatReviewDisplay9.Location = new System.Drawing.Point(280, 224);
            this.averageBeatReviewDisplay9.Name = "averageBeatReviewDisplay9";
            this.averageBeatReviewDisplay9.Size = new System.Drawing.Size(88, 166);
            this.averageBeatReviewDisplay9.Std12LeadSystem = true;
            this.averageBeatReviewDisplay9.TabIndex = 8;
            this.averageBeatReviewDisplay9.Click += new System.EventHandler(this.averageBeatReviewDisplay_Click);
            // 
            // averageBeatReviewDisplay10
            // 
            this.averageBeatReviewDisplay10.BackColor = System.Drawing.Color.WhiteSmoke;
            this.averageBeatReviewDisplay10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.averageBeatReviewDisplay10.Cursor = System.Windows.Forms.Cursors.Hand;
            this.averageBeatReviewDisplay10.IsZoomView = false;
            this.averageBeatReviewDisplay10.LeadBackColor = System.Drawing.SystemColors.Control;
            this.averageBeatReviewDisplay10.LeadForeColor = System.Drawing.Color.Empty;
            this.averageBeatReviewDisplay10.LeadIndex = 9;
            this.averageBeatReviewDisplay10.Location = new System.Drawing.Point(368, 224);
            this.averageBeatReviewDisplay10.Name = "averageBeatReviewDisplay10";
            this.averageBeatReviewDisplay10.Size = new System.Drawing.Size(88, 166);
            this.averageBeatReviewDisplay10.Std12LeadSystem = true;
            this.averageBeatReviewDisplay10.TabIndex = 9;
            this.averageBeatReviewDisplay10.Click += new System.EventHandler(this.averageBeatReviewDisplay_Click);
            // 
            // averageBeatReviewDisplay11
            // 
            this.averageBeatReviewDisplay11.BackColor = System.Drawing.Color.WhiteSmoke;
            this.averageBeatReviewDisplay11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.averageBeatReviewDisplay11.Cursor = System.Windows.Forms.Cursors.Hand;
            this.averageBeatReviewDisplay11.IsZoomView = false;
            this.averageBeatReviewDisplay11.LeadBackColor = System.Drawing.SystemColors.Control;
            this.averageBeatReviewDisplay11.LeadForeColor = System.Drawing.Color.Empty;
            this.averageBeatReviewDisplay11.LeadIndex = 10;
            this.averageBeatReviewDisplay11.Location = new System.Drawing.Point(456, 224);
            this.averageBeatReviewDisplay11.Name = "averageBeatReviewDisplay11";
            this.averageBeatReviewDisplay11.Size = new System.Drawing.Size(88, 166);
            this.averageBeatReviewDisplay11.Std12LeadSystem = true;
            this.averageBeatReviewDisplay11.TabIndex = 10;
            this.averageBeatReviewDisplay11.Click += new System.EventHandler(this.averageBeatReviewDisplay_Click);
            // 
            // averageBeatReviewDisplay12
            // 
            this.averageBeatReviewDisplay12.BackColor = System.Drawing.Color.WhiteSmoke;
            this.averageBeatReviewDisplay12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.averageBeatReviewDisplay12.Cursor = System.Windows.Forms.Cursors.Hand;
            this.averageBeatReviewDisplay12.IsZoomView = false;
            this.averageBeatReviewDisplay12.LeadBackColor = System.Drawing.SystemColors.Control;
            this.averageBeatReviewDisplay12.LeadForeColor = System.Drawing.Color.Empty;
            this.averageBeatReviewDisplay12.LeadIndex = 11;
            this.averageBeatReviewDisplay12.Location = new System.Drawing.Point(544, 224);
            this.averageBeatReviewDisplay12.Name = "averageBeatReviewDisplay12";
            this.averageBeatReviewDisplay12.Size = new System.Drawing.Size(88, 166);
            this.averageBeatReviewDisplay12.Std12LeadSystem = true;
            this.averageBeatReviewDisplay12.TabIndex = 11;
            this.averageBeatReviewDisplay12.Click += new System.EventHandler(this.averageBeatReviewDisplay_Click);
            // 
            // RestingECGWaveFormDisplayCtrl
            // 
            this.RestingECGWaveFormDisplayCtrl.AutoScroll = true;
            this.RestingECGWaveFormDisplayCtrl.BackColor = System.Drawing.Color.WhiteSmoke;
            this.RestingECGWaveFormDisplayCtrl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.RestingECGWaveFormDisplayCtrl.CurrentStressProfile = null;
            this.RestingECGWaveFormDisplayCtrl.EcgData = null;
            this.RestingECGWaveFormDisplayCtrl.Gain = 1F;
            this.RestingECGWaveFormDisplayCtrl.GridColor = DORDEREX.Stress.GRID_COLOR.BLACK;
            this.RestingECGWaveFormDisplayCtrl.LeadData = null;
            this.RestingECGWaveFormDisplayCtrl.Location = new System.Drawing.Point(0, 192);
            this.RestingECGWaveFormDisplayCtrl.MajorScaleWidth = 20;
            this.RestingECGWaveFormDisplayCtrl.Name = "RestingECGWaveFormDisplayCtrl";
            this.RestingECGWaveFormDisplayCtrl.RhythmLead = 0;
            this.RestingECGWaveFormDisplayCtrl.RhythmLeadGroup = DORDEREX.Stress.RESTING_LEAD_GROUPS.RHYTHM_GROUP_1;
            this.RestingECGWaveFormDisplayCtrl.Size = new System.Drawing.Size(1002, 416);
            this.RestingECGWaveFormDisplayCtrl.Standard12Lead = true;
            this.RestingECGWaveFormDisplayCtrl.TabIndex = 14;
            this.RestingECGWaveFormDisplayCtrl.ZoomFactor = 1F;
            // 
            // RestingECGGenMeasGrid_Sheet1
            // 
            this.RestingECGGenMeasGrid_Sheet1.Reset();
            this.RestingECGGenMeasGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
            this.RestingECGGenMeasGrid_Sheet1.ColumnCount = 2;
            this.RestingECGGenMeasGrid_Sheet1.RowCount = 8;
            this.RestingECGGenMeasGrid_Sheet1.ColumnHeader.Visible = false;
            this.RestingECGGenMeasGrid_Sheet1.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left;
            this.RestingECGGenMeasGrid_Sheet1.DefaultStyle.Parent = "DataAreaDefault";
            this.RestingECGGenMeasGrid_Sheet1.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
            this.RestingECGGenMeasGrid_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly;
            this.RestingECGGenMeasGrid_Sheet1.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.Honeydew;
            this.RestingECGGenMeasGrid_Sheet1.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left;
            this.RestingECGGenMeasGrid_Sheet1.RowHeader.DefaultStyle.Parent = "HeaderDefault";
            this.RestingECGGenMeasGrid_Sheet1.SheetName = "Sheet1";
            this.RestingECGGenMeasGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1;
            // 
            // rhythmStripSTMeasGrid
            // 
            this.rhythmStripSTMeasGrid.Font = new System.Drawing.Font("Arial", 8.5F);
            this.rhythmStripSTMeasGrid.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
            this.rhythmStripSTMeasGrid.Location = new System.Drawing.Point(8, 544);
            this.rhythmStripSTMeasGrid.Name = "rhythmStripSTMeasGrid";
            this.rhythmStripSTMeasGrid.RetainSelectionBlock = false;
            this.rhythmStripSTMeasGrid.SelectionBlockOptions = FarPoint.Win.Spread.SelectionBlockOptions.None;
            this.rhythmStripSTMeasGrid.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] {
            this.rhythmStripSTMeasGrid_Sheet1});
            this.rhythmStripSTMeasGrid.Size = new System.Drawing.Size(792, 64);
            this.rhythmStripSTMeasGrid.Std12LeadSystem = false;
            this.rhythmStripSTMeasGrid.TabIndex = 2;
            tipAppearance5.BackColor = System.Drawing.SystemColors.Info;
            tipAppearance5.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            tipAppearance5.ForeColor = System.Drawing.SystemColors.InfoText;
            this.rhythmStripSTMeasGrid.TextTipAppearance = tipAppearance5;
            this.rhythmStripSTMeasGrid.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
            // 
            // rhythmStripSTMeasGrid_Sheet1
            // 
            this.rhythmStripSTMeasGrid_Sheet1.Reset();
            this.rhythmStripSTMeasGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
            this.rhythmStripSTMeasGrid_Sheet1.SheetName = "Sheet1";
            this.rhythmStripSTMeasGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1;
            // 
            // rhythmStripScrollView
            // 
            this.rhythmStripScrollView.BackColor = System.Drawing.Color.WhiteSmoke;
            this.rhythmStripScrollView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.rhythmStripScrollView.CurrentProfile = null;
            this.rhythmStripScrollView.GridColor = DORDEREX.Stress.GRID_COLOR.BLACK;
            this.rhythmStripScrollView.Location = new System.Drawing.Point(8, 8);
            this.rhythmStripScrollView.Name = "rhythmStripScrollView";
            this.rhythmStripScrollView.Size = new System.Drawing.Size(800, 528);
            this.rhythmStripScrollView.StressReport = null;
            this.rhythmStripScrollView.TabIndex = 0;
            // 
            // rhythmStripControlLabel
            // 
            this.rhythmStripControlLabel.Gain = DORDEREX.Stress.ECG_GAIN.STANDARD;
            this.rhythmStripControlLabel.LeadComboSelection = 0;
            this.rhythmStripControlLabel.Location = new System.Drawing.Point(808, 0);
            this.rhythmStripControlLabel.Name = "rhythmStripControlLabel";
            this.rhythmStripControlLabel.Size = new System.Drawing.Size(200, 520);
            this.rhythmStripControlLabel.Std12LeadSystem = true;
            this.rhythmStripControlLabel.TabIndex = 1;
            this.rhythmStripControlLabel.AcceptBtnCheckedChanged += new DORDEREX.Stress.AvgBeatControlPanel.AcceptBtnCheckedChangedEventHandler(this.rhythmStripControlLabel_AcceptBtnCheckedChanged);
            this.rhythmStripControlLabel.GainBtnClick += new DORDEREX.Stress.RhythmStripControlPanel.GainBtnClickEventHandler(this.GainBtn_Click);
            this.rhythmStripControlLabel.PrevBtnClick += new DORDEREX.Stress.AvgBeatControlPanel.PrevBtnClickEventHandler(this.rhythmStripControlLabel_PrevBtnClick);
            this.rhythmStripControlLabel.LeadComboSelectionChanged += new DORDEREX.Stress.RhythmStripControlPanel.LeadComboSelectionChangedEventHandler(this.rhythmStripControlLabel_LeadComboSelectionChanged);
            this.rhythmStripControlLabel.NextBtnClick += new DORDEREX.Stress.AvgBeatControlPanel.NextBtnClickEventHandler(this.rhythmStripControlLabel_NextBtnClick);
            this.rhythmStripControlLabel.DeclineBtnCheckedChanged += new DORDEREX.Stress.AvgBeatControlPanel.DeclineBtnCheckedChangedEventHandler(this.rhythmStripControlLabel_DeclineBtnCheckedChanged);
            // 
            // btnSettings
            // 
            this.btnSettings.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnSettings.BackgroundImage")));
            this.btnSettings.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnSettings.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control;
            this.btnSettings.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control;
            this.btnSettings.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control;
            this.btnSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnSettings.ForeColor = System.Drawing.Color.White;
            this.btnSettings.ImageAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnSettings.Location = new System.Drawing.Point(204, 658);
            this.btnSettings.Name = "btnSettings";
            this.btnSettings.Size = new System.Drawing.Size(102, 80);
            this.btnSettings.TabIndex = 3;
            this.btnSettings.Text = "Settings";
            this.btnSettings.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnSettings.Click += new System.EventHandler(this.btnSettings_Click);
            // 
            // btnHelp
            // 
            this.btnHelp.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnHelp.BackgroundImage")));
            this.btnHelp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnHelp.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control;
            this.btnHelp.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control;
            this.btnHelp.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control;
            this.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnHelp.ForeColor = System.Drawing.Color.White;
            this.btnHelp.ImageAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnHelp.Location = new System.Drawing.Point(304, 658);
            this.btnHelp.Name = "btnHelp";
            this.btnHelp.Size = new System.Drawing.Size(102, 80);
            this.btnHelp.TabIndex = 4;
            this.btnHelp.Text = "Help";
            this.btnHelp.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
            // 
            // btnExit
            // 
            this.btnExit.BackColor = System.Drawing.SystemColors.Control;
            this.btnExit.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnExit.BackgroundImage")));
            this.btnExit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.btnExit.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control;
            this.btnExit.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control;
            this.btnExit.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control;
            this.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.btnExit.ForeColor = System.Drawing.Color.White;
            this.btnExit.ImageAlign = System.Drawing.ContentAlignment.BottomCenter;
            this.btnExit.Location = new System.Drawing.Point(404, 658);
            this.btnExit.Name = "btnExit";
            this.btnExit.Size = new System.Drawing.Size(102, 80);
            this.btnExit.TabIndex = 5;
            this.btnExit.Text = "Exit";
            this.btnExit.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.btnExit.UseVisualStyleBackColor = true;
            this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
            // 
            // ReviewForm
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
            this.ClientSize = new System.Drawing.Size(1018, 740);
            this.ControlBox = false;
            this.Controls.Add(this.btnFile);
            this.Controls.Add(this.btnPrint);
            this.Controls.Add(this.StressReviewTabCtrl);
            this.Controls.Add(this.btnSettings);
            this.Controls.Add(this.btnHelp);
            this.Controls.Add(this.btnExit);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ReviewForm";
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "ReviewForm";
            this.Paint += new System.Windows.Forms.PaintEventHandler(this.ReviewForm_Paint);
            this.HelpRequested += new System.Windows.Forms.HelpEventHandler(this.ReviewForm_HelpRequested);
            this.StressReviewTabCtrl.ResumeLayout(false);
            this.tbReviewSummary.ResumeLayout(false);
            this.tbSummary.ResumeLayout(false);
            this.tbAverageBeats.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.avgBeatChart)).EndInit();
            this.tbTrends.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart16)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart15)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart14)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart13)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart12)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart11)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart10)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart9)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart8)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart7)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart6)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.c1TrendChart2)).EndInit();
            this.tbRestingECG.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.RestingECGGenMeasGrid)).EndInit();
            this.tbRhythmStrips.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.summaryDataGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.summaryDataGrid_Sheet1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.avSTMeasGrid2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.avSTMeasGrid2_Sheet1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.avSTMeasGrid1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.avSTMeasGrid1_Sheet1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.RestingECGGenMeasGrid_Sheet1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rhythmStripSTMeasGrid)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rhythmStripSTMeasGrid_Sheet1)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
        
        #region Utility methods & Properities for this Form

        // Returns the Standard12Lead flag of current profile in use
        private bool Standard12Lead
		{
			// Prefers the report's own lead system. It falls back to the selected profile only
			// when there is no report, and it throws if neither is available.
			get
			{
                // Use the report's value if the report is valid
				if (m_StressReport != null)
					return m_StressReport.TestData.Standard12Lead;
				
				// else use the current profile selected
				if (m_CurProfile == null)
					throw new Exception("Current profile is either not set or null");
				
					return m_CurProfile.MiscSettings.Standard12Lead;
			}
		}

		/// <summary> Sets the title of this form.</summary>
		private void SetTitle()
		{
			// The date-only format is used for the birth date and the full date-time format, with
			// the AM/PM option, for the test date.
			string strDateFormat = GenFunc.GetDateTimeFormatString(m_CommonConfig.DateFormat, true, false, false, false);
            string strDateTimeFormat = GenFunc.GetDateTimeFormatString(m_CommonConfig.DateFormat, true, true, true, m_CommonConfig.AmPmTimeFormat);
            StringBuilder sb = new StringBuilder();

            sb.Append(GenFunc.LoadString("IQmarkEzStressTag"));
            sb.Append(m_StressReport.PatientData.PatientName);
            sb.Append(GenFunc.LoadString("IDTag"));
			sb.Append(m_StressReport.PatientData.PatientID);
            sb.Append(GenFunc.LoadString("DOBTag"));
			// A DateTime.MinValue birth date is treated as unknown, so only the DOB tag is
			// written, with no value after it.
			if(m_StressReport.PatientData.DateOfBirth != DateTime.MinValue)
				sb.Append(m_StressReport.PatientData.DateOfBirth.ToString(strDateFormat));
            sb.Append(GenFunc.LoadString("SexTag"));
            sb.Append(m_StressReport.PatientData.Sex.ToString()); 
            sb.Append(GenFunc.LoadString("TestDateTag"));
            sb.Append(m_StressReport.TestData.TestDate.ToString(strDateTimeFormat));
            this.Text = sb.ToString();
		}

        /// <summary>
        /// Removes the review summary tab when the host does not show the summary report. Otherwise
        /// it scales the summary control and loads it from the host with the review details hidden.
        /// </summary>
        private void InitReviewSummaryPage()
        {
            // If show summary is set to false, we remove review summary page
            if (!m_IQmarkStress.ShowSummaryReport)
            {
                this.StressReviewTabCtrl.Controls.Remove(this.tbReviewSummary);
                return;
            }

            m_Scaling.ScaleControl(summaryCtrl, m_ButtonFont);
            summaryCtrl.SetData(m_IQmarkStress);
            summaryCtrl.ReviewDetailsVisible = false;
        }

        /// <summary>
        /// Loads the summary grid from the report and configs. The label under it names the worst
        /// ST lead, using the lead system from Standard12Lead.
        /// </summary>
        private void InitSummaryTablePage()
		{
			m_Scaling.ScaleControl(summaryDataGrid, m_ButtonFont);
            m_Scaling.ScaleControl(summaryWostCaseLeadLabel, m_ButtonFont);

            summaryDataGrid.SetDataParams(m_StressReport, m_StressConfig, m_CommonConfig);
			summaryWostCaseLeadLabel.Text = string.Format(GenFunc.LoadString("WorstSTLeadFormat"),
				GenFunc.GetLeadLabel((int)m_StressReport.TestSummary.MaxSTLead,
				Standard12Lead));
		}

		/// <summary>
		/// The order is required. The display list must exist before the loop. m_AvgBeatTrendChart
		/// and m_TrendDlg must exist before DisplayTrendChart. ScrollToCurrentAvgBeat sets the
		/// chart's marker, so it must run after the chart manager is built.
		/// </summary>
		private void InitAverageBeatsPage()
		{
			m_AvgBeatCtrlList.Add(averageBeatReviewDisplay1);
			m_AvgBeatCtrlList.Add(averageBeatReviewDisplay2);
			m_AvgBeatCtrlList.Add(averageBeatReviewDisplay3);
			m_AvgBeatCtrlList.Add(averageBeatReviewDisplay4);
			m_AvgBeatCtrlList.Add(averageBeatReviewDisplay5);
			m_AvgBeatCtrlList.Add(averageBeatReviewDisplay6);
			m_AvgBeatCtrlList.Add(averageBeatReviewDisplay7);
			m_AvgBeatCtrlList.Add(averageBeatReviewDisplay8);
			m_AvgBeatCtrlList.Add(averageBeatReviewDisplay9);
			m_AvgBeatCtrlList.Add(averageBeatReviewDisplay10);
			m_AvgBeatCtrlList.Add(averageBeatReviewDisplay11);
			m_AvgBeatCtrlList.Add(averageBeatReviewDisplay12);
			m_AvgBeatCtrlList.Add(averageBeatZoomView);
			foreach (AvgBeatReviewDisplay abrd in m_AvgBeatCtrlList)
			{
				// A null font scales only the size and position of the display.
				m_Scaling.ScaleControl(abrd, null);
				abrd.SetData(m_StressReport.TestData, m_CurProfile.StSettings);
				abrd.Gain = m_StressReport.Gain;
				abrd.LeadBackColor = Color.MediumSeaGreen;
				abrd.LeadForeColor = Color.White;
				abrd.BackColor= Color.MintCream;
			}

			ScaleAvgBeatControls();
			GenFunc.SetGainBtnTextAndColor(avgBeatGainBtn, m_StressReport.Gain);
			avgBeatControlPanel.SetDataParams(m_StressReport, m_CommonConfig);
			avSTMeasGrid1.SetData(m_StressReport.TestData, m_CurProfile.StSettings);
			avSTMeasGrid2.SetData(m_StressReport.TestData, m_CurProfile.StSettings);
			m_AvgBeatTrendChart = new TrendChartMgr(avgBeatChart, true);
			m_AvgBeatTrendChart.ShowMarker = true;
			// The zoom view starts on the lead with the worst ST result, mapped to a display index
			// through m_LeadData.
			averageBeatZoomView.LeadIndex = m_LeadData.IndexOf(m_StressReport.TestSummary.MaxSTLead);
			m_TrendDlg = new TrendParamSelection(m_StressReport, m_CurProfile);
			DisplayTrendChart();
			// With no average beats the index stays -1. ScrollToCurrentAvgBeat then hands null to
			// every view, and EnableAvgBeatScrollBtns disables both buttons, because -1 > 0 and -1
			// < -1 are both false.
			if (m_StressReport.AvgBeats.Count > 0)
				m_iCurAvgIndex = 0;

			ScrollToCurrentAvgBeat();
			EnableAvgBeatScrollBtns();
			avgBeatControlPanel.AllowEdit(m_bAllowEdit);
		}
                
		/// <summary>
		/// The chart list is filled in display order first, because ScaleTrendControls iterates it
		/// and the list index is reused as the trend number. Mouse and click handlers are attached
		/// once here, while InitTrendData can be re-run later without adding them again.
		/// </summary>
		private void InitTrendPage()
		{
			m_TrendChartList.Add(c1TrendChart1);
			m_TrendChartList.Add(c1TrendChart2);
			m_TrendChartList.Add(c1TrendChart3);
			m_TrendChartList.Add(c1TrendChart4);
			m_TrendChartList.Add(c1TrendChart5);
			m_TrendChartList.Add(c1TrendChart6);
			m_TrendChartList.Add(c1TrendChart7);
			m_TrendChartList.Add(c1TrendChart8);
			m_TrendChartList.Add(c1TrendChart9);
			m_TrendChartList.Add(c1TrendChart10);
			m_TrendChartList.Add(c1TrendChart11);
			m_TrendChartList.Add(c1TrendChart12);
			m_TrendChartList.Add(c1TrendChart13);
			m_TrendChartList.Add(c1TrendChart14);
			m_TrendChartList.Add(c1TrendChart15);
			m_TrendChartList.Add(c1TrendChart16);

			ScaleTrendControls();
			foreach (C1.Win.C1Chart.C1Chart c in m_TrendChartList)
			{
				c.MouseMove += new MouseEventHandler(this.c1TrendChart_MouseMove);
				c.Click += new EventHandler(this.c1TrendChart_Click);
			}
            InitTrendData();
		}

        /// <summary>
        /// Clears and rebuilds one manager per small chart so that the manager at index i matches
        /// chart i. It runs at start-up, after a profile refresh, and after saving a changed
        /// average beat list.
        /// </summary>
        private void InitTrendData()
        {
            m_TrendChartMgrList.Clear();
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart1, 1, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart2, 2, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart3, 3, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart4, 4, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart5, 5, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart6, 6, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart7, 7, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart8, 8, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart9, 9, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart10, 10, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart11, 11, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart12, 12, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart13, 13, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart14, 14, false));
			m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart15, 15, false));
            m_TrendChartMgrList.Add(SetupATrendChart(c1TrendChart16, 16, false));
        }

        /// <summary>
        /// Rhythm strip controls get the report, the profile, the gain and the lead system. The
        /// control panel and the scroll view are given the same values through chained assignments
        /// so that they start in step.
        /// </summary>
        private void InitRhythmStripsPage()
		{
			ScaleRhythmStripControls();
			rhythmStripControlLabel.Gain = m_StressReport.Gain;
			rhythmStripControlLabel.SetDataParams(m_StressReport, m_CommonConfig);
			rhythmStripControlLabel.Std12LeadSystem = rhythmStripScrollView.Standard12Lead = Standard12Lead;
			rhythmStripScrollView.Gain = m_StressReport.Gain;
			rhythmStripScrollView.GridColor = m_CurProfile.ReportSettings.GridColor;
			rhythmStripScrollView.StressReport = m_StressReport;
			rhythmStripScrollView.CurrentProfile = m_CurProfile;
			// The lead group comes from the profile, and the panel's combo shows the same value as
			// the scroll view.
			rhythmStripControlLabel.LeadComboSelection = rhythmStripScrollView.RtLeadGroup = m_CurProfile.MiscSettings.RtLeadGroup;
			m_iCurRhythmStripIndex = 0;
			rhythmStripSTMeasGrid.SetData(m_StressReport.TestData, m_CurProfile.StSettings);
			ScrollToCurrentRhythmStrip();
			EnableRhythmStripScrollBtns();
			rhythmStripControlLabel.AllowEdit(m_bAllowEdit);
		}

		/// <summary>
		/// Removes the resting ECG tab when the report's resting ECG is not valid. Otherwise it
		/// fills the phase and stage labels, the measurement grid, the interpretation list, the
		/// filter status and the waveform, and enables the edit buttons only when editing is
		/// allowed.
		/// </summary>
		private void InitRestingECGPage()
		{
			if (!m_StressReport.RestingEcgReport.IsValid)
			{
				this.StressReviewTabCtrl.Controls.Remove(this.tbRestingECG);
				return;
			}

			ScaleRestingECGControls();
			RestingEcg ecgrpt = m_StressReport.RestingEcgReport;
			if (ecgrpt == null)
			{
				return;
			}

			// With no waveform samples the method stops after scaling, and the tab stays in place
			// with its labels and grid empty.
			if (m_StressReport.RestingEcgReport.EcgData.Length == 0)
			{
				return;
			}

			RestingECGPhaseText.Text = GenFunc.GetPhaseTypeName(ecgrpt.PhaseAndStage.Phase);
			RestingECGStageText.Text = ecgrpt.PhaseAndStage.Stage;
			// The stage time is truncated to whole seconds before it is formatted, so 125.7
			// becomes 125 seconds.
			System.TimeSpan t = new System.TimeSpan(0, 0, 0, (int)ecgrpt.PhaseAndStage.StageTime, 0);
			RestingECGStageTimeText.Text = GenFunc.ToStringStageTimeMMSS(t);
			RestingECGGenMeasGrid_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly;
			RestingECGGenMeasGrid_Sheet1.Models.RowAxis.SetResizable(-1, false);
			RestingECGGenMeasGrid_Sheet1.ColumnHeader.Visible = false;
			RestingECGGenMeasGrid_Sheet1.ColumnCount = 2;
			RestingECGGenMeasGrid_Sheet1.RowCount = 8;
			RestingECGGenMeasGrid_Sheet1.RowHeader.DefaultStyle.BackColor = Color.Honeydew;
			RestingECGGenMeasGrid_Sheet1.AlternatingRows[0].BackColor = Color.MintCream;
			// Freezing all 8 rows and both columns keeps the whole fixed-size grid pinned in
			// place.
			RestingECGGenMeasGrid_Sheet1.FrozenRowCount = 8;
			RestingECGGenMeasGrid_Sheet1.FrozenColumnCount = 2;
			RestingECGGenMeasGrid_Sheet1.DefaultStyle.HorizontalAlignment = RestingECGGenMeasGrid_Sheet1.RowHeader.DefaultStyle.HorizontalAlignment =
				FarPoint.Win.Spread.CellHorizontalAlignment.Left;
			RestingECGGenMeasGrid_Sheet1.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center;
			RestingECGGenMeasGrid_Sheet1.DefaultStyle.Font = m_ButtonFont;
			RestingECGGenMeasGrid_Sheet1.RowHeader.DefaultStyle.Font = m_ButtonFont;
			// Both columns get the same scaled width. Row headers are a little wider, to fit the
			// measurement names.
			RestingECGGenMeasGrid_Sheet1.SetMultipleColumnWidths(0, 2, m_Scaling.ScaleX(88));
			RestingECGGenMeasGrid_Sheet1.SetMultipleRowHeights(0, RestingECGGenMeasGrid_Sheet1.Rows.Count, m_Scaling.ScaleY(22));
			RestingECGGenMeasGrid_Sheet1.RowHeader.Columns[0].Width = (float)m_Scaling.ScaleX(90);			
			RestingECGGenMeasGrid_Sheet1.RowHeader.Cells[0, 0].Text = GenFunc.LoadString("RateLabel");
			RestingECGGenMeasGrid_Sheet1.RowHeader.Cells[1, 0].Text = GenFunc.LoadString("PRLabel");
			RestingECGGenMeasGrid_Sheet1.RowHeader.Cells[2, 0].Text = GenFunc.LoadString("QTLabel");
			RestingECGGenMeasGrid_Sheet1.RowHeader.Cells[3, 0].Text = GenFunc.LoadString("QTcLabel");
			RestingECGGenMeasGrid_Sheet1.RowHeader.Cells[4, 0].Text = GenFunc.LoadString("QRSDLabel");
			RestingECGGenMeasGrid_Sheet1.RowHeader.Cells[5, 0].Text = GenFunc.LoadString("PAxisLabel");
			RestingECGGenMeasGrid_Sheet1.RowHeader.Cells[6, 0].Text = GenFunc.LoadString("QRSAxisLabel");
			RestingECGGenMeasGrid_Sheet1.RowHeader.Cells[7, 0].Text = GenFunc.LoadString("TAxisLabel");
			RestingECGGenMeasGrid_Sheet1.Cells[0, 1].Text = GenFunc.LoadString("BPM");
			// Rows 1 to 4, PR, QT, QTc and QRS duration, share the msec unit. Row 0 shows BPM, and
			// the axis rows 5 to 7 get no unit text.
			for (int i = 1; i <= 4; i++)
			{
				RestingECGGenMeasGrid_Sheet1.Cells[i, 1].Text = GenFunc.LoadString("MSEC");
			}
			RestingECGGenMeasGrid_Sheet1.Cells[0, 0].Text = ecgrpt.StMeas.HR.ToString();
			RestingECGGenMeasGrid_Sheet1.Cells[1, 0].Text = ecgrpt.PR.ToString();
			RestingECGGenMeasGrid_Sheet1.Cells[2, 0].Text = ecgrpt.QT.ToString();
			RestingECGGenMeasGrid_Sheet1.Cells[3, 0].Text = ecgrpt.QTc.ToString();
			RestingECGGenMeasGrid_Sheet1.Cells[4, 0].Text = ecgrpt.QrsDuration.ToString();
			RestingECGGenMeasGrid_Sheet1.Cells[5, 0].Text = ecgrpt.PAxis.ToString();
			RestingECGGenMeasGrid_Sheet1.Cells[6, 0].Text = ecgrpt.QrsAxis.ToString();
			RestingECGGenMeasGrid_Sheet1.Cells[7, 0].Text = ecgrpt.TAxis.ToString();
			LoadEcgInterpListBox();
			string muscleFilterString =
				GenFunc.GetMuscleFilterString(m_StressReport.RestingEcgReport.FilterSettings.Muscle);
			string acString = GenFunc.LoadString(m_StressReport.RestingEcgReport.FilterSettings.AC ? "On" : "Off");
			string driftString = GenFunc.LoadString(m_StressReport.RestingEcgReport.FilterSettings.Drift ? "On" : "Off");
			// The filter status string is built from three pieces: the muscle filter name, then On
			// or Off for the AC filter, then On or Off for the drift filter.
			RestingECGStat.Text = string.Format(GenFunc.LoadString("EcgStat"), muscleFilterString, acString, driftString);
			GenFunc.SetGainBtnTextAndColor(RestingECGGainBtn, m_StressReport.Gain);
			RestingECGWaveFormDisplayCtrl.SetEcgData(	m_StressReport.RestingEcgReport.EcgData,
																	m_StressReport.IsDemoReport);
			RestingECGWaveFormDisplayCtrl.MajorScaleWidth = m_Scaling.MajorScaleWidth;
			RestingECGWaveFormDisplayCtrl.Standard12Lead = m_StressReport.TestData.Standard12Lead;
			// The waveform control takes a numeric gain, so the ECG_GAIN value is converted by
			// GetGainValue first.
			RestingECGWaveFormDisplayCtrl.Gain = GenFunc.GetGainValue(m_Gain);
			RestingECGWaveFormDisplayCtrl.UpdateDisplay(m_CurProfile);
			RestingECGInterpAdd.Enabled =
				RestingECGInterpDelete.Enabled =
				RestingECGInterpModify.Enabled =
				RestingECGInterpClearAdd.Enabled = m_bAllowEdit;
		}

		/// <summary>
		/// The full disclosure tab is always removed, so the help topic for it is never reached
		/// from m_curTabPage.
		/// </summary>
		private void InitFullDisclosurePage()
		{
			this.StressReviewTabCtrl.Controls.Remove(this.tbFullDisclosure);
		}

		#region Scale controls
        /// <summary>
        /// Grids and the control panel are scaled without a font change. The buttons and the chart
        /// switch to the scaled button font.
        /// </summary>
        private void ScaleAvgBeatControls()
        {
            m_Scaling.ScaleControl(avSTMeasGrid1, null);
            m_Scaling.ScaleControl(avSTMeasGrid2, null);
            m_Scaling.ScaleControl(avgBeatControlPanel, null);
            m_Scaling.ScaleControl(avgBeatTrendCtrlBtn, m_ButtonFont);
            m_Scaling.ScaleControl(avgBeatGainBtn, m_ButtonFont);
            m_Scaling.ScaleControl(avgBeatChart, m_ButtonFont);
        }

        /// <summary>
        /// Every control on the resting ECG tab is given the scaled button font so that its text
        /// grows with the DPI.
        /// </summary>
        private void ScaleRestingECGControls()
        {
            m_Scaling.ScaleControl(RestingECGPhaseLabel, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGPhaseText, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGStageLabel, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGStageText, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGStageTimeLabel, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGStageTimeText, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGStat, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGGainBtn, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGInterpAdd, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGInterpModify, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGInterpDelete, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGInterpClearAdd, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGInterpListBox, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGGenMeasGrid, m_ButtonFont);
            m_Scaling.ScaleControl(RestingECGWaveFormDisplayCtrl, m_ButtonFont);
        }

        /// <summary>
        /// Scales a chart's size and position, then sets its plot area from the chart's unscaled
        /// size taken before resizing. At 96 DPI the sizes are unchanged. At 144 DPI, where ScaleX
        /// presumably gives 1.5 times the width, a 240 by 144 chart becomes 360 by 216.
        /// </summary>
        private void ScaleChartControl(C1.Win.C1Chart.C1Chart Chart)
        {
            Size ChartSize = Chart.Size;

            Chart.Size = new Size(m_Scaling.ScaleX(ChartSize.Width),
                m_Scaling.ScaleY(ChartSize.Height));
            Chart.Left = m_Scaling.ScaleX(Chart.Left);
            Chart.Top = m_Scaling.ScaleY(Chart.Top);

            // Scale charts so the text fits when they are enlarged
            Chart.Font = m_ChartFont;
            Chart.ChartArea.Location = new Point(m_Scaling.ScaleX(Chart.ChartArea.Location.X),
                m_Scaling.ScaleY(Chart.ChartArea.Location.Y));
            Chart.ChartArea.Size = new Size(m_Scaling.ScaleX(ChartSize.Width),
                m_Scaling.ScaleY(ChartSize.Height));
        }

        /// <summary>
        /// The rhythm strip view, its control panel and the ST grid under it all take the scaled
        /// button font.
        /// </summary>
        private void ScaleRhythmStripControls()
        {
            m_Scaling.ScaleControl(rhythmStripScrollView, m_ButtonFont);
            m_Scaling.ScaleControl(rhythmStripControlLabel, m_ButtonFont);
            m_Scaling.ScaleControl(rhythmStripSTMeasGrid, m_ButtonFont);
        }

        /// <summary>
        /// Applies the scaled chart font to every chart in m_TrendChartList, so the list must
        /// already be filled.
        /// </summary>
        private void ScaleTrendControls()
        {
            foreach (C1.Win.C1Chart.C1Chart c in this.m_TrendChartList)
            {
                m_Scaling.ScaleControl(c, m_ChartFont);
            }
        }
        #endregion

        /// <summary>
        /// Rebuilds the list box from the report's interpretation list so that list box indexes
        /// always equal list indexes. Delete and Modify rely on that match.
        /// </summary>
        private void LoadEcgInterpListBox()
		{
			RestingECGInterpListBox.Items.Clear();
			for (int i = 0; i < m_StressReport.RestingEcgReport.Interpretation.Count; i++)
			{
				RestingECGInterpListBox.Items.Add(m_StressReport.RestingEcgReport.Interpretation[i]);
			}
        }
        #endregion

        #region Printing
        /// <summary>
        /// Stored so that the print menu opens where the button was pressed rather than at the
        /// button's corner.
        /// </summary>
        private void btnPrint_MouseDown(object sender, MouseEventArgs e)
		{
			m_btnPrintMouseDwnPt.X = e.X;
			m_btnPrintMouseDwnPt.Y = e.Y;
		}

        /// <summary> Returns false if the user may not print or cancels saving pending changes.</summary>
		private bool CanPrint()
		{
			if (!m_UserInfo.CanPrint)
			{
				GenFunc.ShowErrorMessage("CannotPrint");
				return false;
			}

			if (!IsOkToPrintOrExit(false))
			{
				return false;
			}

			// Print document
			if (m_PrnDoc == null)
			{
				m_PrnDoc = new StressPrintDocument();
				if(m_IQmarkStress.PrinterName != "")
					m_PrnDoc.PrinterSettings.PrinterName = m_IQmarkStress.PrinterName;
				m_PrnDoc.PrintController = new MyPrintController();
			}

			// Print Setup Dialog
			if (m_PrnDlg == null)
			{
				m_PrnDlg = new PrintDialog();
				m_PrnDlg.Document = m_PrnDoc;
			}

			// Print Preview Dialog
			if (m_PreviewDlg == null)
			{
				m_PreviewDlg = new PrintPreviewDialog();
				m_PreviewDlg.ClientSize = new System.Drawing.Size(m_Scaling.XRes, m_Scaling.YRes);
				m_PreviewDlg.Document = m_PrnDoc;
			}

			return true;
		}

		/// <summary>
		/// Prints or previews only the report page that matches the selected tab. On the Average
		/// Beats and Rhythm Strips tabs it narrows that page to the beat or strip on screen.
		/// </summary>
		private void OnPrintOrPreviewCurrent(bool bPrint)
		{
			if (!CanPrint())
			{
				return;
			}

			ReportPagesInfo rptPages = new ReportPagesInfo();
			if (m_curTabPage == tbReviewSummary)
			{
				rptPages.ReportPages.CoverPage = true;
			}
			else if (m_curTabPage == tbSummary)
			{
				rptPages.ReportPages.SummaryTable = true;
			}
			else if (m_curTabPage == tbAverageBeats)
			{
				rptPages.ReportPages.AverageBeatReport = true;
				rptPages.ReportPages.SummaryAverageBeats = false;
				// Nothing is set for an index of -1 or one past the end, so the print document
				// then gets no current beat.
				if (m_iCurAvgIndex >= 0 && m_iCurAvgIndex < m_StressReport.AvgBeats.Count)
					rptPages.CurAvgBeat = (AvgBeat)m_StressReport.AvgBeats[m_iCurAvgIndex];
			}
			else if (m_curTabPage == tbTrends)
			{
				rptPages.ReportPages.TrendReport = true;
			}
			else if (m_curTabPage == tbRestingECG)
			{
				rptPages.ReportPages.RestingEcgReport = true;
			}
			else if (m_curTabPage == tbRhythmStrips)
			{
				rptPages.ReportPages.RhythmStripReport = true;
				rptPages.ReportPages.SummaryRhythmStrips = false;
				if (m_iCurRhythmStripIndex < m_StressReport.RhythmStrips.Count)
					rptPages.CurRhythmStrip = (RhythmStrip)m_StressReport.RhythmStrips[m_iCurRhythmStripIndex];
			}

            // Load copy of original report if the flag is set
            if (m_IQmarkStress.ShowSummaryReport && ReportDataChanged && m_PromptToSaveChange)
                m_PrnDoc.SetData(m_StressReportOriginal, m_IQmarkStress);
            else
                m_PrnDoc.SetData(m_StressReport, m_IQmarkStress);

			m_PrnDoc.ReportPagesInfo = rptPages;

			if (!bPrint)
			{
				try
				{
					m_PreviewDlg.ShowDialog();
				}
				catch (Exception ex)
				{
					GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + ex.Message);
					// The dialog is dropped after a failure so that CanPrint builds a fresh one
					// next time.
					m_PreviewDlg.Dispose();
					m_PreviewDlg = null;
				}
			}
			else
			{
				if (m_PrnDlg.ShowDialog() == DialogResult.OK)
				{
					// Landscape is forced after the print dialog closes, so whatever orientation
					// the user chose there is replaced.
					m_PrnDoc.DefaultPageSettings.Landscape=true;
					try
					{
                        m_PrnDoc.Print();
					}
					catch (Exception ex)
					{
						GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + ex.Message);
					}
				}
			}
		}

		/// <summary>
		/// Resets the page selection to the full report, chooses between the original and live
		/// report as the current-page path does, and passes the summary grid control to the print
		/// document.
		/// </summary>
		private void OnPrintOrPreviewAll(bool bPrint)
		{
			if (!CanPrint())
			{
				return;
			}
			// CanPrint has just ensured that m_PrnDoc exists, so its ReportPagesInfo can be reset
			// without a null check.
			m_PrnDoc.ReportPagesInfo.Reset();

            // Load copy of original report if the flag is set
            if (m_IQmarkStress.ShowSummaryReport && ReportDataChanged && m_PromptToSaveChange)
                m_PrnDoc.SetData(m_StressReportOriginal, m_IQmarkStress);
            else
                m_PrnDoc.SetData(m_StressReport, m_IQmarkStress);
            m_PrnDoc.SummarySpread = summaryDataGrid;

			if (!bPrint)
			{
				try
				{
					m_PreviewDlg.ShowDialog();
				}
				catch (Exception ex)
				{
					GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + ex.Message);
					m_PreviewDlg.Dispose();
					m_PreviewDlg = null;
				}
			}
			else
			{
				if (m_PrnDlg.ShowDialog() == DialogResult.OK)
				{
					m_PrnDoc.DefaultPageSettings.Landscape=true;
					try
					{
                        m_PrnDoc.Print();
					}
					catch (Exception ex)
					{
						GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + ex.Message);
					}
				}
			}
		}

		private void menuItemPrintAll_Click(object sender, EventArgs e)
		{
			OnPrintOrPreviewAll(true);
		}

		private void menuItemPrintCurrent_Click(object sender, EventArgs e)
		{
			OnPrintOrPreviewCurrent(true);
		}

		private void menuItemPreviewAll_Click(object sender, EventArgs e)
		{
			OnPrintOrPreviewAll(false);
		}

		private void menuItemPreviewCurrent_Click(object sender, EventArgs e)
		{
			OnPrintOrPreviewCurrent(false);
		}

		/// <summary>
		/// Page Setup lets the user change the printer and the margins but not the orientation or
		/// paper. It writes the chosen printer name back to the host when the user confirms.
		/// </summary>
		private void menuItemPageSetup_Click(object sender, EventArgs e)
		{
			if (m_PrnDoc == null)
			{
				m_PrnDoc = new StressPrintDocument();
				if (m_IQmarkStress.PrinterName != "")
					m_PrnDoc.PrinterSettings.PrinterName = m_IQmarkStress.PrinterName;
			}

			PageSetupDialog pgSetupDlg=new PageSetupDialog();
			pgSetupDlg.PageSettings = m_PrnDoc.DefaultPageSettings;
			pgSetupDlg.PrinterSettings = m_PrnDoc.PrinterSettings;
			pgSetupDlg.AllowPrinter = true;
			pgSetupDlg.AllowOrientation = false;
			pgSetupDlg.AllowPaper = false;
			pgSetupDlg.AllowMargins = true;
			// Minimum margins are given in hundredths of an inch, the Display unit: 0.5 inch left
			// and right, 0.85 inch top and 0.65 inch bottom. On metric systems they are converted
			// to tenths of a millimetre, so 50 becomes about 127, which is 12.7 mm.
			Margins m = new Margins(50, 50, 85, 65);
			if (GenFunc.IsLocalUnitOfMeasurementMetric())
			{
                m=PrinterUnitConvert.Convert(m, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter);
			}
			pgSetupDlg.MinMargins = m;
			try
			{
				if (pgSetupDlg.ShowDialog() == DialogResult.OK)
					m_IQmarkStress.PrinterName = m_PrnDoc.PrinterSettings.PrinterName;
			}
			catch (Exception ex)
			{
				GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + ex.Message);
			}
		}

        /// <summary>
        /// A left click shows the print menu at the point stored by btnPrint_MouseDown.
        /// </summary>
        private void btnPrint_Click(object sender, EventArgs e)
        {
            PrintMenu.Show(btnPrint, m_btnPrintMouseDwnPt);
        }
        #endregion

        #region  Button event handlers
        /// <summary>
        /// The settings dialog edits a clone of the config, so a cancelled dialog leaves the live
        /// config untouched. Only an OK with actual changes replaces the config, saves it through
        /// the host and refreshes every tab.
        /// </summary>
        private void btnSettings_Click(object sender, System.EventArgs e)
        {
            StressConfig stressSet = (StressConfig)GenFunc.Clone(m_StressConfig);
            SettingsForm settingsDlg = new SettingsForm(stressSet, m_CommonConfig);
            DialogResult rtnVal = settingsDlg.ShowDialog();
            if (settingsDlg.SettingsChanged && rtnVal == DialogResult.OK)
            {
                m_StressConfig = stressSet;

                // Get the current profile again since spreadsheet control, which is on the settings form, 
                // will clone all profiles
                m_CurProfile = m_StressConfig.SelectedProfile;
                m_IQmarkStress.StressConfig = m_StressConfig;
                m_IQmarkStress.SaveStressConfig();
                RefreshScreensWithCurrentProfile();
            }
        }

        /// <summary>
        /// Chooses the help topic from the selected tab and falls back to the summary topic. A
        /// failure to open help is shown as a message instead of being thrown.
        /// </summary>
        private void btnHelp_Click(object sender, System.EventArgs e)
        {
            string strHlpTopic;

            if (m_curTabPage == tbReviewSummary)
            {
                strHlpTopic = StressHelp.SummaryReview;
            }
            else if (m_curTabPage == tbSummary)
            {
                strHlpTopic = StressHelp.SummaryTableReview;
            }
            else if (m_curTabPage == tbAverageBeats)
            {
                strHlpTopic = StressHelp.AverageBeatReview;
            }
            else if (m_curTabPage == tbTrends)
            {
                strHlpTopic = StressHelp.TrendsReview;
            }
            else if (m_curTabPage == tbRestingECG)
            {
                strHlpTopic = StressHelp.RestingECGReview;
            }
            else if (m_curTabPage == tbRhythmStrips)
            {
                strHlpTopic = StressHelp.RhythmStripReview;
            }
            else if (m_curTabPage == tbFullDisclosure)
            {
                strHlpTopic = StressHelp.FullDisclReview;
            }
            else
            {
                strHlpTopic = StressHelp.SummaryReview;
            }

            try
            {
                Help.ShowHelp(this, StressHelp.HelpFileEZ, strHlpTopic);
            }
            catch (System.SystemException ex)
            {
                GenFunc.ShowMessage(ex.Message);
            }
        }

        /// <summary>
        /// Only F1 help aimed at the form itself opens the topic, and the event is always marked
        /// handled.
        /// </summary>
        private void ReviewForm_HelpRequested(object sender, HelpEventArgs hlpevent)
        {
            if (sender == this)
            {
                btnHelp_Click(sender, hlpevent);
            }

            hlpevent.Handled = true;
        }

        #region "Methods for exit and print"
        /// <summary>
        /// Asks to save only when changes are pending and a prompt is wanted. Yes pushes summary
        /// control edits into the report, applies the pending prunes and the gain, and clears the
        /// flags. No on exit restores the report from the clone, while No before printing keeps the
        /// edits pending. Cancel stops the caller.
        /// </summary>
        private bool IsOkToPrintOrExit(bool bForExit)
        {
            if (ReportDataChanged && m_PromptToSaveChange)
            {
                DialogResult dlgResult = MessageBox.Show(GenFunc.LoadString("SaveReportChanges"),
                GenFunc.LoadString("IQmarkStress"),
                MessageBoxButtons.YesNoCancel,
                MessageBoxIcon.Question);

                switch (dlgResult)
                {
                    case DialogResult.Yes:
                        // Summary control edits live in the control until UpdateData writes them
                        // into the report, so this happens before saving.
                        if (summaryCtrl.ReportDataChanged)
                            summaryCtrl.UpdateData();
                        SaveReportChanges(bForExit);
                        m_ReportDataSaved = true;
                        m_ReportDataChanged = false;
                        m_PromptToSaveChange = false;
                        break;
                    case DialogResult.No:
                        if (bForExit)
                        {
                            // Copies the loaded state back into the same report object, so the
                            // host sees the unedited report after closing.
                            m_StressReport.Copy(m_StressReportOriginal);
                            m_ReportDataChanged = false;
                        }
                        break;
                    case DialogResult.Cancel:
                        return false;
                }
            }

            // For exit, the dialog result is set to OK whether or not anything was saved.
            if (bForExit)
                this.DialogResult = DialogResult.OK;
            return true;
        }
        #endregion

        /// <summary>
        /// Closes only when the save prompt was not cancelled.
        /// </summary>
        private void btnExit_Click(object sender, System.EventArgs e)
        {
            if (IsOkToPrintOrExit(true))
                this.Close();
        }

        #endregion

        #region Average beat reviw code
        /// <summary>
        /// Clicking a lead display moves that lead into the zoom view. The trend chart below
        /// switches to the clicked lead only when one of its two trends is per-lead, meaning ST
        /// level, ST slope or QRS amplitude. A heart rate pair, for example, stays as it is.
        /// </summary>
        private void averageBeatReviewDisplay_Click(object sender, EventArgs e)
		{
			AvgBeatReviewDisplay avgBeatDisplay = (AvgBeatReviewDisplay) sender;
			averageBeatZoomView.LeadIndex = avgBeatDisplay.LeadIndex;
			TrendParams ltp = m_TrendDlg.GetLeftTrend();
			TrendParams rtp = m_TrendDlg.GetRightTrend();
			if (ltp == TrendParams.TREND_ST_LEVEL || ltp == TrendParams.TREND_ST_SLOPE ||
				rtp == TrendParams.TREND_ST_LEVEL || rtp == TrendParams.TREND_ST_SLOPE ||
				ltp == TrendParams.TREND_QRS_AMPLITUDE || rtp == TrendParams.TREND_QRS_AMPLITUDE)
			{
				m_TrendDlg.SetData(ltp, avgBeatDisplay.LeadIndex, rtp, avgBeatDisplay.LeadIndex);
				DisplayTrendChart();
			}
        }

		/// <summary>
		/// Shows the beat at m_iCurAvgIndex in every lead view, both ST grids and the control
		/// panel, or null when the index is out of range. The trend chart marker moves to the same
		/// index, which is -1 when there are no beats.
		/// </summary>
		private void ScrollToCurrentAvgBeat()
		{
			AvgBeat avgBeat = null;

			if (m_iCurAvgIndex >= 0 && m_iCurAvgIndex < m_StressReport.AvgBeats.Count)
				avgBeat = (AvgBeat)m_StressReport.AvgBeats[m_iCurAvgIndex];
			for (int i=0; i < m_AvgBeatCtrlList.Count; i++)
			{
				AvgBeatReviewDisplay abrd = (AvgBeatReviewDisplay)m_AvgBeatCtrlList[i];
				abrd.SetAvgBeat(avgBeat);
			}
			avSTMeasGrid1.SetAvgBeat(avgBeat);
			avSTMeasGrid2.SetAvgBeat(avgBeat);
			avgBeatControlPanel.SetAvgBeat(avgBeat);
			// Move the marker to current beat
			m_AvgBeatTrendChart.MarkerIndex = m_iCurAvgIndex;
		}

		/// <summary>
		/// Enables Previous when a beat exists before the current one and Next when one exists
		/// after it. With 5 beats, index 0 gives Previous off and Next on, and index 4 gives
		/// Previous on and Next off.
		/// </summary>
		private void EnableAvgBeatScrollBtns()
		{
			bool bFlag1 = false;
			bool bFlag2 = false;

			if (m_iCurAvgIndex > 0)
				bFlag1 = true;
			if (m_iCurAvgIndex < (m_StressReport.AvgBeats.Count - 1))
				bFlag2 = true;
			avgBeatControlPanel.EnableScrollBtns(bFlag1, bFlag2);
		}

		/// <summary>
		/// Steps forward only inside the list and then refreshes both the views and the button
		/// states.
		/// </summary>
		private void avgBeatControlPanel_NextBtnClick(object sender, System.EventArgs e)
		{
			if (m_iCurAvgIndex < (m_StressReport.AvgBeats.Count - 1))
			{
				m_iCurAvgIndex++;
				ScrollToCurrentAvgBeat();
				EnableAvgBeatScrollBtns();
			}
		}

		/// <summary>
		/// Steps back only while the current index is above 0.
		/// </summary>
		private void avgBeatControlPanel_PrevBtnClick(object sender, System.EventArgs e)
		{
			if (m_iCurAvgIndex > 0)
			{
				m_iCurAvgIndex--;
				ScrollToCurrentAvgBeat();
				EnableAvgBeatScrollBtns();
			}
		}

		/// <summary>
		/// CheckedChanged fires for both checking and unchecking, so only the button that became
		/// checked acts. Accepting a declined beat marks the report changed, queues pruning and
		/// re-analysis, and removes the beat's X mark from the trend chart.
		/// </summary>
		private void avgBeatControlPanel_AcceptBtnCheckedChanged(object sender, System.EventArgs e)
		{
			RadioButton r = (RadioButton) sender;
			if (!r.Checked)
				return;

			if (m_iCurAvgIndex >= 0 && m_iCurAvgIndex < m_StressReport.AvgBeats.Count)
			{
				AvgBeat avgBeat = (AvgBeat)m_StressReport.AvgBeats[m_iCurAvgIndex];
				if (avgBeat != null)
				{
					if (!avgBeat.Accepted)
					{
						avgBeat.Accepted = true;
            m_bAvgBeatListChanged = true;
            m_ReportDataChanged = true;
            m_PromptToSaveChange = true;
						m_bReqReAnalysis = true;
                        m_AvgBeatTrendChart.RemoveSeriesXPoint(m_iCurAvgIndex);
                    }
				}
			}
		}

		/// <summary>
		/// The mirror of the accept handler. Declining an accepted beat queues the same flags and
		/// adds an X mark at that beat's point on the trend chart, matching the marks
		/// DisplayTrendChart draws for beats that are not accepted.
		/// </summary>
		private void avgBeatControlPanel_DeclineBtnCheckedChanged(object sender, System.EventArgs e)
		{
			RadioButton r = (RadioButton) sender;
			if (!r.Checked)
				return;

			if (m_iCurAvgIndex >= 0 && m_iCurAvgIndex < m_StressReport.AvgBeats.Count)
			{
				AvgBeat avgBeat = (AvgBeat)m_StressReport.AvgBeats[m_iCurAvgIndex];
				if (avgBeat != null)
				{
					if (avgBeat.Accepted)
					{
						avgBeat.Accepted = false;
            m_bAvgBeatListChanged = true;
            m_ReportDataChanged = true;
            m_PromptToSaveChange = true;
						m_bReqReAnalysis = true;
                        m_AvgBeatTrendChart.AddSeriesXPoint(m_iCurAvgIndex);
                    }
				}
			}
		}

		/// <summary>
		/// The chart is redrawn only when the trend dialog closes with OK.
		/// </summary>
		private void avgBeatTrendCtrlBtn_Click(object sender, System.EventArgs e)
		{
			if (m_TrendDlg.ShowDialog() == DialogResult.OK)
				DisplayTrendChart();
		}
		#endregion

		#region Shared handler for gain button click

		/// <summary>
		/// One gain is shared by every tab, so any gain button advances m_Gain through
		/// avgBeatGainBtn's cycle and then pushes the new value to the beat views, the resting ECG,
		/// when it is valid, and the rhythm strips.
		/// </summary>
		private void GainBtn_Click(object sender, EventArgs e)
		{
			GenFunc.SwitchToNextGainFactor(avgBeatGainBtn, ref m_Gain);
			for (int i = 0; i < m_AvgBeatCtrlList.Count; i++)
			{
				AvgBeatReviewDisplay abrd = (AvgBeatReviewDisplay) m_AvgBeatCtrlList[i];
				abrd.Gain = m_Gain;
			}

			// Resting ECGs
			if (m_StressReport.RestingEcgReport.IsValid)
			{
				GenFunc.SetGainBtnTextAndColor(RestingECGGainBtn, m_Gain);
				RestingECGWaveFormDisplayCtrl.Gain = GenFunc.GetGainValue(m_Gain);
			}

			// Rhythm Strips
			rhythmStripControlLabel.Gain = m_Gain;
			rhythmStripScrollView.Gain = rhythmStripControlLabel.Gain;
			// Focus goes to the waveform on the tab whose button was clicked. A click from the
			// rhythm strip panel is neither named button, so it falls through to the rhythm strip
			// view.
			if (sender == (object) RestingECGGainBtn)
			{
				RestingECGWaveFormDisplayCtrl.Focus();
			}
			else if (sender != (object) avgBeatGainBtn)
			{
				rhythmStripScrollView.Focus();
			}

			// Gain is saved into the report by SaveReportChanges, so a change counts as an edit
			// only when editing is allowed.
			if(m_bAllowEdit)
			{
				m_ReportDataChanged = true;
				m_PromptToSaveChange = true;
			}
		}
		#endregion

		#region Rhythm strip review code
		/// <summary>
		/// Same rule as the average beat buttons, applied to the rhythm strip list and its control
		/// panel.
		/// </summary>
		private void EnableRhythmStripScrollBtns()
		{
			bool bFlag1 = false;
			bool bFlag2 = false;

			if (m_iCurRhythmStripIndex > 0)
				bFlag1 = true;
			if (m_iCurRhythmStripIndex < (m_StressReport.RhythmStrips.Count - 1))
				bFlag2 = true;

			rhythmStripControlLabel.EnableScrollBtns(bFlag1, bFlag2);
		}

		/// <summary>
		/// The view shows the lead group picked in the panel's combo box and then takes focus.
		/// </summary>
		private void rhythmStripControlLabel_LeadComboSelectionChanged(object sender, System.EventArgs e)
		{
			rhythmStripScrollView.RtLeadGroup = rhythmStripControlLabel.LeadComboSelection;
			rhythmStripScrollView.Focus();
		}

		/// <summary>
		/// Shows the strip at m_iCurRhythmStripIndex, or null when it is out of range, in the
		/// panel, the scroll view and the ST grid together.
		/// </summary>
		private void ScrollToCurrentRhythmStrip()
		{
			RhythmStrip rhythmStrip = null;

			if (m_iCurRhythmStripIndex >= 0 && m_iCurRhythmStripIndex < m_StressReport.RhythmStrips.Count)
				rhythmStrip = (RhythmStrip)m_StressReport.RhythmStrips[m_iCurRhythmStripIndex];
			rhythmStripControlLabel.SetRhythmStrip(rhythmStrip);
			rhythmStripScrollView.SetRhythmStrip(rhythmStrip);
			rhythmStripSTMeasGrid.SetRhythmStrip(rhythmStrip);
		}

		private void rhythmStripControlLabel_PrevBtnClick(object sender, System.EventArgs e)
		{
			if (m_iCurRhythmStripIndex > 0)
			{
				m_iCurRhythmStripIndex--;
				ScrollToCurrentRhythmStrip();
				EnableRhythmStripScrollBtns();
			}
		}

		private void rhythmStripControlLabel_NextBtnClick(object sender, System.EventArgs e)
		{
			if (m_iCurRhythmStripIndex < (m_StressReport.RhythmStrips.Count - 1))
			{
				m_iCurRhythmStripIndex++;
				ScrollToCurrentRhythmStrip();
				EnableRhythmStripScrollBtns();
			}
		}

		/// <summary>
		/// Accepting a declined strip marks the report changed and queues the strip list for
		/// pruning on save. Unlike average beats, strips never request re-analysis.
		/// </summary>
		private void rhythmStripControlLabel_AcceptBtnCheckedChanged(object sender, System.EventArgs e)
		{
			if (m_iCurRhythmStripIndex >= 0 && m_iCurRhythmStripIndex < m_StressReport.RhythmStrips.Count)
			{
				RhythmStrip rhythmStrip = (RhythmStrip)m_StressReport.RhythmStrips[m_iCurRhythmStripIndex];
				if (rhythmStrip != null)
				{
					if (!rhythmStrip.Accepted)
					{
						rhythmStrip.Accepted = true;
						m_ReportDataChanged = true;
						m_PromptToSaveChange = true;
						m_bRhythmStripListChanged = true;
					}
				}
			}
		}

		/// <summary>
		/// Declining an accepted strip sets the same flags as accepting one. The strip is removed
		/// only when changes are saved.
		/// </summary>
		private void rhythmStripControlLabel_DeclineBtnCheckedChanged(object sender, System.EventArgs e)
		{
			if (m_iCurRhythmStripIndex >= 0 && m_iCurRhythmStripIndex < m_StressReport.RhythmStrips.Count)
			{
				RhythmStrip rhythmStrip = (RhythmStrip)m_StressReport.RhythmStrips[m_iCurRhythmStripIndex];
				if (rhythmStrip != null)
				{
					if (rhythmStrip.Accepted)
					{
						rhythmStrip.Accepted = false;
						m_ReportDataChanged = true;
						m_PromptToSaveChange = true;
						m_bRhythmStripListChanged = true;
					}
				}
			}
		}
		#endregion

		#region Trend code
		/// <summary>
		/// Redraws the chart under the average beats with the left and right trends chosen in
		/// m_TrendDlg. X is in minutes from the start of the test: a beat 90 s into exercise that
		/// started at 180 s plots at (180 + 90) / 60 = 4.5.
		/// </summary>
		private void DisplayTrendChart()
		{
			m_AvgBeatTrendChart.ResetChart();
			// With no beats the chart is left reset and empty, which also leaves its marker
			// cleared.
			if (m_StressReport.AvgBeats.Count <= 0)
				return;
			double[] dXArray = new double[m_StressReport.AvgBeats.Count];
			double[] dYArray = new double[m_StressReport.AvgBeats.Count];
			double[] dZArray = new double[m_StressReport.AvgBeats.Count];
			int iLeftLeadIdx = (int) m_TrendDlg.GetLeftLeadSel();
			int iRightLeadIdx = (int) m_TrendDlg.GetRightLeadSel();
			for (int i=0; i < m_StressReport.AvgBeats.Count; i++)
			{
				AvgBeat avgBeat = (AvgBeat) m_StressReport.AvgBeats[i];
				// Pre-exercise beats keep the array's default 0 for X, Y and Z.
				if (avgBeat.PhaseAndStage.Phase != PhaseType.PreExercise)
				{
                    if (avgBeat.PhaseAndStage.Phase == PhaseType.Recovery)
						dXArray[i] = (m_StressReport.PhaseAndStageInfo.RecoveryStartSeconds +
                            avgBeat.PhaseAndStage.PhaseTime) / 60f;
					else if (avgBeat.PhaseAndStage.Phase == PhaseType.Exercise)
						dXArray[i] = (m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds + 
                            avgBeat.PhaseAndStage.PhaseTime) / 60f;
					else
                        dXArray[i] = avgBeat.PhaseAndStage.PhaseTime / 60f;
                    
                    TrendParams leftTrend = m_TrendDlg.GetLeftTrend();
					switch (leftTrend)
					{
						case TrendParams.TREND_HR:
							dYArray[i] = avgBeat.StMeas.HR;
							break;
						case TrendParams.TREND_QRS_AMPLITUDE:
							// QRS amplitude is read per lead, using the lead index chosen in the
							// dialog for this axis.
							dYArray[i] = avgBeat.QRSAmpl[iLeftLeadIdx];
							break;
						case TrendParams.TREND_ST_LEVEL:
							dYArray[i] = avgBeat.StMeas.GetStLevel(iLeftLeadIdx,
								m_CurProfile.StSettings.LevelInMM,
								m_StressReport.TestData.UserSTMeasPt,
								m_StressReport.TestData.Standard12Lead);
							break;
						case TrendParams.TREND_ST_SLOPE:
							dYArray[i] = avgBeat.StMeas.GetStSlope(iLeftLeadIdx,
								m_CurProfile.StSettings.SlopeInMvPerSec,
								m_StressReport.TestData.UserSTMeasPt,
								m_StressReport.TestData.Standard12Lead);
							break;
					}

					TrendParams rightTrend = m_TrendDlg.GetRightTrend();
					switch (rightTrend)
					{
						case TrendParams.TREND_HR:
							dZArray[i] = avgBeat.StMeas.HR;
							break;
						case TrendParams.TREND_QRS_AMPLITUDE:
							dZArray[i] = avgBeat.QRSAmpl[iRightLeadIdx];
							break;
						case TrendParams.TREND_ST_LEVEL:
							dZArray[i] = avgBeat.StMeas.GetStLevel(iRightLeadIdx,
								m_CurProfile.StSettings.LevelInMM,
								m_StressReport.TestData.UserSTMeasPt,
								m_StressReport.TestData.Standard12Lead);
							break;
						case TrendParams.TREND_ST_SLOPE:
							dZArray[i] = avgBeat.StMeas.GetStSlope(iRightLeadIdx,
								m_CurProfile.StSettings.SlopeInMvPerSec,
								m_StressReport.TestData.UserSTMeasPt,
								m_StressReport.TestData.Standard12Lead);
							break;
					}
				}
			}
			double dYMin = 0, dYMax = 0;
			m_AvgBeatTrendChart.SetXYTitles("", m_TrendDlg.GetLeftAxisTitle());
			m_AvgBeatTrendChart.SetY2Title(m_TrendDlg.GetRightAxisTitle());
			m_TrendDlg.GetLeftAxisMinMax(ref dYMin, ref dYMax);
			m_AvgBeatTrendChart.SetYRange(dYMin, dYMax);
			m_TrendDlg.GetRightAxisMinMax(ref dYMin, ref dYMax);
			m_AvgBeatTrendChart.SetY2Range(dYMin, dYMax);

			// A zero exercise start gives an X range that ends at the last pre-exercise stage's
			// stop time, which requires at least one such stage. Otherwise the range runs through
			// exercise and recovery: for example, 180 + 540 + 360 = 1080 s, which is 18 minutes.
			if (m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds == 0)
			{
				int iLastIdx = m_StressReport.PhaseAndStageInfo.PreExerStages.Count-1;
				StageInfo si = (StageInfo) m_StressReport.PhaseAndStageInfo.PreExerStages[iLastIdx];
				m_AvgBeatTrendChart.SetXRange(0, si.StopTime/60f);
			}
			else
				m_AvgBeatTrendChart.SetXRange(0, (m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds +
					m_StressReport.PhaseAndStageInfo.ExercisePhaseDuration +
					m_StressReport.PhaseAndStageInfo.RecoveryDuration) / 60f);
			
			m_AvgBeatTrendChart.AddSeriesPoints(dXArray, dYArray);
			m_AvgBeatTrendChart.AddY2SeriesPoints(dXArray, dZArray);

			// Beats that are not accepted get an X mark at their index. The accept and decline
			// handlers later add and remove these marks one at a time.
			for (int i=0; i < m_StressReport.AvgBeats.Count; i++)
			{
				AvgBeat avgBeat = (AvgBeat) m_StressReport.AvgBeats[i];
				if (avgBeat.PhaseAndStage.Phase != PhaseType.PreExercise &&
					!avgBeat.Accepted)
					m_AvgBeatTrendChart.AddSeriesXPoint(i);
			}

			// Add the neutral zones to the chart
			foreach (StageInfo si in m_StressReport.PhaseAndStageInfo.PreExerStages)
			{
				m_AvgBeatTrendChart.AddAZone(	si.StageName,
                    si.StartTime / 60f,
					si.StopTime / 60f, 
					Color.FloralWhite);
			}
			foreach (StageInfo si in m_StressReport.PhaseAndStageInfo.ExerciseStages)
			{
				m_AvgBeatTrendChart.AddAZone(si.StageName,
					(si.StartTime + m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds) / 60f,
					(si.StopTime + m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds) / 60f, 
					Color.MintCream);
			}
			m_AvgBeatTrendChart.AddAZone(	PhaseType.Recovery.ToString(),
				m_StressReport.PhaseAndStageInfo.RecoveryStartSeconds / 60f,
				(m_StressReport.PhaseAndStageInfo.RecoveryStartSeconds + m_StressReport.PhaseAndStageInfo.RecoveryDuration) / 60f, 
				Color.LightBlue);
			m_AvgBeatTrendChart.ShowLegend = false;
			// Restores the marker on the current beat, since ResetChart cleared it.
			m_AvgBeatTrendChart.MarkerIndex = m_iCurAvgIndex;
		}

        /// <summary>
        /// The chart events are wired in InitializeComponent, before InitAverageBeatsPage creates
        /// the manager, hence the null checks in these forwarders.
        /// </summary>
        private void avgBeatChart_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
        {
            if (m_AvgBeatTrendChart != null)
                m_AvgBeatTrendChart.OnPaint(sender, e);
        }

        private void avgBeatChart_MouseDown(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (m_AvgBeatTrendChart != null)
                m_AvgBeatTrendChart.OnMouseDown(sender, e);
        }

        private void avgBeatChart_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (m_AvgBeatTrendChart != null)
                m_AvgBeatTrendChart.OnMouseMove(sender, e);
        }

        /// <summary>
        /// The manager may move its marker when the mouse is released. If the marker landed on a
        /// different beat, the average beat views follow it.
        /// </summary>
        private void avgBeatChart_MouseUp(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            if (m_AvgBeatTrendChart == null)
                return;
            m_AvgBeatTrendChart.OnMouseUp(sender, e);
            if (m_AvgBeatTrendChart.MarkerIndex >= 0 && m_iCurAvgIndex != m_AvgBeatTrendChart.MarkerIndex)
            {
                m_iCurAvgIndex = m_AvgBeatTrendChart.MarkerIndex;
                ScrollToCurrentAvgBeat();
                EnableAvgBeatScrollBtns();
            }
        }

		/// <summary>
		/// Maps trend numbers 1 to 16, which is chart position plus one, to chart content. 1 shows
		/// heart rate, paired with METS except for pharmacological tests. 2 shows systolic and
		/// diastolic pressure, 3 the double product, and 4 VE per minute. 5 to 16 show ST level and
		/// slope for m_LeadIdxs entries 0 to 11. Any other number returns null.
		/// </summary>
		private TrendChartMgr SetupATrendChart(C1.Win.C1Chart.C1Chart cChart, int iTrend, bool bShowLargeFont)
		{
			TrendChartMgr tcm = null;
			switch (iTrend)
			{
				case 1:
					if (m_StressReport.TestData.TestType == TestType.Pharmacological)
						tcm = SetupTrendChart(cChart, GenFunc.LoadString("HeartRate"), TrendParams.TREND_HR, TrendParams.TREND_NONE, 0, bShowLargeFont);
					else
						tcm = SetupTrendChart(cChart, GenFunc.LoadString("HrMets"), TrendParams.TREND_HR, TrendParams.TREND_METS, 0, bShowLargeFont);
					break;
				case 2:
					tcm = SetupTrendChart(cChart, GenFunc.LoadString("BP"), TrendParams.TREND_SYSTOLIC, TrendParams.TREND_DIASTOLIC, 0, bShowLargeFont);
					break;
				case 3:
					tcm = SetupTrendChart(cChart, GenFunc.LoadString("DoubleProduct"), TrendParams.TREND_DP, TrendParams.TREND_NONE, 0, bShowLargeFont);
					break;
				case 4:
					tcm = SetupTrendChart(cChart, GenFunc.LoadString("VEPerMin"), TrendParams.TREND_VE_COUNT, TrendParams.TREND_NONE, 0, bShowLargeFont);
					break;
				case 5:
					tcm = SetupTrendChart(cChart, GetLeadTitle(m_LeadData.m_LeadIdxs[0]), TrendParams.TREND_ST_LEVEL, TrendParams.TREND_ST_SLOPE, m_LeadData.m_LeadIdxs[0], bShowLargeFont);
					break;
				case 6:
					tcm = SetupTrendChart(cChart, GetLeadTitle(m_LeadData.m_LeadIdxs[1]), TrendParams.TREND_ST_LEVEL, TrendParams.TREND_ST_SLOPE, m_LeadData.m_LeadIdxs[1], bShowLargeFont);
					break;
				case 7:
					tcm = SetupTrendChart(cChart, GetLeadTitle(m_LeadData.m_LeadIdxs[2]), TrendParams.TREND_ST_LEVEL, TrendParams.TREND_ST_SLOPE, m_LeadData.m_LeadIdxs[2], bShowLargeFont);
					break;
				case 8:
					tcm = SetupTrendChart(cChart, GetLeadTitle(m_LeadData.m_LeadIdxs[3]), TrendParams.TREND_ST_LEVEL, TrendParams.TREND_ST_SLOPE, m_LeadData.m_LeadIdxs[3], bShowLargeFont);
					break;
				case 9:
					tcm = SetupTrendChart(cChart, GetLeadTitle(m_LeadData.m_LeadIdxs[4]), TrendParams.TREND_ST_LEVEL, TrendParams.TREND_ST_SLOPE, m_LeadData.m_LeadIdxs[4], bShowLargeFont);
					break;
				case 10:
					tcm = SetupTrendChart(cChart, GetLeadTitle(m_LeadData.m_LeadIdxs[5]), TrendParams.TREND_ST_LEVEL, TrendParams.TREND_ST_SLOPE, m_LeadData.m_LeadIdxs[5], bShowLargeFont);
					break;
				case 11:
					tcm = SetupTrendChart(cChart, GetLeadTitle(m_LeadData.m_LeadIdxs[6]), TrendParams.TREND_ST_LEVEL, TrendParams.TREND_ST_SLOPE, m_LeadData.m_LeadIdxs[6], bShowLargeFont);
					break;
				case 12:
					tcm = SetupTrendChart(cChart, GetLeadTitle(m_LeadData.m_LeadIdxs[7]), TrendParams.TREND_ST_LEVEL, TrendParams.TREND_ST_SLOPE, m_LeadData.m_LeadIdxs[7], bShowLargeFont);
					break;
				case 13:
					tcm = SetupTrendChart(cChart, GetLeadTitle(m_LeadData.m_LeadIdxs[8]), TrendParams.TREND_ST_LEVEL, TrendParams.TREND_ST_SLOPE, m_LeadData.m_LeadIdxs[8], bShowLargeFont);
					break;
				case 14:
					tcm = SetupTrendChart(cChart, GetLeadTitle(m_LeadData.m_LeadIdxs[9]), TrendParams.TREND_ST_LEVEL, TrendParams.TREND_ST_SLOPE, m_LeadData.m_LeadIdxs[9], bShowLargeFont);
					break;
				case 15:
					tcm = SetupTrendChart(cChart, GetLeadTitle(m_LeadData.m_LeadIdxs[10]), TrendParams.TREND_ST_LEVEL, TrendParams.TREND_ST_SLOPE, m_LeadData.m_LeadIdxs[10], bShowLargeFont);
					break;
				case 16:
					tcm = SetupTrendChart(cChart, GetLeadTitle(m_LeadData.m_LeadIdxs[11]), TrendParams.TREND_ST_LEVEL, TrendParams.TREND_ST_SLOPE, m_LeadData.m_LeadIdxs[11], bShowLargeFont);
					break;
			}
			return tcm;
		}

		/// <summary>
		/// Toggles charts 1 to 3, 5 to 7 and 9 to 11, the 3 by 3 block that the enlarged chart
		/// covers. Charts 4, 8, 12 and 13 to 16 stay visible beside and below it.
		/// </summary>
		private void ShowOrHideTrendCtrls(bool bShow)
		{
			this.c1TrendChart1.Visible = bShow;
			this.c1TrendChart2.Visible = bShow;					
			this.c1TrendChart3.Visible = bShow;
			this.c1TrendChart5.Visible = bShow;					
			this.c1TrendChart6.Visible = bShow;
			this.c1TrendChart7.Visible = bShow;					
			this.c1TrendChart9.Visible = bShow;
			this.c1TrendChart10.Visible = bShow;					
			this.c1TrendChart11.Visible = bShow;
		}

		/// <summary>
		/// Clicking the chart that is already enlarged does nothing, judged by matching header
		/// text. Clicking another visible chart replaces the enlarged one. The new chart is built
		/// from scratch with large fonts rather than copied from the small one.
		/// </summary>
		private void c1TrendChart_Click(object sender, System.EventArgs e)
		{
			C1.Win.C1Chart.C1Chart c1chart;
			// Close the enlarged trend chart first
			if (m_LargeTrendChart != null)
			{
				c1chart = (C1.Win.C1Chart.C1Chart) sender;
				if (c1chart.Header.Text == m_LargeTrendChart.Header.Text)
					return;
				this.tbTrends.Controls.Remove(m_LargeTrendChart);
				m_LargeTrendChart.Dispose();
				m_LargeTrendChart = null;
			}
			int iTrendIdx = this.m_TrendChartList.IndexOf(sender);
			if (iTrendIdx < 0 || iTrendIdx >= m_TrendChartList.Count)
				return;

			this.m_LargeTrendChart = new C1.Win.C1Chart.C1Chart();
			this.m_LargeTCM = SetupATrendChart(m_LargeTrendChart, iTrendIdx+1, true);
			this.m_LargeTrendChart.Cursor = m_ZoomOutCursor;
			this.m_LargeTrendChart.Click += new System.EventHandler(this.EnlargeTrendChart_Click);
			this.m_LargeTrendChart.MouseMove += new System.Windows.Forms.MouseEventHandler(this.EnlargeTrendChart_MouseMove);
			// The gap between neighbouring charts is taken from the current layout. At designer
			// sizes the gaps are 256 - 248 = 8 and 160 - 152 = 8, so the enlarged chart is 3 × 240
			// + 2 × 8 = 736 wide and 3 × 144 + 2 × 8 = 448 high.
			Size sizeH = new Size(this.c1TrendChart2.Left - this.c1TrendChart1.Right, this.c1TrendChart5.Top - this.c1TrendChart1.Bottom);
			Size sizeC = this.c1TrendChart1.Size;
			this.m_LargeTrendChart.Location = this.c1TrendChart1.Location;
			this.m_LargeTrendChart.Size = new Size(sizeC.Width*3 + sizeH.Width*2, sizeC.Height*3 + sizeH.Height*2);
			this.tbTrends.Controls.Add(this.m_LargeTrendChart);
			this.ShowOrHideTrendCtrls(false);
		}

		/// <summary>
		/// Clicks made with Shift, Ctrl or Alt held are ignored. A plain click restores the small
		/// charts and disposes the enlarged one.
		/// </summary>
		private void EnlargeTrendChart_Click(object sender, System.EventArgs e)
		{
			C1.Win.C1Chart.C1Chart c1chart = (C1.Win.C1Chart.C1Chart) sender;
			if ((Control.ModifierKeys & Keys.Shift) == Keys.Shift ||
				(Control.ModifierKeys & Keys.Control) == Keys.Control ||
				(Control.ModifierKeys & Keys.Alt) == Keys.Alt)
				return;
			// Close the enlarged trend chart first
			if (this.m_LargeTrendChart != null)
			{
				this.ShowOrHideTrendCtrls(true);
				this.tbTrends.Controls.Remove(this.m_LargeTrendChart);
				this.m_LargeTrendChart.Dispose();
				this.m_LargeTrendChart = null;
			}
		}

		/// <summary>
		/// Forwards mouse moves to the enlarged chart's own manager.
		/// </summary>
		private void EnlargeTrendChart_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
		{
			m_LargeTCM.OnMouseMove(sender, e);
		}

		/// <summary>
		/// Builds a header from the localized "Lead" word and the lead's label in the report's lead
		/// system.
		/// </summary>
		private string GetLeadTitle(int iLead)
		{
			StringBuilder sb = new StringBuilder();
			sb.Append(GenFunc.LoadString("Lead"));
			sb.Append(" ");
			sb.Append(GenFunc.GetLeadLabel(iLead, Standard12Lead));
			return sb.ToString();
		}

        /// <summary>
        /// Fills one small or enlarged trend chart. The first trend, tp1, decides where the points
        /// come from and how many there are, and the second trend, tp2, is read from the same beat
        /// or sample at each point. Missing values are left at float.MaxValue. X runs from the
        /// exercise start through recovery, and exercise stage and recovery zones are shaded.
        /// </summary>
        private TrendChartMgr SetupTrendChart(C1.Win.C1Chart.C1Chart c1Chart,
            string strHeader,
            TrendParams tp1,
            TrendParams tp2,
            int iLead,
            bool bShowLargeFont)
        {
            TrendChartMgr tcm = new TrendChartMgr(c1Chart, bShowLargeFont);
            c1Chart.Cursor = m_ZoomInCursor;

            #region Set num of data points - the granularity
            int iCount = 0, iAvgBeats = 0, iCurAvg = 0;
            int iCase;
            // VE and METS come from per-second device trends and are sampled every 30 s, so a 600
            // s trend gives 20 points, at (start + 0) / 60, (start + 30) / 60, and so on.
            if (tp1 == TrendParams.TREND_VE_COUNT || tp1 == TrendParams.TREND_METS)
            {
                // Each has a data point for every 30 seconds of exercise stage
                iCase = 0;
                iCount = m_StressReport.DeviceTrend.TrendLength / 30;
            }
            else if (	tp1 == TrendParams.TREND_HR || tp1 == TrendParams.TREND_ST_LEVEL ||
                tp1 == TrendParams.TREND_ST_SLOPE)
            {
                // Skip the average beats taken before exercise
                iCase = 1;
                // Only the leading run of pre-exercise beats is skipped. A pre-exercise beat later
                // in the list still gets a point, with both values set to float.MaxValue below.
                while (iCurAvg < m_StressReport.AvgBeats.Count &&
                    ((AvgBeat)m_StressReport.AvgBeats[iCurAvg]).PhaseAndStage.Phase == PhaseType.PreExercise)
                    iCurAvg++;
                iCount = m_StressReport.AvgBeats.Count - iCurAvg;
            }
            else
            {
                // Skip the blood pressure samples taken before exercise
                iCase = 2;
                while (iAvgBeats < m_StressReport.BpSamples.Count &&
                    ((BpSample)m_StressReport.BpSamples[iAvgBeats]).PhaseAndStage.Phase == PhaseType.PreExercise)
                    iAvgBeats++;
                iCount = m_StressReport.BpSamples.Count - iAvgBeats;
            }
            #endregion

            double[] dXArray = new double[iCount];
            double[] dYArray = new double[iCount];
            double[] dZArray = new double[iCount];
            // The METS offset passed to DeviceTrend is 1 for ergometer tests and 2 for treadmill
            // tests. Any other test type keeps -1, and the METS cases then leave their values at
            // float.MaxValue.
            int iMetOfs = -1;

            if (m_StressReport.TestData.TestType == TestType.Ergometer)
                iMetOfs = 1;
            else if (m_StressReport.TestData.TestType == TestType.Treadmill)
                iMetOfs = 2;
            AvgBeat avgBeat = null;
            BpSample bpSample = null;
            int iTrendIdx = 0;
            for (int i = 0; i < iCount; i++)
            {
                if (iCase == 0)
                {
                    dXArray[i] = (m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds + i * 30) / 60f;
                }
                else
                {
                    PhaseStageData psd;
                    if (iCase == 2)
                    {
                        // Both lists are indexed past the skipped leading run: point i uses sample
                        // i + iAvgBeats or beat i + iCurAvg.
                        bpSample = (BpSample)m_StressReport.BpSamples[i + iAvgBeats];
                        psd = bpSample.PhaseAndStage;
                    }
                    else
                    {
                        avgBeat = (AvgBeat)m_StressReport.AvgBeats[i + iCurAvg];
                        psd = avgBeat.PhaseAndStage;
                    }
                    if (psd.Phase == PhaseType.Recovery)
                        dXArray[i] = (m_StressReport.PhaseAndStageInfo.RecoveryStartSeconds +
                            psd.PhaseTime) / 60f;
                    else if (psd.Phase == PhaseType.Exercise)
                        dXArray[i] = (m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds +
                            psd.PhaseTime) / 60f;
                    else
                        dXArray[i] = psd.PhaseTime / 60f;
                    if (psd.Phase == PhaseType.PreExercise)
                    {
                        dYArray[i] = dZArray[i] = float.MaxValue;
                        continue;
                    }
                }
                // Every value starts as float.MaxValue, so a trend that the current source cannot
                // supply, TREND_NONE included, stays at that value.
                dYArray[i] = dZArray[i] = float.MaxValue;
                switch (tp1)
                {
                    case TrendParams.TREND_HR:
                        dYArray[i] = avgBeat.StMeas.HR;
                        break;
                    case TrendParams.TREND_VE_COUNT:
                        // Converts X back to seconds into exercise. With a 180 s exercise start
                        // and point 3, X = (180 + 90) / 60 = 4.5, so the index is 270 - 180 = 90.
                        // The index is bounds-checked against the VE trend before it is read.
                        iTrendIdx = (int)(dXArray[i] * 60 - m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds);
                        if (iTrendIdx >= 0 && iTrendIdx < m_StressReport.VeCountTrend.Length)
                            dYArray[i] = m_StressReport.VeCountTrend[iTrendIdx];
                        break;
                    case TrendParams.TREND_METS:
                        if (iMetOfs > 0)
                        {
                            // Uses the same seconds-into-exercise index as the VE case. For the
                            // first trend it is passed to GetParamValue without the range check
                            // that the second-trend case applies.
                            iTrendIdx = (int)(dXArray[i] * 60 - m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds);
                            dYArray[i] = m_StressReport.DeviceTrend.GetParamValue(iMetOfs, iTrendIdx, m_CommonConfig.UsingMetric);
                        }
                        break;
                    case TrendParams.TREND_DP:
                        dYArray[i] = bpSample.DP;
                        break;
                    case TrendParams.TREND_SYSTOLIC:
                        dYArray[i] = bpSample.Systolic;
                        break;
                    case TrendParams.TREND_DIASTOLIC:
                        dYArray[i] = bpSample.Diastolic;
                        break;
                    case TrendParams.TREND_ST_LEVEL:
                        dYArray[i] = avgBeat.StMeas.GetStLevel(iLead,
                            m_CurProfile.StSettings.LevelInMM,
                            m_StressReport.TestData.UserSTMeasPt,
                            m_StressReport.TestData.Standard12Lead);
                        break;
                    case TrendParams.TREND_ST_SLOPE:
                        dYArray[i] = avgBeat.StMeas.GetStSlope(iLead,
                            m_CurProfile.StSettings.SlopeInMvPerSec,
                            m_StressReport.TestData.UserSTMeasPt,
                            m_StressReport.TestData.Standard12Lead);
                        break;
                }

                switch (tp2)
                {
                    case TrendParams.TREND_HR:
                        dZArray[i] = avgBeat.StMeas.HR;
                        break;
                    case TrendParams.TREND_VE_COUNT:
                        iTrendIdx = (int)(dXArray[i] * 60 - m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds);
                        if (iTrendIdx >= 0 && iTrendIdx < m_StressReport.VeCountTrend.Length)
                            dZArray[i] = m_StressReport.VeCountTrend[iTrendIdx];
                        break;
                    case TrendParams.TREND_METS:
                        if (iMetOfs > 0)
                        {
                            iTrendIdx = (int)(dXArray[i] * 60 - m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds);
                            if (iTrendIdx >= 0 && iTrendIdx < m_StressReport.DeviceTrend.TrendLength)
                                dZArray[i] = m_StressReport.DeviceTrend.GetParamValue(iMetOfs, iTrendIdx, m_CommonConfig.UsingMetric);
                        }
                        break;
                    case TrendParams.TREND_DP:
                        dZArray[i] = bpSample.DP;
                        break;
                    case TrendParams.TREND_SYSTOLIC:
                        dZArray[i] = bpSample.Systolic;
                        break;
                    case TrendParams.TREND_DIASTOLIC:
                        dZArray[i] = bpSample.Diastolic;
                        break;
                    case TrendParams.TREND_ST_LEVEL:
                        dZArray[i] = avgBeat.StMeas.GetStLevel(iLead,
                            m_CurProfile.StSettings.LevelInMM,
                            m_StressReport.TestData.UserSTMeasPt,
                            m_StressReport.TestData.Standard12Lead);
                        break;
                    case TrendParams.TREND_ST_SLOPE:
                        dZArray[i] = avgBeat.StMeas.GetStSlope(iLead,
                            m_CurProfile.StSettings.SlopeInMvPerSec,
                            m_StressReport.TestData.UserSTMeasPt,
                            m_StressReport.TestData.Standard12Lead);
                        break;
                }
            }
            double dYMin = 0, dYMax = 0;
            string strXTitle = m_TrendDlg.GetTrendParamName(tp1);
            tcm.SetXYTitles("", strXTitle);
            m_TrendDlg.GetTrendMinMax(tp1, ref dYMin, ref dYMax);
            // Series and the Y range are set only when there is at least one point. Titles are set
            // either way.
            if (iCount > 0)
            {
                tcm.AddSeriesPoints(dXArray, dYArray);
                tcm.AddY2SeriesPoints(dXArray, dZArray);
                tcm.SetYRange(dYMin, dYMax);
            }
            // The right axis is shown only for a real second trend, and never for METS on a
            // pharmacological test. That is how chart 1 still gets a single axis if METS is
            // requested for such a test.
            if (tp2 != TrendParams.TREND_NONE &&
                (tp2 != TrendParams.TREND_METS || m_StressReport.TestData.TestType != TestType.Pharmacological))
            {
                string strYTitle = m_TrendDlg.GetTrendParamName(tp2);
                tcm.SetY2Title(strYTitle);
                m_TrendDlg.GetTrendMinMax(tp2, ref dYMin, ref dYMax);
                if (iCount > 0)
                {
                    tcm.SetY2Range(dYMin, dYMax);
                    tcm.ShowY2 = true;
                }
            }
            else
                tcm.ShowY2 = false;
            tcm.SetHeader(strHeader);
            // Unlike the average beat chart, which starts at 0, these charts start at the exercise
            // start. That is also why no pre-exercise zones are added.
            tcm.SetXRange(m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds / 60f,
                (m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds +
                m_StressReport.PhaseAndStageInfo.ExercisePhaseDuration +
                m_StressReport.PhaseAndStageInfo.RecoveryDuration) / 60f);

            // Add the neutral zones to the chart
            foreach (StageInfo si in m_StressReport.PhaseAndStageInfo.ExerciseStages)
            {
                tcm.AddAZone(si.StageName,
                    (si.StartTime + m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds) / 60f,
                    (si.StopTime + m_StressReport.PhaseAndStageInfo.ExerciseStartSeconds) / 60f,
                    Color.MintCream);
            }
            tcm.AddAZone(	PhaseType.Recovery.ToString(),
                m_StressReport.PhaseAndStageInfo.RecoveryStartSeconds / 60f,
                (m_StressReport.PhaseAndStageInfo.RecoveryStartSeconds +
                m_StressReport.PhaseAndStageInfo.RecoveryDuration) / 60f,
                Color.LightBlue);
            tcm.ShowLegend = false;
            return tcm;
        }

        /// <summary>
        /// Finds the sender in m_TrendChartList and forwards the move to the manager at the same
        /// index. This relies on the two lists staying in the same order.
        /// </summary>
        private void c1TrendChart_MouseMove(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            int idx = this.m_TrendChartList.IndexOf(sender, 0);
            if (-1 < idx)
            {
                TrendChartMgr tcm = (TrendChartMgr)m_TrendChartMgrList[idx];
                tcm.OnMouseMove(sender, e);
            }
		}
		#endregion

		/// <summary>
		/// Lets the caller see whether anything was edited during review.
		/// </summary>
		public bool ReportDataChanged
		{
			get { return m_ReportDataChanged; }
		}

		/// <summary>
		/// Lets the caller see whether the user chose to save changes.
		/// </summary>
		public bool ReportDataSaved
		{
			get { return m_ReportDataSaved; }
		}

		#region Resting ECG Review code
		/// <summary>
		/// Adds one interpretation statement, or replaces the whole list when called from
		/// Clear/Add. A plain add is refused once the list holds 8 statements. Clear/Add skips that
		/// limit because the list is emptied first.
		/// </summary>
		private void OnEcgInterpAdd(bool bFromClearAll)
		{
			if (!bFromClearAll && RestingECGInterpListBox.Items.Count == 8)
			{
				GenFunc.ShowErrorMessage("TooManyEcgStatements");
				return;
			}
			AddEcgStatementForm dlgAddEcgSt =
				new AddEcgStatementForm(m_IQmarkStress.QuickEditStatementsList,
				m_CurProfile.MiscSettings.DisableQuickEdit);
			if (dlgAddEcgSt.ShowDialog() == DialogResult.OK)
			{
				string strEcgSt = dlgAddEcgSt.EcgStatement;
				// A statement containing "***" or "mm/dd/yy" goes through the edit form first. The
				// edited text replaces it only if that form returns OK.
				if (strEcgSt.IndexOf("***") != -1 || strEcgSt.IndexOf("mm/dd/yy") != -1)
				{
					EditEcgStatementForm dlgEditEcgSt = new EditEcgStatementForm(strEcgSt);
					if (dlgEditEcgSt.ShowDialog() == DialogResult.OK)
						strEcgSt = dlgEditEcgSt.EcgStatement;
				}
				// The report's list is cleared only after the add dialog returns OK, so cancelling
				// Clear/Add leaves the statements unchanged.
				if (bFromClearAll)
					m_StressReport.RestingEcgReport.Interpretation.Clear();
				// An empty statement adds nothing but still counts as a change. After Clear/Add
				// that change is real, since the old list is gone.
				if (strEcgSt != string.Empty)
				{
					// The index returned by Add is the new statement's position, and because the
					// list box is rebuilt from the report it selects the new line.
					int iIdx = m_StressReport.RestingEcgReport.Interpretation.Add(strEcgSt);
					LoadEcgInterpListBox();
					RestingECGInterpListBox.SelectedIndex = iIdx;
				}
				m_ReportDataChanged = true;
				m_PromptToSaveChange = true;
			}
			else
			{	// Reload from saved interp if interpetation is cleared but not added again
				// Clear/Add emptied only the list box. A cancelled dialog reloads it from the
				// report's unchanged list.
				if (bFromClearAll)
					LoadEcgInterpListBox();
			}
		}

		private void RestingECGInterpAdd_Click(object sender, System.EventArgs e)
		{
			OnEcgInterpAdd(false);
		}

		/// <summary>
		/// Removes the statement selected in the list box. Its index is the same in the report's
		/// list because LoadEcgInterpListBox builds one from the other.
		/// </summary>
		private void RestingECGInterpDelete_Click(object sender, System.EventArgs e)
		{
			int iSelIdx = RestingECGInterpListBox.SelectedIndex;
			if (iSelIdx < 0)
			{
				GenFunc.ShowErrorMessage("SelectEcgStatementFirst");
				return;
			}

			m_StressReport.RestingEcgReport.Interpretation.RemoveAt(iSelIdx);
			LoadEcgInterpListBox();
			m_ReportDataChanged = true;
			m_PromptToSaveChange = true;
		}

		/// <summary>
		/// Removing and then inserting at the same index replaces the statement without changing
		/// the order of the others, and the same line stays selected.
		/// </summary>
		private void RestingECGInterpModify_Click(object sender, System.EventArgs e)
		{
			int iSelIdx = RestingECGInterpListBox.SelectedIndex;
			if (iSelIdx < 0)
			{
				GenFunc.ShowErrorMessage("SelectEcgStatementFirst");
				return;
			}

			ModifyEcgStatementForm dlgModEcg = new ModifyEcgStatementForm();
			dlgModEcg.EcgStatement = RestingECGInterpListBox.SelectedItem.ToString();
			if (dlgModEcg.ShowDialog() == DialogResult.OK)
			{
				m_StressReport.RestingEcgReport.Interpretation.RemoveAt(iSelIdx);
				m_StressReport.RestingEcgReport.Interpretation.Insert(iSelIdx, dlgModEcg.EcgStatement);
				LoadEcgInterpListBox();
				RestingECGInterpListBox.SelectedIndex = iSelIdx;
				m_ReportDataChanged = true;
				m_PromptToSaveChange = true;
			}
		}

		/// <summary>
		/// Only the list box is cleared here. The report's statements are replaced only if
		/// OnEcgInterpAdd gets an OK from the add dialog.
		/// </summary>
		private void RestingECGInterpClearAdd_Click(object sender, System.EventArgs e)
		{
			RestingECGInterpListBox.Items.Clear();
			OnEcgInterpAdd(true);
		}

		/// <summary>
		/// Demo reports get a banner drawn just below the top of the Exit button, ending a scaled
		/// 20 pixels short of the form's right edge. The gradient brush is sized from the first
		/// rectangle it is built for and reused after that.
		/// </summary>
		private void ReviewForm_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			if (m_StressReport.IsDemoReport)
			{
				string strDemo = GenFunc.LoadString("DemoSimulatedData");
				SizeF szDemo   = e.Graphics.MeasureString(strDemo, m_DemoFont);
				RectangleF rcDemo = new RectangleF(this.Right - szDemo.Width - m_Scaling.ScaleX(20),
					btnExit.Top + m_Scaling.ScaleY(20), szDemo.Width, szDemo.Height);
				if (m_DemoLinGrBrush == null)
					m_DemoLinGrBrush = new System.Drawing.Drawing2D.LinearGradientBrush(rcDemo,
						Color.FromArgb(225, Color.Red), Color.FromArgb(125, Color.OrangeRed),
						15f);
				e.Graphics.DrawString(strDemo, m_DemoFont, m_DemoLinGrBrush, rcDemo, StringFormat.GenericDefault);
			}
		}
		#endregion
		
		#region Review summary tab and Summary grid event handlers
		// When a summary change event was triggered, all tabs will be updated
        private void RefreshScreensWithCurrentProfile()
        {
			// Update Resting ECG Tab
			RestingECGWaveFormDisplayCtrl.UpdateDisplay(m_CurProfile);
			// Each tab is pushed the current m_CurProfile and redrawn. The trend dialog takes the
			// profile before DisplayTrendChart, the enlarged chart is closed before InitTrendData
			// rebuilds the small-chart managers, and the summary tab is reloaded last.
			RestingECGWaveFormDisplayCtrl.Invalidate();

			// Update Rhythm Strips Tab
			rhythmStripScrollView.CurrentProfile = m_CurProfile;
			rhythmStripScrollView.GridColor = m_CurProfile.ReportSettings.GridColor;
			rhythmStripScrollView.Invalidate(rhythmStripScrollView.ClientRectangle, true);

			// Update the average beat trend chart
			m_TrendDlg.SetProfile(m_CurProfile);
			// ST level and slope units come from the profile, so the trend dialog is updated
			// before the chart is redrawn.
			DisplayTrendChart();

			// Update Average Beat Tab
			rhythmStripControlLabel.LeadComboSelection = rhythmStripScrollView.RtLeadGroup = m_CurProfile.MiscSettings.RtLeadGroup;
			// Beat views and ST grids take the profile's ST settings again, then the grids reload
			// the current beat.
			foreach (AvgBeatReviewDisplay ar in m_AvgBeatCtrlList)
			{
				ar.SetData(m_StressReport.TestData, m_CurProfile.StSettings);
			}
			avSTMeasGrid1.SetData(m_StressReport.TestData, m_CurProfile.StSettings);
			avSTMeasGrid2.SetData(m_StressReport.TestData, m_CurProfile.StSettings);

			// Update the two STMeasGrid under the wave forms
			if (m_iCurAvgIndex >= 0 && m_iCurAvgIndex < m_StressReport.AvgBeats.Count)
			{
				AvgBeat avgBeat = (AvgBeat)m_StressReport.AvgBeats[m_iCurAvgIndex];
				avSTMeasGrid1.SetAvgBeat(avgBeat);
				avSTMeasGrid2.SetAvgBeat(avgBeat);
			}

			// Disable the enlarged trend chart since we are re-drawing the trends
			if (m_LargeTrendChart != null)
			{
				ShowOrHideTrendCtrls(true);
				this.tbTrends.Controls.Remove(this.m_LargeTrendChart);
				m_LargeTrendChart.Dispose();
				m_LargeTrendChart = null;
			}
			// Update the charts on the trends tab
			this.InitTrendData();

			rhythmStripSTMeasGrid.SetData(m_StressReport.TestData, m_CurProfile.StSettings);
			if (m_iCurRhythmStripIndex >= 0 && m_iCurRhythmStripIndex < m_StressReport.RhythmStrips.Count)
			{
				RhythmStrip rhythmStrip = (RhythmStrip)m_StressReport.RhythmStrips[m_iCurRhythmStripIndex];
				rhythmStripSTMeasGrid.SetRhythmStrip(rhythmStrip);
			}

            // Update Summary tab
            if(m_IQmarkStress.ShowSummaryReport)
            {
                summaryCtrl.SetData(m_IQmarkStress);
                summaryCtrl.Refresh();
            }
            
            // The summary table and the worst-lead label are always reloaded, since they may
            // depend on the new config and on a re-analysis.
            summaryDataGrid.SetDataParams(m_StressReport, m_StressConfig, m_CommonConfig);
			summaryWostCaseLeadLabel.Text =  string.Format(GenFunc.LoadString("WorstSTLeadFormat"),
				GenFunc.GetLeadLabel((int) m_StressReport.TestSummary.MaxSTLead, Standard12Lead));
		}

		/// <summary>
		/// The summary control changes the host's config directly, so the local config and profile
		/// are re-read from the host before the refresh.
		/// </summary>
		private void summaryCtrl_SettingChanged(object sender, EventArgs e)
		{
			m_StressConfig = m_IQmarkStress.StressConfig;
			m_CurProfile = m_StressConfig.SelectedProfile;
			RefreshScreensWithCurrentProfile();
		}

		/// <summary>
		/// Summary edits stay in summaryCtrl until IsOkToPrintOrExit calls UpdateData. Here they
		/// only set the flags that trigger the save prompt.
		/// </summary>
		private void summaryCtrl_RptDataChanged(object sender, EventArgs e)
		{
			m_ReportDataChanged = true;
			m_PromptToSaveChange = true;
		}
		#endregion

		#region Review Form tab event handler
		/// <summary>
		/// Does nothing unless beats were accepted or declined. Yes removes declined beats,
		/// re-analyzes with the current profile, refreshes every tab and returns to the first beat.
		/// No keeps the beats as they are. Both answers clear the request. Cancel, offered only
		/// when bAllowCancel is true, returns false and keeps the request.
		/// </summary>
		private bool IsOkToProceed(bool bAllowCancel)
		{
			if (m_bReqReAnalysis)
			{
				DialogResult dr = MessageBox.Show(GenFunc.LoadString("ReAnalyzeDeclineAvgBeat"),
					GenFunc.LoadString("IQmarkStress"),
					bAllowCancel ? MessageBoxButtons.YesNoCancel : MessageBoxButtons.YesNo,
					MessageBoxIcon.Question);
				if (dr == DialogResult.Cancel)
					return false;
				if (dr == DialogResult.Yes)
				{
                    RebuildAvgBeatList();
					m_StressReport.Analyze(m_CurProfile);
					RefreshScreensWithCurrentProfile();
					m_iCurAvgIndex = 0;
					ScrollToCurrentAvgBeat();
					EnableAvgBeatScrollBtns();
				}
				m_bReqReAnalysis = false;
			}
			return true;
		}
		
		/// <summary>
		/// Applies pending list changes before the report is kept. Declined strips and beats are
		/// removed, and unless the form is exiting, the views return to the first item and the
		/// trends are rebuilt. The working gain is written back last.
		/// </summary>
		private void SaveReportChanges(bool bFromExit)
		{
			if (m_bRhythmStripListChanged)
			{
				RebuildRhythmStripList();
				if (!bFromExit)
				{
					m_iCurRhythmStripIndex = 0;
					ScrollToCurrentRhythmStrip();
					EnableRhythmStripScrollBtns();
				}
				m_bRhythmStripListChanged = false;
			}

			if (m_bAvgBeatListChanged)
			{
				RebuildAvgBeatList();
				// The beat list is already pruned here, so a Yes answer only re-analyzes and
				// refreshes. Cancel is not offered on this path.
				IsOkToProceed(false);
				if (!bFromExit)
				{
					DisplayTrendChart();
					m_iCurAvgIndex = 0;
					ScrollToCurrentAvgBeat();
					EnableAvgBeatScrollBtns();
					InitTrendData();
				}
				m_bAvgBeatListChanged = false;
			}
			m_StressReport.Gain = m_Gain;
		}

		/// <summary>
		/// Walks backwards so that RemoveAt never shifts an item that has not been checked yet. For
		/// beats [A, d1, d2, B], the loop removes index 2 and then index 1, leaving [A, B].
		/// </summary>
		private void RebuildAvgBeatList()
		{
			for (int i = m_StressReport.AvgBeats.Count - 1; i >= 0; i--)
			{
				AvgBeat avgBeat = (AvgBeat)m_StressReport.AvgBeats[i];
				if (!avgBeat.Accepted)
					m_StressReport.AvgBeats.RemoveAt(i);
			}
		}

		/// <summary>
		/// Same backwards removal as RebuildAvgBeatList, applied to rhythm strips that are not
		/// accepted.
		/// </summary>
		private void RebuildRhythmStripList()
		{
			for (int i = m_StressReport.RhythmStrips.Count - 1; i >= 0; i--)
			{
				RhythmStrip rhythmStrip = (RhythmStrip)m_StressReport.RhythmStrips[i];
				if (!rhythmStrip.Accepted)
					m_StressReport.RhythmStrips.RemoveAt(i);
			}
		}

		/// <summary>
		/// Leaving the Average Beats tab with a pending re-analysis asks the question first. Cancel
		/// keeps the tab selected.
		/// </summary>
		private void StressReviewTabCtrl_Deselecting(object sender, System.Windows.Forms.TabControlCancelEventArgs e)
		{
			if (e.TabPage == tbAverageBeats)
			{
				if (!IsOkToProceed(true))
					e.Cancel = true;
			}
		}

		/// <summary>
		/// Tracks the selected tab for help and printing, and gives the waveform on the newly shown
		/// tab the keyboard focus. On the Rhythm Strips tab the scroll view gets FakeGain set
		/// before the panel's gain is applied again.
		/// </summary>
		private void StressReviewTabCtrl_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			m_curTabPage = StressReviewTabCtrl.SelectedTab;
			if (m_curTabPage == tbRestingECG)
			{
				this.RestingECGWaveFormDisplayCtrl.Focus();
			}
			else if (m_curTabPage == tbRhythmStrips)
			{
				rhythmStripScrollView.FakeGain = ECG_GAIN.TIMES_TWO;
				rhythmStripScrollView.Gain = rhythmStripControlLabel.Gain;
				rhythmStripScrollView.Focus();
			}
		}
		#endregion

		#region Avg Beat Review Tab event handler
		/// <summary>
		/// The lead dialog works on the report's own exclusion list. If the user agrees to
		/// re-analyze, a fresh list filled from the dialog is placed on the profile so that Analyze
		/// uses it, then copied into the report's list. Answering No skips GetSettings, so the new
		/// selection is not applied.
		/// </summary>
		private void avgBeatControlPanel_SelectLeadsBtnClick(object sender, System.EventArgs e)
		{
			// Create a new array list so lead selections made here won't over write the global settings
			SelectStLeadsForm ssl = new SelectStLeadsForm(ref m_StressReport.LeadsToExclude, m_UserInfo.CanEdit);
			DialogResult dr = ssl.ShowDialog();
			if (dr == DialogResult.OK && ssl.SettingsChanged)
			{
				DialogResult dr2 = MessageBox.Show(GenFunc.LoadString("StLeadsChangedReanalyzeNow"),
					GenFunc.LoadString("IQmarkStress"),
					MessageBoxButtons.YesNo,
					MessageBoxIcon.Question);
				if (dr2 == DialogResult.Yes)
				{
					ArrayList alSaveLeads = m_CurProfile.StSettings.LeadsToExclude;
					ArrayList alNewLeads = new ArrayList();
					m_CurProfile.StSettings.LeadsToExclude = alNewLeads;
					ssl.GetSettings(alNewLeads);
					m_StressReport.Analyze(m_CurProfile);
					// Make the updated selection into effect
					m_StressReport.CopyLeadsToExclude(m_StressReport.LeadsToExclude, alNewLeads);
					averageBeatZoomView.LeadIndex = m_LeadData.IndexOf(m_StressReport.TestSummary.MaxSTLead);
					RefreshScreensWithCurrentProfile();
					m_ReportDataChanged = true;
					m_PromptToSaveChange = true;
					// Restore the saved leads array reference since we want to use the same array refererence
					// while we are in ReviewForm
					m_CurProfile.StSettings.LeadsToExclude = alSaveLeads;
				}
			}
		}
		#endregion

		#region Archive and Send by Email
		/// <summary>
		/// The 16 small trend chart controls in display order.
		/// </summary>
		public ArrayList TrendChartArrayList
		{
			get { return m_TrendChartList; }
		}

		/// <summary>
		/// Cursor.Position is in screen coordinates, so it is converted to button coordinates
		/// before FileMenu is shown there.
		/// </summary>
		private void btnFile_Click(object sender, EventArgs e)
		{
			Point btnFileLocation = this.btnFile.PointToClient(Cursor.Position);
			FileMenu.Show(btnFile, btnFileLocation);
		}

		/// <summary>
		/// Archives the report after the same permission and save checks that printing uses. The
		/// file extension, compared in upper case, chooses the format, so "report.Pdf" gives
		/// ".PDF". PDF and JPEG each have their own export, and any other extension goes to
		/// GetStressReportToFile. The JPEG call passes the resolution and compression values from
		/// the dialog as integers.
		/// </summary>
		private void menuItemArchive_Click(object sender, EventArgs e)
		{
			if (!m_UserInfo.CanSave)
			{
				GenFunc.ShowErrorMessage("CannotSave");
				return;
			}
			if (!IsOkToPrintOrExit(false))
			{
				return;
			}

			ArchiveDialog dlgArchive = new ArchiveDialog();
			dlgArchive.JPEGCompression = DORDEREXAmyuni.cdiJPEGCompressionParams.JpegCompressionMedium;
			dlgArchive.JPEGResolution = DORDEREXAmyuni.cdiJPEGResolutionParams.JpegResolution150dpi;
			dlgArchive.Title = GenFunc.LoadString("ArchiveTitle");
			dlgArchive.Filter = GenFunc.LoadString("ArchiveFilter");
			dlgArchive.FileName = GetDefaultStressReportFileName();
			if (dlgArchive.ShowDialog(this) == DialogResult.OK)
			{
				string extension = Path.GetExtension(dlgArchive.FileName.ToUpper());
				if(extension == ".PDF")
				{
					m_IQmarkStress.GetStressReportToPdfFile(dlgArchive.FileName);
				}
				else if(extension == ".JPG" || extension == ".JPEG")
				{
					m_IQmarkStress.GetStressReportToJpegFile(dlgArchive.FileName,
						(int)dlgArchive.JPEGResolution,
						(int)dlgArchive.JPEGCompression);
				}
				else
				{
					m_IQmarkStress.GetStressReportToFile(dlgArchive.FileName);
				}
			}
		}

		/// <summary>
		/// Writes the report to a temporary file in the TEMP folder, as SDR when the file-type
		/// form's SDRFileSelected is true and as PDF otherwise. It attaches the file to a MAPI
		/// message if logon succeeds, then deletes the file. The file-type form's dialog result is
		/// not checked, and delete failures are ignored.
		/// </summary>
		private void menuItemEMail_Click(object sender, System.EventArgs e)
		{
			if (!m_UserInfo.CanEmail)
			{
				GenFunc.ShowErrorMessage("CannotEMail");
				return;
			}
			if (!IsOkToPrintOrExit(false))
			{
				return;
			}
			DORDEREXMapi mapi;
			string strTmpFileName;

			SelectFileTypeForm selFileTypeForm = new SelectFileTypeForm();
			selFileTypeForm.ShowDialog();

			strTmpFileName = Environment.GetEnvironmentVariable("TEMP") + "\\" + GetDefaultStressReportFileName();
			if(selFileTypeForm.SDRFileSelected)
			{
				strTmpFileName += ".SDR";
				m_IQmarkStress.GetStressReportToFile(strTmpFileName);
			}
			else
			{
				strTmpFileName += ".PDF";
				m_IQmarkStress.GetStressReportToPdfFile(strTmpFileName);
			}

			mapi = new DORDEREXMapi();
			if (mapi.Logon(this.Handle))
			{
				mapi.AttachFileName = strTmpFileName;
				mapi.SendMail();
				mapi.Logoff();
			}
			
			// Clean up
			try
			{
				File.Delete(strTmpFileName);
			}
			catch(Exception)
			{
			}
		}

		/// <summary>
		/// Builds the default file name as last name, then first name, then "_", the patient ID,
		/// "_Stress_" and the report date in MMddyyyy_hhmmss format. "hh" is a 12-hour clock with
		/// no AM/PM marker, so 1 AM and 1 PM both give 01. A null report gets a fixed name instead.
		/// </summary>
		private string GetDefaultStressReportFileName()
		{
			if(m_StressReport == null)
				return("Unknow_Stress_Report");
			StringBuilder strB = new StringBuilder();
			strB.Append(m_StressReport.PatientData.LastName);
			strB.Append(m_StressReport.PatientData.FirstName);
			strB.Append("_");
			strB.Append(m_StressReport.PatientData.PatientID.ToString());
			strB.Append("_Stress_");
			strB.Append(m_StressReport.ReportDate.ToString("MMddyyyy_hhmmss"));
			return(strB.ToString());
		}
		#endregion
	}
}
