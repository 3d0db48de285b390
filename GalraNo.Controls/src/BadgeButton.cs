using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace GalraNo.Controls
{
    /// <summary>
    /// Button with a vertical gradient between two colours, an inner and an outer border, and a badge (a count
    /// or a short mark) in its top right corner; a second badge, when set, stands in its top left corner.
    /// </summary>
    public class BadgeButton : System.Windows.Forms.Button
    {
        private string m_badgeText;
        private string m_leftBadgeText;

        public BadgeButton()
        {
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
        }

        public Color BackColorFrom { get; set; } = SystemColors.ControlLightLight;
        public Color BackColorTo { get; set; } = SystemColors.Control;
        public Color InnerBorderColor { get; set; } = Color.White;
        public Color OuterBorderColor { get; set; } = Color.Black;
        public Color BadgeBackColor { get; set; } = Color.OrangeRed;
        public Font BadgeFont { get; set; }
        /// <summary>The badge's distance from the button's top and side edges.</summary>
        public Point BadgeSpacing { get; set; } = new Point(3, 3);

        /// <summary>The text of the right badge; no badge is drawn while it is empty.</summary>
        public string BadgeText
        {
            get { return m_badgeText; }
            set { m_badgeText = value; Invalidate(); }
        }

        /// <summary>The text of the left badge; no badge is drawn while it is empty.</summary>
        public string LeftBadgeText
        {
            get { return m_leftBadgeText; }
            set { m_leftBadgeText = value; Invalidate(); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            var rect = new Rectangle(0, 0, Width - 1, Height - 1);
            if (rect.Width <= 0 || rect.Height <= 0)
            {
                return;
            }
            using (var brush = new LinearGradientBrush(rect, BackColorFrom, BackColorTo, LinearGradientMode.Vertical))
            {
                g.FillRectangle(brush, rect);
            }
            using (var pen = new Pen(OuterBorderColor))
            {
                g.DrawRectangle(pen, rect);
            }
            using (var pen = new Pen(InnerBorderColor))
            {
                g.DrawRectangle(pen, Rectangle.Inflate(rect, -1, -1));
            }
            TextRenderer.DrawText(g, Text, Font, rect, Enabled ? ForeColor : SystemColors.GrayText,
                TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            DrawBadge(g, m_badgeText, false);
            DrawBadge(g, m_leftBadgeText, true);
        }

        private void DrawBadge(Graphics g, string text, bool left)
        {
            if (string.IsNullOrEmpty(text))
            {
                return;
            }
            var font = BadgeFont ?? Font;
            var size = TextRenderer.MeasureText(g, text, font);
            int width = System.Math.Max(size.Width, size.Height);
            int x = left ? BadgeSpacing.X : Width - BadgeSpacing.X - width;
            var badge = new Rectangle(x, BadgeSpacing.Y, width, size.Height);
            g.SmoothingMode = SmoothingMode.AntiAlias;
            using (var brush = new SolidBrush(BadgeBackColor))
            {
                g.FillEllipse(brush, badge);
            }
            TextRenderer.DrawText(g, text, font, badge, Color.White, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }
    }
}
