// Stand-in for Infragistics' grid drop-down (Infragistics.Win.UltraWinGrid.UltraDropDown): the rows of bound data
// offered as the choices of a grid column (its ValueList), each row's ValueMember column being the cell value and
// its DisplayMember column the text shown.
using System.Linq;

namespace Infragistics.Win
{
    /// <summary>The choices of a drop-down column: a ValueList or a grid drop-down.</summary>
    public interface IValueList
    {
        /// <summary>Whether the list is dropped down under its cell.</summary>
        bool IsDroppedDown { get; }
    }

    public partial class ValueList : IValueList
    {
    }
}

namespace Infragistics.Win.UltraWinGrid
{
    public abstract class UltraDropDownBase : UltraGridBase, IValueList
    {
        private UltraGridRow selectedRow;

        public string DisplayMember { get; set; } = "";

        public string ValueMember { get; set; } = "";

        /// <summary>The stand-in never drops the list down under a cell.</summary>
        public bool IsDroppedDown => false;

        /// <summary>The row last picked (the row of the edited cell's value).</summary>
        public UltraGridRow SelectedRow
        {
            get { return selectedRow; }
            set { selectedRow = value; }
        }

        public void SetDataBinding(object dataSource, string dataMember)
        {
            DataMember = dataMember;
            DataSource = dataSource;
        }

        internal override bool IsRowSelected(UltraGridRow row, bool flag) => row == selectedRow;

        internal override bool SetRowSelected(UltraGridRow row, bool value)
        {
            if (value) selectedRow = row;
            else if (selectedRow == row) selectedRow = null;
            return true;
        }

        internal override void ActivateRow(UltraGridRow row) { selectedRow = row; }
    }

    public class UltraDropDown : UltraDropDownBase
    {
    }

    public partial class UltraGridCell
    {
        /// <summary>The column's choices.</summary>
        public IValueList ValueListResolved => Column.ValueList;
    }
}

namespace Infragistics.Win.UltraWinGrid
{
    /// <summary>When the grid writes an edited cell to its data.</summary>
    public enum UpdateMode { OnCellChange, OnCellChangeOrLostFocus, OnUpdate }

    public enum RowSelectorHeaderStyle { Default, None }

    public enum RowSelectorNumberStyle { Default, None, RowIndex, ListIndex, VisibleIndex }

    public partial class UltraGrid
    {
        public UpdateMode UpdateMode { get; set; }
    }

    public partial class UltraGridOverride
    {
        public RowSelectorHeaderStyle RowSelectorHeaderStyle { get; set; }
        public RowSelectorNumberStyle RowSelectorNumberStyle { get; set; }
        public HeaderStyle RowSelectorStyle { get; set; }
    }

    public partial class SortedColumnsCollection
    {
        /// <summary>Sorts on the column; a group-by column is sorted on (the stand-in draws no group rows).</summary>
        public int Add(UltraGridColumn column, bool descending, bool groupBy) => Add(column, descending);
    }

    public partial class RowsCollection
    {
        /// <summary>The rows of the collection as an array (of UltraGridRow).</summary>
        public object[] All => this.ToArray();
    }

    public partial class UltraGridRow
    {
        /// <summary>The text of a group-by row (the stand-in has none: null for data rows).</summary>
        public string Description { get; set; }

        /// <summary>Expands the rows above this one so that it shows.</summary>
        public void ExpandAncestors()
        {
            for (var row = ParentRow; row != null; row = row.ParentRow) row.Expanded = true;
        }
    }

    public partial class UltraGridLayout
    {
        public void PerformAutoResizeColumns(bool sizeHiddenColumns, PerformAutoSizeType type, bool includeHeader) => PerformAutoResizeColumns(sizeHiddenColumns, type);
    }

    public partial class UltraGridBand
    {
        /// <summary>Widens the columns to their text (done for the whole layout).</summary>
        public void PerformAutoResizeColumns(bool sizeHiddenColumns, PerformAutoSizeType type, bool includeHeader) => Layout.PerformAutoResizeColumns(sizeHiddenColumns, type);
    }
}
