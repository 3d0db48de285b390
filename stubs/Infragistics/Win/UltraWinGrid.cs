// Stand-in for Infragistics' grid (Infragistics.Win.UltraWinGrid): the layout of bands, columns and
// settings, the rows read from the bound data (child rows under their parent through the data's
// relations), cells that read and write the bound values, the active row and cell, the selection,
// sorting, and the events a grid raises as rows are built, activated, selected and edited.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public enum CellClickAction { Default, Edit, RowSelect, CellSelect, EditAndSelectText }
    public enum HeaderClickAction { Default, Select, SortSingle, SortMulti }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill }
    public enum ScrollStyle { Default, Immediate, Deferred }
    public enum ViewStyleBand { Vertical, Horizontal, OutlookGroupBy }
    public enum ViewStyle { SingleBand, MultiBand }
    public enum EditAreaDisplayStyle { Default, DisplayText }
    public enum AutoFitStyle { None, ResizeAllColumns, ExtendLastColumn }
    public enum SelectType { Default, None, Single, Extended, SingleAutoDrag }
    public enum TabNavigation { NextCell, NextControl, NextControlOnLastCell }
    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }
    public enum GridRowType { DataRow, GroupByRow }
    public enum Scrollbars { Default, None, Horizontal, Vertical, Both, Automatic }
    public enum PerformAutoSizeType { None, VisibleRows, AllRowsInBand }
    public enum AllowColSizing { Default, None, Free, Synchronized }
    public enum RowConnectorStyle { Default, None, Dotted, Dashed, Solid, Inset, Raised }
    public enum ShowExpansionIndicator { Default, Always, Never, CheckOnExpand }
    public enum SiblingRow { First, Last, Next, Previous }
    public enum ChildRow { First, Last }
    public enum UltraComboStyle { DropDown, DropDownList }
    public enum SortIndicator { Default, None, Ascending, Descending, Disabled }
    public enum AllowAddNew { Default, No, Yes, TemplateOnBottom }
    public enum AllowColMoving { Default, NotAllowed, WithinBand, WithinGroup }
    public enum AllowColSwapping { Default, NotAllowed, WithinBand, WithinGroup }
    public enum RowSizing { Default, Fixed, Free, AutoFixed, AutoFree }
    public enum RowSizingArea { Default, EntireRow }
    public enum SupportDataErrorInfo { None }
    public enum ColumnStyle { Default, Edit, EditButton, DropDown, DropDownList, DropDownCalendar, CheckBox, Image }
    public enum UltraGridAction { EnterEditMode, ExitEditMode, ToggleDropdown, CloseDropdown, NextCell, PrevCell, NextRow, PrevRow, CopySelectedCells }
    public enum SortComparisonType { Default, CaseSensitive }
    public enum FilterComparisonType { Default, CaseSensitive }
    public enum FilterOperandStyle { Default, None, Disabled, Edit, DropDownList, Combo, Custom }
    public enum FilterOperatorDefaultValue { Equals, NotEquals, LessThan, GreaterThan, GreaterThanOrEqualTo, Like, Match, NotLike, StartsWith, EndsWith, Contains, LikeAnd }
    [Flags] public enum FilterOperatorDropDownItems { Default = 0, None = 1, Equals = 2, NotEquals = 4, LessThan = 8, GreaterThan = 32, GreaterThanOrEqualTo = 64, Like = 128, Contains = 256, All = 0x7fffffff }
    public enum FilterClearButtonLocation { Default, Row, Hidden }

    public class BeforeRowsDeletedEventArgs : System.ComponentModel.CancelEventArgs
    {
        public BeforeRowsDeletedEventArgs(UltraGridRow[] rows, bool displayPromptMsg) { Rows = rows; DisplayPromptMsg = displayPromptMsg; }
        public UltraGridRow[] Rows { get; }
        /// <summary>Whether the grid asks the user before it deletes the rows.</summary>
        public bool DisplayPromptMsg { get; set; }
    }
    public delegate void BeforeRowsDeletedEventHandler(object sender, BeforeRowsDeletedEventArgs e);

    public class RowSelectedEventArgs : EventArgs
    {
        public RowSelectedEventArgs(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; }
    }
    public delegate void RowSelectedEventHandler(object sender, RowSelectedEventArgs e);

    public class InitializeRowEventArgs : EventArgs
    {
        public InitializeRowEventArgs(UltraGridRow row, bool reInitialize) { Row = row; ReInitialize = reInitialize; }
        public UltraGridRow Row { get; }
        public bool ReInitialize { get; }
    }
    public delegate void InitializeRowEventHandler(object sender, InitializeRowEventArgs e);

    public class AfterSelectChangeEventArgs : EventArgs
    {
        public AfterSelectChangeEventArgs(Type type) { Type = type; }
        public Type Type { get; }
    }
    public delegate void AfterSelectChangeEventHandler(object sender, AfterSelectChangeEventArgs e);

    public class CellEventArgs : EventArgs
    {
        public CellEventArgs(UltraGridCell cell) { Cell = cell; }
        public UltraGridCell Cell { get; }
    }
    public delegate void CellEventHandler(object sender, CellEventArgs e);

    /// <summary>Settings a layout gives every band's rows, cells and headers.</summary>
    public partial class UltraGridOverride
    {
        public Appearance ActiveCellAppearance { get; set; } = new Appearance();
        public Appearance ActiveRowAppearance { get; set; } = new Appearance();
        public Appearance SelectedRowAppearance { get; set; } = new Appearance();
        public Appearance HotTrackRowAppearance { get; set; } = new Appearance();
        public Appearance HotTrackCellAppearance { get; set; } = new Appearance();
        public Appearance CardAreaAppearance { get; set; } = new Appearance();
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance GroupByRowAppearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance RowAppearance { get; set; } = new Appearance();
        public Appearance TemplateAddRowAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleRow { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public int CellPadding { get; set; } = -1;
        public HeaderClickAction HeaderClickAction { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public DefaultableBoolean RowSelectors { get; set; }
        public DefaultableBoolean AllowGroupBy { get; set; }
        public DefaultableBoolean GroupByColumnsHidden { get; set; }
        public SelectType SelectTypeRow { get; set; }
        public SelectType SelectTypeCell { get; set; }
        public AllowColSizing AllowColSizing { get; set; }
        public DefaultableBoolean CellMultiLine { get; set; }
        public AllowAddNew AllowAddNew { get; set; }
        public AllowColMoving AllowColMoving { get; set; }
        public AllowColSwapping AllowColSwapping { get; set; }
        public DefaultableBoolean AllowDelete { get; set; }
        public DefaultableBoolean AllowUpdate { get; set; }
        public RowSizing RowSizing { get; set; }
        public RowSizingArea RowSizingArea { get; set; }
        public SupportDataErrorInfo SupportDataErrorInfo { get; set; }
        public Appearance AddRowAppearance { get; set; } = new Appearance();
        public Appearance AddRowCellAppearance { get; set; } = new Appearance();
        public Appearance CellButtonAppearance { get; set; } = new Appearance();
        public Appearance DataErrorRowAppearance { get; set; } = new Appearance();
        public Appearance DataErrorRowSelectorAppearance { get; set; } = new Appearance();
        public Appearance FixedHeaderAppearance { get; set; } = new Appearance();
        public Appearance GroupByColumnAppearance { get; set; } = new Appearance();
        public Appearance GroupByColumnHeaderAppearance { get; set; } = new Appearance();
        public Appearance RowSelectorAppearance { get; set; } = new Appearance();
    }

    public class GroupByBox
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance BandLabelAppearance { get; set; } = new Appearance();
        public Appearance PromptAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
        public bool Hidden { get; set; } = true;
        public UIElementBorderStyle ButtonBorderStyle { get; set; }
        public Color ButtonConnectorColor { get; set; }
    }

    /// <summary>The box of buttons that add a row to a band.</summary>
    public class AddNewBox
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ButtonAppearance { get; set; } = new Appearance();
        public bool Hidden { get; set; } = true;
    }

    /// <summary>The settings and bands of one grid.</summary>
    public partial class UltraGridLayout
    {
        private readonly UltraGridBase grid;
        internal UltraGridLayout(UltraGridBase grid) { this.grid = grid; Bands = new BandsCollection(this); }

        internal UltraGridBase Grid => grid;
        public BandsCollection Bands { get; }
        public RowsCollection Rows => grid.Rows;
        public UltraGridOverride Override { get; } = new UltraGridOverride();
        public GroupByBox GroupByBox { get; } = new GroupByBox();
        public Appearance Appearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
        public DefaultableBoolean CaptionVisible { get; set; }
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public ScrollBounds ScrollBounds { get; set; }
        public ScrollStyle ScrollStyle { get; set; }
        public ViewStyleBand ViewStyleBand { get; set; }
        public ViewStyle ViewStyle { get; set; } = ViewStyle.MultiBand;
        public AutoFitStyle AutoFitStyle { get; set; }
        public TabNavigation TabNavigation { get; set; }
        public int InterBandSpacing { get; set; }
        public Scrollbars Scrollbars { get; set; }
        public RowConnectorStyle RowConnectorStyle { get; set; }
        public AddNewBox AddNewBox { get; } = new AddNewBox();
        public UIElementBorderStyle BorderStyleCaption { get; set; }
        public Appearance CaptionAppearance { get; set; } = new Appearance();
        /// <summary>Bands laid out at design time; the grid's bands come from its data.</summary>
        public List<UltraGridBand> BandsSerializer { get; } = new List<UltraGridBand>();

        /// <summary>
        /// Saves the columns' settings of every band (caption, width, hidden, position, sort) as XML;
        /// Load and LoadFromXml put them back on the columns of the same keys.
        /// </summary>
        public void SaveAsXml(System.IO.Stream stream) { Save(stream); }
        public void LoadFromXml(System.IO.Stream stream) { Load(stream); }

        public void Save(System.IO.Stream stream)
        {
            var doc = new System.Xml.Linq.XElement("Layout",
                Bands.List.Select(b => new System.Xml.Linq.XElement("Band", new System.Xml.Linq.XAttribute("index", b.Index),
                    b.Columns.Select(c => new System.Xml.Linq.XElement("Column",
                        new System.Xml.Linq.XAttribute("key", c.Key),
                        new System.Xml.Linq.XAttribute("caption", c.Header.Caption ?? ""),
                        new System.Xml.Linq.XAttribute("width", c.Width),
                        new System.Xml.Linq.XAttribute("hidden", c.Hidden),
                        new System.Xml.Linq.XAttribute("position", c.Header.VisiblePosition),
                        new System.Xml.Linq.XAttribute("sort", b.SortedColumns.List.Contains(c) ? c.SortIndicator.ToString() : "None"))))));
            doc.Save(stream);
        }

        public void Load(string fileName)
        {
            using (var stream = System.IO.File.OpenRead(fileName)) Load(stream);
        }

        public void Load(System.IO.Stream stream)
        {
            var doc = System.Xml.Linq.XElement.Load(stream);
            foreach (var be in doc.Elements("Band"))
            {
                int index = (int)be.Attribute("index");
                if (index < 0 || index >= Bands.Count) continue;
                var band = Bands[index];
                band.SortedColumns.List.Clear();
                foreach (var ce in be.Elements("Column"))
                {
                    var key = (string)ce.Attribute("key");
                    if (!band.Columns.Exists(key)) continue;
                    var c = band.Columns[key];
                    c.Header.Caption = (string)ce.Attribute("caption");
                    c.Width = (int)ce.Attribute("width");
                    c.Hidden = (bool)ce.Attribute("hidden");
                    c.Header.VisiblePosition = (int)ce.Attribute("position");
                    var sort = (SortIndicator)Enum.Parse(typeof(SortIndicator), (string)ce.Attribute("sort"));
                    if (sort == SortIndicator.Ascending || sort == SortIndicator.Descending) band.SortedColumns.Add(c, sort == SortIndicator.Descending);
                    else c.SortIndicator = SortIndicator.None;
                }
            }
            grid.DataChanged();
        }

        /// <summary>Widens each visible column of every band to its widest header or cell text.</summary>
        public void PerformAutoResizeColumns(bool sizeHiddenColumns, PerformAutoSizeType type)
        {
            if (type == PerformAutoSizeType.None) return;
            using (var g = grid.CreateGraphics())
                foreach (UltraGridBand band in Bands)
                    foreach (UltraGridColumn col in band.Columns)
                    {
                        if (col.Hidden && !sizeHiddenColumns) continue;
                        int w = band.ColHeadersVisible ? (int)g.MeasureString(col.Header.Caption ?? "", grid.Font).Width : 0;
                        foreach (var row in band.GetRowEnumerator(GridRowType.DataRow).Cast<UltraGridRow>())
                            w = Math.Max(w, (int)g.MeasureString(row.Cells[col].Text, grid.Font).Width);
                        col.Width = w + 6;
                    }
        }
    }

    public class BandEnumerator : IEnumerator
    {
        private readonly List<UltraGridBand> bands;
        private int index = -1;
        internal BandEnumerator(List<UltraGridBand> bands) { this.bands = bands; }
        public UltraGridBand Current => bands[index];
        object IEnumerator.Current => Current;
        public bool MoveNext() => ++index < bands.Count;
        public void Reset() { index = -1; }
    }

    /// <summary>The bands of a layout, band 0 first and each child band after its parent.</summary>
    public class BandsCollection : IEnumerable
    {
        private readonly UltraGridLayout layout;
        internal readonly List<UltraGridBand> List = new List<UltraGridBand>();
        internal BandsCollection(UltraGridLayout layout) { this.layout = layout; }

        private List<UltraGridBand> Synced { get { layout.Grid.SyncBands(); return List; } }
        public int Count => Synced.Count;
        public UltraGridBand this[int index] => Synced[index];
        public UltraGridBand this[string key] => Synced.FirstOrDefault(b => b.Key == key) ?? throw new ArgumentException("Key not found: " + key);
        public bool Exists(string key) => Synced.Any(b => b.Key == key);
        public BandEnumerator GetEnumerator() => new BandEnumerator(Synced.ToList());
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class ColumnHeader : HeaderBase
    {
        internal ColumnHeader(UltraGridColumn column) { Column = column; }
        public UltraGridColumn Column { get; }
        public Appearance Appearance { get; set; } = new Appearance();
        public int VisiblePosition { get; set; }
    }

    public partial class HeaderBase : GridItemBase
    {
        public string Caption { get; set; }
    }

    public partial class UltraGridColumn
    {
        internal UltraGridColumn(UltraGridBand band, string key, Type dataType, bool bound)
        {
            Band = band; this.key = key; DataType = dataType ?? typeof(object); IsBound = bound;
            Header = new ColumnHeader(this) { Caption = key };
        }
        /// <summary>A column laid out at design time, before it belongs to a band.</summary>
        public UltraGridColumn(string key) : this(null, key, null, false) { }
        public UltraGridColumn(string key, int visiblePosition) : this(null, key, null, false) { Header.VisiblePosition = visiblePosition; }
        /// <summary>A design-time column with its sort: (key, visible position, value list, sorted-columns index, sort indicator, hidden).</summary>
        public UltraGridColumn(string key, int visiblePosition, object valueList, int sortedIndex, SortIndicator sortIndicator, bool hidden)
            : this(null, key, null, false) { Header.VisiblePosition = visiblePosition; ValueList = valueList as IValueList; SortIndicator = sortIndicator; Hidden = hidden; }
        /// <summary>Hidden itself or through its band.</summary>
        public bool HiddenResolved => Hidden || (Band != null && Band.Hidden);
        public ColumnAutoSizeMode AutoSizeMode { get; set; }
        /// <summary>CaseSensitive sorts texts with their case.</summary>
        public SortComparisonType SortComparisonType { get; set; }
        /// <summary>Filter settings are kept; the stand-in draws no filter row.</summary>
        public FilterComparisonType FilterComparisonType { get; set; }
        public FilterOperandStyle FilterOperandStyle { get; set; }
        public FilterOperatorDefaultValue FilterOperatorDefaultValue { get; set; }
        public FilterOperatorDropDownItems FilterOperatorDropDownItems { get; set; }

        /// <summary>Widens the column to its widest header or cell text; None leaves it as it is.</summary>
        public void PerformAutoResize(PerformAutoSizeType type)
        {
            if (type != PerformAutoSizeType.None) PerformAutoResize();
        }
        public UltraGridBand Band { get; internal set; }
        private string key;
        /// <summary>The column's name; a bound column's key is its data field and stays.</summary>
        public string Key
        {
            get => key;
            set
            {
                if (IsBound && !string.IsNullOrEmpty(key) && value != key) throw new NotSupportedException("The key of a bound column is its data field.");
                key = value;
            }
        }
        public Type DataType { get; set; }
        public RowLayoutColumnInfo RowLayoutColumnInfo { get; } = new RowLayoutColumnInfo();
        public ColumnStyle Style { get; set; }
        public EmbeddableEditorBase Editor { get; set; }
        public IValueList ValueList { get; set; }
        public string MaskInput { get; set; }
        public DefaultableBoolean AutoSizeEdit { get; set; }
        public DefaultableBoolean AllowGroupBy { get; set; }
        public bool IsBound { get; }
        public int Index => Band.Columns.IndexOf(this);
        public ColumnHeader Header { get; }
        public bool Hidden { get; set; }
        public int Width { get; set; } = 100;
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Activation CellActivation { get; set; }
        public string Format { get; set; }
        public SortIndicator SortIndicator { get; set; }
        public DefaultableBoolean CellMultiLine { get; set; }
        /// <summary>Compares two cells when the band is sorted on this column.</summary>
        public IComparer SortComparer { get; set; }

        /// <summary>Widens the column to its widest header or cell text.</summary>
        public void PerformAutoResize()
        {
            var grid = Band.Layout.Grid;
            using (var g = grid.CreateGraphics())
            {
                int w = Band.ColHeadersVisible ? (int)g.MeasureString(Header.Caption ?? "", grid.Font).Width : 0;
                foreach (var row in Band.GetRowEnumerator(GridRowType.DataRow).Cast<UltraGridRow>())
                    w = Math.Max(w, (int)g.MeasureString(row.Cells[this].Text, grid.Font).Width);
                Width = w + 6;
            }
        }
    }

    /// <summary>The columns of a band: the bound ones from the data, then any added unbound.</summary>
    public class ColumnsCollection : IEnumerable<UltraGridColumn>
    {
        private readonly UltraGridBand band;
        internal readonly List<UltraGridColumn> List = new List<UltraGridColumn>();
        internal ColumnsCollection(UltraGridBand band) { this.band = band; }

        public int Count => List.Count;
        public int BoundColumnsCount => List.Count(c => c.IsBound);
        public UltraGridColumn this[int index] => List[index];
        public UltraGridColumn this[string key] => List.FirstOrDefault(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase)) ?? throw new ArgumentException("Key not found: " + key, nameof(key));
        public UltraGridColumn this[UltraGridColumn column] => column;
        public bool Exists(string key) => List.Any(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));
        public int IndexOf(UltraGridColumn column) => List.IndexOf(column);
        public UltraGridColumn Add(string key) { var c = new UltraGridColumn(band, key, typeof(object), false); List.Add(c); return c; }
        /// <summary>An unbound column with a made-up key (its Key may be set after).</summary>
        public UltraGridColumn Add() => Add("Column" + List.Count);
        public UltraGridColumn Add(string key, string caption) { var c = Add(key); c.Header.Caption = caption; return c; }
        public UltraGridColumn Insert(int index, string key) { var c = new UltraGridColumn(band, key, typeof(object), false); List.Insert(index, c); return c; }
        /// <summary>Design-time columns (UltraGridColumn), added unbound unless the band already has them.</summary>
        public void AddRange(object[] columns)
        {
            foreach (UltraGridColumn c in columns)
                if (!Exists(c.Key)) { c.Band = band; List.Add(c); }
        }
        public void ClearUnbound() { List.RemoveAll(c => !c.IsBound); }
        public IEnumerator<UltraGridColumn> GetEnumerator() => List.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public partial class SortedColumnsCollection : IEnumerable<UltraGridColumn>
    {
        private readonly UltraGridBand band;
        internal readonly List<UltraGridColumn> List = new List<UltraGridColumn>();
        internal SortedColumnsCollection(UltraGridBand band) { this.band = band; }
        public int Count => List.Count;
        public UltraGridColumn this[int index] => List[index];
        /// <summary>Sorts on the column of that key; a group-by column is sorted on (the stand-in draws no group rows).</summary>
        public int Add(string key, bool descending, bool groupBy) => Add(band.Columns[key], descending);
        public int Add(UltraGridColumn column, bool descending)
        {
            column.SortIndicator = descending ? SortIndicator.Descending : SortIndicator.Ascending;
            if (!List.Contains(column)) List.Add(column);
            band.Layout.Grid.DataChanged();
            return List.IndexOf(column);
        }
        public void Clear()
        {
            foreach (var c in List) c.SortIndicator = SortIndicator.None;
            List.Clear();
            band.Layout.Grid.DataChanged();
        }
        public IEnumerator<UltraGridColumn> GetEnumerator() => List.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>One level of the data: its columns, settings and the rows read from it.</summary>
    public partial class UltraGridBand
    {
        internal BandBinding Binding;
        internal readonly Dictionary<object, UltraGridRow> RowCache = new Dictionary<object, UltraGridRow>();

        internal UltraGridBand(UltraGridLayout layout, UltraGridBand parent, BandBinding binding)
        {
            Layout = layout; ParentBand = parent; Binding = binding;
            Columns = new ColumnsCollection(this);
            SortedColumns = new SortedColumnsCollection(this);
        }

        /// <summary>A band laid out at design time (key, parent band index or -1); the grid's bands come from its data.</summary>
        public UltraGridBand(string key, int parentIndex)
        {
            DesignKey = key;
            Columns = new ColumnsCollection(this);
            SortedColumns = new SortedColumnsCollection(this);
        }
        internal string DesignKey { get; }
        public bool UseRowLayout { get; set; }
        public UltraGridLayout Layout { get; }
        public UltraGridBand ParentBand { get; }
        public string Key => Binding?.Key ?? "";
        public int Index => Layout.Bands.List.IndexOf(this);
        public ColumnsCollection Columns { get; }
        public SortedColumnsCollection SortedColumns { get; }
        private bool colHeadersVisible = true;
        public bool ColHeadersVisible
        {
            get => colHeadersVisible;
            set
            {
                if (value == colHeadersVisible) return;
                colHeadersVisible = value;
                Layout?.Grid.OnPropertyChanged(new PropChangeInfo(PropertyIds.ColumnHeadersVisible));
            }
        }
        public bool HeaderVisible { get; set; }
        public bool Hidden { get; set; }
        public int Indentation { get; set; } = -1;
        public int MaxRows { get; set; }
        public UltraGridOverride Override { get; } = new UltraGridOverride();
        public bool GroupHeadersVisible { get; set; } = true;

        /// <summary>Adds a row to the band's data (under the active row's parent for a child band) and makes it active.</summary>
        public UltraGridRow AddNew()
        {
            var grid = Layout.Grid;
            UltraGridRow parent = null;
            if (ParentBand != null)
            {
                for (var r = grid.ActiveRowInternal; r != null; r = r.ParentRow) if (r.Band == ParentBand) { parent = r; break; }
                if (parent == null) throw new InvalidOperationException("A child band's row needs an active parent row.");
            }
            var item = Binding.AddNew(parent?.ListObject);
            grid.DataChanged();
            var rows = parent == null ? grid.Rows : parent.ChildBands.List.First(c => c.Band == this).Rows;
            var row = rows.Ensure().FirstOrDefault(r => Equals(Binding.Identity(r.ListObject), Binding.Identity(item)));
            if (parent != null) parent.Expanded = true;
            if (row != null) { grid.OnAfterRowInsert(row); row.Activate(); }
            return row;
        }
        internal int Depth => ParentBand == null ? 0 : ParentBand.Depth + 1;
        internal IEnumerable<UltraGridBand> ChildBandsOf => Layout.Bands.List.Where(b => b.ParentBand == this);

        /// <summary>Every row of this band, under whichever parent.</summary>
        public IEnumerable GetRowEnumerator(GridRowType type)
        {
            if (type != GridRowType.DataRow) return Enumerable.Empty<UltraGridRow>();
            return AllRows(Layout.Grid.Rows).ToList();
        }

        private IEnumerable<UltraGridRow> AllRows(RowsCollection rows)
        {
            foreach (UltraGridRow r in rows)
            {
                if (r.Band == this) yield return r;
                else if (r.ChildBands != null && Depth > r.Band.Depth)
                    foreach (UltraGridChildBand cb in r.ChildBands.List)
                        foreach (var x in AllRows(cb.Rows)) yield return x;
            }
        }
    }

    public class RowEnumerator : IEnumerator
    {
        private readonly List<UltraGridRow> rows;
        private int index = -1;
        internal RowEnumerator(List<UltraGridRow> rows) { this.rows = rows; }
        public UltraGridRow Current => rows[index];
        object IEnumerator.Current => Current;
        public bool MoveNext() => ++index < rows.Count;
        public void Reset() { index = -1; }
    }

    /// <summary>
    /// The rows of one band under one parent (or the top band), read again from the data whenever it
    /// has changed. A row keeps its object (and so its selection, settings and Tag) while its data row stays.
    /// </summary>
    public partial class RowsCollection : IEnumerable<UltraGridRow>
    {
        private readonly UltraGridBase grid;
        private readonly UltraGridRow parentRow;
        private UltraGridBand band;
        private List<UltraGridRow> list = new List<UltraGridRow>();
        private int builtVersion = -1;

        internal RowsCollection(UltraGridBase grid, UltraGridBand band, UltraGridRow parentRow)
        {
            this.grid = grid; this.band = band; this.parentRow = parentRow;
        }

        public UltraGridBand Band { get { Ensure(); return band; } }
        public UltraGridRow ParentRow => parentRow;
        public int Count => Ensure().Count;
        public UltraGridRow this[int index] => Ensure()[index];
        public RowEnumerator GetEnumerator() => new RowEnumerator(Ensure().ToList());
        IEnumerator<UltraGridRow> IEnumerable<UltraGridRow>.GetEnumerator() => Ensure().ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        /// <summary>Expands every row (and, when recursive, every row below it).</summary>
        public void ExpandAll(bool recursive)
        {
            foreach (var r in Ensure())
            {
                r.Expanded = true;
                if (recursive && r.ChildBands != null)
                    foreach (UltraGridChildBand cb in r.ChildBands.List) cb.Rows.ExpandAll(true);
            }
            grid.Invalidate();
        }

        internal List<UltraGridRow> Ensure()
        {
            if (parentRow == null)
            {
                grid.SyncBands();
                var top = grid.DisplayLayout.Bands.List.FirstOrDefault();
                if (top != band) { band = top; builtVersion = -1; }
            }
            if (band?.Binding == null) { list.Clear(); return list; }
            if (builtVersion == grid.Version) return list;
            builtVersion = grid.Version;

            var created = new List<UltraGridRow>();
            var rows = new List<UltraGridRow>();
            foreach (var item in band.Binding.Items(parentRow?.ListObject))
            {
                var id = band.Binding.Identity(item);
                if (!band.RowCache.TryGetValue(id, out var row))
                {
                    row = new UltraGridRow(grid, band, parentRow);
                    band.RowCache[id] = row;
                    created.Add(row);
                }
                row.ListObject = item;
                row.ParentCollection = this;
                rows.Add(row);
            }
            rows = ApplyMoves(rows);
            if (band.SortedColumns.Count > 0)
            {
                var keys = band.SortedColumns.List.ToList();
                rows = rows.Select((r, i) => (r, i)).OrderBy(t => t, Comparer<(UltraGridRow r, int i)>.Create((a, b) =>
                {
                    foreach (var c in keys)
                    {
                        int cmp = c.SortComparer != null ? c.SortComparer.Compare(a.r.Cells[c], b.r.Cells[c])
                                : c.SortComparisonType == SortComparisonType.CaseSensitive && a.r.Cells[c].Value is string x && b.r.Cells[c].Value is string y ? string.Compare(x, y, StringComparison.CurrentCulture)
                                : CompareValues(a.r.Cells[c].Value, b.r.Cells[c].Value);
                        if (c.SortIndicator == SortIndicator.Descending) cmp = -cmp;
                        if (cmp != 0) return cmp;
                    }
                    return a.i.CompareTo(b.i);
                })).Select(t => t.r).ToList();
            }
            if (band.MaxRows > 0 && rows.Count > band.MaxRows) rows = rows.Take(band.MaxRows).ToList();
            foreach (var gone in list.Except(rows)) grid.RowRemoved(gone);
            list = rows;
            foreach (var r in created) grid.OnInitializeRow(new InitializeRowEventArgs(r, false));
            return list;
        }

        private static int CompareValues(object a, object b)
        {
            if (a == null || a is DBNull) return b == null || b is DBNull ? 0 : -1;
            if (b == null || b is DBNull) return 1;
            if (a is string sa && b is string sb) return string.Compare(sa, sb, StringComparison.CurrentCultureIgnoreCase);
            if (a is IComparable ca && a.GetType() == b.GetType()) return ca.CompareTo(b);
            return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase);
        }
    }

    /// <summary>The rows of one child band under one parent row.</summary>
    public class UltraGridChildBand
    {
        internal UltraGridChildBand(UltraGridBase grid, UltraGridBand band, UltraGridRow parent)
        {
            Band = band; ParentRow = parent; Rows = new RowsCollection(grid, band, parent);
        }
        public UltraGridBand Band { get; }
        public UltraGridRow ParentRow { get; }
        public RowsCollection Rows { get; }
        public string Key => Band.Key;
    }

    public class ChildBandsCollection : IEnumerable
    {
        internal readonly List<UltraGridChildBand> List;
        internal ChildBandsCollection(List<UltraGridChildBand> list) { List = list; }
        public int Count => List.Count;
        public UltraGridChildBand this[int index] => List[index];
        public UltraGridChildBand this[string key] => List.First(c => c.Key == key);
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    /// <summary>One row of data in the grid.</summary>
    public partial class UltraGridRow
    {
        private readonly UltraGridBase grid;
        private CellsCollection cells;
        private ChildBandsCollection childBands;
        private Appearance appearance;
        private bool selected;

        internal UltraGridRow(UltraGridBase grid, UltraGridBand band, UltraGridRow parent)
        {
            this.grid = grid; Band = band; ParentRow = parent;
        }

        internal UltraGridBase Grid => grid;
        public UltraGridBand Band { get; }
        public UltraGridRow ParentRow { get; }
        public object ListObject { get; internal set; }
        public RowsCollection ParentCollection { get; internal set; }
        public int Index { get { var list = ParentCollection?.Ensure(); return list == null ? -1 : list.IndexOf(this); } }
        public int ListIndex => Index;
        public bool IsDataRow => true;
        public object Tag { get; set; }
        private bool expanded;
        /// <summary>Shows or hides the row's child rows, raising the grid's expand and collapse events.</summary>
        public bool Expanded
        {
            get => expanded;
            set
            {
                if (value == expanded) return;
                expanded = value;
                grid.RowExpandedChanged(this);
            }
        }
        public bool Hidden { get; set; }
        public Activation Activation { get; set; }
        public ShowExpansionIndicator ExpansionIndicator { get; set; }
        private int height = 18;
        /// <summary>The row's height; one set here stays until set again, else the grid's row height is used.</summary>
        public int Height { get => height; set { height = value; HeightSet = true; grid.Invalidate(); } }
        internal bool HeightSet;
        internal void LayoutHeight(int value) { height = value; }
        public Appearance Appearance { get => appearance ?? (appearance = new Appearance()); set => appearance = value; }
        internal bool HasAppearance => appearance != null;
        public CellsCollection Cells => cells ?? (cells = new CellsCollection(this));

        /// <summary>The rows under this one, one entry per child band; Nothing where the band has no child bands.</summary>
        public ChildBandsCollection ChildBands
        {
            get
            {
                var bands = Band.ChildBandsOf.ToList();
                if (bands.Count == 0) return null;
                if (childBands == null || childBands.Count != bands.Count || childBands.List.Where((c, i) => c.Band != bands[i]).Any())
                    childBands = new ChildBandsCollection(bands.Select(b => new UltraGridChildBand(grid, b, this)).ToList());
                return childBands;
            }
        }

        public bool HasChild() => ChildBands != null && ChildBands.List.Any(c => c.Rows.Count > 0);
        public bool HasParent() => ParentRow != null;
        public bool HasNextSibling() => GetSibling(SiblingRow.Next) != null;
        public bool HasPrevSibling() => GetSibling(SiblingRow.Previous) != null;
        public bool IsExpanded => Expanded;
        public bool IsGroupByRow => false;
        /// <summary>Whether a condition of the band's column filters leaves the row out.</summary>
        public bool IsFilteredOut => Band != null && Band.FiltersOut(this);
        /// <summary>Hidden itself or filtered out.</summary>
        public bool HiddenResolved => Hidden || IsFilteredOut;
        /// <summary>The row's place among the rows shown (expanded child rows included), or -1.</summary>
        public int VisibleIndex => GridElements.Displayed(grid.Rows).ToList().IndexOf(this);
        public object GetCellValue(string columnKey) => Cells[columnKey].Value;
        public object GetCellValue(UltraGridColumn column) => Cells[column].Value;

        public void ExpandAll() { Expanded = true; if (ChildBands != null) foreach (UltraGridChildBand cb in ChildBands.List) cb.Rows.ExpandAll(true); grid.Invalidate(); }
        public void CollapseAll()
        {
            Expanded = false;
            if (ChildBands != null) foreach (UltraGridChildBand cb in ChildBands.List) foreach (UltraGridRow r in cb.Rows) r.CollapseAll();
            grid.Invalidate();
        }

        /// <summary>Deletes the row's data (the data row, or the item from its list).</summary>
        public bool Delete() => Delete(true);
        public bool Delete(bool displayPrompt)
        {
            if (grid is UltraGrid ug)
            {
                var e = new BeforeRowsDeletedEventArgs(new[] { this }, displayPrompt);
                ug.OnBeforeRowsDeleted(e);
                if (e.Cancel) return false;
                displayPrompt = e.DisplayPromptMsg;
            }
            if (displayPrompt && MessageBox.Show("Delete the selected row?", "Delete Row", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return false;
            Band.Binding.Remove(ListObject, ParentRow?.ListObject);
            grid.DataChanged();
            return true;
        }

        public UltraGridRow GetChild(ChildRow which)
        {
            var rows = ChildBands?.List.SelectMany(c => c.Rows.Ensure()).ToList();
            if (rows == null || rows.Count == 0) return null;
            return which == ChildRow.First ? rows[0] : rows[rows.Count - 1];
        }

        public UltraGridRow GetSibling(SiblingRow which)
        {
            var list = ParentCollection?.Ensure();
            if (list == null || list.Count == 0) return null;
            int i = list.IndexOf(this);
            switch (which)
            {
                case SiblingRow.First: return list[0] == this ? null : list[0];
                case SiblingRow.Last: return list[list.Count - 1] == this ? null : list[list.Count - 1];
                case SiblingRow.Next: return i + 1 < list.Count ? list[i + 1] : null;
                default: return i > 0 ? list[i - 1] : null;
            }
        }

        public bool Selected
        {
            get => grid.IsRowSelected(this, selected);
            set { if (grid.SetRowSelected(this, value)) selected = value; }
        }
        internal bool SelectedFlag { get => selected; set => selected = value; }

        /// <summary>Makes this the grid's active row.</summary>
        public bool Activate() { grid.ActivateRow(this); return grid.ActiveRowInternal == this; }

        public void Refresh() { grid.Invalidate(); }
    }

    public class CellsCollection : IEnumerable
    {
        private readonly UltraGridRow row;
        private readonly Dictionary<UltraGridColumn, UltraGridCell> cells = new Dictionary<UltraGridColumn, UltraGridCell>();
        internal CellsCollection(UltraGridRow row) { this.row = row; }

        public int Count => row.Band.Columns.Count;
        public bool Exists(string key) => row.Band.Columns.Exists(key);
        public UltraGridCell this[int index] => this[row.Band.Columns[index]];
        public UltraGridCell this[string key] => this[row.Band.Columns[key]];
        public UltraGridCell this[UltraGridColumn column]
        {
            get
            {
                if (!cells.TryGetValue(column, out var cell)) cells[column] = cell = new UltraGridCell(row, column);
                return cell;
            }
        }
        public IEnumerator GetEnumerator() => row.Band.Columns.Select(c => this[c]).ToList().GetEnumerator();
    }

    /// <summary>One value of a row: read from and written back to the bound data.</summary>
    public partial class UltraGridCell
    {
        private object unboundValue;
        private Appearance appearance;
        internal UltraGridCell(UltraGridRow row, UltraGridColumn column) { Row = row; Column = column; }

        public UltraGridRow Row { get; }
        public UltraGridColumn Column { get; }
        public UltraGridBand Band => Row.Band;
        public object Tag { get; set; }
        public Activation Activation { get; set; }
        public Appearance Appearance { get => appearance ?? (appearance = new Appearance()); set => appearance = value; }
        internal bool HasAppearance => appearance != null;

        /// <summary>
        /// The cell's value (a filter row's cell holds its filter text, bound to no list object); setting it raises
        /// the grid's BeforeCellUpdate (which may cancel) and AfterCellUpdate.
        /// </summary>
        public object Value
        {
            get => Column.IsBound && !Row.IsFilterRow ? Row.Band.Binding.GetValue(Row.ListObject, Column.Key) : unboundValue;
            set
            {
                if (!Row.Grid.OnBeforeCellUpdate(this, value)) return;
                if (Column.IsBound && !Row.IsFilterRow) Row.Band.Binding.SetValue(Row.ListObject, Column.Key, value);
                else unboundValue = value;
                Row.Grid.Invalidate();
                Row.Grid.OnAfterCellUpdate(this);
            }
        }

        /// <summary>The value as shown: blank for no value, else formatted by the column's Format.</summary>
        public string Text
        {
            get
            {
                var v = Value;
                if (v == null || v is DBNull) return "";
                if (!string.IsNullOrEmpty(Column.Format) && v is IFormattable f) return f.ToString(Column.Format, null);
                return Convert.ToString(v);
            }
        }

        public bool Selected { get; set; }
        public bool Activate() { Row.Grid.ActivateCell(this); return true; }
        /// <summary>Typing over the selection: the stand-in has no text selection in a cell, so the text is appended.</summary>
        public string SelText { get => string.Empty; set => Value = Text + value; }
    }

    public class SelectedRowsCollection : IEnumerable
    {
        private readonly UltraGridBase grid;
        internal readonly List<UltraGridRow> List = new List<UltraGridRow>();
        internal SelectedRowsCollection(UltraGridBase grid) { this.grid = grid; }
        public int Count => List.Count;
        public UltraGridRow this[int index] => List[index];
        public bool Contains(UltraGridRow row) => List.Contains(row);
        public void Add(UltraGridRow row) { row.Selected = true; }
        public void AddRange(UltraGridRow[] rows) { foreach (var r in rows) r.Selected = true; }
        public void Remove(UltraGridRow row) { row.Selected = false; }
        public void Clear()
        {
            if (List.Count == 0) return;
            foreach (var r in List) r.SelectedFlag = false;
            List.Clear();
            grid.SelectionChanged(typeof(UltraGridRow));
        }
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class SelectedCellsCollection : IEnumerable
    {
        internal readonly List<UltraGridCell> List = new List<UltraGridCell>();
        public int Count => List.Count;
        public UltraGridCell this[int index] => List[index];
        public void Clear() { foreach (var c in List) c.Selected = false; List.Clear(); }
        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class Selected
    {
        internal Selected(UltraGridBase grid) { Rows = new SelectedRowsCollection(grid); }
        public SelectedRowsCollection Rows { get; }
        public SelectedCellsCollection Cells { get; } = new SelectedCellsCollection();
    }

    public class UltraGridUIElement : ControlUIElementBase
    {
        internal UltraGridUIElement(Control control, UltraGridBase grid) : base(control) { UltraControl = grid; }
        public UltraGridBase UltraControl { get; }
        public UltraGridLayout Layout => UltraControl.DisplayLayout;
    }

    public partial class HeaderUIElement : UIElement
    {
        public HeaderUIElement(UIElement parent) : base(parent) { }
        public HeaderBase Header => PrimaryContext as HeaderBase;
        internal string Caption;
        protected override void DrawBackColor(ref UIElementDrawParams p) { ControlPaint.DrawButton(p.Graphics, Rect, System.Windows.Forms.ButtonState.Normal); }
        /// <summary>A header with a text element draws its caption through it; one without draws the caption itself.</summary>
        protected override void DrawForeground(ref UIElementDrawParams p)
        {
            if (ChildElements.Any(c => c is TextUIElement)) return;
            TextRenderer.DrawText(p.Graphics, Caption ?? (Header?.Caption) ?? "", p.Font, Rectangle.Inflate(Rect, -2, 0), SystemColors.ControlText, TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
        }
    }

    public partial class RowUIElement : UIElement
    {
        internal RowUIElement(UIElement parent, UltraGridRow row) : base(parent) { Row = row; PrimaryContext = row; }
        public UltraGridRow Row { get; }
    }

    public partial class CellUIElement : UIElement
    {
        internal CellUIElement(UIElement parent, UltraGridCell cell) : base(parent) { Cell = cell; PrimaryContext = cell; }
        public UltraGridCell Cell { get; }
        protected override void DrawForeground(ref UIElementDrawParams p)
        {
            var cell = Cell;
            if (cell.OwnHidden) return;
            var fore = Appearance?.ForeColor ?? Color.Empty;
            if (fore.IsEmpty) fore = SystemColors.WindowText;
            var r = Rect;
            if (cell.Row.HasAppearance && cell.Row.Appearance.Image is Image img && cell.Column == GridElements.FirstVisible(cell.Row.Band))
            {
                p.Graphics.DrawImage(img, new Rectangle(r.X + 1, r.Y + (r.Height - Math.Min(16, r.Height)) / 2, Math.Min(16, r.Height), Math.Min(16, r.Height)));
                r = new Rectangle(r.X + 18, r.Y, Math.Max(0, r.Width - 18), r.Height);
            }
            if (cell.Column.DataType == typeof(bool) || cell.Column.Style == ColumnStyle.CheckBox)
            {
                var v = cell.Value;
                bool on = v is bool b && b || v is string str && bool.TryParse(str, out var sb) && sb;
                int s = Math.Min(13, r.Height - 2);
                ControlPaint.DrawCheckBox(p.Graphics, new Rectangle(r.X + (r.Width - s) / 2, r.Y + (r.Height - s) / 2, s, s), on ? System.Windows.Forms.ButtonState.Checked : System.Windows.Forms.ButtonState.Normal);
                return;
            }
            if (ChildElements.Any(c => c is EditorWithTextUIElement)) return;
            var align = cell.Column.CellAppearance.TextHAlign == HAlign.Right ? TextFormatFlags.Right : cell.Column.CellAppearance.TextHAlign == HAlign.Center ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left;
            TextRenderer.DrawText(p.Graphics, cell.Text, p.Font, Rectangle.Inflate(r, -2, 0), fore, align | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
        }
    }

    /// <summary>Lays a grid's visible rows and columns out as header, row and cell elements.</summary>
    internal static partial class GridElements
    {
        internal static UltraGridColumn FirstVisible(UltraGridBand band) => band.Columns.FirstOrDefault(c => !c.Hidden);

        /// <summary>The rows shown, in order: each row followed by the rows of its expanded child bands.</summary>
        internal static IEnumerable<UltraGridRow> Displayed(RowsCollection rows)
        {
            foreach (UltraGridRow r in rows)
            {
                if (r.Hidden) continue;
                yield return r;
                if (r.Expanded && r.ChildBands != null)
                    foreach (UltraGridChildBand cb in r.ChildBands.List)
                        if (!cb.Band.Hidden)
                            foreach (var c in Displayed(cb.Rows)) yield return c;
            }
        }

        internal static int Indent(UltraGridBand band)
        {
            int x = 0;
            for (var b = band; b.ParentBand != null; b = b.ParentBand) x += b.Indentation >= 0 ? b.Indentation : 16;
            return x + Math.Max(0, band.Layout.Bands.List[0].Indentation);
        }

        /// <summary>The left edge and width of each visible column of a band within a given width.</summary>
        internal static List<(UltraGridColumn col, int x, int w)> Columns(UltraGridBand band, int width)
        {
            var cols = band.Columns.Where(c => !c.Hidden).ToList();
            var result = new List<(UltraGridColumn, int, int)>();
            int x = Indent(band);
            var fit = band.Layout.AutoFitStyle;
            int total = cols.Sum(c => c.Width);
            for (int i = 0; i < cols.Count; i++)
            {
                int w = cols[i].Width;
                if (fit == AutoFitStyle.ExtendLastColumn && i == cols.Count - 1) w = Math.Max(w, width - x);
                else if (fit == AutoFitStyle.ResizeAllColumns && total > 0) w = Math.Max(1, (width - Indent(band)) * cols[i].Width / total);
                result.Add((cols[i], x, w));
                x += w;
            }
            return result;
        }

        internal static int RowHeight(UltraGridBase grid) => Math.Max(grid.Font.Height + 4 + Math.Max(0, grid.DisplayLayout.Override.CellPadding) * 2, 16);

        /// <summary>Adds the header and row elements of a grid (from its scroll position) to a root element.</summary>
        internal static void AddRows(UltraGridBase grid, UIElement root, int topIndex)
        {
            var area = root.Rect;
            int y = area.Y;
            int h = RowHeight(grid);
            var layout = grid.DisplayLayout;
            if (layout.Bands.Count == 0) return;
            var band0 = layout.Bands[0];
            if (band0.ColHeadersVisible)
            {
                foreach (var (col, x, w) in Columns(band0, area.Width))
                    root.AddChild(new HeaderUIElement(root) { Rect = new Rectangle(area.X + x, y, w, h), Caption = col.Header.Caption, PrimaryContext = new HeaderBase { Caption = col.Header.Caption } });
                y += h;
            }
            foreach (var row in Displayed(grid.Rows).Skip(topIndex))
            {
                if (y >= area.Bottom) break;
                row.Height = h;
                var re = root.AddChild(new RowUIElement(root, row) { Rect = new Rectangle(area.X, y, area.Width, h) });
                re.Appearance = grid.RowAppearance(row);
                foreach (var (col, x, w) in Columns(row.Band, area.Width))
                {
                    var ce = re.AddChild(new CellUIElement(re, row.Cells[col]) { Rect = new Rectangle(area.X + x, y, w, h) });
                    ce.Appearance = re.Appearance;
                }
                y += h;
            }
        }
    }

    /// <summary>
    /// What the grid and the combo share: the bound data read into bands and rows, the layout, the
    /// active row and the selection, drawn as header, row and cell elements.
    /// </summary>
    public abstract partial class UltraGridBase : UltraControlBase
    {
        private object dataSource;
        private string dataMember = "";
        private BandBinding binding;
        private readonly RowsCollection rows;
        private readonly List<DataTable> watchedTables = new List<DataTable>();
        private DataSet watchedSet;
        private IBindingList watchedList;
        private int schemaVersion = -1, syncedSchema = -2;
        internal int Version;
        internal UltraGridRow ActiveRowInternal;
        internal UltraGridRow HotRow;

        protected UltraGridBase()
        {
            DisplayLayout = new UltraGridLayout(this);
            rows = new RowsCollection(this, null, null);
            Selected = new Selected(this);
        }

        public event InitializeRowEventHandler InitializeRow;

        public UltraGridLayout DisplayLayout { get; }
        public RowsCollection Rows => rows;
        public Selected Selected { get; }
        public string DataMember { get => dataMember; set { dataMember = value ?? ""; Rebind(); } }
        public object DataSource { get => dataSource; set { dataSource = value; Rebind(); } }

        /// <summary>Reads the data source again.</summary>
        public void DataBind() { Rebind(); }

        private void Rebind()
        {
            Unwatch();
            binding = BandBinding.Create(dataSource, dataMember);
            Watch();
            schemaVersion++;
            DataChanged();
            if (binding != null && this is UltraGrid g && EventManager.AllEventsEnabled) g.RaiseInitializeLayout(new InitializeLayoutEventArgs(DisplayLayout));
        }

        private void Watch()
        {
            if (binding is TableBinding tb)
            {
                watchedSet = tb.Table.DataSet;
                var tables = watchedSet != null ? watchedSet.Tables.Cast<DataTable>().ToList() : new List<DataTable> { tb.Table };
                foreach (var t in tables) WatchTable(t);
                if (watchedSet != null) { watchedSet.Relations.CollectionChanged += OnSchemaChanged; watchedSet.Tables.CollectionChanged += OnTablesChanged; }
            }
            else if (binding is ListBinding lb && lb.List is IBindingList bl)
            {
                watchedList = bl;
                bl.ListChanged += OnListChanged;
            }
        }

        private void WatchTable(DataTable t)
        {
            t.RowChanged += OnRowChanged; t.RowDeleted += OnRowChanged; t.TableCleared += OnTableCleared;
            t.Columns.CollectionChanged += OnSchemaChanged; t.ChildRelations.CollectionChanged += OnSchemaChanged;
            watchedTables.Add(t);
        }

        // A table added to the bound data set later (a child band's) is watched too.
        private void OnTablesChanged(object sender, CollectionChangeEventArgs e)
        {
            if (e.Action == CollectionChangeAction.Add && e.Element is DataTable t && !watchedTables.Contains(t)) WatchTable(t);
            OnSchemaChanged(sender, e);
        }

        private void Unwatch()
        {
            foreach (var t in watchedTables)
            {
                t.RowChanged -= OnRowChanged; t.RowDeleted -= OnRowChanged; t.TableCleared -= OnTableCleared;
                t.Columns.CollectionChanged -= OnSchemaChanged; t.ChildRelations.CollectionChanged -= OnSchemaChanged;
            }
            watchedTables.Clear();
            if (watchedSet != null) { watchedSet.Relations.CollectionChanged -= OnSchemaChanged; watchedSet.Tables.CollectionChanged -= OnTablesChanged; }
            watchedSet = null;
            if (watchedList != null) watchedList.ListChanged -= OnListChanged;
            watchedList = null;
        }

        private void OnRowChanged(object sender, DataRowChangeEventArgs e) { DataChanged(); }
        private void OnTableCleared(object sender, DataTableClearEventArgs e) { DataChanged(); }
        private void OnSchemaChanged(object sender, CollectionChangeEventArgs e) { schemaVersion++; DataChanged(); }
        private void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType == ListChangedType.PropertyDescriptorAdded || e.ListChangedType == ListChangedType.PropertyDescriptorDeleted || e.ListChangedType == ListChangedType.PropertyDescriptorChanged) schemaVersion++;
            DataChanged();
        }

        /// <summary>Marks the rows to be read again on next use.</summary>
        internal void DataChanged() { Version++; if (!SyncSuspended) Invalidate(); }

        /// <summary>Brings the bands and their bound columns in line with the data's tables, columns and relations.</summary>
        internal void SyncBands()
        {
            if (syncedSchema == schemaVersion) return;
            syncedSchema = schemaVersion;
            var bands = DisplayLayout.Bands.List;
            var wanted = new List<(BandBinding binding, UltraGridBand parent)>();
            var order = new List<UltraGridBand>();
            void Walk(BandBinding b, UltraGridBand parent, int depth)
            {
                var existing = bands.FirstOrDefault(x => x.ParentBand == parent && x.Key == b.Key && !order.Contains(x))
                               ?? (parent == null ? bands.FirstOrDefault(x => x.ParentBand == null && !order.Contains(x)) : null);
                var band = existing ?? new UltraGridBand(DisplayLayout, parent, b);
                band.Binding = b;
                order.Add(band);
                var keys = b.ColumnKeys;
                foreach (var k in keys)
                    if (!band.Columns.Exists(k)) band.Columns.List.Insert(Math.Min(band.Columns.List.Count(c => c.IsBound), band.Columns.List.Count), new UltraGridColumn(band, k, b.ColumnType(k), true));
                band.Columns.List.RemoveAll(c => c.IsBound && !keys.Contains(c.Key));
                if (depth < 8) foreach (var child in b.Children) Walk(child, band, depth + 1);
            }
            if (binding != null) Walk(binding, null, 0);
            else order.Add(bands.FirstOrDefault(b => b.ParentBand == null) ?? new UltraGridBand(DisplayLayout, null, null));
            bands.Clear();
            bands.AddRange(order);
            Version++;
        }

        internal virtual void OnInitializeRow(InitializeRowEventArgs e)
        {
            if (EventManager.AllEventsEnabled) InitializeRow?.Invoke(this, e);
        }

        internal virtual void RowRemoved(UltraGridRow row)
        {
            if (Selected.Rows.List.Remove(row)) row.SelectedFlag = false;
            if (ActiveRowInternal == row) ActiveRowInternal = null;
        }

        internal virtual bool IsRowSelected(UltraGridRow row, bool flag) => flag;

        /// <summary>Selects or deselects one row; false where the grid refuses.</summary>
        internal virtual bool SetRowSelected(UltraGridRow row, bool value)
        {
            if (row.SelectedFlag == value) return true;
            var type = DisplayLayout.Override.SelectTypeRow;
            if (value && type == SelectType.None) return false;
            if (value && (type == SelectType.Single || type == SelectType.SingleAutoDrag))
                foreach (var r in Selected.Rows.List.ToList()) { r.SelectedFlag = false; Selected.Rows.List.Remove(r); }
            row.SelectedFlag = value;
            if (value) Selected.Rows.List.Add(row); else Selected.Rows.List.Remove(row);
            SelectionChanged(typeof(UltraGridRow));
            return true;
        }

        internal virtual void SelectionChanged(Type type) { Invalidate(); }
        internal abstract void ActivateRow(UltraGridRow row);
        internal virtual void ActivateCell(UltraGridCell cell) { ActivateRow(cell.Row); }

        /// <summary>The colours of a row as it stands: selected, active, hot-tracked or plain.</summary>
        internal Appearance RowAppearance(UltraGridRow row)
        {
            var o = DisplayLayout.Override;
            var a = new Appearance { BackColor = SystemColors.Window, ForeColor = SystemColors.WindowText };
            void Over(Appearance x) { if (x == null) return; if (!x.BackColor.IsEmpty) a.BackColor = x.BackColor; if (!x.ForeColor.IsEmpty) a.ForeColor = x.ForeColor; }
            Over(DisplayLayout.Appearance);
            Over(o.RowAppearance);
            if (row.HasAppearance) Over(row.Appearance);
            if (row == HotRow) Over(o.HotTrackRowAppearance);
            if (o.HasRowAlternateAppearance && row.Index % 2 == 1 && !(row.HasAppearance && !row.Appearance.BackColor.IsEmpty)) a.BackColor = o.RowAlternateAppearance.BackColor;
            if (row.Selected) { a.BackColor = SystemColors.Highlight; a.ForeColor = SystemColors.HighlightText; Over(o.SelectedRowAppearance); }
            if (row == ActiveRowInternal) Over(o.ActiveRowAppearance);
            if (row.Activation == Activation.Disabled) a.ForeColor = SystemColors.GrayText;
            return a;
        }

        internal int TopIndex;

        protected override ControlUIElementBase CreateRootElement() => new UltraGridUIElement(this, this);

        protected override void CreateChildElements(UIElement parent) { GridElements.Build(this, parent); }

        /// <summary>The row drawn at a point of the control, if any.</summary>
        internal UltraGridRow RowAt(Point pt) => (UIElement.ElementFromPoint(pt)?.GetContext(typeof(UltraGridRow)) as UltraGridRow)
                                                 ?? ((UIElement.ElementFromPoint(pt)?.GetContext(typeof(UltraGridCell)) as UltraGridCell)?.Row);

        internal UltraGridCell CellAt(Point pt) => UIElement.ElementFromPoint(pt)?.GetContext(typeof(UltraGridCell)) as UltraGridCell;

        protected override void OnMouseMove(MouseEventArgs e)
        {
            var hot = RowAt(e.Location);
            if (hot != HotRow) { HotRow = hot; Invalidate(); }
            base.OnMouseMove(e);
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            if (HotRow != null) { HotRow = null; Invalidate(); }
            base.OnMouseLeave(e);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            int count = GridElements.Displayed(Rows).Count();
            TopIndex = Math.Max(0, Math.Min(count - 1, TopIndex - Math.Sign(e.Delta) * 3));
            Invalidate();
        }
    }

    /// <summary>The grid: rows shown in the control, an active row and cell, and selected rows.</summary>
    public partial class UltraGrid : UltraGridBase
    {
        private UltraGridCell activeCell;

        public UltraGrid() { SetStyle(ControlStyles.Selectable, true); TabStop = true; }

        public event EventHandler AfterRowActivate;
        public event EventHandler AfterCellActivate;
        public event AfterSelectChangeEventHandler AfterSelectChange;
        public event CellEventHandler CellChange;
        public event CellEventHandler AfterCellUpdate;
        public event BeforeRowsDeletedEventHandler BeforeRowsDeleted;
        public LayoutsCollection Layouts { get; } = new LayoutsCollection();
        internal void OnBeforeRowsDeleted(BeforeRowsDeletedEventArgs e) => BeforeRowsDeleted?.Invoke(this, e);
        public event CellEventHandler ClickCellButton;

        public RowScrollRegion ActiveRowScrollRegion => DisplayLayout.RowScrollRegions[0];

        /// <summary>The row shown at a place among the rows shown, or Nothing.</summary>
        public UltraGridRow GetRowAtVisibleIndex(int index) => Rows.GetRowAtVisibleIndex(index);

        public UltraGridRow ActiveRow
        {
            get => ActiveRowInternal;
            set => ActivateRow(value);
        }

        /// <summary>The active cell; a BeforeCellActivate handler may refuse the change.</summary>
        public UltraGridCell ActiveCell
        {
            get => activeCell;
            set
            {
                if (value == activeCell) return;
                if (value != null && EventManager.AllEventsEnabled)
                {
                    var before = new CancelableCellEventArgs(value);
                    RaiseBeforeCellActivate(before);
                    if (before.Cancel) return;
                }
                if (IsInEditMode) ExitEditMode(false, true);
                activeCell = value;
                if (value != null)
                {
                    ActivateRow(value.Row);
                    if (EventManager.AllEventsEnabled) AfterCellActivate?.Invoke(this, EventArgs.Empty);
                }
                Invalidate();
            }
        }

        /// <summary>Makes a row active; a BeforeRowActivate handler sees it first.</summary>
        internal override void ActivateRow(UltraGridRow row)
        {
            if (row == ActiveRowInternal) return;
            if (row != null && EventManager.AllEventsEnabled) RaiseBeforeRowActivate(new RowEventArgs(row));
            if (IsInEditMode && (row == null || activeCell?.Row != row)) ExitEditMode(false, true);
            ActiveRowInternal = row;
            if (row == null || (activeCell != null && activeCell.Row != row)) activeCell = null;
            if (row != null) ActiveRowScrollRegion.ScrollRowIntoView(row);
            Invalidate();
            if (row != null && EventManager.AllEventsEnabled) AfterRowActivate?.Invoke(this, EventArgs.Empty);
        }

        internal override void ActivateCell(UltraGridCell cell) { ActiveCell = cell; }
        internal override UltraGridCell ActiveCellInternal => activeCell;

        internal override void RowRemoved(UltraGridRow row)
        {
            base.RowRemoved(row);
            if (activeCell?.Row == row) { if (IsInEditMode) ExitEditMode(true, true); activeCell = null; }
        }

        internal override void SelectionChanged(Type type)
        {
            base.SelectionChanged(type);
            if (EventManager.AllEventsEnabled) AfterSelectChange?.Invoke(this, new AfterSelectChangeEventArgs(type));
        }

        internal void OnCellChange(UltraGridCell cell)
        {
            if (EventManager.AllEventsEnabled) CellChange?.Invoke(this, new CellEventArgs(cell));
        }

        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Up: case Keys.Down: case Keys.Space: case Keys.Home: case Keys.End: return true;
            }
            return base.IsInputKey(keyData);
        }

        /// <summary>
        /// A click on a header check box turns it over; one on a sortable header sorts; one on a cell
        /// activates the cell and its row, selects the row, and turns over a check box cell the click edits.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            base.OnMouseDown(e);
            if (e.Button != MouseButtons.Left) return;
            var hit = UIElement.ElementFromPoint(e.Location);
            var box = hit as CheckBoxUIElement ?? hit?.GetAncestor<CheckBoxUIElement>();
            if (box != null) { box.Click(); Invalidate(); return; }
            var header = hit as HeaderUIElement ?? hit?.GetAncestor<HeaderUIElement>();
            if (header != null)
            {
                var action = DisplayLayout.Override.HeaderClickAction;
                if ((action == HeaderClickAction.SortSingle || action == HeaderClickAction.SortMulti) && header.Header is ColumnHeader ch)
                    SortByHeader(ch.Column, action == HeaderClickAction.SortMulti && (ModifierKeys & Keys.Control) != 0);
                return;
            }
            var cell = CellAt(e.Location);
            if (cell == null) return;
            var click = DisplayLayout.Override.CellClickAction;
            if (cell.Row.Activation != Activation.Disabled)
            {
                if (DisplayLayout.Override.SelectTypeRow != SelectType.None && (ModifierKeys & (Keys.Shift | Keys.Control)) == 0 && AllowSelectChange(typeof(UltraGridRow)))
                {
                    Selected.Rows.Clear();
                    cell.Row.Selected = true;
                }
                ActiveCell = cell;
            }
            bool edits = click == CellClickAction.Default || click == CellClickAction.Edit || click == CellClickAction.EditAndSelectText;
            if (edits && (cell.Column.DataType == typeof(bool) || cell.Column.Style == ColumnStyle.CheckBox) && cell.Activation == Activation.AllowEdit && cell.Row.Activation == Activation.AllowEdit && cell.Column.CellActivation == Activation.AllowEdit)
            {
                var v = cell.Value;
                cell.Value = !(v is bool b && b || v is string str && bool.TryParse(str, out var sb) && sb);
                OnCellChange(cell);
            }
            else if ((click == CellClickAction.Edit || click == CellClickAction.EditAndSelectText) && ActiveCell == cell)
                PerformAction(UltraGridAction.EnterEditMode);
        }

        private bool AllowSelectChange(Type type)
        {
            if (!EventManager.AllEventsEnabled) return true;
            var before = new BeforeSelectChangeEventArgs(type);
            RaiseBeforeSelectChange(before);
            return !before.Cancel;
        }

        /// <summary>Sorts band 0 on a column (ascending, or turned over when already sorted on it), asking BeforeSortChange first.</summary>
        private void SortByHeader(UltraGridColumn col, bool keepOthers)
        {
            var band = col.Band;
            bool desc = col.SortIndicator == SortIndicator.Ascending;
            var wanted = keepOthers ? band.SortedColumns.List.Where(c => c != col).ToList() : new List<UltraGridColumn>();
            wanted.Add(col);
            if (EventManager.AllEventsEnabled)
            {
                var before = new BeforeSortChangeEventArgs(band, new SortedColumnsCollection(band, wanted));
                RaiseBeforeSortChange(before);
                if (before.Cancel) return;
            }
            foreach (var c in band.SortedColumns.List.Except(wanted)) c.SortIndicator = SortIndicator.None;
            band.SortedColumns.List.Clear();
            band.SortedColumns.List.AddRange(wanted.Where(c => c != col));
            band.SortedColumns.Add(col, desc);
            if (EventManager.AllEventsEnabled) RaiseAfterSortChange(new BandEventArgs(band));
        }

        /// <summary>Up and Down move the active row where the grid's handlers leave the key.</summary>
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (e.Handled) return;
            var shown = GridElements.Displayed(Rows).ToList();
            if (shown.Count == 0) return;
            int i = ActiveRow == null ? -1 : shown.IndexOf(ActiveRow);
            if (e.KeyCode == Keys.Down) { ActiveRow = shown[Math.Min(shown.Count - 1, i + 1)]; e.Handled = true; }
            else if (e.KeyCode == Keys.Up) { ActiveRow = shown[Math.Max(0, i - 1)]; e.Handled = true; }
        }
    }
}

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>Where a column sits when its band uses a row layout.</summary>
    public class RowLayoutColumnInfo
    {
        public int OriginX { get; set; }
        public int OriginY { get; set; }
        public int SpanX { get; set; } = 2;
        public int SpanY { get; set; } = 2;
    }

    /// <summary>A row that heads the rows of one value of a grouped-by column.</summary>
    public class UltraGridGroupByRow : UltraGridRow
    {
        internal UltraGridGroupByRow(UltraGridBase grid, UltraGridBand band, UltraGridRow parent) : base(grid, band, parent) { }
        public object Value { get; internal set; }
    }

    /// <summary>Saved layouts of a grid.</summary>
    public class LayoutsCollection : System.Collections.Generic.List<UltraGridLayout> { }
}
