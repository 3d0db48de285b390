// Stand-in for the spreadsheet program's automation object (ProgId "Excel.Application"): a worksheet's
// cells, ranges of them (A1 references), the selection, fonts and the entry of typed values.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Runtime.InteropServices;

namespace Microsoft.Office.Interop.Excel
{
    internal class Cell
    {
        public object Value;
        public string NumberFormat = "General";
        public int HorizontalAlignment = 1;
        public bool Bold;
        public string FontName = "Calibri";
        public double FontSize = 11;
        public int ColorIndex;
        public bool Underline;
    }

    public class Worksheet
    {
        internal const int MaxRows = 1048576;
        internal const int MaxColumns = 16384;

        internal readonly Workbook Book;
        internal readonly Dictionary<long, Cell> Cells = new Dictionary<long, Cell>();
        internal readonly Dictionary<int, double> ColumnWidths = new Dictionary<int, double>();
        internal Range Selected;
        internal int FrozenRows;

        internal Worksheet(Workbook book, string name)
        {
            Book = book;
            Name = name;
            QueryTables = new QueryTables(this);
            Selected = new Range(this, 1, 1, 1, 1);
        }

        public string Name { get; set; }

        public QueryTables QueryTables { get; }

        // Makes this the active sheet of its workbook (and its workbook the active one).
        public void Select(object Replace = null)
        {
            Book.ActiveSheet = this;
            Book.App.Active = Book;
        }

        public Range Range(object Cell1, object Cell2 = null)
        {
            Range first = Parse(Convert.ToString(Cell1));
            if (Cell2 == null)
                return first;
            Range last = Parse(Convert.ToString(Cell2));
            return new Range(this, Math.Min(first.Row, last.Row), Math.Min(first.Column, last.Column),
                             Math.Max(first.LastRow, last.LastRow), Math.Max(first.LastColumn, last.LastColumn));
        }

        // Rows("5:5") or Rows(5).
        public Range Rows(object Index)
        {
            string text = Convert.ToString(Index, CultureInfo.InvariantCulture);
            string[] parts = text.Split(':');
            int top = int.Parse(parts[0].Trim(), CultureInfo.InvariantCulture);
            int bottom = parts.Length > 1 ? int.Parse(parts[1].Trim(), CultureInfo.InvariantCulture) : top;
            return new Range(this, top, 1, bottom, MaxColumns);
        }

        public void SaveAs(object Filename = null, object FileFormat = null)
        {
            Book.SaveAs(Filename, FileFormat);
        }

        internal static long Key(int row, int col) { return ((long)row << 16) | (uint)col; }

        internal Cell Get(int row, int col, bool create)
        {
            Cell c;
            if (!Cells.TryGetValue(Key(row, col), out c) && create)
            {
                c = new Cell();
                Cells[Key(row, col)] = c;
            }
            return c;
        }

        // Moves the cells of rows top..bottom down by count rows, in columns first..last only.
        internal void ShiftDown(int top, int count, int first, int last)
        {
            List<KeyValuePair<long, Cell>> moved = new List<KeyValuePair<long, Cell>>();
            foreach (KeyValuePair<long, Cell> kv in Cells)
            {
                int row = (int)(kv.Key >> 16), col = (int)(kv.Key & 0xFFFF);
                if (row >= top && col >= first && col <= last)
                    moved.Add(kv);
            }
            foreach (KeyValuePair<long, Cell> kv in moved)
                Cells.Remove(kv.Key);
            foreach (KeyValuePair<long, Cell> kv in moved)
            {
                int row = (int)(kv.Key >> 16), col = (int)(kv.Key & 0xFFFF);
                if (row + count <= MaxRows)
                    Cells[Key(row + count, col)] = kv.Value;
            }
        }

        // "A1", "$B$7" or "A1:C9".
        private Range Parse(string reference)
        {
            string[] parts = reference.Replace("$", "").Split(':');
            int r1, c1, r2, c2;
            Address(parts[0], out r1, out c1);
            if (parts.Length > 1)
                Address(parts[1], out r2, out c2);
            else
            {
                r2 = r1;
                c2 = c1;
            }
            return new Range(this, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2));
        }

        private static void Address(string text, out int row, out int col)
        {
            text = text.Trim().ToUpperInvariant();
            int i = 0;
            col = 0;
            while (i < text.Length && text[i] >= 'A' && text[i] <= 'Z')
                col = col * 26 + (text[i++] - 'A' + 1);
            if (col == 0 || col > MaxColumns || i == text.Length
                || !int.TryParse(text.Substring(i), NumberStyles.None, CultureInfo.InvariantCulture, out row)
                || row < 1 || row > MaxRows)
                throw new COMException("Method 'Range' of object '_Global' failed", unchecked((int)0x800A03EC));
        }

        // A value entered into a cell: text that reads as a number becomes the number unless the cell is
        // formatted as text ("@"); empty text leaves the cell empty.
        internal static object Entered(object value, string numberFormat)
        {
            if (value == null || value is DBNull)
                return null;
            string text = value as string;
            if (text == null)
                return value;
            if (text.Length == 0)
                return null;
            if (numberFormat == "@")
                return text;
            double number;
            if (double.TryParse(text, NumberStyles.Float | NumberStyles.AllowThousands, CultureInfo.CurrentCulture, out number))
                return number;
            return text;
        }
    }

    public class Range
    {
        internal readonly Worksheet Sheet;
        internal readonly int Row;
        internal readonly int Column;
        internal readonly int LastRow;
        internal readonly int LastColumn;

        internal Range(Worksheet sheet, int row, int col, int lastRow, int lastCol)
        {
            Sheet = sheet;
            Row = row;
            Column = col;
            LastRow = lastRow;
            LastColumn = lastCol;
        }

        private IEnumerable<Cell> EachCell()
        {
            for (int r = Row; r <= LastRow; r++)
                for (int c = Column; c <= LastColumn; c++)
                    yield return Sheet.Get(r, c, true);
        }

        // Whole rows or columns are formatted through the cells that hold something.
        private IEnumerable<Cell> Formatted()
        {
            if ((long)(LastRow - Row + 1) * (LastColumn - Column + 1) <= 1000000)
                return EachCell();
            List<Cell> held = new List<Cell>();
            foreach (KeyValuePair<long, Cell> kv in Sheet.Cells)
            {
                int r = (int)(kv.Key >> 16), c = (int)(kv.Key & 0xFFFF);
                if (r >= Row && r <= LastRow && c >= Column && c <= LastColumn)
                    held.Add(kv.Value);
            }
            return held;
        }

        public void Select()
        {
            Sheet.Select();
            Sheet.Selected = this;
        }

        public Range EntireColumn
        {
            get { return new Range(Sheet, 1, Column, Worksheet.MaxRows, LastColumn); }
        }

        // One cell gives its value; more give a two-dimensional array from (1, 1).
        public object Value
        {
            get { return Values(); }
            set { Enter(value); }
        }

        public object Value2
        {
            set { Enter(value); }
        }

        public object Formula
        {
            set { Enter(value); }
        }

        public object NumberFormat
        {
            set { foreach (Cell c in Formatted()) c.NumberFormat = Convert.ToString(value); }
        }

        public object HorizontalAlignment
        {
            set { foreach (Cell c in Formatted()) c.HorizontalAlignment = Convert.ToInt32(value); }
        }

        public Font Font { get { return new Font(this); } }

        internal IEnumerable<Cell> FontCells() { return Formatted(); }

        private object Values()
        {
            if (Row == LastRow && Column == LastColumn)
            {
                Cell one = Sheet.Get(Row, Column, false);
                return one == null ? null : one.Value;
            }
            object[,] values = (object[,])Array.CreateInstance(typeof(object), new[] { LastRow - Row + 1, LastColumn - Column + 1 }, new[] { 1, 1 });
            for (int r = Row; r <= LastRow; r++)
                for (int c = Column; c <= LastColumn; c++)
                {
                    Cell cell = Sheet.Get(r, c, false);
                    values[r - Row + 1, c - Column + 1] = cell == null ? null : cell.Value;
                }
            return values;
        }

        // A single value goes into every cell; an array is laid over the range from its first element,
        // and cells past the array's end get #N/A.
        private void Enter(object value)
        {
            Array array = value as Array;
            for (int r = Row; r <= LastRow; r++)
                for (int c = Column; c <= LastColumn; c++)
                {
                    object v = value;
                    if (array != null)
                    {
                        int i = r - Row, j = c - Column;
                        if (array.Rank == 1)
                            v = i == 0 && j < array.Length ? array.GetValue(array.GetLowerBound(0) + j) : "#N/A";
                        else if (i < array.GetLength(0) && j < array.GetLength(1))
                            v = array.GetValue(array.GetLowerBound(0) + i, array.GetLowerBound(1) + j);
                        else
                            v = "#N/A";
                    }
                    Cell cell = Sheet.Get(r, c, v != null);
                    if (cell != null)
                        cell.Value = Worksheet.Entered(v, cell.NumberFormat);
                }
        }

        // Widths from the longest text shown in each column.
        public object AutoFit()
        {
            for (int c = Column; c <= LastColumn; c++)
            {
                int longest = 0;
                bool any = false;
                foreach (KeyValuePair<long, Cell> kv in Sheet.Cells)
                {
                    if ((int)(kv.Key & 0xFFFF) != c || kv.Value.Value == null)
                        continue;
                    int r = (int)(kv.Key >> 16);
                    if (r < Row || r > LastRow)
                        continue;
                    any = true;
                    longest = Math.Max(longest, Convert.ToString(kv.Value.Value, CultureInfo.CurrentCulture).Length);
                }
                if (any)
                    Sheet.ColumnWidths[c] = longest + 1;
            }
            return true;
        }

        // Inserts empty cells in place of the range, moving what was there down.
        public object Insert(object Shift = null, object CopyOrigin = null)
        {
            Sheet.ShiftDown(Row, LastRow - Row + 1, Column, LastColumn);
            return true;
        }
    }

    public class Font
    {
        private readonly Range _range;

        internal Font(Range range) { _range = range; }

        public object Bold
        {
            set { foreach (Cell c in _range.FontCells()) c.Bold = Convert.ToBoolean(value); }
        }

        public object Name
        {
            set { foreach (Cell c in _range.FontCells()) c.FontName = Convert.ToString(value); }
        }

        public object Size
        {
            set { foreach (Cell c in _range.FontCells()) c.FontSize = Convert.ToDouble(value); }
        }

        public object ColorIndex
        {
            set { foreach (Cell c in _range.FontCells()) c.ColorIndex = Convert.ToInt32(value); }
        }

        public object Underline
        {
            set { foreach (Cell c in _range.FontCells()) c.Underline = Convert.ToBoolean(value); }
        }
    }
}
