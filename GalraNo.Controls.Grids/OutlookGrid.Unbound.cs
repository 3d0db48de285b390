using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
    // The grid's rows that its callers add themselves (not bound with BindData), as the pharmacy
    // download screen (142) fills it: sorting them on a column, grouping them under the group
    // template's column, and a group kept at the top.
    public partial class OutlookGrid
    {
        private ListSortDirection defaultSortDirection = ListSortDirection.Ascending;
        private string topMostGroupKey;
        private string topMostGroupLabel;

        /// <summary>The direction a column is first sorted in.</summary>
        public void SetDefaultSortDirection(ListSortDirection direction)
        {
            defaultSortDirection = direction;
        }

        /// <summary>
        /// The group whose value is key comes first whatever the sort, headed by label
        /// (position: its place among the groups; only the top, 0, is kept).
        /// </summary>
        public void ForceTopMostGroup(string key, string label, int position)
        {
            topMostGroupKey = key;
            topMostGroupLabel = label;
        }

        /// <summary>
        /// Sorts the rows on the column, in the default direction (reversed when not ascending), and
        /// groups them again under the group template's column. Bound rows are sorted by the bound
        /// data.
        /// </summary>
        public void Sort(DataGridViewColumn column, bool ascending)
        {
            ListSortDirection direction = ascending ? defaultSortDirection
                : (defaultSortDirection == ListSortDirection.Ascending ? ListSortDirection.Descending : ListSortDirection.Ascending);
            if (dataSource != null)
            {
                Sort(column, direction);
                return;
            }
            if (column == null)
                return;

            List<DataGridViewRow> rows = new List<DataGridViewRow>();
            foreach (DataGridViewRow row in this.Rows)
            {
                OutlookGridRow outlookRow = row as OutlookGridRow;
                if (outlookRow == null || !outlookRow.IsGroupRow)
                    rows.Add(row);
            }
            int sign = direction == ListSortDirection.Ascending ? 1 : -1;
            // A stable sort, so rows of equal value keep the order they were added in.
            List<KeyValuePair<int, DataGridViewRow>> ordered = new List<KeyValuePair<int, DataGridViewRow>>();
            for (int i = 0; i < rows.Count; i++)
                ordered.Add(new KeyValuePair<int, DataGridViewRow>(i, rows[i]));
            ordered.Sort((a, b) =>
            {
                int c = string.Compare(CellText(a.Value, column.Index), CellText(b.Value, column.Index), StringComparison.CurrentCultureIgnoreCase);
                return c != 0 ? sign * c : a.Key.CompareTo(b.Key);
            });

            this.Rows.Clear();
            sortColumn = column;
            sortDirection = direction;
            column.HeaderCell.SortGlyphDirection = direction == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;

            DataGridViewColumn groupColumn = groupTemplate == null ? null : groupTemplate.Column;
            if (groupColumn == null)
            {
                foreach (KeyValuePair<int, DataGridViewRow> pair in ordered)
                    this.Rows.Add(pair.Value);
                return;
            }

            List<string> keys = new List<string>();
            Dictionary<string, List<DataGridViewRow>> members = new Dictionary<string, List<DataGridViewRow>>();
            foreach (KeyValuePair<int, DataGridViewRow> pair in ordered)
            {
                string key = CellText(pair.Value, groupColumn.Index);
                if (!members.ContainsKey(key))
                {
                    keys.Add(key);
                    members[key] = new List<DataGridViewRow>();
                }
                members[key].Add(pair.Value);
            }
            keys.Sort((a, b) =>
            {
                if (a == b) return 0;
                if (a == topMostGroupKey) return -1;
                if (b == topMostGroupKey) return 1;
                return string.Compare(a, b, StringComparison.CurrentCultureIgnoreCase);
            });

            foreach (string key in keys)
            {
                IOutlookGridGroup group = (IOutlookGridGroup)groupTemplate.Clone();
                group.Column = groupColumn;
                group.Value = key == topMostGroupKey && topMostGroupLabel != null ? topMostGroupLabel : key;
                group.ItemCount = members[key].Count;
                OutlookGridRow heading = new OutlookGridRow(group, true);
                heading.CreateCells(this);
                heading.Height = group.Height;
                this.Rows.Add(heading);
                foreach (DataGridViewRow row in members[key])
                {
                    OutlookGridRow outlookRow = row as OutlookGridRow;
                    if (outlookRow != null)
                        outlookRow.Group = group;
                    this.Rows.Add(row);
                }
            }
        }

        private static string CellText(DataGridViewRow row, int columnIndex)
        {
            if (columnIndex < 0 || columnIndex >= row.Cells.Count)
                return string.Empty;
            object value = row.Cells[columnIndex].Value;
            return value == null ? string.Empty : value.ToString();
        }
    }
}
