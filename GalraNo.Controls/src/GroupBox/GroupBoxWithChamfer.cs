// Group boxes drawn with a top-to-bottom gradient background, a gradient border and a coloured caption
// (201's allergy and drug name look-up dialogs place their controls on them).
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace GalraNo.Controls.GroupBox
{
    /// <summary>The colour scheme a box was designed with (both draw with the colours set on the box).</summary>
    public enum EnmColorScheme { Generic, Custom }

    public class GroupBoxWithChamfer : System.Windows.Forms.GroupBox
    {
        private Color backgroundTopColor = Color.White;
        private Color backgroundBottomColor = Color.FromArgb(192, 211, 243);
        private Color borderTopColor = Color.FromArgb(234, 240, 251);
        private Color borderBottomColor = Color.FromArgb(160, 181, 233);
        private Color fontColor = Color.FromArgb(41, 78, 173);
        private Color shadowColor = Color.FromArgb(128, 128, 128);
        private int borderWidth = 6;
        private EnmColorScheme colorScheme = EnmColorScheme.Generic;

        public GroupBoxWithChamfer()
        {
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer
                | ControlStyles.ResizeRedraw | ControlStyles.SupportsTransparentBackColor, true);
        }

        public Color BackgroundTopColor { get { return backgroundTopColor; } set { backgroundTopColor = value; Invalidate(); } }
        public Color BackgroundBottomColor { get { return backgroundBottomColor; } set { backgroundBottomColor = value; Invalidate(); } }
        public Color BorderTopColor { get { return borderTopColor; } set { borderTopColor = value; Invalidate(); } }
        public Color BorderBottomColor { get { return borderBottomColor; } set { borderBottomColor = value; Invalidate(); } }
        public Color FontColor { get { return fontColor; } set { fontColor = value; Invalidate(); } }
        public Color ShadowColor { get { return shadowColor; } set { shadowColor = value; Invalidate(); } }
        [DefaultValue(6)]
        public int BorderWidth { get { return borderWidth; } set { borderWidth = value; Invalidate(); } }
        public EnmColorScheme ColorScheme { get { return colorScheme; } set { colorScheme = value; Invalidate(); } }

        protected override void OnPaint(PaintEventArgs e)
        {
            Rectangle r = ClientRectangle;
            if (r.Width <= 1 || r.Height <= 1)
                return;
            using (LinearGradientBrush back = new LinearGradientBrush(r, BackgroundTopColor, BackgroundBottomColor, LinearGradientMode.Vertical))
                e.Graphics.FillRectangle(back, r);
            using (LinearGradientBrush border = new LinearGradientBrush(r, BorderTopColor, BorderBottomColor, LinearGradientMode.Vertical))
            using (Pen pen = new Pen(border, BorderWidth))
                e.Graphics.DrawRectangle(pen, r.X + BorderWidth / 2, r.Y + BorderWidth / 2, r.Width - BorderWidth, r.Height - BorderWidth);
            TextRenderer.DrawText(e.Graphics, Text, Font, new Point(BorderWidth + 2, BorderWidth), FontColor);
        }
    }

    /// <summary>The same box as drawn for the drug name look-up.</summary>
    public class RoundedRectangularGroupBox : GroupBoxWithChamfer
    {
    }
}
