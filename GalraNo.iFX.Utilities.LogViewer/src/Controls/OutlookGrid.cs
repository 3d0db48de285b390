using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
    /// <summary>
    /// A DataGridView that shows bound data (BindData) optionally grouped under heading rows by the
    /// column of its GroupTemplate; a click on a heading row collapses or expands its group.
    /// </summary>
    public partial class OutlookGrid : DataGridView
    {
        private IOutlookGridGroup groupTemplate;
        private DataSourceManager dataSource;
        private DataGridViewColumn sortColumn;
        private ListSortDirection sortDirection = ListSortDirection.Ascending;

        public OutlookGrid()
        {
            groupTemplate = new OutlookgGridDefaultGroup();
        }

        /// <summary>
        /// The group copied for each value of the grouped column; null or no Column means no grouping.
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public IOutlookGridGroup GroupTemplate
        {
            get { return groupTemplate; }
            set { groupTemplate = value; }
        }

        public Image CollapseIcon { get; set; }

        public Image ExpandIcon { get; set; }

        public Image PointerIcon { get; set; }

        /// <summary>
        /// Sorting keeps the groups and orders the rows inside each of them.
        /// </summary>
        public bool SortWithinGroup { get; set; }

        /// <summary>
        /// A header click sorts the bound data on that column.
        /// </summary>
        public bool AutoSort { get; set; }

        /// <summary>
        /// Laid over the cells of the column the data is sorted on.
        /// </summary>
        public DataGridViewCellStyle SortedColumnCellStyle { get; set; }

        /// <summary>
        /// Binds the grid to a data source (null: no data) and fills it; columns are made from the
        /// source where the grid has none.
        /// </summary>
        public void BindData(object dataSource, string dataMember)
        {
            this.DataSource = null;
            this.dataSource = new DataSourceManager(dataSource, dataMember);
            if (this.Columns.Count == 0)
            {
                foreach (string name in this.dataSource.Columns)
                {
                    int i = this.Columns.Add(name, name);
                    this.Columns[i].DataPropertyName = name;
                }
            }
            sortColumn = null;
            FillGrid();
        }

        /// <summary>
        /// Stops grouping and shows the rows ungrouped.
        /// </summary>
        public void ClearGroups()
        {
            if (groupTemplate != null)
                groupTemplate.Column = null;
            FillGrid();
        }

        public void ClearRows()
        {
            this.Rows.Clear();
        }

        /// <summary>
        /// Sorts the bound rows on a column and fills the grid again.
        /// </summary>
        public void Sort(DataGridViewColumn column, ListSortDirection direction)
        {
            if (dataSource == null || column == null)
                return;
            int index = ValueIndex(column);
            if (index < 0)
                return;
            sortColumn = column;
            sortDirection = direction;
            dataSource.Sort(new ValueComparer(dataSource, index, direction));
            FillGrid();
            column.HeaderCell.SortGlyphDirection = direction == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
        }

        private int ValueIndex(DataGridViewColumn column)
        {
            if (dataSource == null || column == null)
                return -1;
            string name = string.IsNullOrEmpty(column.DataPropertyName) ? column.Name : column.DataPropertyName;
            return dataSource.Columns.IndexOf(name);
        }

        private void FillGrid()
        {
            if (dataSource == null)
                return;
            this.Rows.Clear();

            int groupIndex = groupTemplate == null ? -1 : ValueIndex(groupTemplate.Column);
            List<DataSourceRow> rows = new List<DataSourceRow>();
            foreach (DataSourceRow r in dataSource.Rows)
                rows.Add(r);

            if (groupIndex < 0)
            {
                foreach (DataSourceRow r in rows)
                    this.Rows.Add(CreateDataRow(r, null));
                return;
            }

            // Groups in the order of their values; inside a group the rows keep the data order.
            List<IOutlookGridGroup> groups = new List<IOutlookGridGroup>();
            Dictionary<IOutlookGridGroup, List<DataSourceRow>> members = new Dictionary<IOutlookGridGroup, List<DataSourceRow>>();
            foreach (DataSourceRow r in rows)
            {
                object value = r[groupIndex];
                IOutlookGridGroup group = groups.Find(g => g.CompareTo(value) == 0);
                if (group == null)
                {
                    group = (IOutlookGridGroup)groupTemplate.Clone();
                    group.Value = value;
                    groups.Add(group);
                    members[group] = new List<DataSourceRow>();
                }
                members[group].Add(r);
            }
            groups.Sort((a, b) => a.CompareTo(b));

            foreach (IOutlookGridGroup group in groups)
            {
                group.ItemCount = members[group].Count;
                OutlookGridRow heading = new OutlookGridRow(group, true);
                heading.CreateCells(this);
                heading.Height = group.Height;
                this.Rows.Add(heading);
                foreach (DataSourceRow r in members[group])
                    this.Rows.Add(CreateDataRow(r, group));
            }
        }

        private OutlookGridRow CreateDataRow(DataSourceRow source, IOutlookGridGroup group)
        {
            OutlookGridRow row = new OutlookGridRow(group);
            row.CreateCells(this);
            foreach (DataGridViewColumn column in this.Columns)
            {
                int index = ValueIndex(column);
                if (index >= 0)
                    row.Cells[column.Index].Value = source[index];
            }
            row.Tag = source.BoundItem;
            return row;
        }

        protected override void OnCellMouseDown(DataGridViewCellMouseEventArgs e)
        {
            OutlookGridRow row = e.RowIndex >= 0 ? this.Rows[e.RowIndex] as OutlookGridRow : null;
            if (row != null && row.IsGroupRow && row.Group != null)
            {
                row.Group.Collapsed = !row.Group.Collapsed;
                this.Invalidate();
                return;
            }
            base.OnCellMouseDown(e);
        }

        protected override void OnColumnHeaderMouseClick(DataGridViewCellMouseEventArgs e)
        {
            DataGridViewColumn column = this.Columns[e.ColumnIndex];
            if (AutoSort && column.SortMode != DataGridViewColumnSortMode.NotSortable && ValueIndex(column) >= 0)
            {
                ListSortDirection direction = column == sortColumn && sortDirection == ListSortDirection.Ascending
                    ? ListSortDirection.Descending : ListSortDirection.Ascending;
                Sort(column, direction);
            }
            base.OnColumnHeaderMouseClick(e);
        }

        protected override void OnCellFormatting(DataGridViewCellFormattingEventArgs e)
        {
            if (SortedColumnCellStyle != null && sortColumn != null && e.ColumnIndex == sortColumn.Index && e.RowIndex >= 0)
                e.CellStyle.ApplyStyle(SortedColumnCellStyle);
            base.OnCellFormatting(e);
        }

        /// <summary>
        /// Orders bound items by the value of one column.
        /// </summary>
        private class ValueComparer : IComparer
        {
            private readonly Dictionary<object, object> values = new Dictionary<object, object>();
            private readonly ListSortDirection direction;

            public ValueComparer(DataSourceManager manager, int index, ListSortDirection direction)
            {
                this.direction = direction;
                foreach (DataSourceRow r in manager.Rows)
                    values[r.BoundItem] = r[index];
            }

            public int Compare(object x, object y)
            {
                object a = values[x], b = values[y];
                int result;
                if (a == null || a is DBNull) result = (b == null || b is DBNull) ? 0 : -1;
                else if (b == null || b is DBNull) result = 1;
                else if (a is IComparable && a.GetType() == b.GetType()) result = ((IComparable)a).CompareTo(b);
                else result = string.Compare(a.ToString(), b.ToString());
                return direction == ListSortDirection.Ascending ? result : -result;
            }
        }
    }
}
