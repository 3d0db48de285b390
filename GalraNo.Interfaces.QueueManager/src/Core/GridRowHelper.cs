/*
 * Base for the grid row helpers: static reads of one cell by column key. When the row is null or
 * not tied to a list item, they return a default instead of failing.
 */
using Infragistics.Win.UltraWinGrid;

namespace GalraNo.Interfaces.QueueManager.Core
{
    public class GridRowHelper
    {
        protected static string GetColumnValueOrDefault(UltraGridRow gridRow, string columnName)
        {
            if (!ColumnHasValue(gridRow, columnName))
            {
                return string.Empty;
            }
            return gridRow.Cells[columnName].Value.ToString();
        }

        /// <summary>
        /// A value that is not a boxed Guid fails the cast and returns Guid.Empty through the
        /// catch, as does any other exception.
        /// </summary>
        protected static System.Guid GetColumnGuidValueOrDefault(UltraGridRow gridRow, string columnName)
        {
            try
            {
                if (ColumnHasValue(gridRow, columnName))
                {
                    return (System.Guid)gridRow.Cells[columnName].Value;
                }

                return System.Guid.Empty;
            }
            catch
            {
                return System.Guid.Empty;
            }
        }

        protected static int GetColumnIntValueOrDefault(UltraGridRow gridRow, string columnName)
        {
            if (ColumnHasValue(gridRow, columnName))
            {
                int value = 0;
                // Parses the cell's text, so "42" gives 42, while "4.2" or "abc" give 0.
                if (int.TryParse(gridRow.Cells[columnName].Value.ToString(), out value))
                {
                    return value;
                }
            }
            return 0;
        }

        protected static bool ColumnHasValue(UltraGridRow gridRow, string columnName)
        {
            // A null row, or a ListIndex below 0, counts as no value.
            return (gridRow != null
                &&
                gridRow.ListIndex >= 0
                &&
                gridRow.Cells[columnName].GetType() != typeof(System.DBNull)
            );
        }
    }
}
