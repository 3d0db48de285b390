// Stand-in for the spreadsheet program's automation object (ProgId "Excel.Application"): writes a
// workbook's sheets (names, cell values, column widths) as an Open XML spreadsheet file through
// DocumentFormat.OpenXml.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Packaging;
using X = DocumentFormat.OpenXml.Spreadsheet;

namespace Microsoft.Office.Interop.Excel
{
    internal static class XlsxWriter
    {
        internal static void Write(Workbook book, string path)
        {
            if (File.Exists(path))
                File.Delete(path);
            using (SpreadsheetDocument doc = SpreadsheetDocument.Create(path, SpreadsheetDocumentType.Workbook))
            {
                WorkbookPart workbookPart = doc.AddWorkbookPart();
                workbookPart.Workbook = new X.Workbook();
                X.Sheets sheets = workbookPart.Workbook.AppendChild(new X.Sheets());
                uint id = 1;
                foreach (Worksheet sheet in book.SheetList)
                {
                    WorksheetPart part = workbookPart.AddNewPart<WorksheetPart>();
                    part.Worksheet = Sheet(sheet);
                    sheets.Append(new X.Sheet { Id = workbookPart.GetIdOfPart(part), SheetId = id++, Name = sheet.Name });
                }
                workbookPart.Workbook.Save();
            }
        }

        private static X.Worksheet Sheet(Worksheet sheet)
        {
            X.Worksheet ws = new X.Worksheet();
            if (sheet.FrozenRows > 0)
            {
                X.Pane pane = new X.Pane
                {
                    VerticalSplit = sheet.FrozenRows,
                    TopLeftCell = "A" + (sheet.FrozenRows + 1),
                    ActivePane = X.PaneValues.BottomLeft,
                    State = X.PaneStateValues.Frozen
                };
                ws.Append(new X.SheetViews(new X.SheetView(pane) { WorkbookViewId = 0 }));
            }
            if (sheet.ColumnWidths.Count > 0)
            {
                X.Columns cols = new X.Columns();
                foreach (KeyValuePair<int, double> w in sheet.ColumnWidths.OrderBy(k => k.Key))
                    cols.Append(new X.Column { Min = (uint)w.Key, Max = (uint)w.Key, Width = w.Value, CustomWidth = true });
                ws.Append(cols);
            }
            X.SheetData data = new X.SheetData();
            foreach (IGrouping<int, KeyValuePair<long, Cell>> row in sheet.Cells
                         .Where(kv => kv.Value.Value != null)
                         .GroupBy(kv => (int)(kv.Key >> 16)).OrderBy(g => g.Key))
            {
                X.Row xrow = new X.Row { RowIndex = (uint)row.Key };
                foreach (KeyValuePair<long, Cell> kv in row.OrderBy(kv => kv.Key & 0xFFFF))
                    xrow.Append(CellOf(Reference(row.Key, (int)(kv.Key & 0xFFFF)), kv.Value.Value));
                data.Append(xrow);
            }
            ws.Append(data);
            return ws;
        }

        private static X.Cell CellOf(string reference, object value)
        {
            X.Cell cell = new X.Cell { CellReference = reference };
            if (value is bool)
            {
                cell.DataType = X.CellValues.Boolean;
                cell.CellValue = new X.CellValue((bool)value ? "1" : "0");
            }
            else if (value is DateTime)
                cell.CellValue = new X.CellValue(((DateTime)value).ToOADate().ToString("R", CultureInfo.InvariantCulture));
            else if (value is double || value is float || value is decimal || value is int || value is short
                     || value is long || value is byte)
                cell.CellValue = new X.CellValue(Convert.ToDouble(value).ToString("R", CultureInfo.InvariantCulture));
            else
            {
                cell.DataType = X.CellValues.InlineString;
                cell.InlineString = new X.InlineString(new X.Text(Convert.ToString(value, CultureInfo.CurrentCulture)));
            }
            return cell;
        }

        private static string Reference(int row, int col)
        {
            string letters = "";
            while (col > 0)
            {
                int m = (col - 1) % 26;
                letters = (char)('A' + m) + letters;
                col = (col - 1) / 26;
            }
            return letters + row.ToString(CultureInfo.InvariantCulture);
        }
    }
}
