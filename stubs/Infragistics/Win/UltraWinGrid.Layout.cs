// Stand-in for Infragistics' grid (Infragistics.Win.UltraWinGrid): the grid's element tree (data area,
// row and column scroll regions, band headers, rows, cells, scroll bars), the column scroll regions a
// grid may be split into, row and column placement, the settings of rows, columns and headers that a
// list box built over the grid reads and sets, and cell editing in a text box over the active cell.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    [Flags] public enum AllowMultiCellOperation { Default = 0, None = 1, Copy = 2, CopyWithHeaders = 4, Cut = 8, Delete = 16, Paste = 32, Undo = 64, Redo = 128, All = 0xfe }
    public enum ColumnAutoSizeMode { Default, None, VisibleRows, AllRowsInBand }
    public enum ColumnSizingArea { Default, HeadersOnly, EntireColumn }
    public enum HeaderPlacement { Default, FixedOnTop }
    public enum RowArea { Other, Cell, Preview }
    public enum Scrollbar { Default, Show, Hide }
    public enum TipStyle { Default, Show, Hide }
    public enum UseScrollWindow { None, VerticalOnly, Both }
    public enum VisibleRelation { First, Last, Next, Previous }
    public enum BandOrigin { PreRowArea }
    public enum RefreshRow { RefreshDisplay, ReloadData, FireInitializeRow }

    public delegate void ColScrollRegionEventHandler(object sender, ColScrollRegionEventArgs e);

    /// <summary>What a row, a cell and a header share: the element drawn for them.</summary>
    public abstract class GridItemBase
    {
        /// <summary>The element drawn for this item as the grid stands now, or Nothing where it is not shown.</summary>
        public virtual UIElement GetUIElement() => GetUIElement(true);
        public virtual UIElement GetUIElement(bool verifyElements) => null;
    }

    /// <summary>The header of a band, above its column headers.</summary>
    public class BandHeader : HeaderBase
    {
        internal BandHeader(UltraGridBand band) { Band = band; }
        public UltraGridBand Band { get; }
        /// <summary>The height of the band's column headers.</summary>
        public int Height => Band.Layout?.Grid == null ? 0 : GridElements.HeaderHeight(Band.Layout.Grid);
        public override UIElement GetUIElement(bool verifyElements)
        {
            var grid = Band.Layout?.Grid;
            var headers = grid?.UIElement.GetDescendant(typeof(BandHeadersUIElement)) as BandHeadersUIElement;
            return headers?.ChildElements.OfType<HeaderUIElement>().FirstOrDefault(h => h.Header is ColumnHeader c && c.Column.Band == Band);
        }
    }

    public partial class HeaderBase
    {
        public object Tag { get; set; }
        public string ToolTipText { get; set; }
    }

    public partial class ColumnHeader
    {
        public override UIElement GetUIElement(bool verifyElements) => Column.Band.Layout?.Grid?.UIElement.GetDescendant(typeof(HeaderUIElement), this);
    }

    /// <summary>The part of the grid that scrolls its rows: the row shown first and the rows below it.</summary>
    public partial class RowScrollRegion
    {
        private readonly UltraGridBase grid;
        private readonly int? fixedTop;
        internal RowScrollRegion(UltraGridBase grid) { this.grid = grid; }
        private RowScrollRegion(UltraGridBase grid, int top) { this.grid = grid; fixedTop = top; }

        public Rectangle Rect => grid.ClientRectangle;
        /// <summary>The region's height; the only (last) region takes the height that is left, so a height set on it is not kept.</summary>
        public int Height { get => grid.ClientSize.Height; set { } }

        /// <summary>The place of the first row shown among the rows shown.</summary>
        public int ScrollPosition
        {
            get => fixedTop ?? grid.TopIndex;
            set
            {
                int count = GridElements.Displayed(grid.Rows).Count();
                int top = Math.Max(0, Math.Min(Math.Max(0, count - 1), value));
                if (fixedTop != null || top == grid.TopIndex) return;
                if (grid.EventManager.AllEventsEnabled && grid is UltraGrid g)
                {
                    var before = new BeforeRowRegionScrollEventArgs(new RowScrollRegion(grid, top), new RowScrollRegion(grid, grid.TopIndex));
                    g.RaiseBeforeRowRegionScroll(before);
                    if (before.Cancel) return;
                }
                grid.TopIndex = top;
                grid.Invalidate();
            }
        }

        /// <summary>The first row shown, or Nothing.</summary>
        public UltraGridRow FirstRow => GridElements.Displayed(grid.Rows).Skip(ScrollPosition).FirstOrDefault();

        /// <summary>Scrolls so the row is shown: up to it when above, down until it is the last row shown when below.</summary>
        public void ScrollRowIntoView(UltraGridRow row)
        {
            if (row == null || fixedTop != null) return;
            var shown = GridElements.Displayed(grid.Rows).ToList();
            int i = shown.IndexOf(row);
            if (i < 0) return;
            int top = grid.TopIndex;
            if (i < top) { ScrollPosition = i; return; }
            int space = GridElements.RowAreaHeight(grid);
            int used = 0, first = i;
            for (int j = i; j >= top; j--)
            {
                used += GridElements.RowSpan(grid, shown[j]);
                if (used > space) break;
                first = j;
            }
            if (first > top) ScrollPosition = first;
        }
    }

    /// <summary>A vertical strip of the grid that scrolls the columns on its own.</summary>
    public class ColScrollRegion
    {
        private readonly UltraGridLayout layout;
        private int position;
        internal int WidthShare = -1;
        internal ColScrollRegion(UltraGridLayout layout) { this.layout = layout; }
        private ColScrollRegion(UltraGridLayout layout, int position) { this.layout = layout; this.position = position; Detached = true; }
        internal bool Detached;

        /// <summary>How far the region is scrolled to the right, in pixels.</summary>
        public int Position
        {
            get => position;
            set
            {
                int max = Math.Max(0, GridElements.BandExtent(layout.Bands.Count > 0 ? layout.Bands[0] : null) - Width);
                int v = Math.Max(0, Math.Min(max, value));
                if (v == position || Detached) return;
                var g = layout.Grid as UltraGrid;
                if (g != null && g.EventManager.AllEventsEnabled)
                {
                    var before = new BeforeColRegionScrollEventArgs(new ColScrollRegion(layout, v), new ColScrollRegion(layout, position));
                    g.RaiseBeforeColRegionScroll(before);
                    if (before.Cancel) return;
                }
                position = v;
                layout.Grid.Invalidate();
            }
        }

        /// <summary>The region's left edge within the grid.</summary>
        public int Left
        {
            get
            {
                int x = 0;
                foreach (ColScrollRegion r in layout.ColScrollRegions) { if (r == this) break; x += r.Width; }
                return x;
            }
        }

        /// <summary>The region's width: its share of the grid's width (the last region takes what is left).</summary>
        public int Width
        {
            get
            {
                var all = layout.ColScrollRegions;
                int total = GridElements.DataAreaWidth(layout.Grid);
                int i = all.IndexOf(this);
                if (i < 0) return total;
                int used = 0;
                for (int j = 0; j < i; j++) used += all[j].Width;
                if (i == all.Count - 1) return Math.Max(0, total - used);
                return Math.Max(0, Math.Min(total - used, WidthShare >= 0 ? WidthShare : total / all.Count));
            }
            set { WidthShare = Math.Max(0, value); layout.Grid.OnColRegionSized(this); }
        }

        public Scrollbar Scrollbar { get; set; }

        /// <summary>Splits the region in two halves, up to the layout's MaxColScrollRegions; the new region comes after this one.</summary>
        public ColScrollRegion Split()
        {
            var all = layout.ColScrollRegions;
            if (layout.MaxColScrollRegions > 0 && all.Count >= layout.MaxColScrollRegions) return null;
            int w = Width;
            WidthShare = w / 2;
            var next = new ColScrollRegion(layout) { position = position };
            all.List.Insert(all.IndexOf(this) + 1, next);
            layout.Grid.OnColRegionSized(this);
            layout.Grid.Invalidate();
            return next;
        }

        /// <summary>Scrolls so the column shows within the region.</summary>
        public void ScrollColIntoView(UltraGridColumn column)
        {
            if (column == null || column.Hidden) return;
            int x = GridElements.ColumnOrigin(column);
            if (x < Position) Position = x;
            else if (x + column.Width > Position + Width) Position = Math.Min(x, x + column.Width - Width);
        }

        /// <summary>The element where this region crosses a row scroll region.</summary>
        public RowColRegionIntersectionUIElement GetUIElement(RowScrollRegion rowScrollRegion) =>
            layout.Grid.UIElement.GetDescendant(typeof(DataAreaUIElement))?.ChildElements.OfType<RowColRegionIntersectionUIElement>().FirstOrDefault(e => e.ColScrollRegion == this);
    }

    public class ColScrollRegionsCollection : IEnumerable
    {
        internal readonly List<ColScrollRegion> List = new List<ColScrollRegion>();
        public int Count => List.Count;
        public ColScrollRegion this[int index] => List[index];
        public int IndexOf(ColScrollRegion region) => List.IndexOf(region);
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class RowScrollRegionsCollection : IEnumerable
    {
        internal readonly List<RowScrollRegion> List = new List<RowScrollRegion>();
        public int Count => List.Count;
        public RowScrollRegion this[int index] => List[index];
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public partial class UltraGridOverride
    {
        private Appearance selectedCellAppearance, editCellAppearance, rowAlternateAppearance;
        public Appearance SelectedCellAppearance { get => selectedCellAppearance ?? (selectedCellAppearance = new Appearance()); set => selectedCellAppearance = value; }
        public Appearance EditCellAppearance { get => editCellAppearance ?? (editCellAppearance = new Appearance()); set => editCellAppearance = value; }
        /// <summary>The colours of every second row (the second, fourth...), where set.</summary>
        public Appearance RowAlternateAppearance { get => rowAlternateAppearance ?? (rowAlternateAppearance = new Appearance()); set => rowAlternateAppearance = value; }
        internal bool HasRowAlternateAppearance => rowAlternateAppearance != null && !rowAlternateAppearance.BackColor.IsEmpty;
        public AllowMultiCellOperation AllowMultiCellOperations { get; set; }
        public UIElementBorderStyle BorderStyleHeader { get; set; }
        public ColumnAutoSizeMode ColumnAutoSizeMode { get; set; }
        public ColumnSizingArea ColumnSizingArea { get; set; }
        public ShowExpansionIndicator ExpansionIndicator { get; set; }
        public HeaderPlacement HeaderPlacement { get; set; }
        /// <summary>No row is drawn lower than this.</summary>
        public int MinRowHeight { get; set; }
        public int RowSizingAutoMaxLines { get; set; }
        public SelectType SelectTypeCol { get; set; }
        public TipStyle TipStyleScroll { get; set; }
        public TipStyle TipStyleCell { get; set; }
        /// <summary>Filter settings are kept; the stand-in draws no filter row.</summary>
        public DefaultableBoolean AllowRowFiltering { get; set; }
        public FilterClearButtonLocation FilterClearButtonLocation { get; set; }
        public FilterOperandStyle FilterOperandStyle { get; set; }
        public FilterOperatorDefaultValue FilterOperatorDefaultValue { get; set; }
    }

    public partial class UltraGridLayout
    {
        private ColScrollRegionsCollection colRegions;
        private RowScrollRegionsCollection rowRegions;
        public UseScrollWindow UseScrollWindow { get; set; }

        /// <summary>The column scroll regions, one until a region is split.</summary>
        public ColScrollRegionsCollection ColScrollRegions
        {
            get
            {
                if (colRegions == null) { colRegions = new ColScrollRegionsCollection(); colRegions.List.Add(new ColScrollRegion(this)); }
                return colRegions;
            }
        }

        public RowScrollRegionsCollection RowScrollRegions
        {
            get
            {
                if (rowRegions == null) { rowRegions = new RowScrollRegionsCollection(); rowRegions.List.Add(new RowScrollRegion(grid)); }
                return rowRegions;
            }
        }

        /// <summary>The grid's element tree as it stands now.</summary>
        public UltraGridUIElement UIElement => grid.UIElement as UltraGridUIElement;
    }

    public partial class UltraGridBand
    {
        private BandHeader header;

        public BandHeader Header => header ?? (header = new BandHeader(this));
        /// <summary>The column whose text a row previews under its cells.</summary>
        public string AutoPreviewField { get; set; }

        /// <summary>Where the band's rows start from the left of the scrolled area (its indent).</summary>
        public int GetOrigin(BandOrigin origin) => Layout == null ? 0 : GridElements.Indent(this);
        /// <summary>The width of the band's visible columns.</summary>
        public int GetExtent(BandOrigin origin) => GridElements.BandExtent(this);

        /// <summary>The first visible column (by position) that shows in the region, or the first visible column.</summary>
        public UltraGridColumn GetFirstVisibleCol(ColScrollRegion region, bool includeNonActivable)
        {
            var cols = GridElements.VisibleColumns(this);
            if (region == null) return cols.FirstOrDefault();
            return cols.FirstOrDefault(c => GridElements.ColumnOrigin(c) + c.Width > region.Position) ?? cols.FirstOrDefault();
        }
    }

    public partial class UltraGridColumn
    {
        public int Extent => Hidden ? 0 : Width;
        public int Level => 0;
        /// <summary>A column whose width the user may not change.</summary>
        public bool LockedWidth { get; set; }
        /// <summary>The longest text the cell editor takes (0 for no limit).</summary>
        public int MaxLength { get; set; }
        public int TabIndex { get; set; }
        public bool TabStop { get; set; } = true;

        /// <summary>The visible column next to this one by position.</summary>
        public UltraGridColumn GetRelatedVisibleColumn(VisibleRelation relation)
        {
            var cols = GridElements.VisibleColumns(Band);
            int i = cols.IndexOf(this);
            switch (relation)
            {
                case VisibleRelation.First: return cols.FirstOrDefault();
                case VisibleRelation.Last: return cols.LastOrDefault();
                case VisibleRelation.Next: return i >= 0 && i + 1 < cols.Count ? cols[i + 1] : null;
                default: return i > 0 ? cols[i - 1] : null;
            }
        }

        /// <summary>The width that fits the header caption and the cell texts (of the rows shown, or of all rows).</summary>
        public int CalculateAutoResizeWidth(PerformAutoSizeType type, bool includeHeader)
        {
            var grid = Band.Layout.Grid;
            using (var g = grid.CreateGraphics())
            {
                int w = includeHeader && Band.ColHeadersVisible ? (int)g.MeasureString(Header.Caption ?? "", grid.Font).Width : 0;
                IEnumerable<UltraGridRow> rows = type == PerformAutoSizeType.VisibleRows
                    ? GridElements.Displayed(grid.Rows).Where(r => r.Band == Band)
                    : Band.GetRowEnumerator(GridRowType.DataRow).Cast<UltraGridRow>();
                foreach (var row in rows) w = Math.Max(w, (int)g.MeasureString(row.Cells[this].Text, grid.Font).Width);
                return w + 6;
            }
        }
    }

    public partial class RowsCollection
    {
        private List<UltraGridRow> movedOrder;

        /// <summary>The rows shown (expanded child rows included).</summary>
        public int VisibleRowCount => GridElements.Displayed(this).Count();
        /// <summary>The rows that no filter hides.</summary>
        public int FilteredInRowCount => Ensure().Count(r => !r.IsFilteredOut);

        /// <summary>The row shown at a place among the rows shown, or Nothing.</summary>
        public UltraGridRow GetRowAtVisibleIndex(int index)
        {
            if (index < 0) return null;
            return GridElements.Displayed(this).Skip(index).FirstOrDefault();
        }

        /// <summary>Collapses every row (and, when recursive, every row below it).</summary>
        public void CollapseAll(bool recursive)
        {
            foreach (var r in Ensure())
            {
                if (recursive) r.CollapseAll(); else r.Expanded = false;
            }
            grid.Invalidate();
        }

        /// <summary>Moves a row to another place in this collection; the data keeps its own order.</summary>
        public void Move(UltraGridRow row, int newIndex, bool scrollIntoView)
        {
            var rows = Ensure().ToList();
            if (!rows.Remove(row)) throw new ArgumentException("The row is not in this collection.", nameof(row));
            rows.Insert(Math.Max(0, Math.Min(rows.Count, newIndex)), row);
            movedOrder = rows;
            grid.DataChanged();
            if (scrollIntoView && grid is UltraGrid g) g.ActiveRowScrollRegion.ScrollRowIntoView(row);
        }

        /// <summary>The rows in the order a Move left them: rows still there keep their place, new rows go where the data puts them.</summary>
        internal List<UltraGridRow> ApplyMoves(List<UltraGridRow> rows)
        {
            if (movedOrder == null) return rows;
            var kept = movedOrder.Where(rows.Contains).ToList();
            for (int i = 0; i < rows.Count; i++)
                if (!kept.Contains(rows[i])) kept.Insert(Math.Min(i, kept.Count), rows[i]);
            movedOrder = kept;
            return kept.ToList();
        }
    }

    public partial class UltraGridRow : GridItemBase
    {
        private Appearance cellAppearance;
        private int spacingBefore;

        /// <summary>True for the grid's active row; setting True makes it active, False leaves no active row.</summary>
        public bool Activated
        {
            get => grid.ActiveRowInternal == this;
            set { if (value) Activate(); else if (Activated) grid.ActivateRow(null); }
        }
        /// <summary>The colours every cell of the row draws with, where its own cell sets none.</summary>
        public Appearance CellAppearance { get => cellAppearance ?? (cellAppearance = new Appearance()); set => cellAppearance = value; }
        internal bool HasCellAppearance => cellAppearance != null;
        /// <summary>Empty space above the row.</summary>
        public int RowSpacingBefore { get => spacingBefore; set { spacingBefore = Math.Max(0, value); grid.Invalidate(); } }

        /// <summary>Draws the row again; ReloadData reads its data again and FireInitializeRow raises InitializeRow again.</summary>
        public void Refresh(RefreshRow action) => Refresh(action, false);
        public void Refresh(RefreshRow action, bool refreshChildRows)
        {
            if (action == RefreshRow.ReloadData) grid.DataChanged();
            if (action == RefreshRow.FireInitializeRow) grid.OnInitializeRow(new InitializeRowEventArgs(this, true));
            if (refreshChildRows && ChildBands != null)
                foreach (UltraGridChildBand cb in ChildBands.List) foreach (UltraGridRow r in cb.Rows) r.Refresh(action, true);
            grid.Invalidate();
        }

        public override UIElement GetUIElement(bool verifyElements) => grid.UIElement.GetDescendant(typeof(RowUIElement), this);
    }

    public partial class UltraGridCell : GridItemBase
    {
        private Appearance selectedAppearance;

        public Appearance SelectedAppearance { get => selectedAppearance ?? (selectedAppearance = new Appearance()); set => selectedAppearance = value; }
        internal bool HasSelectedAppearance => selectedAppearance != null;
        private bool hidden;
        /// <summary>A hidden cell keeps its place but shows nothing.</summary>
        public bool Hidden { get => hidden || Column.Hidden || Row.Hidden; set { hidden = value; Row.Grid.Invalidate(); } }
        internal bool OwnHidden => hidden;
        public int Width => Column.Width;
        public int Height => Row.Height;

        /// <summary>True for the grid's active cell; setting False leaves no active cell.</summary>
        public bool Activated
        {
            get => Row.Grid.ActiveCellInternal == this;
            set { if (value) Activate(); else if (Activated && Row.Grid is UltraGrid g) g.ActiveCell = null; }
        }

        public bool IsInEditMode => Row.Grid is UltraGrid g && g.EditCell == this;

        /// <summary>The cell takes edits where the grid, the column, the row and the cell all allow them.</summary>
        public bool CanEnterEditMode =>
            Row.Grid.DisplayLayout.Override.AllowUpdate != DefaultableBoolean.False && Activation == Activation.AllowEdit &&
            Row.Activation == Activation.AllowEdit && Column.CellActivation == Activation.AllowEdit && !Hidden;

        /// <summary>Drops the text being edited and leaves edit mode; the value stays as it was.</summary>
        public void CancelUpdate()
        {
            if (IsInEditMode) ((UltraGrid)Row.Grid).ExitEditMode(true, true);
        }

        public override UIElement GetUIElement(bool verifyElements) => Row.Grid.UIElement.GetDescendant(typeof(CellUIElement), this);
        public UIElement GetUIElement(RowScrollRegion rowScrollRegion, ColScrollRegion colScrollRegion) =>
            (colScrollRegion?.GetUIElement(rowScrollRegion) ?? (UIElement)Row.Grid.UIElement).GetDescendant(typeof(CellUIElement), this);
    }

    public partial class BeforeSortChangeEventArgs
    {
        internal BeforeSortChangeEventArgs(UltraGridBand band, SortedColumnsCollection sortedColumns) : this(band) { SortedColumns = sortedColumns; }
        /// <summary>The columns the band is about to be sorted on.</summary>
        public SortedColumnsCollection SortedColumns { get; }
    }

    public partial class SortedColumnsCollection
    {
        /// <summary>A list of columns a sort is about to use (not yet the band's own).</summary>
        internal SortedColumnsCollection(UltraGridBand band, IEnumerable<UltraGridColumn> columns) : this(band) { List.AddRange(columns); }
    }

    public partial class DoubleClickRowEventArgs
    {
        public DoubleClickRowEventArgs(UltraGridRow row, RowArea rowArea) : this(row) { RowArea = rowArea; }
        public RowArea RowArea { get; }
    }

    /// <summary>The area of the grid that holds the rows and headers (all but the caption and borders).</summary>
    public class DataAreaUIElement : UIElement
    {
        public DataAreaUIElement(UIElement parent) : base(parent) { }
    }

    /// <summary>Where a row scroll region crosses a column scroll region: the rows and headers shown there.</summary>
    public class RowColRegionIntersectionUIElement : UIElement
    {
        public RowColRegionIntersectionUIElement(UIElement parent, RowScrollRegion rowScrollRegion, ColScrollRegion colScrollRegion) : base(parent)
        {
            RowScrollRegion = rowScrollRegion; ColScrollRegion = colScrollRegion;
        }
        public RowScrollRegion RowScrollRegion { get; }
        public ColScrollRegion ColScrollRegion { get; }
    }

    /// <summary>The vertical scroll bar of a row scroll region.</summary>
    public class RowScrollbarUIElement : UIElement
    {
        public RowScrollbarUIElement(UIElement parent) : base(parent) { }
        protected override void DrawBackColor(ref UIElementDrawParams p)
        {
            p.Graphics.FillRectangle(SystemBrushes.ScrollBar, Rect);
            ControlPaint.DrawScrollButton(p.Graphics, new Rectangle(Rect.X, Rect.Y, Rect.Width, Rect.Width), ScrollButton.Up, System.Windows.Forms.ButtonState.Normal);
            ControlPaint.DrawScrollButton(p.Graphics, new Rectangle(Rect.X, Rect.Bottom - Rect.Width, Rect.Width, Rect.Width), ScrollButton.Down, System.Windows.Forms.ButtonState.Normal);
        }
    }

    /// <summary>The horizontal scroll bar of a column scroll region.</summary>
    public class ColScrollbarUIElement : UIElement
    {
        public ColScrollbarUIElement(UIElement parent) : base(parent) { }
        protected override void DrawBackColor(ref UIElementDrawParams p)
        {
            p.Graphics.FillRectangle(SystemBrushes.ScrollBar, Rect);
            ControlPaint.DrawScrollButton(p.Graphics, new Rectangle(Rect.X, Rect.Y, Rect.Height, Rect.Height), ScrollButton.Left, System.Windows.Forms.ButtonState.Normal);
            ControlPaint.DrawScrollButton(p.Graphics, new Rectangle(Rect.Right - Rect.Height, Rect.Y, Rect.Height, Rect.Height), ScrollButton.Right, System.Windows.Forms.ButtonState.Normal);
        }
    }

    /// <summary>The arrow in a header that shows which way its column is sorted.</summary>
    public class SortIndicatorUIElement : UIElement
    {
        public SortIndicatorUIElement(UIElement parent, SortIndicator sortIndicator) : base(parent) { SortIndicator = sortIndicator; }
        public SortIndicator SortIndicator { get; }
        protected override void DrawForeground(ref UIElementDrawParams p)
        {
            int cx = Rect.X + Rect.Width / 2, cy = Rect.Y + Rect.Height / 2;
            var pts = SortIndicator == SortIndicator.Descending
                ? new[] { new Point(cx - 4, cy - 2), new Point(cx + 4, cy - 2), new Point(cx, cy + 2) }
                : new[] { new Point(cx - 4, cy + 2), new Point(cx + 4, cy + 2), new Point(cx, cy - 2) };
            p.Graphics.FillPolygon(SystemBrushes.ControlDark, pts);
        }
    }

    /// <summary>The text of a cell as its editor shows it.</summary>
    public class EditorWithTextUIElement : UIElement
    {
        public EditorWithTextUIElement(UIElement parent) : base(parent) { }
        protected override void DrawForeground(ref UIElementDrawParams p)
        {
            var cell = (Parent as CellUIElement)?.Cell;
            if (cell == null || cell.IsInEditMode) return;
            var fore = Appearance?.ForeColor ?? Color.Empty;
            if (fore.IsEmpty) fore = SystemColors.WindowText;
            var app = cell.HasAppearance ? cell.Appearance : null;
            var h = app != null && app.TextHAlign != HAlign.Default ? app.TextHAlign : cell.Column.CellAppearance.TextHAlign;
            var align = h == HAlign.Right ? TextFormatFlags.Right : h == HAlign.Center ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left;
            var font = Appearance?.FontData.Apply(p.Font) ?? p.Font;
            TextRenderer.DrawText(p.Graphics, cell.Text, font, Rectangle.Inflate(Rect, -2, 0), fore, align | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
        }
    }

    internal static partial class GridElements
    {
        internal static List<UltraGridColumn> VisibleColumns(UltraGridBand band) =>
            band == null ? new List<UltraGridColumn>() : band.Columns.Where(c => !c.Hidden).OrderBy(c => c.Header.VisiblePosition).ThenBy(c => c.Index).ToList();

        internal static int BandExtent(UltraGridBand band) => band == null ? 0 : VisibleColumns(band).Sum(c => c.Width);

        /// <summary>The column's left edge from the band's origin.</summary>
        internal static int ColumnOrigin(UltraGridColumn column)
        {
            int x = 0;
            foreach (var c in VisibleColumns(column.Band)) { if (c == column) break; x += c.Width; }
            return x;
        }

        internal static int HeaderHeight(UltraGridBase grid) => RowHeight(grid);

        /// <summary>The row's height as drawn, its spacing above included.</summary>
        internal static int RowSpan(UltraGridBase grid, UltraGridRow row) => DrawnHeight(grid, row) + row.RowSpacingBefore;

        internal static int DrawnHeight(UltraGridBase grid, UltraGridRow row) =>
            Math.Max(grid.DisplayLayout.Override.MinRowHeight, row.HeightSet ? row.Height : RowHeight(grid));

        internal static bool ShowsHeaders(UltraGridBase grid) => grid.DisplayLayout.Bands.Count > 0 && grid.DisplayLayout.Bands[0].ColHeadersVisible;

        internal static int RowAreaHeight(UltraGridBase grid) =>
            Math.Max(1, grid.ClientSize.Height - (ShowsHeaders(grid) ? HeaderHeight(grid) : 0) - (NeedsColScrollbar(grid) ? SystemInformation.HorizontalScrollBarHeight : 0));

        private static bool ScrollbarsAllow(UltraGridBase grid, bool vertical)
        {
            switch (grid.DisplayLayout.Scrollbars)
            {
                case Scrollbars.None: return false;
                case Scrollbars.Vertical: return vertical;
                case Scrollbars.Horizontal: return !vertical;
                default: return true;
            }
        }

        internal static bool NeedsRowScrollbar(UltraGridBase grid)
        {
            if (!ScrollbarsAllow(grid, true) || grid.DisplayLayout.Bands.Count == 0) return false;
            int space = grid.ClientSize.Height - (ShowsHeaders(grid) ? HeaderHeight(grid) : 0);
            int used = 0;
            foreach (var r in Displayed(grid.Rows)) { used += RowSpan(grid, r); if (used > space) return true; }
            return grid.TopIndex > 0;
        }

        internal static bool NeedsColScrollbar(UltraGridBase grid)
        {
            if (!ScrollbarsAllow(grid, false) || grid.DisplayLayout.Bands.Count == 0) return false;
            var band = grid.DisplayLayout.Bands[0];
            if (grid.DisplayLayout.AutoFitStyle == AutoFitStyle.ResizeAllColumns) return false;
            return grid.DisplayLayout.ColScrollRegions.Cast<ColScrollRegion>().Any(r => r.Scrollbar != Scrollbar.Hide && Indent(band) + BandExtent(band) > r.Width + 1);
        }

        internal static int DataAreaWidth(UltraGridBase grid)
        {
            int w = grid.ClientSize.Width;
            if (grid.DisplayLayout.Bands.Count > 0 && ScrollbarsAllow(grid, true))
            {
                int space = grid.ClientSize.Height - (ShowsHeaders(grid) ? HeaderHeight(grid) : 0);
                int used = 0;
                foreach (var r in Displayed(grid.Rows)) { used += RowSpan(grid, r); if (used > space) { w -= SystemInformation.VerticalScrollBarWidth; break; } }
            }
            return Math.Max(0, w);
        }

        /// <summary>
        /// Adds the children of one element of a grid: the data area under the root; the region
        /// crossings and scroll bars under the data area; rows and then band 0's headers under a
        /// crossing; column headers under band headers; caption and sort arrow under a header; cells
        /// under a row; the row's image and the editor text under a cell.
        /// </summary>
        internal static void Build(UltraGridBase grid, UIElement parent)
        {
            var layout = grid.DisplayLayout;
            switch (parent)
            {
                case UltraGridUIElement root:
                    root.AddChild(new DataAreaUIElement(root) { Rect = root.Rect });
                    break;
                case DataAreaUIElement area:
                {
                    if (layout.Bands.Count == 0) return;
                    int bottom = area.Rect.Bottom - (NeedsColScrollbar(grid) ? SystemInformation.HorizontalScrollBarHeight : 0);
                    var rowRegion = layout.RowScrollRegions[0];
                    foreach (ColScrollRegion region in layout.ColScrollRegions)
                        area.AddChild(new RowColRegionIntersectionUIElement(area, rowRegion, region) { Rect = new Rectangle(area.Rect.X + region.Left, area.Rect.Y, region.Width, bottom - area.Rect.Y) });
                    if (NeedsRowScrollbar(grid))
                    {
                        int w = SystemInformation.VerticalScrollBarWidth;
                        area.AddChild(new RowScrollbarUIElement(area) { Rect = new Rectangle(area.Rect.Right - w, area.Rect.Y, w, bottom - area.Rect.Y) });
                    }
                    if (bottom < area.Rect.Bottom)
                        foreach (ColScrollRegion region in layout.ColScrollRegions)
                            if (region.Scrollbar != Scrollbar.Hide)
                                area.AddChild(new ColScrollbarUIElement(area) { Rect = new Rectangle(area.Rect.X + region.Left, bottom, region.Width, area.Rect.Bottom - bottom), PrimaryContext = region });
                    break;
                }
                case RowColRegionIntersectionUIElement isect:
                {
                    var band0 = layout.Bands[0];
                    var r = isect.Rect;
                    int y = r.Y;
                    int hh = HeaderHeight(grid);
                    bool headers = band0.ColHeadersVisible;
                    if (headers) y += hh;
                    int x0 = r.X - isect.ColScrollRegion.Position;
                    int width = Math.Max(r.Width + isect.ColScrollRegion.Position, Indent(band0) + BandExtent(band0));
                    foreach (var row in Displayed(grid.Rows).Skip(isect.RowScrollRegion.ScrollPosition))
                    {
                        if (y >= r.Bottom) break;
                        y += row.RowSpacingBefore;
                        int h = DrawnHeight(grid, row);
                        if (!row.HeightSet) row.LayoutHeight(h);
                        var re = isect.AddChild(new RowUIElement(isect, row) { Rect = new Rectangle(x0, y, width, h) });
                        re.Appearance = grid.RowAppearance(row);
                        re.BorderStyle = layout.Override.BorderStyleRow;
                        y += h;
                    }
                    if (headers)
                        isect.AddChild(new BandHeadersUIElement(isect, band0, false, grid.Rows) { Rect = new Rectangle(x0 + Indent(band0), r.Y, BandExtent(band0), hh) });
                    break;
                }
                case BandHeadersUIElement bh:
                {
                    int x = bh.Rect.X;
                    var cols = VisibleColumns(bh.Band);
                    for (int i = 0; i < cols.Count; i++)
                    {
                        var col = cols[i];
                        int w = col.Width;
                        if (i == cols.Count - 1 && bh.Band.Layout.AutoFitStyle == AutoFitStyle.ExtendLastColumn)
                            w = Math.Max(w, bh.Parent == null ? w : bh.Parent.Rect.Right - x);
                        bh.AddChild(new HeaderUIElement(bh) { Rect = new Rectangle(x, bh.Rect.Y, w, bh.Rect.Height), Caption = col.Header.Caption, PrimaryContext = col.Header, Appearance = col.Header.Appearance });
                        x += w;
                    }
                    break;
                }
                case HeaderUIElement he when he.Header is ColumnHeader ch:
                {
                    var r = Rectangle.Inflate(he.Rect, -2, 0);
                    bool sorted = ch.Column.SortIndicator == SortIndicator.Ascending || ch.Column.SortIndicator == SortIndicator.Descending;
                    var text = he.AddChild(new TextUIElement(he, ch.Caption) { Rect = sorted ? new Rectangle(r.X, r.Y, Math.Max(0, r.Width - 12), r.Height) : r, HAlign = HeaderAlign(grid, ch) });
                    text.Appearance = ch.Appearance;
                    if (sorted) he.AddChild(new SortIndicatorUIElement(he, ch.Column.SortIndicator) { Rect = new Rectangle(r.Right - 12, r.Y, 12, r.Height) });
                    break;
                }
                case RowUIElement re:
                {
                    var row = re.Row;
                    var o = layout.Override;
                    foreach (var (col, x, w) in Columns(row.Band, re.Rect.Width))
                    {
                        var cell = row.Cells[col];
                        var ce = re.AddChild(new CellUIElement(re, cell) { Rect = new Rectangle(re.Rect.X + x, re.Rect.Y, w, re.Rect.Height) });
                        ce.Appearance = grid.CellAppearance(cell, re.Appearance);
                        ce.BorderStyle = o.BorderStyleCell == UIElementBorderStyle.Default ? UIElementBorderStyle.None : o.BorderStyleCell;
                    }
                    break;
                }
                case CellUIElement ce when !ce.Cell.OwnHidden:
                {
                    var cell = ce.Cell;
                    var r = ce.Rect;
                    if (cell.Row.HasAppearance && cell.Row.Appearance.Image is Image img && cell.Column == FirstVisible(cell.Row.Band))
                    {
                        int s = Math.Min(16, r.Height);
                        ce.AddChild(new ImageUIElement(ce, img) { Rect = new Rectangle(r.X + 1, r.Y + (r.Height - s) / 2, s, s) });
                        r = new Rectangle(r.X + 18, r.Y, Math.Max(0, r.Width - 18), r.Height);
                    }
                    else if (cell.HasAppearance && cell.Appearance.Image is Image cimg)
                    {
                        int s = Math.Min(16, r.Height);
                        ce.AddChild(new ImageUIElement(ce, cimg) { Rect = new Rectangle(r.X + 1, r.Y + (r.Height - s) / 2, s, s) });
                        r = new Rectangle(r.X + 18, r.Y, Math.Max(0, r.Width - 18), r.Height);
                    }
                    if (cell.Column.DataType != typeof(bool) && cell.Column.Style != ColumnStyle.CheckBox)
                        ce.AddChild(new EditorWithTextUIElement(ce) { Rect = r, Appearance = ce.Appearance });
                    break;
                }
            }
        }

        private static HAlign HeaderAlign(UltraGridBase grid, ColumnHeader ch)
        {
            if (ch.Appearance.TextHAlign != HAlign.Default) return ch.Appearance.TextHAlign;
            var h = grid.DisplayLayout.Override.HeaderAppearance.TextHAlign;
            return h == HAlign.Default ? HAlign.Left : h;
        }
    }

    public abstract partial class UltraGridBase
    {
        private ColScrollRegion activeColScrollRegion;
        private int updateLevel, suspendSync;

        public event EventHandler<Infragistics.Win.PropertyChangedEventArgs> PropertyChanged;
        public event ColScrollRegionEventHandler AfterColRegionSize;

        /// <summary>The column scroll region that has the focus (the first until another is made active).</summary>
        public ColScrollRegion ActiveColScrollRegion
        {
            get => activeColScrollRegion != null && DisplayLayout.ColScrollRegions.IndexOf(activeColScrollRegion) >= 0 ? activeColScrollRegion : DisplayLayout.ColScrollRegions[0];
            set => activeColScrollRegion = value;
        }

        /// <summary>Stops drawing until EndUpdate.</summary>
        public void BeginUpdate() { updateLevel++; }
        public void EndUpdate() { if (updateLevel > 0) updateLevel--; if (updateLevel == 0) Invalidate(); }
        internal bool Updating => updateLevel > 0;

        /// <summary>Data changes only mark the rows to be read again (and draw nothing) until ResumeRowSynchronization.</summary>
        public void SuspendRowSynchronization() { suspendSync++; }
        public void ResumeRowSynchronization() { if (suspendSync > 0) suspendSync--; if (suspendSync == 0) Invalidate(); }
        internal bool SyncSuspended => suspendSync > 0;

        internal virtual UltraGridCell ActiveCellInternal => null;
        internal virtual bool OnBeforeCellUpdate(UltraGridCell cell, object newValue) => true;
        internal virtual void OnAfterCellUpdate(UltraGridCell cell) { }
        internal virtual void RowExpandedChanged(UltraGridRow row) { Invalidate(); }
        internal virtual void OnAfterRowInsert(UltraGridRow row) { }

        internal void OnPropertyChanged(PropChangeInfo info)
        {
            if (EventManager.AllEventsEnabled) PropertyChanged?.Invoke(this, new Infragistics.Win.PropertyChangedEventArgs(info));
            Invalidate();
        }

        internal void OnColRegionSized(ColScrollRegion region)
        {
            if (EventManager.AllEventsEnabled) AfterColRegionSize?.Invoke(this, new ColScrollRegionEventArgs(region));
        }

        /// <summary>The colours of a cell: its row's, then the row's cell settings, the cell's own, and the selected or active cell's.</summary>
        internal Appearance CellAppearance(UltraGridCell cell, Appearance row)
        {
            var a = (Appearance)row.Clone();
            void Over(Appearance x)
            {
                if (x == null) return;
                if (!x.BackColor.IsEmpty) a.BackColor = x.BackColor;
                if (!x.ForeColor.IsEmpty) a.ForeColor = x.ForeColor;
                if (!x.BorderColor.IsEmpty) a.BorderColor = x.BorderColor;
                if (x.FontData.ShouldSerialize()) { var f = a.FontData; var s = x.FontData; if (s.Bold != DefaultableBoolean.Default) f.Bold = s.Bold; if (s.Italic != DefaultableBoolean.Default) f.Italic = s.Italic; if (s.Underline != DefaultableBoolean.Default) f.Underline = s.Underline; if (s.Strikeout != DefaultableBoolean.Default) f.Strikeout = s.Strikeout; if (!string.IsNullOrEmpty(s.Name)) f.Name = s.Name; if (s.SizeInPoints > 0) f.SizeInPoints = s.SizeInPoints; }
                if (!x.BackColorDisabled2.IsEmpty) a.BackColorDisabled2 = x.BackColorDisabled2;
            }
            Over(DisplayLayout.Override.CellAppearance);
            Over(cell.Column.CellAppearance);
            if (cell.Row.HasCellAppearance) Over(cell.Row.CellAppearance);
            if (cell.HasAppearance) Over(cell.Appearance);
            if (cell.Selected) { Over(DisplayLayout.Override.SelectedCellAppearance); if (cell.HasSelectedAppearance) Over(cell.SelectedAppearance); }
            if (cell == ActiveCellInternal) Over(DisplayLayout.Override.ActiveCellAppearance);
            return a;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (Updating) return;
            base.OnPaint(e);
        }
    }

    public partial class UltraGrid
    {
        private TextBox editor;
        private UltraGridCell editCell;
        private string editStart;

        internal UltraGridCell EditCell => editCell;
        internal bool IsInEditMode => editCell != null;

        /// <summary>Carries out a grid action on the active cell or row; false where it could not be done.</summary>
        public bool PerformAction(UltraGridAction action) => PerformAction(action, false, false);
        public bool PerformAction(UltraGridAction action, bool shift, bool control)
        {
            switch (action)
            {
                case UltraGridAction.EnterEditMode: return EnterEditMode();
                case UltraGridAction.ExitEditMode: return IsInEditMode && ExitEditMode(false, false);
                case UltraGridAction.CopySelectedCells:
                {
                    // The selected rows (else the active row), a line each, the shown cells separated by tabs.
                    var rows = Selected.Rows.Count > 0 ? Selected.Rows.List.ToList() : (ActiveRow != null ? new List<UltraGridRow> { ActiveRow } : new List<UltraGridRow>());
                    if (rows.Count == 0) return false;
                    Clipboard.SetText(string.Join(Environment.NewLine, rows.Select(r => string.Join("\t", r.Band.Columns.Where(c => !c.HiddenResolved).Select(c => r.Cells[c].Text)))));
                    return true;
                }
                case UltraGridAction.NextRow:
                case UltraGridAction.PrevRow:
                {
                    var shown = GridElements.Displayed(Rows).ToList();
                    if (shown.Count == 0) return false;
                    int i = ActiveRow == null ? -1 : shown.IndexOf(ActiveRow);
                    var to = shown[action == UltraGridAction.NextRow ? Math.Min(shown.Count - 1, i + 1) : Math.Max(0, i - 1)];
                    ActiveRow = to;
                    return ActiveRow == to;
                }
            }
            return false;
        }

        /// <summary>Writes the text being edited into the cell (edit mode stays on).</summary>
        public void UpdateData()
        {
            if (IsInEditMode) Commit();
        }

        /// <summary>Puts a text box over the active cell where the cell takes edits and BeforeEnterEditMode lets it.</summary>
        private bool EnterEditMode()
        {
            var cell = ActiveCell;
            if (cell == null || IsInEditMode || !cell.CanEnterEditMode) return IsInEditMode;
            if (EventManager.AllEventsEnabled)
            {
                var before = new CancelEventArgs();
                RaiseBeforeEnterEditMode(before);
                if (before.Cancel) return false;
            }
            ActiveRowScrollRegion.ScrollRowIntoView(cell.Row);
            var element = cell.GetUIElement();
            var rect = element?.Rect ?? Rectangle.Empty;
            editCell = cell;
            editStart = cell.Text;
            var back = DisplayLayout.Override.EditCellAppearance.BackColor;
            editor = new TextBox
            {
                BorderStyle = System.Windows.Forms.BorderStyle.None, Text = editStart, Font = Font, Bounds = Rectangle.Inflate(rect, -1, -1),
                MaxLength = cell.Column.MaxLength > 0 ? cell.Column.MaxLength : 32767, BackColor = back.IsEmpty ? SystemColors.Window : back,
            };
            editor.TextChanged += (s, e) => OnCellChange(editCell);
            editor.KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.Enter) { e.Handled = true; ExitEditMode(false, false); Focus(); }
                else if (e.KeyCode == Keys.Escape) { e.Handled = true; ExitEditMode(true, false); Focus(); }
            };
            editor.LostFocus += (s, e) => { if (IsInEditMode && !ContainsFocus) ExitEditMode(false, true); };
            Controls.Add(editor);
            editor.Focus();
            editor.SelectAll();
            Invalidate();
            return true;
        }

        /// <summary>
        /// Leaves edit mode: BeforeExitEditMode may keep the cell in edit mode (unless forced), the
        /// edited text is written to the cell unless cancelled, then AfterExitEditMode.
        /// </summary>
        internal bool ExitEditMode(bool cancel, bool force)
        {
            if (!IsInEditMode) return true;
            if (EventManager.AllEventsEnabled)
            {
                var before = new BeforeExitEditModeEventArgs();
                RaiseBeforeExitEditMode(before);
                if (before.Cancel && !force) return false;
            }
            if (!IsInEditMode) return true;
            if (!cancel) Commit();
            var box = editor;
            editor = null; editCell = null;
            Controls.Remove(box);
            box.Dispose();
            Invalidate();
            if (EventManager.AllEventsEnabled) RaiseAfterExitEditMode();
            return true;
        }

        /// <summary>Writes the editor's text to the cell as the column's type where it changed.</summary>
        private void Commit()
        {
            var cell = editCell;
            string text = editor.Text;
            if (text == cell.Text) return;
            object value = text;
            var type = cell.Column.DataType;
            if (text.Length == 0 && type != typeof(string) && type != typeof(object)) value = DBNull.Value;
            else if (type != null && type != typeof(string) && type != typeof(object))
                value = Convert.ChangeType(text, Nullable.GetUnderlyingType(type) ?? type, System.Globalization.CultureInfo.CurrentCulture);
            cell.Value = value;
        }

        internal override bool OnBeforeCellUpdate(UltraGridCell cell, object newValue)
        {
            if (!EventManager.AllEventsEnabled) return true;
            var before = new BeforeCellUpdateEventArgs(cell, newValue);
            RaiseBeforeCellUpdate(before);
            return !before.Cancel;
        }

        internal override void OnAfterCellUpdate(UltraGridCell cell)
        {
            if (EventManager.AllEventsEnabled) AfterCellUpdate?.Invoke(this, new CellEventArgs(cell));
        }

        internal override void RowExpandedChanged(UltraGridRow row)
        {
            base.RowExpandedChanged(row);
            if (!EventManager.AllEventsEnabled) return;
            if (row.Expanded) RaiseAfterRowExpanded(new RowEventArgs(row)); else RaiseAfterRowCollapsed(new RowEventArgs(row));
        }

        internal override void OnAfterRowInsert(UltraGridRow row)
        {
            if (EventManager.AllEventsEnabled) RaiseAfterRowInsert(new RowEventArgs(row));
        }

        /// <summary>A double click on a header raises DoubleClickHeader; one on a cell raises DoubleClickCell and DoubleClickRow.</summary>
        protected override void OnDoubleClick(EventArgs e)
        {
            base.OnDoubleClick(e);
            if (!EventManager.AllEventsEnabled) return;
            var hit = UIElement.ElementFromPoint(PointToClient(Cursor.Position));
            var header = hit as HeaderUIElement ?? hit?.GetAncestor<HeaderUIElement>();
            if (header?.Header is ColumnHeader ch) { RaiseDoubleClickHeader(new DoubleClickHeaderEventArgs(ch)); return; }
            var cell = hit?.GetContext(typeof(UltraGridCell)) as UltraGridCell;
            if (cell != null) RaiseDoubleClickCell(new DoubleClickCellEventArgs(cell));
            var row = cell?.Row ?? hit?.GetContext(typeof(UltraGridRow)) as UltraGridRow;
            if (row != null) RaiseDoubleClickRow(new DoubleClickRowEventArgs(row, cell != null ? RowArea.Cell : RowArea.Other));
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            ActiveRowScrollRegion.ScrollPosition -= Math.Sign(e.Delta) * 3;
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            foreach (ColScrollRegion r in DisplayLayout.ColScrollRegions) OnColRegionSized(r);
        }
    }
}
