using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
    /// <summary>
    /// The list view of the EPM and EHR screens (200's preference tabs, 142's dialogs): rows that
    /// alternate in colour, sorted by one column (clicking a header sorts by it, again reverses),
    /// column widths that can be locked and headers that can show their text as a tool tip.
    /// </summary>
    public partial class NGListView : ListView
    {
        private Color m_AlternatingBackColor = SystemColors.Window;
        private int m_SortedColumn = -1;
        private SortOrder m_SortOrder = SortOrder.Ascending;

        /// <summary>Back colour of every second row.</summary>
        public Color AlternatingBackColor
        {
            get { return m_AlternatingBackColor; }
            set { m_AlternatingBackColor = value; ColorRows(); }
        }

        /// <summary>When true, the user cannot change a column's width.</summary>
        [DefaultValue(false)]
        public bool LockColumnSize { get; set; }

        [DefaultValue(false)]
        public bool ShowColumnToolTips { get; set; }

        /// <summary>The column the rows are sorted by (-1: none).</summary>
        public int SortedColumn
        {
            get { return m_SortedColumn; }
            set
            {
                m_SortedColumn = value;
                if (value >= 0)
                {
                    this.ListViewItemSorter = new ColumnSorter(value, m_SortOrder);
                    ColorRows();
                }
            }
        }

        protected override void OnColumnClick(ColumnClickEventArgs e)
        {
            m_SortOrder = (e.Column == m_SortedColumn && m_SortOrder == SortOrder.Ascending) ? SortOrder.Descending : SortOrder.Ascending;
            this.SortedColumn = e.Column;
            base.OnColumnClick(e);
        }

        protected override void OnColumnWidthChanging(ColumnWidthChangingEventArgs e)
        {
            if (LockColumnSize)
            {
                e.Cancel = true;
                e.NewWidth = this.Columns[e.ColumnIndex].Width;
            }
            base.OnColumnWidthChanging(e);
        }

        private void ColorRows()
        {
            for (int i = 0; i < this.Items.Count; i++)
                this.Items[i].BackColor = (i % 2 == 1) ? m_AlternatingBackColor : this.BackColor;
        }

        private sealed class ColumnSorter : System.Collections.IComparer
        {
            private readonly int m_Column;
            private readonly SortOrder m_Order;

            public ColumnSorter(int column, SortOrder order)
            {
                m_Column = column;
                m_Order = order;
            }

            public int Compare(object x, object y)
            {
                ListViewItem a = (ListViewItem)x;
                ListViewItem b = (ListViewItem)y;
                string textA = m_Column < a.SubItems.Count ? a.SubItems[m_Column].Text : string.Empty;
                string textB = m_Column < b.SubItems.Count ? b.SubItems[m_Column].Text : string.Empty;
                int result = string.Compare(textA, textB, System.StringComparison.CurrentCultureIgnoreCase);
                return m_Order == SortOrder.Descending ? -result : result;
            }
        }
    }
}
