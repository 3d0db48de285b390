/*
 * Orders two OutlookGridRow objects by the value in one column, for ascending or descending sorts.
 * Nulls are ordered first, IComparable values use CompareTo, and other equal values tie. Any
 * remaining values compare by their ToString text, and the sign of the result is flipped for
 * descending.
 */
using System;
using System.Collections;
using System.ComponentModel;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    /// <summary>
    /// This class implements the Icomparer interface, is to build
    /// comparer dynamically for two values, when ascending and
    /// descending sorting happens.
    /// </summary>
    internal class OutlookGridRowComparer : IComparer
    {
        /// <summary>
        /// Both are fixed per comparer: which cell to read from each row, and whether to invert the
        /// result.
        /// </summary>
        ListSortDirection direction;
        int columnIndex;

        public OutlookGridRowComparer(int columnIndex, ListSortDirection direction)
        {
            this.columnIndex = columnIndex;
            this.direction = direction;
        }

        /// <summary>
        /// Comparer method.
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <returns></returns>
        public int Compare(object x, object y)
        {
            // Both arguments must be OutlookGridRow instances with a cell at columnIndex;
            // otherwise the as-cast yields null and the Cells access fails.
            object aValue =
            (x as OutlookGridRow).Cells[columnIndex].Value;
            object bValue =
            (y as OutlookGridRow).Cells[columnIndex].Value;

            int result = 0;

            // These early returns skip the direction multiplier at the end, so nulls sort first in
            // both directions.
            if (aValue == null && bValue == null)
            {
                return 0;
            }
            else if (aValue != null && bValue == null)
            {
                return 1;
            }
            else if (aValue == null && bValue != null)
            {
                return -1;
            }


            if (aValue is IComparable)
            {
                // bValue is passed as object, so its type must suit aValue's CompareTo.
                result = ((IComparable)aValue).CompareTo(bValue);
            }
            else if (aValue.Equals(bValue))
            {
                result = 0;
            }
            else
            {
                // Culture-aware string comparison of the two texts as a last resort.
                result = aValue.ToString().CompareTo(bValue.ToString());
            }

            // For aValue 3 and bValue 5, CompareTo gives a negative number, which stays negative
            // ascending and turns positive descending.
            return result * (direction == ListSortDirection.Ascending ? 1
            : -1);
        }
    }
}
