/*
 * Saves and restores a DataGridView's column display order, column widths and sort column as
 * comma-separated text on a UserListColumnPrefs record. The base class decides when these
 * overrides run and stores the record.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
	[DesignerCategory(@"code")]
	[Designer(typeof(GridPersistenceManagerDesigner))]
	internal class DataGridPersistenceManager : ListControlPersistenceManager
	{
		/// <summary>
		/// A typed view of the base Control. Assigning it goes through the base setter, which
		/// starts watching the grid's parent chain.
		/// </summary>
		public DataGridView Grid
		{
			get
			{
				return (DataGridView) Control;
			}

			set
			{
				Control     =   value;
			}
		}

		protected override void PersistState(UserListColumnPrefs item)
        {
            List<string> settings = new List<string>();

            foreach (DataGridViewColumn col in Grid.Columns)
            {
                settings.Add(col.DisplayIndex.ToString());
            }

            // Holds one DisplayIndex per column in column-index order, so three columns shown in
            // reverse give "2,1,0".
            item.ColumnOrder = string.Join(@",", settings.ToArray());

            settings.Clear();

            foreach (DataGridViewColumn col in Grid.Columns) {
				settings.Add(col.Width.ToString());
			}

			item.ColumnWidths   =   string.Join(@",", settings.ToArray());

			// An ascending sort stores the sorted column's index, and a descending one adds a
			// leading minus sign, so column 3 descending gives "-3". With no sort the field is
			// left as it was.
			if ( Grid.SortOrder == SortOrder.Ascending ) { 
				item.SortColumn =   Grid.SortedColumn.Index.ToString();
			}
			else if ( Grid.SortOrder == SortOrder.Descending ) {
				item.SortColumn     =   @"-" + Grid.SortedColumn.Index.ToString();
			}
		}

		protected override void RecallState(UserListColumnPrefs item)
        {
            string[] values;
            int order = 0;

            // Entries are applied by position; an entry that does not parse is skipped, and
            // entries beyond the last column are ignored.
            values = item.ColumnOrder.Split(',');

            for (int i = 0; i < values.Length && i < Grid.Columns.Count; i++)
            {
                if (int.TryParse(values[i], out order)) { Grid.Columns[i].DisplayIndex = order; }
            }

			values	=	item.ColumnWidths.Split(',');

			for ( int i = 0; i < values.Length && i < Grid.Columns.Count; i++ ) {
				if ( int.TryParse(values[i], out order) ) { Grid.Columns[i].Width  =   order; }
			}

			if ( !string.IsNullOrEmpty(item.SortColumn) ) {
				ListSortDirection	dir	=   ListSortDirection.Ascending;

				DataGridViewColumn	col	=   null;

				// A value that does not parse, or an index outside the columns, throws here; the
				// base Load catches it and logs it with the exception GUI off.
				if ( item.SortColumn[0] == '-' ) {
					dir	=   ListSortDirection.Descending;

					col	=   Grid.Columns[int.Parse(item.SortColumn.Substring(1))];
				}
				else {
					dir	=   ListSortDirection.Ascending;

					col	=   Grid.Columns[int.Parse(item.SortColumn)];
				}

				Grid.Sort(col, dir);
			}
		}
    }
}
