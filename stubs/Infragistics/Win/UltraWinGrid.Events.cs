// Stand-in for Infragistics' grid (Infragistics.Win.UltraWinGrid): the further grid events that a
// list box built over the grid handles (layout, sort, column moves, edit mode, row expand and
// collapse, double clicks, cell updates, scrolling) with their event data.
using System;
using System.ComponentModel;
using System.Drawing;

namespace Infragistics.Win.UltraWinGrid
{
    public class RowEventArgs : EventArgs
    {
        public RowEventArgs(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; }
    }
    public class CancelableRowEventArgs : CancelEventArgs
    {
        public CancelableRowEventArgs(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; }
    }
    public class CancelableCellEventArgs : CancelEventArgs
    {
        public CancelableCellEventArgs(UltraGridCell cell) { Cell = cell; }
        public UltraGridCell Cell { get; }
    }
    public class BandEventArgs : EventArgs
    {
        public BandEventArgs(UltraGridBand band) { Band = band; }
        public UltraGridBand Band { get; }
    }
    public delegate void InitializeLayoutEventHandler(object sender, InitializeLayoutEventArgs e);
    public delegate void DoubleClickRowEventHandler(object sender, DoubleClickRowEventArgs e);

    /// <summary>The filter conditions set on one column.</summary>
    public class ColumnFilter
    {
        internal ColumnFilter(UltraGridColumn column) { Column = column; }
        public UltraGridColumn Column { get; }
        public FilterConditionsCollection FilterConditions { get; } = new FilterConditionsCollection();
    }

    public class AfterRowFilterChangedEventArgs : EventArgs
    {
        public AfterRowFilterChangedEventArgs(UltraGridColumn column, ColumnFilter newColumnFilter) { Column = column; NewColumnFilter = newColumnFilter; }
        public UltraGridColumn Column { get; }
        public ColumnFilter NewColumnFilter { get; }
    }

    public class InitializeLayoutEventArgs : EventArgs
    {
        public InitializeLayoutEventArgs(UltraGridLayout layout) { Layout = layout; }
        public UltraGridLayout Layout { get; }
    }
    public class BeforeSelectChangeEventArgs : CancelEventArgs
    {
        public BeforeSelectChangeEventArgs(Type type) { Type = type; }
        public Type Type { get; }
    }
    public partial class BeforeSortChangeEventArgs : CancelEventArgs
    {
        public BeforeSortChangeEventArgs(UltraGridBand band) { Band = band; }
        public UltraGridBand Band { get; }
    }
    public class AfterColPosChangedEventArgs : EventArgs
    {
        public AfterColPosChangedEventArgs(PosChanged posChanged, ColumnHeader[] headers) { PosChanged = posChanged; ColumnHeaders = headers; }
        public PosChanged PosChanged { get; }
        public ColumnHeader[] ColumnHeaders { get; }
    }
    public class BeforeColPosChangedEventArgs : CancelEventArgs
    {
        public BeforeColPosChangedEventArgs(PosChanged posChanged, ColumnHeader[] headers) { PosChanged = posChanged; ColumnHeaders = headers; }
        public PosChanged PosChanged { get; }
        public ColumnHeader[] ColumnHeaders { get; }
    }
    public enum PosChanged { Moved, Sized, Swapped }
    public class DoubleClickCellEventArgs : EventArgs
    {
        public DoubleClickCellEventArgs(UltraGridCell cell) { Cell = cell; }
        public UltraGridCell Cell { get; }
    }
    public partial class DoubleClickRowEventArgs : EventArgs
    {
        public DoubleClickRowEventArgs(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; }
    }
    public class DoubleClickHeaderEventArgs : EventArgs
    {
        public DoubleClickHeaderEventArgs(ColumnHeader header) { Header = header; }
        public ColumnHeader Header { get; }
    }
    public class ColScrollRegionEventArgs : EventArgs
    {
        public ColScrollRegionEventArgs(ColScrollRegion region) { ColScrollRegion = region; }
        public ColScrollRegion ColScrollRegion { get; }
    }
    public class BeforeColRegionScrollEventArgs : CancelEventArgs
    {
        public BeforeColRegionScrollEventArgs(ColScrollRegion newState, ColScrollRegion oldState) { NewState = newState; OldState = oldState; }
        public ColScrollRegion NewState { get; }
        public ColScrollRegion OldState { get; }
    }
    public class BeforeRowRegionScrollEventArgs : CancelEventArgs
    {
        public BeforeRowRegionScrollEventArgs(RowScrollRegion newState, RowScrollRegion oldState) { NewState = newState; OldState = oldState; }
        public RowScrollRegion NewState { get; }
        public RowScrollRegion OldState { get; }
    }
    public class BeforeExitEditModeEventArgs : CancelEventArgs
    {
    }
    public class BeforeCellUpdateEventArgs : CancelEventArgs
    {
        public BeforeCellUpdateEventArgs(UltraGridCell cell, object newValue) { Cell = cell; NewValue = newValue; }
        public UltraGridCell Cell { get; }
        public object NewValue { get; }
    }
    public class FilterRowEventArgs : EventArgs
    {
        public FilterRowEventArgs(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; }
    }

    public enum PropertyIds { ColumnHeadersVisible }

    /// <summary>The header band an element tree puts above the rows of a band.</summary>
    public class BandHeadersUIElement : UIElement
    {
        public BandHeadersUIElement(UIElement parent, UltraGridBand band, bool isMultiRowHeader, RowsCollection rows) : base(parent) { Band = band; }
        public UltraGridBand Band { get; }
    }

    public partial class UltraGrid
    {
        public event InitializeLayoutEventHandler InitializeLayout;
        /// <summary>Declared for callers; the stand-in draws no filter row, so it never raises it.</summary>
        public event AfterRowFilterChangedEventHandler AfterRowFilterChanged;
        public event EventHandler<BeforeSelectChangeEventArgs> BeforeSelectChange;
        public event EventHandler<BeforeSortChangeEventArgs> BeforeSortChange;
        public event EventHandler<BandEventArgs> AfterSortChange;
        public event EventHandler<AfterColPosChangedEventArgs> AfterColPosChanged;
        public event EventHandler<BeforeColPosChangedEventArgs> BeforeColPosChanged;
        public event EventHandler<DoubleClickCellEventArgs> DoubleClickCell;
        public event DoubleClickRowEventHandler DoubleClickRow;
        public event EventHandler<DoubleClickHeaderEventArgs> DoubleClickHeader;
        public event EventHandler<BeforeColRegionScrollEventArgs> BeforeColRegionScroll;
        public event EventHandler<RowEventArgs> BeforeRowActivate;
        public event CancelableCellEventHandler BeforeCellActivate;
        public event EventHandler<RowEventArgs> AfterRowCollapsed;
        public event EventHandler<RowEventArgs> AfterRowExpanded;
        public event EventHandler<RowEventArgs> AfterRowInsert;
        public event EventHandler AfterExitEditMode;
        public event BeforeExitEditModeEventHandler BeforeExitEditMode;
        public event EventHandler<CancelEventArgs> BeforeEnterEditMode;
        public event EventHandler<FilterRowEventArgs> FilterRow;
        public event EventHandler<BeforeCellUpdateEventArgs> BeforeCellUpdate;
        public event EventHandler<BeforeRowRegionScrollEventArgs> BeforeRowRegionScroll;

        internal void RaiseInitializeLayout(InitializeLayoutEventArgs e) => InitializeLayout?.Invoke(this, e);
        internal void RaiseBeforeSelectChange(BeforeSelectChangeEventArgs e) => BeforeSelectChange?.Invoke(this, e);
        internal void RaiseBeforeSortChange(BeforeSortChangeEventArgs e) => BeforeSortChange?.Invoke(this, e);
        internal void RaiseAfterSortChange(BandEventArgs e) => AfterSortChange?.Invoke(this, e);
        internal void RaiseDoubleClickCell(DoubleClickCellEventArgs e) => DoubleClickCell?.Invoke(this, e);
        internal void RaiseDoubleClickRow(DoubleClickRowEventArgs e) => DoubleClickRow?.Invoke(this, e);
        internal void RaiseDoubleClickHeader(DoubleClickHeaderEventArgs e) => DoubleClickHeader?.Invoke(this, e);
        internal void RaiseBeforeColRegionScroll(BeforeColRegionScrollEventArgs e) => BeforeColRegionScroll?.Invoke(this, e);
        internal void RaiseBeforeRowRegionScroll(BeforeRowRegionScrollEventArgs e) => BeforeRowRegionScroll?.Invoke(this, e);
        internal void RaiseBeforeRowActivate(RowEventArgs e) => BeforeRowActivate?.Invoke(this, e);
        internal void RaiseBeforeCellActivate(CancelableCellEventArgs e) => BeforeCellActivate?.Invoke(this, e);
        internal void RaiseAfterRowCollapsed(RowEventArgs e) => AfterRowCollapsed?.Invoke(this, e);
        internal void RaiseAfterRowExpanded(RowEventArgs e) => AfterRowExpanded?.Invoke(this, e);
        internal void RaiseAfterRowInsert(RowEventArgs e) => AfterRowInsert?.Invoke(this, e);
        internal void RaiseAfterExitEditMode() => AfterExitEditMode?.Invoke(this, EventArgs.Empty);
        internal void RaiseBeforeExitEditMode(BeforeExitEditModeEventArgs e) => BeforeExitEditMode?.Invoke(this, e);
        internal void RaiseBeforeEnterEditMode(CancelEventArgs e) => BeforeEnterEditMode?.Invoke(this, e);
        internal void RaiseBeforeCellUpdate(BeforeCellUpdateEventArgs e) => BeforeCellUpdate?.Invoke(this, e);
    }
}

namespace Infragistics.Win
{
    public class ImageAndTextButtonUIElement : ButtonUIElement
    {
        public ImageAndTextButtonUIElement(UIElement parent) : base(parent) { }
        public Image Image { get; set; }
        protected override void DrawImage(ref UIElementDrawParams p) { if (Image != null) p.DrawImage(Image, Rect, true, null, false); }
    }

    /// <summary>Which property of an object changed, down through the objects that hold it.</summary>
    public class PropChangeInfo
    {
        public PropChangeInfo(object propId, PropChangeInfo trigger = null) { PropId = propId; Trigger = trigger; }
        public object PropId { get; }
        public PropChangeInfo Trigger { get; }
        public PropChangeInfo FindPropId(object propId)
        {
            for (var p = this; p != null; p = p.Trigger)
                if (Equals(p.PropId, propId)) return p;
            return null;
        }
    }

    public class PropertyChangedEventArgs : EventArgs
    {
        public PropertyChangedEventArgs(PropChangeInfo changeInfo) { ChangeInfo = changeInfo; }
        public PropChangeInfo ChangeInfo { get; }
    }
}
