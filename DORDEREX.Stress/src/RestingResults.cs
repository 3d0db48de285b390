/*
 * Shows a resting ECG passed into the constructor as a fixed dialog. On Load, its interpretation
 * lines go into a list box and its measurements into a read-only grid of label, value and units
 * columns. OK only closes the form. Print does no printing itself; it raises PrintRestingEcg so a
 * subscriber can do the printing.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using FarPoint.Win.Spread;

namespace DORDEREX.Stress {
  /// <summary>
  /// Dialog showing the resting ECG measurements and interpretation.
  /// </summary>
  internal class RestingResults : System.Windows.Forms.Form {
    private RestingEcg    m_RestingEcg;
    private Button        OK;
    private ListBox       InterpList;
    private FpSpread      GenMeasGrid;
    private SheetView     GenMeasGrid_Sheet1;
    private Button        Print;
    private Container     components = null;
    private Scaling       m_Scaling;
    private Font          m_LabelFont;

    public event EventHandler PrintRestingEcg;

    public RestingResults(RestingEcg RestEcg) {
      //
      // Required for Windows Form Designer support
      //
      InitializeComponent();


      m_Scaling = new Scaling();
      // The point size scales inversely with m_Scaling.Dpi: at 96 dpi it is 864/96 = 9 points, and
      // at 120 dpi it is 7.2 points.
      m_LabelFont = new Font("Arial", 864.0F/m_Scaling.Dpi);
      // This runs after InitializeComponent, so it replaces the designer's 9-point Arial font.
      this.Font = m_LabelFont;

      // The ECG is only stored here and is first read in RestingResults_Load, so it must be
      // non-null before the form is shown.
      m_RestingEcg = RestEcg;
    }

    /// <summary>
    /// Clean up any resources being used.
    /// </summary>
    protected override void Dispose( bool disposing ) {
      // Managed components are released only on an explicit Dispose, not on finalization.
      if( disposing ) {
        if(components != null) {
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
    private void InitializeComponent() {
      FarPoint.Win.Spread.TipAppearance tipAppearance1 = new FarPoint.Win.Spread.TipAppearance();
      this.OK = new System.Windows.Forms.Button();
      this.InterpList = new System.Windows.Forms.ListBox();
      this.GenMeasGrid = new FarPoint.Win.Spread.FpSpread();
      this.GenMeasGrid_Sheet1 = new FarPoint.Win.Spread.SheetView();
      this.Print = new System.Windows.Forms.Button();
      ((System.ComponentModel.ISupportInitialize)(this.GenMeasGrid)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this.GenMeasGrid_Sheet1)).BeginInit();
      this.SuspendLayout();
      // 
      // OK
      // 
      this.OK.Location = new System.Drawing.Point(360, 160);
      this.OK.Name = "OK";
      this.OK.Size = new System.Drawing.Size(75, 23);
      this.OK.TabIndex = 0;
      this.OK.Text = "OK";
      this.OK.Click += new System.EventHandler(this.OK_Click);
      // 
      // InterpList
      // 
      this.InterpList.BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.InterpList.ItemHeight = 17;
      this.InterpList.Location = new System.Drawing.Point(208, 4);
      this.InterpList.Name = "InterpList";
      this.InterpList.Size = new System.Drawing.Size(316, 123);
      this.InterpList.TabIndex = 1;
      this.InterpList.TabStop = false;
      // 
      // GenMeasGrid
      // 
      this.GenMeasGrid.HorizontalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
      this.GenMeasGrid.Location = new System.Drawing.Point(8, 4);
      this.GenMeasGrid.Name = "GenMeasGrid";
      this.GenMeasGrid.Sheets.AddRange(new FarPoint.Win.Spread.SheetView[] {
																			 this.GenMeasGrid_Sheet1});
      this.GenMeasGrid.Size = new System.Drawing.Size(196, 180);
      this.GenMeasGrid.TabIndex = 2;
      this.GenMeasGrid.TabStop = false;
      tipAppearance1.BackColor = System.Drawing.SystemColors.Info;
      tipAppearance1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
      tipAppearance1.ForeColor = System.Drawing.SystemColors.InfoText;
      this.GenMeasGrid.TextTipAppearance = tipAppearance1;
      this.GenMeasGrid.VerticalScrollBarPolicy = FarPoint.Win.Spread.ScrollBarPolicy.Never;
      this.GenMeasGrid_Sheet1.Reset();
      this.GenMeasGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.R1C1;
      this.GenMeasGrid_Sheet1.ColumnCount = 3;
      this.GenMeasGrid_Sheet1.RowCount = 9;
      this.GenMeasGrid_Sheet1.RowHeader.ColumnCount = 0;
      this.GenMeasGrid_Sheet1.Cells.Get(0, 0).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(0, 1).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(0, 2).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(1, 0).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(1, 1).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(1, 2).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(2, 0).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(2, 1).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(2, 2).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(3, 0).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(3, 1).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(3, 2).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(4, 0).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(4, 1).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(4, 2).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(5, 0).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(5, 1).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(5, 2).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(6, 0).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(6, 1).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(6, 2).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(7, 0).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(7, 1).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(7, 2).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(8, 0).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(8, 1).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.Cells.Get(8, 2).BackColor = System.Drawing.Color.FromArgb(((System.Byte)(255)), ((System.Byte)(255)), ((System.Byte)(192)));
      this.GenMeasGrid_Sheet1.OperationMode = FarPoint.Win.Spread.OperationMode.ReadOnly;
      this.GenMeasGrid_Sheet1.RowHeader.AutoText = FarPoint.Win.Spread.HeaderAutoText.Blank;
      this.GenMeasGrid_Sheet1.RowHeader.Columns.Default.Resizable = false;
      this.GenMeasGrid_Sheet1.RowHeader.Visible = false;
      this.GenMeasGrid_Sheet1.SheetName = "Sheet1";
      this.GenMeasGrid_Sheet1.ReferenceStyle = FarPoint.Win.Spread.Model.ReferenceStyle.A1;
      // 
      // Print
      // 
      this.Print.Location = new System.Drawing.Point(448, 160);
      this.Print.Name = "Print";
      this.Print.Size = new System.Drawing.Size(75, 23);
      this.Print.TabIndex = 2;
      this.Print.Text = "Print";
      this.Print.Click += new System.EventHandler(this.Print_Click);
      // 
      // RestingResults
      // 
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None;
      this.ClientSize = new System.Drawing.Size(532, 193);
      this.ControlBox = false;
      this.Controls.Add(this.Print);
      this.Controls.Add(this.GenMeasGrid);
      this.Controls.Add(this.InterpList);
      this.Controls.Add(this.OK);
      this.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
      this.Name = "RestingResults";
      this.ShowInTaskbar = false;
      this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
      this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
      this.Text = "Resting ECG Results";
      this.Load += new System.EventHandler(this.RestingResults_Load);
      ((System.ComponentModel.ISupportInitialize)(this.GenMeasGrid)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this.GenMeasGrid_Sheet1)).EndInit();
      this.ResumeLayout(false);

    }
    #endregion

    /// <summary>
    /// Close on OK.
    /// </summary>
    private void OK_Click(object sender, System.EventArgs e) {
      Close();
    }

    /// <summary>
    /// Loads the interpretation and fills the measurement table.
    /// </summary>
    private void RestingResults_Load(object sender, System.EventArgs e) {
      // Load Interpretation
      for (int i=0; i<m_RestingEcg.Interpretation.Count; i++) {
        // Interpretation lines appear in the list in collection order, one item per line.
        InterpList.Items.Add(m_RestingEcg.Interpretation[i]);
      }

      // Now load table with values
      int TableWidth = this.GenMeasGrid.Width;
      // Integer division leaves the remainder unused: 196 / 3 gives 65-pixel columns, 195 pixels
      // in all.
      int ColumnWidth = TableWidth/3;
      for (int i=0; i<this.GenMeasGrid_Sheet1.ColumnCount; i++) {
        this.GenMeasGrid_Sheet1.Columns[i].Width = (float)ColumnWidth;
      }

      int TableHeight = this.GenMeasGrid.Height;
      // One extra slot is counted for the column header row, so 180 / (9 + 1) gives 18-pixel rows.
      int RowsAll = this.GenMeasGrid_Sheet1.RowCount + 1;  /* B/C of label */
      int RowHeight = TableHeight/RowsAll;
      for (int i=0; i<this.GenMeasGrid_Sheet1.RowCount; i++) {
        this.GenMeasGrid_Sheet1.Rows[i].Height = (float)RowHeight;
      }

      this.GenMeasGrid_Sheet1.Columns[0].Label = GenFunc.LoadString("Meas");
      this.GenMeasGrid_Sheet1.Columns[1].Label = GenFunc.LoadString("Value");
      this.GenMeasGrid_Sheet1.Columns[2].Label = GenFunc.LoadString("Units");

      // Only rows 0 to 7 are filled, so the ninth row of the grid stays blank.
      this.GenMeasGrid_Sheet1.Cells[0,0].Text = GenFunc.LoadString("RateLabel");
      this.GenMeasGrid_Sheet1.Cells[1,0].Text = "PR:";
      this.GenMeasGrid_Sheet1.Cells[2,0].Text = "QT:";
      this.GenMeasGrid_Sheet1.Cells[3,0].Text = "QTc:";
      this.GenMeasGrid_Sheet1.Cells[4,0].Text = "QRSD:";
      this.GenMeasGrid_Sheet1.Cells[5,0].Text = "P Axis:";
      this.GenMeasGrid_Sheet1.Cells[6,0].Text = "QRS Axis:";
      this.GenMeasGrid_Sheet1.Cells[7,0].Text = "T Axis:";

      // Heart rate is read from the ST measurement, while the other values come straight from the
      // ECG.
      this.GenMeasGrid_Sheet1.Cells[0,1].Text = m_RestingEcg.StMeas.HR.ToString();
      this.GenMeasGrid_Sheet1.Cells[1,1].Text = m_RestingEcg.PR.ToString();
      this.GenMeasGrid_Sheet1.Cells[2,1].Text = m_RestingEcg.QT.ToString();
      this.GenMeasGrid_Sheet1.Cells[3,1].Text = m_RestingEcg.QTc.ToString();
      this.GenMeasGrid_Sheet1.Cells[4,1].Text = m_RestingEcg.QrsDuration.ToString();
      this.GenMeasGrid_Sheet1.Cells[5,1].Text = m_RestingEcg.PAxis.ToString();
      this.GenMeasGrid_Sheet1.Cells[6,1].Text = m_RestingEcg.QrsAxis.ToString();
      this.GenMeasGrid_Sheet1.Cells[7,1].Text = m_RestingEcg.TAxis.ToString();

      this.GenMeasGrid_Sheet1.Cells[0,2].Text = "BPM";
      this.GenMeasGrid_Sheet1.Cells[1,2].Text = "msec";
      this.GenMeasGrid_Sheet1.Cells[2,2].Text = "msec";
      this.GenMeasGrid_Sheet1.Cells[3,2].Text = "msec";
      this.GenMeasGrid_Sheet1.Cells[4,2].Text = "msec";
      // The three axis rows have no units text.
      this.GenMeasGrid_Sheet1.Cells[5,2].Text = "";
      this.GenMeasGrid_Sheet1.Cells[6,2].Text = "";
      this.GenMeasGrid_Sheet1.Cells[7,2].Text = "";

    }

    /// <summary>
    /// Raises the print event on print button push.
    /// </summary>
    private void Print_Click(object sender, System.EventArgs e) {
      // With no handler attached, pressing Print does nothing.
      if (PrintRestingEcg != null) {
        PrintRestingEcg(this, new System.EventArgs());
      }
    }
  }
}
