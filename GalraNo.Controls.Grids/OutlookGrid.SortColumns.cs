using System.ComponentModel;

namespace GalraNo.Controls.Grids
{
    // The member of the grid that the EHR screens (108) set and 270's copy of the grid does not hold.
    public partial class OutlookGrid
    {
        /// <summary>
        /// The indexes of the columns the grid's callers sort on (empty: none named).
        /// </summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public int[] SortColumnsArray { get; set; }
    }
}
