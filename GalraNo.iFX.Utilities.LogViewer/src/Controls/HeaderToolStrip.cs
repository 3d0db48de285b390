using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    /// <summary>
    /// A tool strip drawn as the heading of an area: a gradient band with its items on it. A Large
    /// header uses a bold font one and a half times the size of a Small one.
    /// </summary>
    public class HeaderToolStrip : ToolStrip
    {
        private AreaHeaderStyle _headerStyle = AreaHeaderStyle.Large;

        public HeaderToolStrip()
        {
            this.Renderer = new HeaderRenderer();
            SetHeaderStyle();
        }

        [DefaultValue(AreaHeaderStyle.Large)]
        public AreaHeaderStyle HeaderStyle
        {
            get { return _headerStyle; }
            set
            {
                if (_headerStyle == value) return;
                _headerStyle = value;
                SetHeaderStyle();
            }
        }

        private void SetHeaderStyle()
        {
            if (_headerStyle == AreaHeaderStyle.Large)
                this.Font = new Font("Arial", 12F, FontStyle.Bold, GraphicsUnit.Point);
            else
                this.Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point);
            this.ForeColor = Color.Black;
        }

        /// <summary>
        /// Paints the band from the window colour to the control colour, with no border.
        /// </summary>
        private class HeaderRenderer : ToolStripProfessionalRenderer
        {
            protected override void OnRenderToolStripBackground(ToolStripRenderEventArgs e)
            {
                Rectangle r = new Rectangle(Point.Empty, e.ToolStrip.Size);
                if (r.Width <= 0 || r.Height <= 0) return;
                using (LinearGradientBrush brush = new LinearGradientBrush(r, SystemColors.Window, SystemColors.ControlDark, LinearGradientMode.Vertical))
                    e.Graphics.FillRectangle(brush, r);
            }

            protected override void OnRenderToolStripBorder(ToolStripRenderEventArgs e)
            {
            }
        }
    }
}
