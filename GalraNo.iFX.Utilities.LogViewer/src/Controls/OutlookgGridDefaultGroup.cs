using System;
using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
    /// <summary>
    /// The plain group of a grouped grid: one group for each distinct value of the grouped column.
    /// </summary>
    public class OutlookgGridDefaultGroup : IOutlookGridGroup
    {
        protected object val;
        protected string text;
        protected bool collapsed;
        protected DataGridViewColumn column;
        protected int itemCount;
        protected int height;
        protected bool useColumnHeaderInGroup = true;

        public OutlookgGridDefaultGroup()
        {
            val = null;
            column = null;
            height = 34;
        }

        /// <summary>
        /// For example "Level: ERR (3 items)".
        /// </summary>
        public virtual string Text
        {
            get
            {
                if (column == null)
                    return string.Format("Unbound group: {0} ({1})", Value, itemCount == 1 ? "1 item" : itemCount.ToString() + " items");
                if (!useColumnHeaderInGroup)
                    return string.Format("{0} ({1})", Value, itemCount == 1 ? "1 item" : itemCount.ToString() + " items");
                return string.Format("{0}: {1} ({2})", column.HeaderText, Value, itemCount == 1 ? "1 item" : itemCount.ToString() + " items");
            }
            set { text = value; }
        }

        public virtual object Value
        {
            get { return val; }
            set { val = value; }
        }

        public virtual bool Collapsed
        {
            get { return collapsed; }
            set { collapsed = value; }
        }

        public virtual DataGridViewColumn Column
        {
            get { return column; }
            set { column = value; }
        }

        public virtual int ItemCount
        {
            get { return itemCount; }
            set { itemCount = value; }
        }

        public virtual int Height
        {
            get { return height; }
            set { height = value; }
        }

        public virtual bool UseColumnHeaderInGroup
        {
            get { return useColumnHeaderInGroup; }
            set { useColumnHeaderInGroup = value; }
        }

        public virtual object Clone()
        {
            return new OutlookgGridDefaultGroup { column = this.column, val = this.val, collapsed = this.collapsed, text = this.text, height = this.height, useColumnHeaderInGroup = this.useColumnHeaderInGroup };
        }

        /// <summary>
        /// Compares this group's value with a row value (or another group's value).
        /// </summary>
        public virtual int CompareTo(object obj)
        {
            object other = obj is IOutlookGridGroup ? ((IOutlookGridGroup)obj).Value : obj;
            if (val == null && other == null) return 0;
            if (val == null) return -1;
            if (other == null) return 1;
            if (val is IComparable && val.GetType() == other.GetType())
                return ((IComparable)val).CompareTo(other);
            return string.Compare(val.ToString(), other.ToString());
        }
    }
}
