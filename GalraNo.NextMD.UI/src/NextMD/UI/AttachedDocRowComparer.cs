using System.Collections;
using System.Windows.Forms;

namespace GalraNo.NextMD.UI
{
    /// <summary>
    /// Provides a comparer used to sort rows in the AttachedDocDataGridView.
    /// </summary>
    public class AttachedDocRowComparer : IComparer
    {
        /// <summary>
        /// The modifier is static, so every comparer instance shares it and the most recently
        /// constructed one sets the direction for all of them.
        /// </summary>
        private static int sortOrderModifier = 1;


        /// <summary>
        /// Initializes a new instance of the AttachedDocRowComparer class.
        /// </summary>
        /// <param name="sortOrder">Specifies the sort order.</param>
        public AttachedDocRowComparer(SortOrder sortOrder)
        {
            // Any other sort order, such as None, leaves the direction as it was.
            if (sortOrder == SortOrder.Descending)
            {
                sortOrderModifier = -1;
            }
            else if (sortOrder == SortOrder.Ascending)
            {
                sortOrderModifier = 1;
            }
        }
        
        /// <summary>
        /// Compares the file names in 2 rows.
        /// </summary>
        /// <param name="obj1">DataGridViewRow #1</param>
        /// <param name="obj2">DataGridViewRow #2</param>
        /// <returns></returns>
        public int Compare(object obj1, object obj2)
        {
            DataGridViewRow dataGridViewRow1 = (DataGridViewRow)obj1;
            DataGridViewRow dataGridViewRow2 = (DataGridViewRow)obj2;


            // Column 1 holds the file name; a null cell value makes ToString throw, so every row
            // must carry a value there.
            int CompareResult = string.Compare(dataGridViewRow1.Cells[1].Value.ToString(),
                dataGridViewRow2.Cells[1].Value.ToString());

            return CompareResult * sortOrderModifier;
        }
    }

}
