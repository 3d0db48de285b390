// Stand-in for the spreadsheet program's automation object (ProgId "Excel.Application") as the report
// designer (010) drives it late-bound: workbooks of sheets whose cells keep the values, number formats,
// alignments and fonts they are given, a text query table that imports a CSV file, and SaveAs that writes
// the workbook as an Open XML (.xlsx) file through DocumentFormat.OpenXml.
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Excel
{
    [ProgId("Excel.Application")]
    public class ApplicationClass
    {
        // A plain version string of the program's 2016 line; callers keep the part before the dot (16),
        // which takes them down the .xlsx route (12 and later).
        public string Version { get { return "16.0"; } }

        public int SheetsInNewWorkbook { get; set; } = 1;
        public bool AlertBeforeOverwriting { get; set; } = true;
        public bool DisplayAlerts { get; set; } = true;

        public Workbooks Workbooks { get; }
        public Window ActiveWindow { get; }

        internal Workbook Active;

        public ApplicationClass()
        {
            Workbooks = new Workbooks(this);
            ActiveWindow = new Window(this);
        }

        public ApplicationClass Application { get { return this; } }

        public Workbook ActiveWorkbook { get { return Active; } }

        public Worksheet ActiveSheet { get { return Active == null ? null : Active.ActiveSheet; } }

        public object Selection { get { return ActiveSheet == null ? null : ActiveSheet.Selected; } }

        // Sheets and Worksheets of the active workbook: the collection without an index, one sheet with it.
        public object Sheets(object Index = null)
        {
            return Active.Sheets(Index);
        }

        public object Worksheets(object Index = null)
        {
            return Active.Sheets(Index);
        }

        // Cells of the active sheet: Range("A1"), Range("A1:B5") or Range("A1", "B5").
        public Range Range(object Cell1, object Cell2 = null)
        {
            return ActiveSheet.Range(Cell1, Cell2);
        }

        // Whole rows of the active sheet: Rows("1:4").
        public Range Rows(object Index)
        {
            return ActiveSheet.Rows(Index);
        }

        public void Quit()
        {
            Workbooks.CloseAll();
        }
    }

    public class Window
    {
        private readonly ApplicationClass _app;

        internal Window(ApplicationClass app) { _app = app; }

        // Freezes the rows above the active sheet's selection.
        public bool FreezePanes
        {
            set
            {
                Worksheet sheet = _app.ActiveSheet;
                sheet.FrozenRows = value ? sheet.Selected.Row - 1 : 0;
            }
        }
    }
}
