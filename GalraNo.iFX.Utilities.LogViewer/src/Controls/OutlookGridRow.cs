using System;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
    /// <summary>
    /// A row of an OutlookGrid: either a data row or the heading row of a group.
    /// </summary>
    public class OutlookGridRow : DataGridViewRow
    {
        private bool isGroupRow;
        private IOutlookGridGroup group;

        public OutlookGridRow()
            : this(null, false)
        {
        }

        public OutlookGridRow(IOutlookGridGroup group)
            : this(group, false)
        {
        }

        public OutlookGridRow(IOutlookGridGroup group, bool isGroupRow)
        {
            this.group = group;
            this.isGroupRow = isGroupRow;
        }

        public IOutlookGridGroup Group
        {
            get { return group; }
            set { group = value; }
        }

        public bool IsGroupRow
        {
            get { return isGroupRow; }
            set { isGroupRow = value; }
        }

        public override DataGridViewElementStates GetState(int rowIndex)
        {
            // The rows of a collapsed group are not shown; its heading row stays.
            if (!IsGroupRow && group != null && group.Collapsed)
                return base.GetState(rowIndex) & DataGridViewElementStates.Selected;
            return base.GetState(rowIndex);
        }

        /// <summary>
        /// A group row is painted as one band across the grid: the expand/collapse icon and the group's text.
        /// </summary>
        protected override void Paint(Graphics graphics, Rectangle clipBounds, Rectangle rowBounds, int rowIndex,
                                      DataGridViewElementStates rowState, bool isFirstDisplayedRow, bool isLastVisibleRow)
        {
            OutlookGrid grid = this.DataGridView as OutlookGrid;
            if (!IsGroupRow || grid == null)
            {
                base.Paint(graphics, clipBounds, rowBounds, rowIndex, rowState, isFirstDisplayedRow, isLastVisibleRow);
                return;
            }

            int x = rowBounds.Left + (grid.RowHeadersVisible ? grid.RowHeadersWidth : 0) - grid.HorizontalScrollingOffset;
            Rectangle band = new Rectangle(x, rowBounds.Top, rowBounds.Width, rowBounds.Height - 1);
            using (Brush back = new SolidBrush(grid.DefaultCellStyle.BackColor))
                graphics.FillRectangle(back, band);
            using (Pen line = new Pen(SystemColors.Highlight, 2))
                graphics.DrawLine(line, band.Left, band.Bottom - 1, band.Right, band.Bottom - 1);

            Image icon = group.Collapsed ? grid.ExpandIcon : grid.CollapseIcon;
            int textLeft = band.Left + 4;
            if (icon != null)
            {
                graphics.DrawImage(icon, textLeft, band.Top + (band.Height - icon.Height) / 2, icon.Width, icon.Height);
                textLeft += icon.Width + 4;
            }
            TextRenderer.DrawText(graphics, group.Text, grid.Font,
                                  new Rectangle(textLeft, band.Top, Math.Max(0, band.Right - textLeft), band.Height),
                                  SystemColors.WindowText, TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
        }
    }
}
