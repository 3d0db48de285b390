/*
 * Orders ListView rows by the text of one column's subitem, chosen by SortColumn, in the direction
 * set by Order. When IsDate is set or the column is DateColumn, the subitem text is parsed as a
 * DateTime and compared. The TimeColumn instead parses its subitem Tag prefixed with today's date,
 * so values holding only a time can be parsed. All other columns compare case-insensitively. Order
 * None makes every pair equal, and any exception also yields 0.
 */
using System;
using System.Collections;
using System.Windows.Forms;

namespace GalraNo.Dialogs
{
    class ListViewColumnSorter : IComparer
    {
        private int ColumnToSort;
        private SortOrder OrderOfSort;
        private CaseInsensitiveComparer ObjectCompare;
        /// <summary>
        /// renbeTorolumn backs DateColumn and miTimeColumn backs TimeColumn; both start at 0, like
        /// ColumnToSort, so column 0 takes the date branch until these are set.
        /// </summary>
        private int renbeTorolumn, miTimeColumn;

        public ListViewColumnSorter()
        {
            ColumnToSort = 0;
            OrderOfSort = SortOrder.None;
            ObjectCompare = new CaseInsensitiveComparer();
        }

        public int Compare(object x, object y)
        {
            int intCompareResult = 0;
            ListViewItem listviewX, listviewY;

            // Cast the objects to be compared to ListViewItem objects
            listviewX = (ListViewItem)x;
            listviewY = (ListViewItem)y;

            string sValue1, sValue2;
            DateTime dtValue1, dtValue2;
            sValue1 = string.Empty;
            sValue2 = string.Empty;
            // Placeholders only; TryParse overwrites both before they are compared.
            dtValue1 = DateTime.Now;
            dtValue2 = DateTime.Now;

            try
            {
                // The date column or IsDate compares parsed subitem text; the time column compares
                // parsed Tag values; everything else falls to the text comparison.
                if (IsDate || ColumnToSort == renbeTorolumn || ColumnToSort == miTimeColumn)
                {
                    if (IsDate || ColumnToSort == renbeTorolumn)
                    {
                        sValue1 = listviewX.SubItems[ColumnToSort].Text;
                        sValue2 = listviewY.SubItems[ColumnToSort].Text;
                    }
                    else
                    {
                        // A Tag of "14:30" becomes today's date followed by " 14:30", so every row
                        // shares the same date and only the time decides the order.
                        sValue1 = string.Format("{0:yyyy-MM-dd} {1}", DateTime.Now, listviewX.SubItems[ColumnToSort].Tag);
                        sValue2 = string.Format("{0:yyyy-MM-dd} {1}", DateTime.Now, listviewY.SubItems[ColumnToSort].Tag);
                    }

                    // If either value fails to parse, the result stays 0 and that pair counts as
                    // equal.
                    if (DateTime.TryParse(sValue1, out dtValue1) && DateTime.TryParse(sValue2, out dtValue2))
                    {
                        intCompareResult = DateTime.Compare(dtValue1, dtValue2);
                    }
                }
                else
                {
                    // Compare the two items
                    intCompareResult = ObjectCompare.Compare(listviewX.SubItems[ColumnToSort].Text, listviewY.SubItems[ColumnToSort].Text);
                }

                // Calculate correct return value based on object comparison
                if (OrderOfSort == SortOrder.Ascending)
                {
                    // Ascending sort is selected, return normal result of compare operation
                    return intCompareResult;
                }
                else if (OrderOfSort == SortOrder.Descending)
                {
                    // Descending sort is selected, return negative result of compare operation
                    return (-intCompareResult);
                }
                else
                {
                    // Return '0' to indicate they are equal
                    return 0;
                }
            }
            catch
            {
                // An exception, such as SortColumn being past the end of a row's SubItems, makes
                // the pair count as equal instead of breaking the sort.
                return 0;
            }
        }

        /// <summary>
        /// Index into each item's SubItems; 0 is the item's own text.
        /// </summary>
        public int SortColumn
        {
            set
            {
                ColumnToSort = value;
            }
            get
            {
                return ColumnToSort;
            }
        }

        public SortOrder Order
        {
            set
            {
                OrderOfSort = value;
            }
            get
            {
                return OrderOfSort;
            }
        }

        /// <summary>The sorted column holds dates (compared as dates, whatever its number).</summary>
        public bool IsDate { get; set; }

        public int TimeColumn
        {
            get { return miTimeColumn; }
            set { miTimeColumn = value; }
        }

        public int DateColumn
        {
            get { return renbeTorolumn; }
            set { renbeTorolumn = value; }
        }
    }
}
