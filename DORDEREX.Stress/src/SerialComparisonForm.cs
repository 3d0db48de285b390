/*
 * Loads a list of saved stress test report files, shows them side by side in a read-only grid with
 * one column per report and 26 fixed labelled rows, and prints or previews that grid. The
 * constructor reads the reports first, then builds the sheet layout from how many were read, then
 * fills each column. The first report also supplies the patient text added to the window title and
 * the header and footer lines on every printed page. Printing uses a StressPrintDocument created
 * on first need, and it shares m_iCurPage and m_nTotalPages with the page, footer and end-of-print
 * handlers. The grid state that printing changes is put back when the print job ends.
 */
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Collections.Specialized;
using System.IO;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using System.Runtime.Serialization.Formatters.Binary;

using FarPoint.Win;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace DORDEREX.Stress
{
	/// <summary>
	/// Shows several stress test reports side by side and prints them.
	/// </summary>
	internal class SerialComparisonForm : Form
	{
		private System.ComponentModel.Container components = null;
		private BigButton btnPrint;
		private BigButton btnPrintPreview;
		private BigButton btnHelp;
		private BigButton btnOk;
		private FarPoint.Win.Spread.FpSpread TestDataGrid;
		/// <summary>
		/// Replaced by a fresh SheetView in InitTestDataSpread, so the instance built in
		/// InitializeComponent is not the one that holds data.
		/// </summary>
		private FarPoint.Win.Spread.SheetView TestDataGridView;
        /// <summary>
        /// Starts as a default profile and is replaced by the selected profile when the
        /// IQmarkStress object has a StressConfig; its StSettings choose the units used for the ST
        /// level and ST slope rows.
        /// </summary>
        private StressProfile m_CurProfile;
        private Scaling m_Scaling;
		/// <summary>
		/// Holds StressReport objects in the order their files were given; entry i fills grid
		/// column i, and entry 0 also feeds the title, header and footer.
		/// </summary>
		private System.Collections.ArrayList m_RptList;
		private Font m_DataFont;
        private Font m_ButtonFont;
		private BigButton btnPageSetup;
		private Font m_BoldFont;

        /// <summary>
        /// Built on first print, preview or page setup, or by CreatePrnDocForExport;
        /// OnPrintOrPreview only creates one when this is null, so a document set up for export is
        /// the one that gets printed.
        /// </summary>
        private StressPrintDocument  m_PrnDoc;
        /// <summary>
        /// Created once, on the first print or preview, and bound to the m_PrnDoc that exists at
        /// that moment.
        /// </summary>
        private PrintPreviewDialog m_PreviewDlg;
        private PrintDialog m_PrnDlg;
        private IQmarkStress m_IQmarkStress;
        /// <summary>
        /// Page count for the current job, set by OnPreparePrinting when the first page is
        /// requested.
        /// </summary>
        private int m_nTotalPages;
        /// <summary>
        /// 0 means no page of the current job has been drawn yet; PrintPage raises it before
        /// drawing, so while a page is drawn it holds the 1-based page number.
        /// </summary>
        private int m_iCurPage;
        /// <summary>
        /// On-screen height of the interpretation row (row 25), saved before printing enlarges it
        /// and put back in PrnDoc_EndPrint.
        /// </summary>
        private float m_InterpRowHeight;
        /// <summary>
        /// When false, printing skips the PrintDialog and uses the document's current settings, so
        /// landscape is not forced.
        /// </summary>
        private bool m_bShowPrintDlg = true;
		
		//NOTE: the reports constructor parameters has to be a string collection not string [].
        internal SerialComparisonForm(StringCollection Reports, IQmarkStress iqs) 
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			//
			// Add any constructor code after InitializeComponent call
			//
			this.m_RptList = new System.Collections.ArrayList();
			this.m_Scaling = new Scaling();
			// The fonts are sized through ScaleY, so text grows with the vertical scaling factor.
			this.m_DataFont = new Font("Arial", m_Scaling.ScaleY(9f), FontStyle.Regular);
			this.m_BoldFont = new Font("Arial", m_Scaling.ScaleY(9.5f), FontStyle.Bold);
			this.m_ButtonFont = new Font("Arial", m_Scaling.ScaleY(10f), FontStyle.Regular);
            this.m_CurProfile = new StressProfile();

            m_Scaling.ScaleControl(TestDataGrid, m_ButtonFont);
			btnPrintPreview.ScaleButton();
			btnPrint.ScaleButton();
			btnPageSetup.ScaleButton();
			btnHelp.ScaleButton();
			btnOk.ScaleButton();
			// The form takes the full resolution reported by Scaling, which changes ClientSize for
			// the button placement below.
			this.Size = new Size(m_Scaling.XRes, m_Scaling.YRes);

            // Must come before LoadTestDataSpread, which reads CommonConfig for date formats and
            // m_CurProfile for ST units.
            this.IQmarkStress = iqs;

            // Need to reset after scaling
			this.btnPrintPreview.Top = ClientSize.Height - btnPrintPreview.Height;
			this.btnPrint.Top = ClientSize.Height - btnPrint.Height;
			this.btnPageSetup.Top = ClientSize.Height - btnPageSetup.Height;
			this.btnHelp.Top = ClientSize.Height - btnHelp.Height;
			this.btnOk.Top = ClientSize.Height - btnOk.Height;

			// The order matters. The column count in InitTestDataSpread comes from m_RptList, and
			// LoadTestDataSpread writes into the sheet that InitTestDataSpread creates.
			AddStressReportsToList(Reports);
			InitTestDataSpread();
			LoadTestDataSpread();
		}

        /// <summary>
        /// Prints without a button press; with ShowPrintDlg false this goes straight to the
        /// printer.
        /// </summary>
        internal void PrintReport()
        {
            OnPrintOrPreview(true);
        }

        #region Public Properties
        public IQmarkStress IQmarkStress
        {
            set
            {
                // The default profile is kept when StressConfig is null, so ST values then use the
                // default StSettings units.
                this.m_IQmarkStress = value;
                if (this.m_IQmarkStress.StressConfig != null)
                {
                    this.m_CurProfile = this.m_IQmarkStress.StressConfig.SelectedProfile;
                }
            }
        }
        #endregion

		/// <summary>
		/// Deserialize the time-stamped stress reports.
		/// </summary>
		private void AddStressReportsToList(StringCollection Reports)
		{
			// A file that cannot be opened or deserialized shows its message and is skipped, so
			// m_RptList can end up with fewer reports than file names, or none.
			StressReport report;
			Stream Str;
			BinaryFormatter BinFormatter;

			foreach (string fileName in Reports)
			{
				report = null;
				try 
				{
					// An IOException from opening is caught by the outer handler, and no stream
					// exists to close; once opened, the stream is closed in the finally block
					// whether deserialization works or not.
					Str = new FileStream(fileName, FileMode.Open, FileAccess.Read);
					try 
					{
						BinFormatter = new BinaryFormatter();
						// The binder must be set before Deserialize, so type resolution for the
						// stream goes through StressReport.ReportBinder.
						BinFormatter.Binder = new StressReport.ReportBinder();
						report = (StressReport) BinFormatter.Deserialize(Str);
						m_RptList.Add(report);
					}
					catch (System.Runtime.Serialization.SerializationException Err)
					{
						GenFunc.ShowMessage(Err.Message);
					}
					finally 
					{
						Str.Close();
					}
				}
				catch (IOException Err)
				{
					GenFunc.ShowMessage(Err.Message);
				}
			}

			return; 
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// components is only disposed when it was created; the fonts and print objects held in
			// fields are not released here.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SerialComparisonForm));
			TestDataGrid = new FpSpread();
			TestDataGridView = new SheetView();
			btnPrint = new BigButton();
			btnPrintPreview = new BigButton();
			btnHelp = new BigButton();
			btnOk = new BigButton();
			btnPageSetup = new BigButton();
			((System.ComponentModel.ISupportInitialize)(this.TestDataGrid)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.TestDataGridView)).BeginInit();
			this.SuspendLayout();
			// 
			// TestDataGrid
			// 
			this.TestDataGrid.Location = new System.Drawing.Point(8, 8);
			this.TestDataGrid.Name = "TestDataGrid";
			this.TestDataGrid.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] {
            this.TestDataGridView});
			this.TestDataGrid.Size = new System.Drawing.Size(1000, 648);
			this.TestDataGrid.TabIndex = 0;
			FarPoint.Win.Spread.TipAppearance tipAppearance1 = new FarPoint.Win.Spread.TipAppearance();
			tipAppearance1.BackColor = System.Drawing.SystemColors.Info;
			tipAppearance1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
			tipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText;
			this.TestDataGrid.TextTipAppearance = tipAppearance1;
			// 
			// TestDataGridView
			// 
			this.TestDataGridView.Reset();
			this.TestDataGridView.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
			this.TestDataGridView.SheetName = "Sheet1";
			this.TestDataGridView.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1;
			// 
			// btnPrint
			// 
			this.btnPrint.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnPrint.BackgroundImage")));
			this.btnPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
			this.btnPrint.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control;
			this.btnPrint.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control;
			this.btnPrint.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control;
			this.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.btnPrint.ForeColor = System.Drawing.Color.White;
			this.btnPrint.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnPrint.Location = new System.Drawing.Point(110, 664);
			this.btnPrint.Name = "btnPrint";
			this.btnPrint.Size = new System.Drawing.Size(102, 80);
			this.btnPrint.TabIndex = 11;
			this.btnPrint.Text = "Print";
			this.btnPrint.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
			// 
			// btnPrintPreview
			// 
			this.btnPrintPreview.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnPrintPreview.BackgroundImage")));
			this.btnPrintPreview.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
			this.btnPrintPreview.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control;
			this.btnPrintPreview.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control;
			this.btnPrintPreview.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control;
			this.btnPrintPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.btnPrintPreview.ForeColor = System.Drawing.Color.White;
			this.btnPrintPreview.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnPrintPreview.Location = new System.Drawing.Point(8, 664);
			this.btnPrintPreview.Name = "btnPrintPreview";
			this.btnPrintPreview.Size = new System.Drawing.Size(102, 80);
			this.btnPrintPreview.TabIndex = 10;
			this.btnPrintPreview.Text = "Preview";
			this.btnPrintPreview.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnPrintPreview.Click += new System.EventHandler(this.btnPrintPreview_Click);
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
			this.btnHelp.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnHelp.Location = new System.Drawing.Point(314, 664);
			this.btnHelp.Name = "btnHelp";
			this.btnHelp.Size = new System.Drawing.Size(102, 80);
			this.btnHelp.TabIndex = 13;
			this.btnHelp.Text = "Help";
			this.btnHelp.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnHelp.Click += new System.EventHandler(this.btnHelp_Click);
			// 
			// btnOk
			// 
			this.btnOk.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnOk.BackgroundImage")));
			this.btnOk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
			this.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnOk.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control;
			this.btnOk.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control;
			this.btnOk.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control;
			this.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.btnOk.ForeColor = System.Drawing.Color.White;
			this.btnOk.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnOk.Location = new System.Drawing.Point(416, 664);
			this.btnOk.Name = "btnOk";
			this.btnOk.Size = new System.Drawing.Size(102, 80);
			this.btnOk.TabIndex = 14;
			this.btnOk.Text = "Exit";
			this.btnOk.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			// 
			// btnPageSetup
			// 
			this.btnPageSetup.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("btnPageSetup.BackgroundImage")));
			this.btnPageSetup.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
			this.btnPageSetup.FlatAppearance.BorderColor = System.Drawing.SystemColors.Control;
			this.btnPageSetup.FlatAppearance.MouseDownBackColor = System.Drawing.SystemColors.Control;
			this.btnPageSetup.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control;
			this.btnPageSetup.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
			this.btnPageSetup.ForeColor = System.Drawing.Color.White;
			this.btnPageSetup.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnPageSetup.Location = new System.Drawing.Point(212, 664);
			this.btnPageSetup.Name = "btnPageSetup";
			this.btnPageSetup.Size = new System.Drawing.Size(102, 80);
			this.btnPageSetup.TabIndex = 12;
			this.btnPageSetup.Text = "Page Setup";
			this.btnPageSetup.TextAlign = System.Drawing.ContentAlignment.TopCenter;
			this.btnPageSetup.Click += new System.EventHandler(this.btnPageSetup_Click);
			// 
			// SerialComparisonForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(1016, 738);
			this.ControlBox = false;
			this.Controls.Add(this.btnPrint);
			this.Controls.Add(this.btnPrintPreview);
			this.Controls.Add(this.btnHelp);
			this.Controls.Add(this.btnOk);
			this.Controls.Add(this.btnPageSetup);
			this.Controls.Add(this.TestDataGrid);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SerialComparisonForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "[Stress Test Serial Comparison Report] ";
			this.HelpRequested += new System.Windows.Forms.HelpEventHandler(this.SerialComparisonForm_HelpRequested);
			((System.ComponentModel.ISupportInitialize)(this.TestDataGrid)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.TestDataGridView)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		/***************************************************************
		 *			INIT AND LOAD TEST DATA SPREAD METHODS			   *
		 **************************************************************/

		/// <summary>
		/// Initialize the test data Spread.
		/// </summary>
		private void InitTestDataSpread()
		{
			// Clearing the sheets and adding a new SheetView drops any earlier layout and data
			// before the rows are rebuilt.
			TestDataGrid.Sheets.Clear();
			TestDataGridView = new SheetView();
			TestDataGrid.Sheets.Add(TestDataGridView);
			TestDataGridView.Reset();

			TestDataGrid.HorizontalScrollBarPolicy = ScrollBarPolicy.Never;
			TestDataGrid.VerticalScrollBarPolicy = ScrollBarPolicy.AsNeeded;
            TestDataGrid.ScrollBarMaxAlign = true;
			
			// The row header takes one eighth of the grid width; the report columns share the
			// other seven eighths, as computed further down.
			int colWidth = TestDataGrid.Width / 8;

			// Header and grid appearance
			TestDataGridView.RowHeaderVisible = true;
			TestDataGridView.RowHeader.Columns[0].Width = colWidth;
			TestDataGridView.RowHeaderAutoText = HeaderAutoText.Letters;
			TestDataGridView.RowHeader.DefaultStyle.Font = m_DataFont;
			TestDataGridView.RowHeader.DefaultStyle.BackColor = System.Drawing.Color.Honeydew;
			TestDataGridView.RowHeader.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left;
			TestDataGridView.RowHeader.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top;

            TestDataGridView.SheetCornerStyle.BackColor = System.Drawing.Color.MediumSeaGreen;
            TestDataGridView.Columns[0,3].CellType = new FarPoint.Win.Spread.CellType.TextCellType(); //Force the starting column to be converted to data.

			// Trailing colons and spaces are trimmed from resource labels so row headers read as
			// plain captions.
			char[] trimChars = {':',' '};
			string indent = "     ";

			// Row layout: 0 to 3 identify the test, 4 to 8 heart rate, 9 to 11 METS, 12 to 16 ST
			// level, 17 to 21 ST slope, 22 to 24 blood pressure, 25 interpretation.
			// LoadTestDataSpread writes to the same indices, so the two methods must change
			// together.
			TestDataGridView.RowHeader.Cells[0,0].Text = GenFunc.LoadString("TestDate").TrimEnd(trimChars);
			TestDataGridView.RowHeader.Cells[1,0].Text = GenFunc.LoadString("Protocol").TrimEnd(trimChars);
			TestDataGridView.RowHeader.Cells[2,0].Text = GenFunc.LoadString("ReviewedBy").TrimEnd(trimChars);
			TestDataGridView.RowHeader.Cells[3,0].Text = GenFunc.LoadString("ReviewDate"); //Ends with ':' already.

			// Group heading rows (4, 9, 12, 17, 22) are bold red and get no data cells; the
			// indented rows under them hold the values.
			TestDataGridView.RowHeader.Cells[4,0].Text = GenFunc.LoadString("HeartRate").TrimEnd(trimChars);
			TestDataGridView.RowHeader.Cells[4,0].Font = m_BoldFont;
			TestDataGridView.RowHeader.Cells[4,0].ForeColor = System.Drawing.Color.Red;
			TestDataGridView.RowHeader.Cells[5,0].Text = indent + GenFunc.GetPhaseTypeName(PhaseType.PreExercise);
			TestDataGridView.RowHeader.Cells[6,0].Text = indent + GenFunc.LoadString("Maximum");
			TestDataGridView.RowHeader.Cells[7,0].Text = indent + GenFunc.LoadString("PercentTarget");
			TestDataGridView.RowHeader.Cells[8,0].Text = indent + GenFunc.GetPhaseTypeName(PhaseType.Recovery);

			TestDataGridView.RowHeader.Cells[9,0].Font = m_BoldFont;
			TestDataGridView.RowHeader.Cells[9,0].ForeColor = System.Drawing.Color.Red;
			TestDataGridView.RowHeader.Cells[9,0].Text = GenFunc.LoadString("METS"); //No ':' at the end.
			TestDataGridView.RowHeader.Cells[10,0].Text = indent + GenFunc.LoadString("Maximum");
			TestDataGridView.RowHeader.Cells[11,0].Text = indent + GenFunc.LoadString("PercentTarget");

			TestDataGridView.RowHeader.Cells[12,0].Font = m_BoldFont;
			TestDataGridView.RowHeader.Cells[12,0].ForeColor = System.Drawing.Color.Red;
			TestDataGridView.RowHeader.Cells[12,0].Text = GenFunc.LoadString("STLevel"); //No ':' at the end.
			TestDataGridView.RowHeader.Cells[13,0].Text = indent + GenFunc.LoadString("MaxLead");
			TestDataGridView.RowHeader.Cells[14,0].Text = indent + GenFunc.GetPhaseTypeName(PhaseType.PreExercise);
			TestDataGridView.RowHeader.Cells[15,0].Text = indent + GenFunc.LoadString("Maximum");
			TestDataGridView.RowHeader.Cells[16,0].Text = indent + GenFunc.LoadString("Change");

			TestDataGridView.RowHeader.Cells[17,0].Font = m_BoldFont;
			TestDataGridView.RowHeader.Cells[17,0].ForeColor = System.Drawing.Color.Red;
			TestDataGridView.RowHeader.Cells[17,0].Text = GenFunc.LoadString("STSlope"); //No ':' at the end.
			TestDataGridView.RowHeader.Cells[18,0].Text = indent + GenFunc.LoadString("MaxLead");
			TestDataGridView.RowHeader.Cells[19,0].Text = indent + GenFunc.GetPhaseTypeName(PhaseType.PreExercise);
			TestDataGridView.RowHeader.Cells[20,0].Text = indent + GenFunc.LoadString("Maximum");
			TestDataGridView.RowHeader.Cells[21,0].Text = indent + GenFunc.LoadString("Change");

			TestDataGridView.RowHeader.Cells[22,0].Font = m_BoldFont;
			TestDataGridView.RowHeader.Cells[22,0].ForeColor = System.Drawing.Color.Red;

			TestDataGridView.RowHeader.Cells[22,0].Text = GenFunc.LoadString("BloodPressure"); //No ':' at the end.
			TestDataGridView.RowHeader.Cells[23,0].Text = indent + GenFunc.GetPhaseTypeName(PhaseType.PreExercise);
			TestDataGridView.RowHeader.Cells[24,0].Text = indent + GenFunc.LoadString("Maximum");
			
			TestDataGridView.RowHeader.Cells[25,0].Text = GenFunc.LoadString("Interpretation").TrimEnd(trimChars);
            // Wrapping multiline text lets a long interpretation flow onto several lines, which
            // GetPreferredRowHeight later measures to size row 25.
            var txtCell = new TextCellType() { Multiline = true, WordWrap = true };
            TestDataGridView.Rows[25].CellType = txtCell;

			// Column header appearance.
			TestDataGridView.ColumnHeaderVisible = true;
			TestDataGridView.ColumnHeaderAutoText = HeaderAutoText.Blank;
			TestDataGridView.ColumnHeader.DefaultStyle.Font = m_BoldFont;
			TestDataGridView.ColumnHeader.DefaultStyle.ForeColor = System.Drawing.Color.White;
			TestDataGridView.ColumnHeader.DefaultStyle.BackColor = System.Drawing.Color.MediumSeaGreen;

            // Every other row is tinted for readability across the wide columns.
            TestDataGridView.AlternatingRows[0].BackColor = System.Drawing.Color.MintCream;
            
			// Cell appearance.
			TestDataGridView.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly;
			// No selection and no resizing keep the layout fixed, so the printout matches what is
			// shown.
			TestDataGridView.SelectionStyle = FarPoint.Win.Spread.SelectionStyles.None;
			TestDataGridView.SetRowSizeable(-1, false);
			TestDataGridView.SetColumnSizeable(-1, false);

			TestDataGridView.DefaultStyle.Font = m_DataFont;
			TestDataGridView.DefaultStyle.HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.General;
			TestDataGridView.DefaultStyle.VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Top;

			// At least two columns are laid out, so a single report takes half the data area
			// rather than all of it, and an empty list still shows two empty columns.
			int nCol = m_RptList.Count;
			if (nCol < 2)
				nCol = 2; // Make sure at least two cells wide for correct viewing.

			// Example: grid width 1000 with 3 reports gives 1000 * 7 / 24 = 291 in integer maths,
			// next to a row header of 1000 / 8 = 125.
			colWidth = TestDataGrid.Width * 7 / (8 * nCol);
			for (int i = 0; i < nCol; i++)
			{
				TestDataGridView.Columns[i].Width = colWidth;
				// Headers read as the TestNo label followed by the 1-based column number.
				TestDataGridView.ColumnHeader.Cells[0,i].Text = GenFunc.LoadString("TestNo") + String.Format("{0}", i+1);
			}

			// All rows get a scaled base height, and row 25 gets a large starting height;
			// LoadTestDataSpread later replaces that with the height the text needs.
			TestDataGridView.SetMultipleRowHeights(0, TestDataGridView.Rows.Count, m_Scaling.ScaleY(16));
			TestDataGridView.ColumnHeader.Rows[0].Height = m_Scaling.ScaleY(20);            
            TestDataGridView.Rows[25].Height = m_Scaling.ScaleY(280);
			TestDataGridView.Rows[25].HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left;

            // This forces the display update after resetting the previously selected test.
			TestDataGridView.Rows.Count = 26;
			// The sheet ends with exactly the 26 labelled rows and one column per laid-out test.
			TestDataGridView.Columns.Count = nCol;
		}

		/// <summary>
		/// Fill the test data Spread with one column per report.
		/// </summary>
		private void LoadTestDataSpread()
		{
		    string strItem;
			// Three spaces separate the parts of the patient text added to the window title.
			string indent = "   ";
			string strNA = GenFunc.LoadString("NotAvail");

			string strPhase;
			// One format, built from the common config's date style and AM/PM setting, is used for
			// both the test date and the review date.
			string strDateTimeFormatString = GenFunc.GetDateTimeFormatString(m_IQmarkStress.CommonConfig.DateFormat, true, true, true, m_IQmarkStress.CommonConfig.AmPmTimeFormat);

			for(int i=0; i < m_RptList.Count; i++)
			{
				StressReport Rpt = (StressReport) m_RptList[i];
				// Only the first report's patient data goes into the window title; the other
				// columns add no patient text.
				if (i == 0)
				{
					strItem = Rpt.PatientData.PatientName + indent;
					strItem = strItem + GenFunc.LoadString("ID") + Rpt.PatientData.PatientID + indent;
					strItem = strItem + GenFunc.LoadString("Sex") + Rpt.PatientData.Sex.ToString() + indent;
					strItem = strItem + GenFunc.LoadString("Age");

					// An age of 0 is left out, so the title then ends with the bare Age label.
					int app = Rpt.PatientData.AgeInYears(Rpt.TestData.TestDate);
					if (app != 0)
						strItem += app.ToString();

					this.Text += strItem;
				}
				TestDataGridView.Cells[0,i].Text = Rpt.TestData.TestDate.ToString(strDateTimeFormatString);
				TestDataGridView.Cells[1,i].Text = Rpt.TestData.Protocol.ToString();
                TestDataGridView.Cells[2,i].Text = Rpt.ReviewedBy;
                // DateTime.MinValue means no review date, which shows as an empty cell.
                TestDataGridView.Cells[3,i].Text = Rpt.ReviewedDate != DateTime.MinValue ? Rpt.ReviewedDate.ToString(strDateTimeFormatString) : string.Empty;

                TestDataGridView.Cells[5,i].Text = string.Format(GenFunc.LoadString("HRFormat"), Rpt.TestSummary.PreExerHR);
				// The phase and time after the maximum heart rate only appear when a maximum was
				// recorded. The time is split by 60 into two parts; for example, 425 gives 7 and
				// 5.
				if (Rpt.TestSummary.MaxHR > 0)
					strPhase = string.Format(GenFunc.LoadString("PhaseAndTimeFormat"), GenFunc.GetPhaseTypeName(Rpt.TestSummary.MaxHRPhase),
														Rpt.TestSummary.MaxHRTime/60, Rpt.TestSummary.MaxHRTime%60);
				else
					strPhase = string.Empty;
				TestDataGridView.Cells[6,i].Text = string.Format(GenFunc.LoadString("HRFormat"), Rpt.TestSummary.MaxHR) + strPhase;
				TestDataGridView.Cells[7,i].Text = string.Format(GenFunc.LoadString("PercentFormat"), Rpt.TestSummary.PercentTargetHR); 

				// A recovery time of 0 shows the not-available text instead of the recovery heart
				// rate and its change.
				if (Rpt.TestSummary.RecoveryHRTime == 0)
					TestDataGridView.Cells[8,i].Text = strNA;
				else
				{
					strPhase = string.Format(GenFunc.LoadString("RecoveryPhaseTimeFormat"), Rpt.TestSummary.RecoveryHRTime/60, Rpt.TestSummary.RecoveryHRTime%60);
					strItem = string.Format(GenFunc.LoadString("HRRecoveryFormat"), Rpt.TestSummary.RecoveryHR, Rpt.TestSummary.RecoveryHRDelta);
					TestDataGridView.Cells[8,i].Text = strItem + " " + strPhase;
				}

				TestDataGridView.Cells[10,i].Text = Rpt.TestSummary.MaxMets.ToString();
				TestDataGridView.Cells[11,i].Text = string.Format(GenFunc.LoadString("PercentFormat"), Rpt.TestSummary.PercentTargetMets);

				// Rows 13 and 18 both show the lead label of MaxSTLead, mapped using the report's
				// Standard12Lead setting.
				TestDataGridView.Cells[13,i].Text = GenFunc.GetLeadLabel((int) Rpt.TestSummary.MaxSTLead, Rpt.TestData.Standard12Lead);
                // In millimetre mode the stored ST level is shown as is. Otherwise it is divided
                // by 10 for the mV format, so 1.5 shows as 0.15.
                if (m_CurProfile.StSettings.LevelInMM)
                    strItem = string.Format(GenFunc.LoadString("STLevelMMFormat"), Rpt.TestSummary.PreSTLevel);
                else
                    strItem = string.Format(GenFunc.LoadString("STLevelMvFormat"), Rpt.TestSummary.PreSTLevel / 10);

                TestDataGridView.Cells[14, i].Text = strItem; 
                // float.MaxValue marks a missing maximum ST level. It prints as 0 with no phase or
                // time after it.
                if (m_CurProfile.StSettings.LevelInMM)
                    strItem = string.Format(GenFunc.LoadString("STLevelMMFormat"), Rpt.TestSummary.MaxSTLevel != float.MaxValue ? Rpt.TestSummary.MaxSTLevel : 0);
                else
                    strItem = string.Format(GenFunc.LoadString("STLevelMvFormat"), Rpt.TestSummary.MaxSTLevel != float.MaxValue ? Rpt.TestSummary.MaxSTLevel / 10 : 0);
				if ( Rpt.TestSummary.MaxSTLevel != float.MaxValue)
					strPhase = string.Format(GenFunc.LoadString("PhaseAndTimeFormat"), GenFunc.GetPhaseTypeName(Rpt.TestSummary.MaxSTLevelPhase),
									Rpt.TestSummary.MaxSTLevelTime/60, Rpt.TestSummary.MaxSTLevelTime%60);
				else
					strPhase = string.Empty;
				TestDataGridView.Cells[15,i].Text = strItem + strPhase; 
                // A missing ST level change, also marked by float.MaxValue, prints as 0 in either
                // unit.
                if (m_CurProfile.StSettings.LevelInMM)
                    strItem = string.Format(GenFunc.LoadString("STLevelMMFormat"), Rpt.TestSummary.STLevelChange != float.MaxValue ? Rpt.TestSummary.STLevelChange : 0);
                else
                    strItem = string.Format(GenFunc.LoadString("STLevelMvFormat"), Rpt.TestSummary.STLevelChange != float.MaxValue ? Rpt.TestSummary.STLevelChange / 10 : 0);
				TestDataGridView.Cells[16,i].Text = strItem; 

				TestDataGridView.Cells[18,i].Text = GenFunc.GetLeadLabel((int) Rpt.TestSummary.MaxSTLead, Rpt.TestData.Standard12Lead);
                // In mV/s mode the stored slope is shown as is. Otherwise it is multiplied by 10
                // for the mm/s format, so 0.3 shows as 3.
                if (m_CurProfile.StSettings.SlopeInMvPerSec)
                    strItem = string.Format(GenFunc.LoadString("STSlopeMvPerSecFormat"), Rpt.TestSummary.PreSTSlope);
                else
                    strItem = string.Format(GenFunc.LoadString("STSlopeMmPerSecFormat"), Rpt.TestSummary.PreSTSlope * 10);
				TestDataGridView.Cells[19,i].Text = strItem; 
                if (m_CurProfile.StSettings.SlopeInMvPerSec)
                    strItem = string.Format(GenFunc.LoadString("STSlopeAtMaxSTLevelMvPerSec"), Rpt.TestSummary.MaxSTSlope);
                else
                    strItem = string.Format(GenFunc.LoadString("STSlopeAtMaxSTLevelMmPerSec"), Rpt.TestSummary.MaxSTSlope * 10);
				TestDataGridView.Cells[20,i].Text = strItem; 
                if (m_CurProfile.StSettings.SlopeInMvPerSec)
                    strItem = string.Format(GenFunc.LoadString("STSlopeMvPerSecFormat"), Rpt.TestSummary.STSlopeChange);
                else
                    strItem = string.Format(GenFunc.LoadString("STSlopeMmPerSecFormat"), Rpt.TestSummary.STSlopeChange * 10);
				TestDataGridView.Cells[21,i].Text = strItem; 

				// A diastolic value of 0 means no pre-exercise pressure was recorded, so the
				// not-available text is shown.
				if (Rpt.TestSummary.PreExerDia == 0)
					strItem = strNA;
				else
					strItem = string.Format("{0}/{1}", Rpt.TestSummary.PreExerSys, Rpt.TestSummary.PreExerDia);
				TestDataGridView.Cells[23,i].Text = strItem; 

				// A maximum systolic value of 0 shows not-available with no phase text; otherwise
				// the value is shown as systolic/diastolic, followed by the phase and the time
				// split by 60.
				if (Rpt.TestSummary.MaxSys == 0)
				{
					strItem = strNA;
					strPhase = string.Empty;
				}
				else
				{
					strItem = string.Format("{0}/{1} ", Rpt.TestSummary.MaxSys, Rpt.TestSummary.MaxDia);
					strPhase = string.Format(GenFunc.LoadString("PhaseAndTimeFormat"), GenFunc.GetPhaseTypeName(Rpt.TestSummary.MaxSysPhase),
					                         			Rpt.TestSummary.MaxSysTime/60, Rpt.TestSummary.MaxSysTime%60);
				}
				TestDataGridView.Cells[24,i].Text = strItem + strPhase; 
                TestDataGridView.Cells[25,i].Text = Rpt.Interpretation;
			}

            // Once every column holds its interpretation, row 25 is sized to fit the tallest
            // wrapped text in place of the 280-unit starting height.
            TestDataGridView.Rows[25].Height = TestDataGridView.GetPreferredRowHeight(25);
		}

		private string GetReportTitle()
		{
			// The printed title comes from the SerialComparisonReport resource string.
			string title = GenFunc.LoadString("SerialComparisonReport");

			return title;
		}

        /// <summary>
        /// create and initialize the printing document.
        /// </summary>
        private void CreatePrnDoc()
        {
            // Detaching and disposing any earlier document first keeps an old document from
            // calling into this form's handlers.
            CleanUpPrnDoc();

            m_PrnDoc = new StressPrintDocument();

            if (m_IQmarkStress != null)
            {
                // An empty stored printer name leaves the document on the system default printer.
                if (m_IQmarkStress.PrinterName != "")
                    m_PrnDoc.PrinterSettings.PrinterName = m_IQmarkStress.PrinterName;
            }
            // The interactive path uses MyPrintController, while the export path below uses a
            // status-dialog controller.
            m_PrnDoc.PrintController = new MyPrintController();
            m_PrnDoc.PrintPage += new PrintPageEventHandler(this.PrintPage);
            m_PrnDoc.EndPrint += new PrintEventHandler(this.PrnDoc_EndPrint);
        }

        /// <summary>
        /// this function creates a StressPrintDocument
        /// </summary>
        /// 
        /// <param name="strPrinterName"></param>
        public void CreatePrnDocForExport(string strPrinterName)
        {
            // Replaces any current document with one aimed at the given printer, using a status
            // dialog titled "Generating Report File" around a StandardPrintController. A later
            // PrintReport call then prints this document, because OnPrintOrPreview only creates
            // one when m_PrnDoc is null.
            CleanUpPrnDoc();

            m_PrnDoc = new StressPrintDocument();

            m_PrnDoc.PrinterSettings.PrinterName = strPrinterName;
            PrintControllerWithStatusDialog printController = new PrintControllerWithStatusDialog(new StandardPrintController(), "Generating Report File");
            m_PrnDoc.PrintController = printController;
            m_PrnDoc.PrintPage += new PrintPageEventHandler(this.PrintPage);
            m_PrnDoc.EndPrint += new PrintEventHandler(this.PrnDoc_EndPrint);
        }

        /// <summary>
        /// clean up StressPrintDocument
        /// </summary>
        private void CleanUpPrnDoc()
        {
            if (m_PrnDoc != null)
            {
                m_PrnDoc.PrintPage -= new PrintPageEventHandler(this.PrintPage);
                m_PrnDoc.EndPrint -= new PrintEventHandler(this.PrnDoc_EndPrint);
                m_PrnDoc.Dispose();
                m_PrnDoc = null;
            }
        }

        /// <summary>
        /// Read by OnPrintOrPreview for each print request; it has no effect on preview.
        /// </summary>
        public bool ShowPrintDlg
        {
             get
             {
                return this.m_bShowPrintDlg;
             }
             set
             {
                this.m_bShowPrintDlg = value;
             }
        }

        /// <summary>
        /// Generate the report and show it in preview or print it out.
        /// </summary>
        /// 
        /// <param name="bPrint"></param>
        private void OnPrintOrPreview(bool bPrint)
        {
            // Requires the IQmarkStress property to have been set; the permission check and
            // printer name both come from it.
            if (m_IQmarkStress == null)
            {
                throw new Exception("IQmarkStress object is either not set or null");
            }
            
            // Users without print permission get an error message, and neither print nor preview
            // starts.
            if (!m_IQmarkStress.UserPermissions.CanPrint)
            {
                GenFunc.ShowErrorMessage("CannotPrint");
                return;
            }

            if (m_PrnDoc == null)
            {
                CreatePrnDoc();
            }

            // The dialogs are built once and kept, so later requests reuse them with the document
            // they were bound to here.
            if (m_PrnDlg == null)
            {
                m_PrnDlg = new PrintDialog();
                m_PrnDlg.Document = m_PrnDoc;
            }

            if (m_PreviewDlg == null)
            {
                m_PreviewDlg = new PrintPreviewDialog();
                m_PreviewDlg.ClientSize = new System.Drawing.Size(m_Scaling.XRes, m_Scaling.YRes);
                m_PreviewDlg.Document = m_PrnDoc;
            }

            // With the dialog shown, landscape is set only after the user confirms. Without it,
            // the document prints with its current page settings.
            if (bPrint)
            {
                try 
                {
                    if (!m_bShowPrintDlg)
                    {
                        m_PrnDoc.Print();
                    }
                    else
                    {
                        if (m_PrnDlg.ShowDialog() == DialogResult.OK)
                        {
                            m_PrnDoc.DefaultPageSettings.Landscape = true;
                            m_PrnDoc.Print();
                        }
                    }
                }
                catch (Exception err)
                {
                    GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + err.Message);
                }
            }
            else
            {
                try 
                {
                    m_PreviewDlg.ShowDialog();
                }
                catch (Exception err)
                {
                    GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + err.Message);
                    // A failed preview dialog is thrown away, so the next preview builds a new one
                    // bound to the current m_PrnDoc.
                    m_PreviewDlg.Dispose();
                    m_PreviewDlg = null;
                }
            }
        }

        private void btnPrintPreview_Click(object sender, EventArgs e)
        {
            OnPrintOrPreview(false);
        }

		private void btnPrint_Click(object sender, EventArgs e)
		{
			OnPrintOrPreview(true);
		}

        private void btnPageSetup_Click(object sender, EventArgs e)
        {
            // Page setup works on the document's own PageSettings and PrinterSettings objects, so
            // changes carry into later prints and previews.
            if (m_PrnDoc == null)
            {
                CreatePrnDoc();
            }

            PageSetupDialog	setupDlg = new PageSetupDialog();
            setupDlg.PageSettings = m_PrnDoc.DefaultPageSettings;
            setupDlg.PrinterSettings = m_PrnDoc.PrinterSettings;
            setupDlg.AllowPrinter = true; // Choose different printer
            // Orientation and paper are locked, because printing sets landscape itself; only the
            // printer and the margins can be changed.
            setupDlg.AllowOrientation = false;
            setupDlg.AllowPaper = false;
            setupDlg.AllowMargins = true;

            // Margins are given in display units and converted when the local unit of measurement is metric.
            Margins margins = new Margins(50, 50, 85, 50); // Avoid margin violation;
            if (GenFunc.IsLocalUnitOfMeasurementMetric())
            {
                // Display units are hundredths of an inch, so a 50 margin (half an inch) becomes
                // 127 tenths of a millimetre on metric systems.
                margins = PrinterUnitConvert.Convert(margins, PrinterUnit.Display, PrinterUnit.TenthsOfAMillimeter);
            }
            setupDlg.MinMargins = margins; 

            try 
            {
                if (setupDlg.ShowDialog() == DialogResult.OK)
                {
                    // The chosen printer is saved on the IQmarkStress object, and CreatePrnDoc
                    // applies it to new documents.
                    m_IQmarkStress.PrinterName = m_PrnDoc.PrinterSettings.PrinterName;
                }
            }
            catch (Exception err)
            {
                GenFunc.ShowMessage(GenFunc.LoadString("PrinterError") + err.Message);
            }
        }

		/// <summary>
		/// Set up the Spread print info and count the pages before the first page is printed.
		/// </summary>
		/// <param name="e"></param>
		private void OnPreparePrinting(System.Drawing.Printing.PrintPageEventArgs e)
		{
			// Note that it works on Graphics.PageUnit not the XXUnit in pageSettings
			PrintInfo printInfo = new PrintInfo();

			// The print range covers every row and column, with row headers printed.
			printInfo.ColStart = 0;
			printInfo.ColEnd = TestDataGridView.Columns.Count;
			printInfo.RowStart = 0;
			printInfo.RowEnd = TestDataGridView.Rows.Count;
			printInfo.PrintType = PrintType.CellRange;
            printInfo.ShowRowHeaders = true;
			printInfo.UseSmartPrint = true;
			printInfo.UseMax = false;

			// Example: if ScaleX(1.05f) returns 1.4 and ScaleY(1.05f) returns 1.26, the zoom is 1
			// / 1.4, about 0.71, so the scaled grid fits both ways.
			float factorX = m_Scaling.ScaleX(1.05f);
			float factorY = m_Scaling.ScaleY(1.05f);
			if (factorX > factorY)
			    // Use the smaller zoom factor to fit the window.
				printInfo.ZoomFactor = 1/factorX;
			else
				printInfo.ZoomFactor = 1/factorY;

			TestDataGridView.PrintInfo = printInfo;

			// Example: a margin height of 650 gives 650 - 450 = 200, which is raised to 240. The
			// result is scaled and used for row 25 only during this job, after saving the screen
			// height.
			Rectangle marginalBounds = m_PrnDoc.GetMarginBounds(e);
			m_InterpRowHeight = TestDataGridView.Rows[25].Height;
			int height = marginalBounds.Height - 450;
            // ensure that the interp row is visible. The test header takes 250 points 
            // test summary header takes 200.
			if (height < 240)
				height = 240;
			TestDataGridView.Rows[25].Height = m_Scaling.ScaleY(height);

            // The vertical scroll bar is turned off for the printout and turned back on in
            // PrnDoc_EndPrint.
            TestDataGrid.VerticalScrollBarPolicy = ScrollBarPolicy.Never;
			// The page count depends on the zoom and row heights set above, so it must be taken
			// after them.
			m_nTotalPages = TestDataGrid.GetOwnerPrintPageCount(e.Graphics, marginalBounds, 0);
		}

		private void PrintPage(object sender, PrintPageEventArgs e) 
		{
            // The first PrintPage call of a job (counter 0) sets up the print info and page count
            // before anything is drawn.
            if (m_iCurPage == 0)
				OnPreparePrinting(e);

            if (m_iCurPage >= m_nTotalPages)
				return;

			// Raised before drawing, so OwnerPrintDraw and the footer's page number both get the
			// 1-based page.
			m_iCurPage++;	
		
            PrintHeader(e);

            try
            {
                Rectangle marginalBounds = m_PrnDoc.GetMarginBounds(e);
                // The grid starts 60 units below the margin top, leaving room for the header lines
                // above it.
                marginalBounds.Y = marginalBounds.Top + 60;
                TestDataGrid.OwnerPrintDraw(e.Graphics, marginalBounds, 0, m_iCurPage);
            }
            catch (Exception err)
            {
                // A grid drawing failure shows a message, but the header and footer for that page
                // are still drawn.
                MessageBox.Show("Error on printing summary table. " + err.Message);
            }

			PrintFooter(e);
		
			// After the last page the counter goes back to 0, so the next job prepares again.
			if (m_iCurPage < m_nTotalPages) 
			{
				e.HasMorePages = true;
			} 
			else 
			{
				e.HasMorePages = false;
				m_iCurPage = 0;
			}
			return;								
		}

		private void PrnDoc_EndPrint(object sender, System.Drawing.Printing.PrintEventArgs e)
		{
			// Runs when the job ends, including after a preview. It clears the page counter and
			// restores the row height and scroll bar that OnPreparePrinting changed.
			m_iCurPage = 0;
			TestDataGridView.Rows[25].Height = m_InterpRowHeight; // Set it back.
            TestDataGrid.VerticalScrollBarPolicy = ScrollBarPolicy.AsNeeded;
		}

        private void PrintHeader(PrintPageEventArgs e)
        {
            Rectangle marginalBounds = m_PrnDoc.GetMarginBounds(e);
            Graphics gr = e.Graphics;
            Brush penBrush = Brushes.Black;
            StringFormat forLeft = new StringFormat();

            Point ptCenter = new Point(marginalBounds.Left + marginalBounds.Width / 2, marginalBounds.Top);

            int pageLeft = marginalBounds.Left;
            // The title starts 50 units above the margin top; each later line moves y down by the
            // printer font height.
            int y = marginalBounds.Top - 50;// Move title up.

            int height = System.Convert.ToInt32(m_PrnDoc.FontPrinter.Height);
            bool bLandscape = e.PageSettings.Landscape;

            // Report title
            string strItem = GetReportTitle();
            SizeF strDimen = gr.MeasureString(strItem, m_PrnDoc.FontTitle);
            gr.DrawString(strItem, m_PrnDoc.FontTitle, penBrush, ptCenter.X - strDimen.Width / 2, y);
            y += System.Convert.ToInt32(strDimen.Height + height / 2);

            // With no reports only the title is printed; the institution and patient lines come
            // from the first report.
            if (m_RptList.Count <= 0)
                return;

            StressReport Rpt = (StressReport) m_RptList[0];
            if (Rpt == null)
                return;

            // Institution name
            strItem = Rpt.InstitutionName;
            strDimen = gr.MeasureString(strItem, m_PrnDoc.FontPrinter);
            gr.DrawString(strItem, m_PrnDoc.FontPrinter, penBrush, ptCenter.X - strDimen.Width / 2, y);
            y += height;

            // Location
            strItem = Rpt.InstitutionAddress;
            strDimen = gr.MeasureString(strItem, m_PrnDoc.FontPrinter);
            RectangleF            descRect = new RectangleF(ptCenter.X - strDimen.Width / 2, y, strDimen.Width, strDimen.Height);
            // The address is centred inside a rectangle measured to its own size, and the
            // alignment is then reset to near for the patient line.
            forLeft.Alignment = StringAlignment.Center;
            gr.DrawString(strItem, m_PrnDoc.FontPrinter, penBrush, descRect, forLeft);
            forLeft.Alignment = StringAlignment.Near;
            y += 3 * height;	// Empty one line

            // Patient Information
            pageLeft = marginalBounds.Left;

            // GDI+ tab offsets add up from the previous stop, so the stops fall at 60, 280, 340,
            // 560 and so on. Labels sit at the narrow stops and values at the wide ones.
            float[] tabs = {60, 220, 60, 220, 60, 200, 60, 200};
            forLeft.SetTabStops(0.0F, tabs);
            strItem = GenFunc.LoadString("Name") + "\t" + Rpt.PatientData.PatientName + "\t";
            strItem = strItem + GenFunc.LoadString("ID") + "\t" + Rpt.PatientData.PatientID + "\t";
            strItem = strItem + GenFunc.LoadString("Sex") + "\t" + Rpt.PatientData.Sex.ToString() + "\t";
            strItem = strItem + GenFunc.LoadString("Age");

            int nAge = Rpt.PatientData.AgeInYears(Rpt.TestData.TestDate);
            // An age of 0 leaves the Age label with no value after it.
            if (nAge != 0)
            {
                strItem = strItem + "\t" + nAge.ToString();
            }

            gr.DrawString(strItem, m_PrnDoc.FontPrinter, penBrush, pageLeft, y, forLeft);
        }

        private void PrintFooter(PrintPageEventArgs e)
        {
            // Without a first report no footer is drawn, but the page itself still prints.
            if (m_RptList.Count <= 0)
                return;

            StressReport Rpt = (StressReport) m_RptList[0];
            if (Rpt == null)
                return;

            Graphics gr = e.Graphics;
            Rectangle marginalBounds = m_PrnDoc.GetMarginBounds(e);
            Brush penBrush = Brushes.Black;
            // The footer sits 15 units below the bottom margin, across three equal sections. For
            // example, a margin width of 900 gives sections starting at Left, Left + 300 and Left
            // + 605.
            int height = marginalBounds.Bottom + 15;
            int sectionWidth = marginalBounds.Width / 3;
		
            gr.DrawString(Rpt.InstitutionName, m_PrnDoc.FontFooter, penBrush, marginalBounds.Left, height, StringFormat.GenericDefault);
            StringBuilder strFooterCenter = new StringBuilder();
            strFooterCenter.Append(GenFunc.LoadString("IQmarkEzStressVersion"));

            //Get the version number
            Version currentVersion;
            object[] CustAttrib = Assembly.GetExecutingAssembly().GetCustomAttributes(typeof(AssemblyFileVersionAttribute), false);
            if (CustAttrib.Length > 0)
            {
                AssemblyFileVersionAttribute AssemblyVersion = (AssemblyFileVersionAttribute)CustAttrib[0];
                currentVersion = new Version(AssemblyVersion.Version);
            }
            else
            {
                currentVersion = Assembly.GetExecutingAssembly().GetName().Version;
            }

            strFooterCenter.Append(currentVersion.ToString(3));
            gr.DrawString(strFooterCenter.ToString(), m_PrnDoc.FontFooter, penBrush, marginalBounds.Left + sectionWidth, height, StringFormat.GenericDefault);

            string strDateTimeFormatString = GenFunc.GetDateTimeFormatString(m_IQmarkStress.CommonConfig.DateFormat, true, true, true, m_IQmarkStress.CommonConfig.AmPmTimeFormat);

            int xLoc = marginalBounds.Left + sectionWidth * 2 + 5;
            gr.DrawString(GenFunc.LoadString("Printed") + DateTime.Now.ToString(strDateTimeFormatString),
                        m_PrnDoc.FontFooter, penBrush, xLoc, height, StringFormat.GenericDefault);

            // End with the page number because it depends on number of pages.
            string strRightFooter = String.Format(GenFunc.LoadString("PageNumFormat"), m_iCurPage, m_nTotalPages);

            // Right align the page num
            SizeF strSize = gr.MeasureString(strRightFooter, m_PrnDoc.FontFooter);
            gr.DrawString(strRightFooter, m_PrnDoc.FontFooter, penBrush, 
                        marginalBounds.Right - strSize.Width, height, StringFormat.GenericDefault);
        }

		private void btnHelp_Click(object sender, EventArgs e)
		{
            // Opens the serial comparison topic of the EZ help file, with this form as the parent.
            Help.ShowHelp(this, StressHelp.HelpFileEZ, StressHelp.SerialComparison);
		}

		private void SerialComparisonForm_HelpRequested(object sender, HelpEventArgs hlpevent)
		{
			// F1 goes to the same help topic, and Handled stops the request from passing on to
			// parent controls.
			btnHelp_Click(sender, hlpevent);
			hlpevent.Handled = true;
		}
	}
}
