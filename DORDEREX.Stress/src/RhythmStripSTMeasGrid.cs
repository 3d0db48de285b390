/*
 * Shows a read-only spreadsheet for a selected rhythm strip: one row for ST level and one for ST
 * slope, with one column per active lead. SetData must run first; it sets the lead system, keeps
 * the test data and ST settings, and builds the sheet. SetRhythmStrip then fills that sheet. The
 * unit flags in the ST settings choose both the row header text and the unit in which each value
 * is fetched.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using FarPoint.Win.Spread;
using FarPoint.Win.Spread.CellType;

namespace DORDEREX.Stress
{
    internal class RhythmStripSTMeasGrid : FpSpread
    {
        private bool m_bStandard12Lead;
        private TestData m_TestData;
        private StSettings m_StSettings;
        private RhythmStrip m_Rs;
        private FarPoint.Win.Spread.SheetView m_DataSheet;
        private Font m_DataFont;
        private Font m_HeaderFont;
        private Scaling m_Scaling;
        private LeadData m_LeadData;
        private System.ComponentModel.Container components;

        public RhythmStripSTMeasGrid()
        {
            InitializeComponent();
            m_Scaling = new Scaling();
            m_DataFont = new Font("Arial", m_Scaling.ScaleFontHeight(9.0f), FontStyle.Regular);
            m_HeaderFont = new Font("Arial", m_Scaling.ScaleFontHeight(9.0f), FontStyle.Bold);

            // Replaced with the proper lead layout whenever Std12LeadSystem is set.
            m_LeadData = new LeadData(true, 0);

            this.VerticalScrollBarPolicy = ScrollBarPolicy.Always;
            this.HorizontalScrollBarPolicy = ScrollBarPolicy.Always;
        }

        /// <summary>
        /// The two fonts are created and owned by this control, so they are disposed along with it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                    components.Dispose();
                m_DataFont.Dispose();
                m_HeaderFont.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        /// <summary>
        /// Clears all sheets and builds a new one, so any values shown before are lost until
        /// SetRhythmStrip runs again.
        /// </summary>
        private void InitSpread()
        {
            this.Sheets.Clear();
            m_DataSheet = new SheetView();
            this.Sheets.Add(m_DataSheet);
            m_DataSheet.Reset();

            m_DataSheet.RowHeaderVisible = true;
            m_DataSheet.ColumnHeaderVisible = true;
            m_DataSheet.ColumnHeader.DefaultStyle.Font = m_DataFont;
            m_DataSheet.ColumnHeader.DefaultStyle.ForeColor = Color.White;
            m_DataSheet.ColumnHeader.DefaultStyle.BackColor = Color.MediumSeaGreen;
            // The header row takes a third of the control height, like each data row, so the
            // header plus two rows fill the height.
            m_DataSheet.ColumnHeader.Rows[0].Height = this.Height / 3.0f;
            m_DataSheet.SheetCornerStyle.BackColor = Color.MediumSeaGreen;
            m_DataSheet.OperationMode = OperationMode.ReadOnly;
            m_DataSheet.RowHeader.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Left;
            m_DataSheet.RowHeader.DefaultStyle.Font = m_DataFont;
            m_DataSheet.RowHeader.DefaultStyle.BackColor = Color.MediumSeaGreen;
            m_DataSheet.RowHeader.DefaultStyle.ForeColor = Color.White;
            m_DataSheet.RowHeader.Rows[0, 2].Resizable = false;

            m_DataSheet.RowHeader.Cells[0, 0].Text = m_StSettings.LevelInMM
                                                    ? GenFunc.LoadString("STLevelMm")
                                                    : GenFunc.LoadString("STLevelMv");
            m_DataSheet.RowHeader.Cells[1, 0].Text = m_StSettings.SlopeInMvPerSec
                                                    ? GenFunc.LoadString("STSlopeMvPerSec")
                                                    : GenFunc.LoadString("STSlopeMmPerSec");
            m_DataSheet.DefaultStyle.Font = m_DataFont;
            m_DataSheet.DefaultStyle.HorizontalAlignment = CellHorizontalAlignment.Center;
            m_DataSheet.DefaultStyle.VerticalAlignment = CellVerticalAlignment.Center;

            // Splits the width into 14 shares: W for each of the 12 data columns, and the
            // remainder for the row header. For example, width 700 gives W = 50 and a row header
            // of 100.
            int W = this.Width / 14;
            m_DataSheet.SetMultipleColumnWidths(0, 12, W);
            // Runs before the row count is set to 2, so it applies to the rows present after
            // Reset.
            m_DataSheet.SetMultipleRowHeights(0, m_DataSheet.Rows.Count, this.Height / 3);
            m_DataSheet.RowHeader.Columns[0].Width = this.Width - (12 * W);
            m_DataSheet.Rows.Count = 2;
            m_DataSheet.Columns.Count = 12;

            // Freezing every row and column keeps all cells outside the scrolling area.
            m_DataSheet.FrozenRowCount = 2;
            m_DataSheet.FrozenColumnCount = 12;
            NumberCellType NT = new NumberCellType();
            NT.DecimalPlaces = 1;
            // Numbers in the data rows are shown with one decimal place.
            m_DataSheet.Rows[0, 1].CellType = NT;


            // Only active leads get a label; any of the 12 columns beyond them keep empty headers.
            for (int i = 0; i < m_LeadData.NumActiveLeads; i++)
            {
                m_DataSheet.ColumnHeader.Cells[0, i].Text = m_LeadData.m_LeadLabels[i];
            }
        }

        /// <summary>
        /// Must be called before SetRhythmStrip, which writes into the sheet built here and reads
        /// the settings and test data stored here.
        /// </summary>
        public void SetData(TestData td, StSettings Settings)
        {
            this.Std12LeadSystem = td.Standard12Lead;
            m_TestData = td;
            m_StSettings = Settings;
            InitSpread();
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
                // Rebuilds the lead mapping for the chosen system; the two systems pass different
                // counts to it.
                m_LeadData.SetRtLeadData(m_bStandard12Lead, m_bStandard12Lead ? 11 : 6);
            }
        }

        /// <summary>
        /// Clears all values first; a null strip leaves the table empty.
        /// </summary>
        public void SetRhythmStrip(RhythmStrip rs)
        {
            m_Rs = rs;
            m_DataSheet.ClearRange(0, 0, 2, 12, true);

            if (m_Rs == null)
                return;

            for (int i = 0; i < m_LeadData.NumActiveLeads; i++)
            {
                // Column i shows the lead stored at m_LeadIdxs[i], so column order follows the
                // lead layout, not the storage index.
                int idx = m_LeadData.m_LeadIdxs[i];
                m_DataSheet.Cells[0, i].Value = m_Rs.StMeas.GetStLevel(idx, m_StSettings.LevelInMM,
                                    m_TestData.UserSTMeasPt, this.Std12LeadSystem);
                m_DataSheet.Cells[1, i].Value = m_Rs.StMeas.GetStSlope(idx, m_StSettings.SlopeInMvPerSec,
                                    m_TestData.UserSTMeasPt, this.Std12LeadSystem);
            }
        }
    }
}
