// Stand-in additions for the Rosetta holding tank manager (146): the grid's filter-row settings and
// events, check boxes in a combo's list, and a few enums. Settings are kept for callers; the
// stand-in draws no filter row.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;

namespace Infragistics.Win
{
    public enum DropDownStyle { Default, DropDown, DropDownList }
    public enum AutoCompleteMode { Default, None, Append, Suggest, SuggestAppend }
    public enum ValueListSortStyle { None, Ascending, Descending }
    public enum ItemCheckArea { CheckBox, Item }
    public enum EditorWithComboValueSource { Value, CheckedItems }
}

namespace Infragistics.Win.Layout
{
    public enum GridBagLayoutAllowMoving { Default, None, AllowAll, AllowWithinSameRowOrColumn }
}

namespace Infragistics.Win.UltraWinGrid
{
    using Infragistics.Win.Layout;

    public enum LoadStyle { PreloadRows, LoadOnDemand }
    public enum FilterUIType { Default, HeaderIcons, FilterRow }
    public enum FilterEvaluationTrigger { Default, OnCellValueChange, OnLeaveCell, OnLeaveRow, OnEnterKey, OnEnterKeyOrLeaveCell, OnEnterKeyOrLeaveRow }
    public enum FilterOperatorLocation { Default, WithOperand, AboveOperand, Hidden }
    public enum RowLayoutCellNavigation { Default, Adjacent, Snaking }
    public enum HeaderCheckBoxVisibility { Default, Never, Always, WhenUsingCheckEditor }

    public delegate void AfterRowFilterChangedEventHandler(object sender, AfterRowFilterChangedEventArgs e);
    public delegate void BeforeExitEditModeEventHandler(object sender, BeforeExitEditModeEventArgs e);
    public delegate void CancelableCellEventHandler(object sender, CancelableCellEventArgs e);
    public delegate void BeforeRowFilterChangedEventHandler(object sender, BeforeRowFilterChangedEventArgs e);
    public delegate void BeforeRowFilterDropDownEventHandler(object sender, BeforeRowFilterDropDownEventArgs e);

    public partial class UltraGridOverride
    {
        public FilterUIType FilterUIType { get; set; }
        public GridBagLayoutAllowMoving AllowRowLayoutColMoving { get; set; }
        public Appearance FilterCellAppearanceActive { get; set; } = new Appearance();
        public Appearance FilterRowAppearance { get; set; } = new Appearance();
        public FilterEvaluationTrigger FilterEvaluationTrigger { get; set; }
        public FilterOperatorLocation FilterOperatorLocation { get; set; }
        public RowLayoutCellNavigation RowLayoutCellNavigationVertical { get; set; }
    }

    public partial class UltraGridLayout
    {
        public LoadStyle LoadStyle { get; set; }
    }

    public partial class UltraGridColumn
    {
        public DefaultableBoolean AllowRowFiltering { get; set; }
    }

    public partial class ColumnHeader
    {
        public HeaderCheckBoxVisibility CheckBoxVisibility { get; set; }
    }

    public partial class UltraGridRow
    {
        /// <summary>Whether this is the band's filter row (the row of filter cells over the data rows).</summary>
        public bool IsFilterRow { get; internal set; }
    }

    public partial class RowsCollection
    {
        private UltraGridRow filterRow;

        /// <summary>The filter row of these rows' band (not one of the data rows).</summary>
        public UltraGridRow FilterRow => filterRow ?? (filterRow = new UltraGridRow(grid, Band, parentRow) { IsFilterRow = true, ParentCollection = this });
    }

    public partial class UltraGrid
    {
        /// <summary>Raised before the active cell is left (Cancel keeps it).</summary>
        public event CancelEventHandler BeforeCellDeactivate;
        /// <summary>Raised before a column's filter changes.</summary>
        public event BeforeRowFilterChangedEventHandler BeforeRowFilterChanged;
        /// <summary>Raised before a column's filter list drops down.</summary>
        public event BeforeRowFilterDropDownEventHandler BeforeRowFilterDropDown;
    }

    /// <summary>Check boxes in a combo's list: CheckStateMember names the column holding each row's check.</summary>
    public class CheckedListSettings
    {
        public string CheckStateMember { get; set; }
        public EditorWithComboValueSource EditorValueSource { get; set; }
        public ItemCheckArea ItemCheckArea { get; set; }
        public string ListSeparator { get; set; } = ", ";
    }
}
