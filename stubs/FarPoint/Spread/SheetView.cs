// Stand-in for FarPoint Spread's sheet model (FarPoint.Win.Spread.SheetView and its cells, rows,
// columns and header areas): cells are kept per row/column object, so inserting, removing and
// sorting rows keeps each cell with its row.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    public enum CellHorizontalAlignment { General, Left, Center, Right, Distributed, Justify }
    public enum CellVerticalAlignment { General, Top, Center, Bottom, Distributed, Justify }
    public enum OperationMode { Normal, ReadOnly, MultiSelect }
    public enum GridLineType { None, Flat, Raised, Lowered, Solid }
    public enum PrintType { All, CellRange, CurrentPage, PageRange }
    /// <summary>What a header shows where it has no text of its own.</summary>
    public enum HeaderAutoText { Blank, Numbers, Letters }
    /// <summary>How a selection is shown: in the selection colours, through the selection renderer, both or not at all.</summary>
    public enum SelectionStyles { None = 0, SelectionRenderer = 2, Both = 3 }

    public class GridLine
    {
        public GridLine() : this(GridLineType.Flat, Color.LightGray) { }
        public GridLine(GridLineType type) : this(type, Color.LightGray) { }
        public GridLine(GridLineType type, Color color) { Type = type; Color = color; }
        public GridLineType Type { get; }
        public Color Color { get; }
    }

    public class PrintMargin
    {
        public int Top { get; set; }
        public int Bottom { get; set; }
        public int Left { get; set; }
        public int Right { get; set; }
        public int Header { get; set; }
        public int Footer { get; set; }
    }

    public class PrintInfo
    {
        public string Header { get; set; } = "";
        public string Footer { get; set; } = "";
        public PrintMargin Margin { get; set; } = new PrintMargin();
        public PrintType PrintType { get; set; }
        public int RowStart { get; set; }
        public int RowEnd { get; set; }
        public int ColStart { get; set; }
        public int ColEnd { get; set; }
        public bool UseMax { get; set; } = true;
        public bool ShowRowHeaders { get; set; } = true;
        public bool UseSmartPrint { get; set; }
        public float ZoomFactor { get; set; } = 1f;
    }

    public class SortInfo
    {
        public SortInfo(int index, bool ascending) { Index = index; Ascending = ascending; }
        public int Index { get; set; }
        public bool Ascending { get; set; }
    }

    /// <summary>Style shared by cells, rows and columns; a value left unset falls back to the next level.</summary>
    public class StyleInfo
    {
        public Color BackColor { get; set; } = Color.Empty;
        public Color ForeColor { get; set; } = Color.Empty;
        public Font Font { get; set; }
        public bool? LockedValue;
        public bool Locked { get => LockedValue ?? false; set => LockedValue = value; }
        public bool CanFocus { get; set; } = true;
        public string Parent { get; set; }
        public ICellType CellType { get; set; }
        public CellHorizontalAlignment HorizontalAlignment { get; set; }
        public CellVerticalAlignment VerticalAlignment { get; set; }
        public object Renderer { get; set; }
        public VisualStyles VisualStyles { get; set; }
        public IBorder Border { get; set; }
    }

    public class NamedStyle : StyleInfo
    {
        public NamedStyle() { }
        public NamedStyle(string name) { Name = name; }
        public string Name { get; set; }
    }

    public class NamedStyleCollection : List<NamedStyle>
    {
        public new void AddRange(IEnumerable<NamedStyle> styles) => base.AddRange(styles);
    }

    /// <summary>A row or column of one area; holds its size, visibility and the style its cells fall back to.</summary>
    public abstract class AxisItem : StyleInfo
    {
        internal readonly SheetView Sheet;
        internal AxisItem(SheetView sheet) { Sheet = sheet; }
        public bool Visible { get; set; } = true;
        public bool Resizable { get; set; } = true;
        public object Tag { get; set; }
        public abstract int Index { get; }
    }

    public class Row : AxisItem
    {
        internal readonly RowCollection Owner;
        internal Row(SheetView sheet, RowCollection owner, float height) : base(sheet) { Owner = owner; Height = height; }
        public float Height { get; set; }
        public string Label { get; set; }
        public override int Index => Owner == null ? -1 : Owner.IndexOf(this);
        public void Remove() { Owner?.Remove(Index, 1); }
        public float GetPreferredHeight()
        {
            float h = Owner?.Default.Height ?? 20f;
            foreach (var area in Sheet.Areas)
                foreach (var kv in area.Store.Where(kv => kv.Key.Item1 == this))
                {
                    var f = kv.Value.Font ?? Sheet.DefaultStyle.Font ?? System.Windows.Forms.Control.DefaultFont;
                    var lines = (kv.Value.Text ?? "").Split('\n').Length;
                    h = Math.Max(h, lines * f.Height + 2);
                }
            return h;
        }
    }

    public class Column : AxisItem
    {
        internal readonly ColumnCollection Owner;
        internal Column(SheetView sheet, ColumnCollection owner, float width) : base(sheet) { Owner = owner; Width = width; }
        public float Width { get; set; }
        public override int Index => Owner == null ? -1 : Owner.IndexOf(this);
        public SortIndicator SortIndicator { get; set; }
        public void ResetSortIndicator() { SortIndicator = SortIndicator.None; }
        public void Remove() { Owner?.Remove(Index, 1); }
        public string Label
        {
            get { var i = Index; return i < 0 ? null : Sheet.ColumnHeader.Cells[Sheet.ColumnHeader.Rows.Count - 1, i].Text; }
            set { var i = Index; if (i >= 0) Sheet.ColumnHeader.Cells[Sheet.ColumnHeader.Rows.Count - 1, i].Text = value; }
        }
    }

    public abstract class AxisCollection<T> : IEnumerable<T> where T : AxisItem
    {
        internal readonly List<T> Items = new List<T>();
        internal readonly SheetView Sheet;
        internal AxisCollection(SheetView sheet) { Sheet = sheet; }
        protected abstract T Create();
        public T Default { get; protected set; }
        public int Count
        {
            get => Items.Count;
            set
            {
                while (Items.Count < value) Items.Add(Create());
                if (Items.Count > value) Remove(value, Items.Count - value);
            }
        }
        public T this[int index] => Get(index);
        /// <summary>The items from index to index2, set together.</summary>
        public AxisRange this[int index, int index2]
        {
            get
            {
                var items = new List<AxisItem>();
                for (int i = index; i <= index2; i++) items.Add(Get(i));
                return new AxisRange(items);
            }
        }
        public T Get(int index) { if (index < 0 || index >= Items.Count) throw new ArgumentOutOfRangeException(nameof(index)); return Items[index]; }
        public int IndexOf(T item) => Items.IndexOf(item);
        public void Add(int index, int count)
        {
            for (int i = 0; i < count; i++) Items.Insert(Math.Min(index + i, Items.Count), Create());
            Sheet.OnLayoutChanged();
        }
        public void Remove(int index, int count)
        {
            for (int i = 0; i < count && index < Items.Count; i++)
            {
                var item = Items[index];
                Items.RemoveAt(index);
                Sheet.Forget(item);
            }
            Sheet.OnLayoutChanged();
        }
        public IEnumerator<T> GetEnumerator() => Items.GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A run of rows or columns whose settings are set together.</summary>
    public class AxisRange
    {
        private readonly List<AxisItem> items;
        internal AxisRange(List<AxisItem> items) { this.items = items; }
        public bool Resizable { get => items.All(i => i.Resizable); set { foreach (var i in items) i.Resizable = value; } }
        public ICellType CellType { get => items.Count == 0 ? null : items[0].CellType; set { foreach (var i in items) i.CellType = value; } }
        public Color BackColor { get => items.Count == 0 ? Color.Empty : items[0].BackColor; set { foreach (var i in items) i.BackColor = value; } }
        /// <summary>The height of rows (of a row range).</summary>
        public float Height { get => items.Count == 0 ? 0f : ((Row)items[0]).Height; set { foreach (var i in items) ((Row)i).Height = value; } }
    }

    public class RowCollection : AxisCollection<Row>
    {
        internal RowCollection(SheetView sheet, int count) : base(sheet) { Default = new Row(sheet, null, 20f); Count = count; }
        protected override Row Create() => new Row(Sheet, this, Default.Height);
    }

    public class ColumnCollection : AxisCollection<Column>
    {
        internal ColumnCollection(SheetView sheet, int count) : base(sheet) { Default = new Column(sheet, null, 60f); Count = count; }
        protected override Column Create() => new Column(Sheet, this, Default.Width);
    }

    /// <summary>The cells of one area, addressed by row and column index.</summary>
    public class Cells
    {
        private readonly SheetArea area;
        internal Cells(SheetArea area) { this.area = area; }
        public Cell this[int row, int column] => Get(row, column);
        public Cell this[int row, int column, int row2, int column2] => Get(row, column);
        public Cell Get(int row, int column) => area.GetCell(row, column);
    }

    public class SheetArea
    {
        internal readonly SheetView Sheet;
        internal readonly Dictionary<Tuple<Row, Column>, Cell> Store = new Dictionary<Tuple<Row, Column>, Cell>();
        internal SheetArea(SheetView sheet, RowCollection rows, ColumnCollection columns)
        {
            Sheet = sheet; Rows = rows; Columns = columns; Cells = new Cells(this);
        }
        public RowCollection Rows { get; }
        public ColumnCollection Columns { get; }
        public Cells Cells { get; }
        public StyleInfo DefaultStyle { get; set; } = new StyleInfo();
        public bool Visible { get; set; } = true;
        public HeaderAutoText AutoText { get; set; } = HeaderAutoText.Numbers;
        public int RowCount { get => Rows.Count; set => Rows.Count = value; }
        public int ColumnCount { get => Columns.Count; set => Columns.Count = value; }

        internal Cell GetCell(int row, int column)
        {
            if (row < 0 || column < 0) throw new ArgumentOutOfRangeException(row < 0 ? nameof(row) : nameof(column));
            while (Rows.Count <= row) Rows.Count = row + 1;
            while (Columns.Count <= column) Columns.Count = column + 1;
            var key = Tuple.Create(Rows.Items[row], Columns.Items[column]);
            if (!Store.TryGetValue(key, out var cell))
            {
                cell = new Cell(this, key.Item1, key.Item2);
                Store[key] = cell;
            }
            return cell;
        }
        internal Cell FindCell(Row r, Column c) => Store.TryGetValue(Tuple.Create(r, c), out var cell) ? cell : null;
    }

    public interface ICellEditor { void StopEditing(); }

    public class Cell
    {
        internal readonly SheetArea Area;
        private object value;
        internal Cell(SheetArea area, Row row, Column column) { Area = area; Row = row; Column = column; }
        public Row Row { get; }
        public Column Column { get; }
        public object Tag { get; set; }
        public string Note { get; set; }
        public string Formula { get; set; }
        public int RowSpan { get; set; } = 1;
        public IBorder Border { get; set; }
        public Font Font { get; set; }
        public bool CanFocus { get; set; } = true;

        private ICellType cellType;
        public ICellType CellType { get => cellType ?? Row.CellType ?? Column.CellType; set => cellType = value; }

        private Color backColor = Color.Empty, foreColor = Color.Empty;
        public Color BackColor { get => !backColor.IsEmpty ? backColor : !Row.BackColor.IsEmpty ? Row.BackColor : Column.BackColor; set => backColor = value; }
        public Color ForeColor { get => !foreColor.IsEmpty ? foreColor : !Row.ForeColor.IsEmpty ? Row.ForeColor : Column.ForeColor; set => foreColor = value; }

        private bool? locked;
        public bool Locked { get => locked ?? Row.LockedValue ?? Column.LockedValue ?? Area.Sheet.DefaultStyle.Locked; set => locked = value; }

        private CellHorizontalAlignment? hAlign;
        private CellVerticalAlignment? vAlign;
        public CellHorizontalAlignment HorizontalAlignment
        {
            get => hAlign ?? (Row.HorizontalAlignment != CellHorizontalAlignment.General ? Row.HorizontalAlignment : Column.HorizontalAlignment);
            set => hAlign = value;
        }
        public CellVerticalAlignment VerticalAlignment
        {
            get => vAlign ?? (Row.VerticalAlignment != CellVerticalAlignment.General ? Row.VerticalAlignment : Column.VerticalAlignment);
            set => vAlign = value;
        }

        public object Value
        {
            get => value;
            set
            {
                if (Equals(this.value, value)) return;
                this.value = value;
                Area.Sheet.OnCellChanged(this);
            }
        }

        /// <summary>The value as its cell type shows it; setting it parses through the cell type.</summary>
        public string Text
        {
            get => CellType is BaseCellType bt ? bt.Format(value) : Convert.ToString(value) ?? "";
            set => Value = CellType is BaseCellType bt ? bt.Parse(value) : value;
        }

        /// <summary>The editor open on this cell, or Nothing when the cell is not being edited.</summary>
        public ICellEditor Editor
        {
            get
            {
                var spread = Area.Sheet.Owner;
                if (spread == null || !spread.IsEditing || Area != Area.Sheet.DataArea) return null;
                return spread.ActiveSheet == Area.Sheet && Area.Sheet.ActiveRowIndex == Row.Index && Area.Sheet.ActiveColumnIndex == Column.Index ? spread.EditorHandle : null;
            }
        }
    }

    public class ChangeEventArgs : EventArgs
    {
        public ChangeEventArgs(SpreadView view, int row, int column) { View = view; Row = row; Column = column; }
        public SpreadView View { get; }
        public int Row { get; }
        public int Column { get; }
    }


    public class AxisModel
    {
        private readonly Func<int, AxisItem> item;
        private readonly Func<IEnumerable<AxisItem>> all;
        internal AxisModel(ColumnCollection columns) { item = i => columns[i]; all = () => columns.Items; }
        internal AxisModel(RowCollection rows) { item = i => rows[i]; all = () => rows.Items; }
        /// <summary>Index -1 sets every row or column.</summary>
        public void SetResizable(int index, bool value)
        {
            if (index == -1) { foreach (var a in all()) a.Resizable = value; }
            else item(index).Resizable = value;
        }
    }

    /// <summary>The spans of one area.</summary>
    public class SpanModel
    {
        private readonly Action<int, int, int, int> add;
        internal SpanModel(Action<int, int, int, int> add) { this.add = add; }
        public void Add(int row, int column, int rowCount, int columnCount) { add(row, column, rowCount, columnCount); }
    }

    public class SheetModels
    {
        internal SheetModels(SheetView sheet)
        {
            ColumnAxis = new AxisModel(sheet.Columns);
            RowAxis = new AxisModel(sheet.Rows);
            ColumnHeaderSpan = new SpanModel(sheet.AddColumnHeaderSpanCell);
        }
        public AxisModel ColumnAxis { get; }
        public AxisModel RowAxis { get; }
        public SpanModel ColumnHeaderSpan { get; }
    }

    /// <summary>The styles that alternate over the data rows: row r takes style r % Count.</summary>
    public class AlternatingRowCollection
    {
        private readonly List<StyleInfo> styles = new List<StyleInfo>();
        public StyleInfo this[int index]
        {
            get { while (styles.Count <= index) styles.Add(new StyleInfo()); return styles[index]; }
        }
        public int Count => styles.Count;
    }

    public class SheetView : ISupportInitialize, IDisposable
    {
        internal FpSpread Owner;
        internal readonly SheetArea DataArea;
        private readonly List<CellRange> selections = new List<CellRange>();
        private readonly List<CellRange> spans = new List<CellRange>();
        private readonly List<CellRange> rowHeaderSpans = new List<CellRange>();
        private readonly List<CellRange> columnHeaderSpans = new List<CellRange>();

        public SheetView() : this("Sheet1") { }
        public SheetView(string name)
        {
            SheetName = name;
            Rows = new RowCollection(this, 3);
            Columns = new ColumnCollection(this, 3);
            DataArea = new SheetArea(this, Rows, Columns);
            DefaultStyle = DataArea.DefaultStyle;
            ColumnHeader = new SheetArea(this, new RowCollection(this, 1), Columns);
            RowHeader = new SheetArea(this, Rows, new ColumnCollection(this, 1));
            RowHeader.Columns.Default.Width = 40f;
            RowHeader.Columns[0].Width = 40f;
            SheetCorner = new SheetArea(this, ColumnHeader.Rows, RowHeader.Columns);
            Models = new SheetModels(this);
        }

        internal IEnumerable<SheetArea> Areas => new[] { DataArea, ColumnHeader, RowHeader, SheetCorner };

        public string SheetName { get; set; }
        public RowCollection Rows { get; }
        public ColumnCollection Columns { get; }
        public Cells Cells => DataArea.Cells;
        public SheetArea ColumnHeader { get; }
        public SheetArea RowHeader { get; }
        public SheetArea SheetCorner { get; }
        public StyleInfo DefaultStyle { get; set; }
        public StyleInfo SheetCornerStyle { get; set; } = new StyleInfo();
        public SheetModels Models { get; }
        public PrintInfo PrintInfo { get; set; } = new PrintInfo();
        public ReferenceStyle ReferenceStyle { get; set; }
        public bool AllowNoteEdit { get; set; }
        public bool AutoCalculation { get; set; } = true;
        public bool Protect { get; set; } = true;
        public OperationMode OperationMode { get; set; }
        public SelectionPolicy SelectionPolicy { get; set; } = SelectionPolicy.Range;
        public GridLine HorizontalGridLine { get; set; } = new GridLine();
        public GridLine VerticalGridLine { get; set; } = new GridLine();
        public Color GrayAreaBackColor { get; set; } = SystemColors.ControlDark;
        public Color LockBackColor { get; set; } = Color.Empty;
        public Color LockForeColor { get; set; } = Color.Empty;
        public int FrozenRowCount { get; set; }
        public int FrozenColumnCount { get; set; }
        public AlternatingRowCollection AlternatingRows { get; } = new AlternatingRowCollection();
        public HeaderAutoText ColumnHeaderAutoText { get => ColumnHeader.AutoText; set => ColumnHeader.AutoText = value; }
        public HeaderAutoText RowHeaderAutoText { get => RowHeader.AutoText; set => RowHeader.AutoText = value; }
        public SelectionStyles SelectionStyle { get; set; } = SelectionStyles.Both;

        public int RowCount { get => Rows.Count; set => Rows.Count = value; }
        public int ColumnCount { get => Columns.Count; set => Columns.Count = value; }
        public int RowHeaderColumnCount { get => RowHeader.Columns.Count; set => RowHeader.Columns.Count = value; }
        public bool ColumnHeaderVisible { get => ColumnHeader.Visible; set => ColumnHeader.Visible = value; }
        public bool RowHeaderVisible { get => RowHeader.Visible; set => RowHeader.Visible = value; }

        private int activeRow, activeColumn;
        public int ActiveRowIndex { get => activeRow; set => SetActiveCell(value, activeColumn); }
        public int ActiveColumnIndex { get => activeColumn; set => SetActiveCell(activeRow, value); }
        public Cell ActiveCell => activeRow >= 0 && activeColumn >= 0 && activeRow < RowCount && activeColumn < ColumnCount ? Cells[activeRow, activeColumn] : null;
        public Row ActiveRow => activeRow >= 0 && activeRow < RowCount ? Rows[activeRow] : null;
        public Column ActiveColumn => activeColumn >= 0 && activeColumn < ColumnCount ? Columns[activeColumn] : null;

        public void SetActiveCell(int row, int column)
        {
            if (row == activeRow && column == activeColumn) return;
            int oldRow = activeRow, oldColumn = activeColumn;
            activeRow = row; activeColumn = column;
            Owner?.OnActiveCellMoved(this, oldRow, oldColumn, row, column);
        }

        public void Reset()
        {
            foreach (var a in Areas) a.Store.Clear();
            selections.Clear(); spans.Clear();
            activeRow = activeColumn = 0;
        }

        internal void OnCellChanged(Cell cell) { Owner?.Invalidate(); }
        internal void OnLayoutChanged() { Owner?.Invalidate(); }
        internal void Forget(AxisItem item)
        {
            foreach (var a in Areas)
                foreach (var k in a.Store.Keys.Where(k => k.Item1 == item || k.Item2 == item).ToList()) a.Store.Remove(k);
        }

        // Selection
        public void AddSelection(int row, int column, int rowCount, int columnCount)
        {
            if (SelectionPolicy == SelectionPolicy.Single) selections.Clear();
            selections.Add(new CellRange(row, column, rowCount, columnCount));
            Owner?.OnSelectionChanged(this, selections[selections.Count - 1]);
        }
        public void ClearSelection() { selections.Clear(); Owner?.Invalidate(); }
        public int SelectionCount => selections.Count;
        public CellRange GetSelection(int index) => selections[index];
        public bool IsBlockSelected => selections.Any(s => s.RowCount > 1 || s.ColumnCount > 1);
        public bool IsSelected(int row, int column) => selections.Any(s => s.Contains(row, column));

        // Spans
        public void AddSpanCell(int row, int column, int rowCount, int columnCount) => AddSpan(spans, DataArea, row, column, rowCount, columnCount);
        public void AddRowHeaderSpanCell(int row, int column, int rowCount, int columnCount) => AddSpan(rowHeaderSpans, RowHeader, row, column, rowCount, columnCount);
        public void AddColumnHeaderSpanCell(int row, int column, int rowCount, int columnCount) => AddSpan(columnHeaderSpans, ColumnHeader, row, column, rowCount, columnCount);
        private static void AddSpan(List<CellRange> list, SheetArea area, int row, int column, int rowCount, int columnCount)
        {
            list.RemoveAll(s => s.Row == row && s.Column == column);
            list.Add(new CellRange(row, column, rowCount, columnCount));
            var c = area.GetCell(row, column); c.RowSpan = rowCount;
        }
        public void RemoveSpanCell(int row, int column)
        {
            spans.RemoveAll(s => s.Row == row && s.Column == column);
            var c = DataArea.FindCell(Rows.Items.ElementAtOrDefault(row), Columns.Items.ElementAtOrDefault(column));
            if (c != null) c.RowSpan = 1;
        }
        public CellRange GetSpanCell(int row, int column) => spans.FirstOrDefault(s => s.Contains(row, column));

        // Sizes and visibility
        public float GetRowHeight(int row) => Rows[row].Height;
        public void SetRowHeight(int row, float height) { Rows[row].Height = height; OnLayoutChanged(); }
        public bool GetColumnVisible(int column) => Columns[column].Visible;
        public float GetPreferredRowHeight(int row) => Rows[row].GetPreferredHeight();
        public void SetMultipleColumnWidths(int column, int count, float width)
        {
            for (int c = column; c < column + count && c < ColumnCount; c++) Columns[c].Width = width;
            OnLayoutChanged();
        }
        public void SetMultipleRowHeights(int row, int count, float height)
        {
            for (int r = row; r < row + count && r < RowCount; r++) Rows[r].Height = height;
            OnLayoutChanged();
        }
        /// <summary>Index -1 sets every row.</summary>
        public void SetRowSizeable(int row, bool value) => Models.RowAxis.SetResizable(row, value);
        /// <summary>Index -1 sets every column.</summary>
        public void SetColumnSizeable(int column, bool value) => Models.ColumnAxis.SetResizable(column, value);
        public void SetValue(int row, int column, object value) { Cells[row, column].Value = value; }

        public void SetOutlineBorder(CellRange range, IBorder border)
        {
            for (int r = range.Row; r < range.Row + range.RowCount; r++)
                for (int c = range.Column; c < range.Column + range.ColumnCount; c++)
                    Cells[r, c].Border = border;
        }

        public void ClearRange(int row, int column, int rowCount, int columnCount, bool dataOnly)
        {
            for (int r = row; r < row + rowCount && r < RowCount; r++)
                for (int c = column; c < column + columnCount && c < ColumnCount; c++)
                {
                    var cell = DataArea.FindCell(Rows.Items[r], Columns.Items[c]);
                    if (cell == null) continue;
                    cell.Value = null;
                    if (!dataOnly) DataArea.Store.Remove(Tuple.Create(cell.Row, cell.Column));
                }
        }

        // Sorting: rows move with their cells.
        public bool SortRows(int column, bool ascending, bool showIndicator) =>
            SortRows(0, RowCount, new[] { new SortInfo(column, ascending) });
        public bool SortRows(int row, int count, SortInfo[] sorts)
        {
            if (sorts == null || sorts.Length == 0 || count <= 1) return false;
            count = Math.Min(count, RowCount - row);
            var slice = Rows.Items.GetRange(row, count);
            IOrderedEnumerable<Row> sorted = null;
            foreach (var s in sorts)
            {
                var col = Columns[s.Index];
                Func<Row, object> key = r => DataArea.FindCell(r, col)?.Value;
                var comparer = new ValueComparer();
                sorted = sorted == null
                    ? (s.Ascending ? slice.OrderBy(key, comparer) : slice.OrderByDescending(key, comparer))
                    : (s.Ascending ? sorted.ThenBy(key, comparer) : sorted.ThenByDescending(key, comparer));
            }
            var result = sorted.ToList();
            for (int i = 0; i < count; i++) Rows.Items[row + i] = result[i];
            foreach (var s in sorts) Columns[s.Index].SortIndicator = s.Ascending ? SortIndicator.Ascending : SortIndicator.Descending;
            OnLayoutChanged();
            return true;
        }
        /// <summary>Orders the columns by the values of one row; columns move with their cells.</summary>
        public bool SortColumns(int row, bool ascending)
        {
            var r = Rows[row];
            var comparer = new ValueComparer();
            Func<Column, object> key = c => DataArea.FindCell(r, c)?.Value;
            var sorted = (ascending ? Columns.Items.OrderBy(key, comparer) : Columns.Items.OrderByDescending(key, comparer)).ToList();
            Columns.Items.Clear(); Columns.Items.AddRange(sorted);
            OnLayoutChanged();
            return true;
        }

        private sealed class ValueComparer : IComparer<object>
        {
            public int Compare(object x, object y)
            {
                if (x == null || x is string sx && sx.Length == 0) return (y == null || y is string sy && sy.Length == 0) ? 0 : 1;
                if (y == null || y is string sy2 && sy2.Length == 0) return -1;
                if (double.TryParse(Convert.ToString(x), out var dx) && double.TryParse(Convert.ToString(y), out var dy)) return dx.CompareTo(dy);
                return string.Compare(Convert.ToString(x), Convert.ToString(y), StringComparison.CurrentCultureIgnoreCase);
            }
        }

        // Files
        public bool SaveTextFile(string fileName, bool unformatted, IncludeHeaders headers, string rowDelimiter, string columnDelimiter, string cellDelimiter)
        {
            var sb = new StringBuilder();
            for (int r = 0; r < RowCount; r++)
            {
                var cells = new List<string>();
                for (int c = 0; c < ColumnCount; c++)
                {
                    var cell = DataArea.FindCell(Rows.Items[r], Columns.Items[c]);
                    var text = cell == null ? "" : unformatted ? Convert.ToString(cell.Value) : cell.Text;
                    cells.Add(cellDelimiter + text + cellDelimiter);
                }
                sb.Append(string.Join(columnDelimiter, cells)).Append(rowDelimiter);
            }
            File.WriteAllText(fileName, sb.ToString());
            return true;
        }
        public bool SaveHtml(string fileName)
        {
            var sb = new StringBuilder("<table>\r\n");
            for (int r = 0; r < RowCount; r++)
            {
                if (!Rows[r].Visible) continue;
                sb.Append("<tr>");
                for (int c = 0; c < ColumnCount; c++)
                {
                    if (!Columns[c].Visible) continue;
                    var cell = DataArea.FindCell(Rows.Items[r], Columns.Items[c]);
                    sb.Append("<td>").Append(System.Net.WebUtility.HtmlEncode(cell?.Text ?? "")).Append("</td>");
                }
                sb.Append("</tr>\r\n");
            }
            File.WriteAllText(fileName, sb.Append("</table>\r\n").ToString());
            return true;
        }

        public void Dispose() { foreach (var a in Areas) a.Store.Clear(); }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace FarPoint.Win.Spread.Model
{
    public enum ReferenceStyle { A1, R1C1 }
    public enum SelectionPolicy { Single, Range, MultiRange }
    public enum SortIndicator { None, Ascending, Descending }
    public enum IncludeHeaders { None }

    public class CellRange
    {
        public CellRange(int row, int column, int rowCount, int columnCount)
        {
            Row = row; Column = column; RowCount = rowCount; ColumnCount = columnCount;
        }
        public int Row { get; }
        public int Column { get; }
        public int RowCount { get; }
        public int ColumnCount { get; }
        public bool Contains(int row, int column) =>
            (Row < 0 || (row >= Row && row < Row + RowCount)) && (Column < 0 || (column >= Column && column < Column + ColumnCount));
    }
}
