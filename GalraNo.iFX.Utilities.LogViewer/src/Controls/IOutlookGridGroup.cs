using System;
using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
    /// <summary>
    /// One group heading in a grouped grid. It is cloneable, and comparable so that groups can be
    /// sorted.
    /// </summary>
    public interface IOutlookGridGroup: ICloneable, IComparable
    {
        string Text
        {
            get;
            set;
        }

        object Value
        {
            get;
            set;
        }

        bool Collapsed
        {
            get;
            set;
        }

        DataGridViewColumn Column
        {
            get;
            set;
        }

        /// <summary>
        /// The number of rows that fall under this group.
        /// </summary>
        int ItemCount
        {
            get;
            set;
        }

        /// <summary>
        /// The row height used to draw the group heading.
        /// </summary>
        int Height
        {
            get;
            set;
        }

        /// <summary>
        /// Whether the heading names the grouped column before the value ("Level: ERR") or shows the
        /// value alone.
        /// </summary>
        bool UseColumnHeaderInGroup
        {
            get;
            set;
        }
    }
}
