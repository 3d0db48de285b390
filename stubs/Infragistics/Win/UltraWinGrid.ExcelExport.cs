// Stand-in for Infragistics' grid-to-Excel exporter (Infragistics.Win.UltraWinGrid.ExcelExport) and its
// workbook (Infragistics.Documents.Excel; the format enum under its older namespace Infragistics.Excel):
// the exporter writes the grid's shown columns and rows (filtered-out rows and hidden columns left out)
// as one worksheet of a SpreadsheetML workbook, whatever format is asked for.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Xml;
using Infragistics.Documents.Excel;
using Infragistics.Excel;

namespace Infragistics.Excel
{
    public enum WorkbookFormat { Excel97To2003, Excel2007, Excel2007MacroEnabled }
}

namespace Infragistics.Documents.Excel
{
    /// <summary>A workbook of one worksheet: a header row and rows of cell texts.</summary>
    public class Workbook
    {
        public Workbook(WorkbookFormat format) { CurrentFormat = format; }
        public WorkbookFormat CurrentFormat { get; }
        public List<string[]> Rows { get; } = new List<string[]>();

        /// <summary>Writes the workbook as SpreadsheetML (XML Spreadsheet 2003).</summary>
        public void Save(string fileName)
        {
            const string ss = "urn:schemas-microsoft-com:office:spreadsheet";
            using (var w = XmlWriter.Create(fileName, new XmlWriterSettings { Indent = true }))
            {
                w.WriteProcessingInstruction("mso-application", "progid=\"Excel.Sheet\"");
                w.WriteStartElement("Workbook", ss);
                w.WriteStartElement("Worksheet", ss);
                w.WriteAttributeString("ss", "Name", ss, "Sheet1");
                w.WriteStartElement("Table", ss);
                foreach (var row in Rows)
                {
                    w.WriteStartElement("Row", ss);
                    foreach (var text in row)
                    {
                        if (text != null && text.Length > 32767)
                            throw new InvalidOperationException("String values assigned to a cell cannot have a length greater than 32767.");
                        w.WriteStartElement("Cell", ss);
                        w.WriteStartElement("Data", ss);
                        w.WriteAttributeString("ss", "Type", ss, "String");
                        w.WriteString(text ?? "");
                        w.WriteEndElement();
                        w.WriteEndElement();
                    }
                    w.WriteEndElement();
                }
                w.WriteEndElement();
                w.WriteEndElement();
                w.WriteEndElement();
            }
        }
    }
}

namespace Infragistics.Win.UltraWinGrid.ExcelExport
{
    public class UltraGridExcelExporter : Component
    {
        public UltraGridExcelExporter() { }
        public UltraGridExcelExporter(IContainer container) { container?.Add(this); }

        public Workbook Export(UltraGrid grid, string fileName) => Export(grid, fileName, WorkbookFormat.Excel2007);

        public Workbook Export(UltraGrid grid, string fileName, WorkbookFormat format)
        {
            var book = new Workbook(format);
            if (grid.DisplayLayout.Bands.Count > 0)
            {
                var cols = grid.DisplayLayout.Bands[0].Columns.Where(c => !c.HiddenResolved).OrderBy(c => c.Header.VisiblePosition).ToList();
                book.Rows.Add(cols.Select(c => c.Header.Caption).ToArray());
                foreach (UltraGridRow row in grid.Rows)
                    if (!row.HiddenResolved)
                        book.Rows.Add(cols.Select(c => row.Cells[c].Text).ToArray());
            }
            book.Save(fileName);
            return book;
        }
    }
}
