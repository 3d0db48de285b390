using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
    // The lists of portal items mark the rows of items the user may not see (Session.IsRestrictedItem):
    // such a row shows only the columns named unrestricted (icons and dates); its other cells are cleared
    // and the row is drawn in RestrictedItemsFont, red, as the work-flow grid draws them.
    public partial class ocxUserControlBase
    {
        private readonly List<int> m_UnrestrictedColumns = new List<int>();

        /// <summary>The font of the rows of restricted items (the grid's own font where none is set).</summary>
        public Font RestrictedItemsFont { get; set; }

        /// <summary>The columns (by index) a restricted item's row still shows.</summary>
        protected void SetUnresrtictedColumns(int[] columnIndexes)
        {
            m_UnrestrictedColumns.Clear();
            m_UnrestrictedColumns.AddRange(columnIndexes);
        }

        /// <summary>Marks the row of an item the user may not see.</summary>
        protected void SetupRowRestriction(NGWebObject item, ref DataGridViewRow row)
        {
            if (!Session.IsRestrictedItem(item))
                return;
            foreach (DataGridViewCell cell in row.Cells)
            {
                if (!m_UnrestrictedColumns.Contains(cell.ColumnIndex))
                    cell.Value = null;
            }
            if (RestrictedItemsFont != null)
                row.DefaultCellStyle.Font = RestrictedItemsFont;
            row.DefaultCellStyle.ForeColor = Color.Red;
        }
    }
}
