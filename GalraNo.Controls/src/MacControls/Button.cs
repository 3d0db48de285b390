using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace GalraNo.Controls.MacControls
{
    /// <summary>
    /// Rounded push button of the Mac-style screens: a border of its own width and colour, which turn to the
    /// highlight width and colour, and a two-part gradient, while the mouse is over it.
    /// </summary>
    public class Button : System.Windows.Forms.Button
    {
        private bool m_hover;

        public Button()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
        }

        [DefaultValue(typeof(Color), "GrayText")]
        public Color BorderColor { get; set; } = SystemColors.GrayText;
        public Color BorderColorHighlight { get; set; } = SystemColors.GradientInactiveCaption;
        public int BorderWidth { get; set; } = 1;
        public int BorderWidthHighlight { get; set; } = 1;
        public int CornerRadius { get; set; } = 20;
        public Color HoverInnerStartColor { get; set; } = Color.White;
        public Color HoverInnerStopColor { get; set; } = Color.White;
        public Color HoverOuterStartColor { get; set; } = Color.White;
        public Color HoverOuterStopColor { get; set; } = Color.White;
        /// <summary>The colours when the mouse is not over the button (inner: none while Empty).</summary>
        public Color DefaultOuterStartColor { get; set; } = SystemColors.ControlLightLight;
        public Color DefaultOuterStopColor { get; set; } = SystemColors.Control;
        public Color DefaultInnerStartColor { get; set; } = Color.Empty;
        public Color DefaultInnerStopColor { get; set; } = Color.Empty;

        protected override void OnMouseEnter(System.EventArgs e)
        {
            m_hover = true;
            Invalidate();
            base.OnMouseEnter(e);
        }

        protected override void OnMouseLeave(System.EventArgs e)
        {
            m_hover = false;
            Invalidate();
            base.OnMouseLeave(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            var rect = new Rectangle(0, 0, Width - 1, Height - 1);
            if (Parent != null)
            {
                g.Clear(Parent.BackColor);
            }
            if (rect.Width <= 0 || rect.Height <= 0)
            {
                return;
            }
            int radius = System.Math.Max(1, System.Math.Min(CornerRadius, System.Math.Min(rect.Width, rect.Height)));
            using (var path = RoundedPath(rect, radius))
            {
                var start = m_hover ? HoverOuterStartColor : DefaultOuterStartColor;
                var stop = m_hover ? HoverOuterStopColor : DefaultOuterStopColor;
                using (var brush = new LinearGradientBrush(rect, start, stop, LinearGradientMode.Vertical))
                {
                    g.FillPath(brush, path);
                }
                var inner = new Rectangle(rect.X + 2, rect.Y + rect.Height / 2, rect.Width - 4, System.Math.Max(1, rect.Height / 2 - 2));
                if (m_hover && inner.Width > 0)
                {
                    using (var brush = new LinearGradientBrush(inner, HoverInnerStartColor, HoverInnerStopColor, LinearGradientMode.Vertical))
                    {
                        g.FillRectangle(brush, inner);
                    }
                }
                else if (!m_hover && inner.Width > 0 && DefaultInnerStartColor != Color.Empty && DefaultInnerStopColor != Color.Empty)
                {
                    using (var brush = new LinearGradientBrush(inner, DefaultInnerStartColor, DefaultInnerStopColor, LinearGradientMode.Vertical))
                    {
                        g.FillRectangle(brush, inner);
                    }
                }
                using (var pen = new Pen(m_hover ? BorderColorHighlight : BorderColor, m_hover ? BorderWidthHighlight : BorderWidth))
                {
                    g.DrawPath(pen, path);
                }
            }
            TextRenderer.DrawText(g, Text, Font, rect, Enabled ? ForeColor : SystemColors.GrayText,
                TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
        }

        private static GraphicsPath RoundedPath(Rectangle rect, int radius)
        {
            var path = new GraphicsPath();
            path.AddArc(rect.X, rect.Y, radius, radius, 180, 90);
            path.AddArc(rect.Right - radius, rect.Y, radius, radius, 270, 90);
            path.AddArc(rect.Right - radius, rect.Bottom - radius, radius, radius, 0, 90);
            path.AddArc(rect.X, rect.Bottom - radius, radius, radius, 90, 90);
            path.CloseFigure();
            return path;
        }
    }
}
