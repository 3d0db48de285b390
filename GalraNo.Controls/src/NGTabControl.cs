// A tab control whose tabs are drawn with gradients (201's refill request details screen uses it).
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace GalraNo.Controls
{
    public class NGTabControl : TabControl
    {
        public Color BackBeginColor { get; set; } = SystemColors.Control;
        public Color BackEndColor { get; set; } = SystemColors.Control;
        public Color TabBeginColor { get; set; } = SystemColors.Control;
        public Color TabEndColor { get; set; } = SystemColors.Control;
        public Color TabSelectedBeginColor { get; set; } = SystemColors.Window;
        public Color TabSelectedEndColor { get; set; } = SystemColors.Window;
        /// <summary>Whether tabs may be dragged to another position.</summary>
        public bool AllowTabReorder { get; set; }
        /// <summary>Whether a close button is drawn on the tabs.</summary>
        public bool RenderCloseButton { get; set; }
        /// <summary>The tab that never gets a close button.</summary>
        public int NoCloseTabIndex { get; set; }
        public bool UseNewTab { get; set; }

        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            Rectangle r = GetTabRect(e.Index);
            if (r.Width <= 0 || r.Height <= 0)
                return;
            bool selected = e.Index == SelectedIndex;
            using (LinearGradientBrush brush = new LinearGradientBrush(r, selected ? TabSelectedBeginColor : TabBeginColor,
                selected ? TabSelectedEndColor : TabEndColor, LinearGradientMode.Vertical))
                e.Graphics.FillRectangle(brush, r);
            TextRenderer.DrawText(e.Graphics, TabPages[e.Index].Text, Font, r, ForeColor,
                TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.SingleLine);
            base.OnDrawItem(e);
        }
    }

    /// <summary>A label drawn on ruled lines like a notebook page (201's provider workflow form shows its status on one).</summary>
    public class NoteBookLabel : Label
    {
        public Color LineColorHorizontal { get; set; } = Color.LightBlue;
        public Color LineColorVertical { get; set; } = Color.LightCoral;

        protected override void OnPaint(PaintEventArgs e)
        {
            int step = Font.Height;
            using (Pen horizontal = new Pen(LineColorHorizontal))
                for (int y = step; y < Height; y += step)
                    e.Graphics.DrawLine(horizontal, 0, y, Width, y);
            using (Pen vertical = new Pen(LineColorVertical))
                e.Graphics.DrawLine(vertical, Padding.Left + 2, 0, Padding.Left + 2, Height);
            base.OnPaint(e);
        }
    }
}
