// Stand-in for Infragistics' gauge (Infragistics.Win.UltraWinGauge.UltraGauge and the
// Infragistics.UltraGauge.Resources radial gauge, scale, range, needle, annotation and brush
// types): a control that draws its radial gauges - the dial, each scale's coloured ranges, tick
// marks, labels and needles placed by value along the scale's arc - and its box annotations' text.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Infragistics.UltraGauge.Resources;

namespace Infragistics.UltraGauge.Resources
{
    public enum Measure { Percent, Pixel }
    public enum Gradient { Cylindrical, DiagonalRight, DiagonalBackward }
    public enum RadialLabelOrientation { Radial, TangentialLeft }

    /// <summary>A way of filling an area.</summary>
    public abstract class BrushElement
    {
        internal abstract void Fill(Graphics g, GraphicsPath path);
        internal virtual Color MainColor => Color.Black;
    }

    public class BrushElementCollection : List<BrushElement>
    {
        internal void Fill(Graphics g, GraphicsPath path) { foreach (var b in this) b.Fill(g, path); }
        internal Color MainColor => Count == 0 ? Color.Black : this[0].MainColor;
    }

    public class SolidFillBrushElement : BrushElement
    {
        public Color Color { get; set; } = Color.Black;
        internal override Color MainColor => Color;
        internal override void Fill(Graphics g, GraphicsPath path) { using (var b = new SolidBrush(Color)) g.FillPath(b, path); }
    }

    public class HatchBrushElement : BrushElement
    {
        public Color BackColor { get; set; } = Color.White;
        public Color ForeColor { get; set; } = Color.Black;
        public HatchStyle HatchStyle { get; set; }
        internal override Color MainColor => ForeColor;
        internal override void Fill(Graphics g, GraphicsPath path) { using (var b = new HatchBrush(HatchStyle, ForeColor, BackColor)) g.FillPath(b, path); }
    }

    public class SimpleGradientBrushElement : BrushElement
    {
        public Color StartColor { get; set; } = Color.White;
        public Color EndColor { get; set; } = Color.Black;
        public Gradient GradientStyle { get; set; }
        internal override Color MainColor => StartColor;
        internal override void Fill(Graphics g, GraphicsPath path)
        {
            var r = path.GetBounds();
            if (r.Width <= 0 || r.Height <= 0) return;
            float angle = GradientStyle == Gradient.Cylindrical ? 0 : GradientStyle == Gradient.DiagonalRight ? 45 : 135;
            using (var b = new LinearGradientBrush(r, StartColor, EndColor, angle))
            {
                if (GradientStyle == Gradient.Cylindrical) b.SetBlendTriangularShape(0.5f);
                g.FillPath(b, path);
            }
        }
    }

    public class RadialGradientBrushElement : BrushElement
    {
        public Color CenterColor { get; set; } = Color.White;
        public Color SurroundColor { get; set; } = Color.Black;
        public PointF CenterPoint { get; set; }
        public PointF FocusScales { get; set; }
        internal override Color MainColor => SurroundColor;
        internal override void Fill(Graphics g, GraphicsPath path)
        {
            if (path.PointCount < 3) return;
            using (var b = new PathGradientBrush(path) { CenterColor = CenterColor, SurroundColors = new[] { SurroundColor }, FocusScales = FocusScales })
                g.FillPath(b, path);
        }
    }

    public class ColorStop
    {
        public Color Color { get; set; }
        /// <summary>Where the colour sits, from 0 (centre) to 1 (edge).</summary>
        public float Stop { get; set; }
    }

    /// <summary>A radial gradient through several colours, over a part of the area given by RelativeBounds.</summary>
    public class MultiStopRadialGradientBrushElement : BrushElement
    {
        public List<ColorStop> ColorStops { get; } = new List<ColorStop>();
        public PointF CenterPoint { get; set; }
        public PointF FocusScales { get; set; }
        public Rectangle RelativeBounds { get; set; }
        public Measure RelativeBoundsMeasure { get; set; }
        internal override Color MainColor => ColorStops.Count == 0 ? Color.Black : ColorStops[ColorStops.Count - 1].Color;
        internal override void Fill(Graphics g, GraphicsPath path)
        {
            var r = path.GetBounds();
            if (!RelativeBounds.IsEmpty)
                r = RelativeBoundsMeasure == Measure.Percent
                    ? new RectangleF(r.X + r.Width * RelativeBounds.X / 100f, r.Y + r.Height * RelativeBounds.Y / 100f, r.Width * RelativeBounds.Width / 100f, r.Height * RelativeBounds.Height / 100f)
                    : new RectangleF(r.X + RelativeBounds.X, r.Y + RelativeBounds.Y, RelativeBounds.Width, RelativeBounds.Height);
            if (r.Width <= 0 || r.Height <= 0 || ColorStops.Count == 0) return;
            using (var ellipse = new GraphicsPath())
            {
                ellipse.AddEllipse(r);
                var stops = ColorStops.OrderByDescending(s => s.Stop).ToList();
                // A path gradient's positions run from the edge (0) to the centre (1).
                var positions = stops.Select(s => 1 - Math.Max(0, Math.Min(1, s.Stop))).ToList();
                positions[0] = 0; positions[positions.Count - 1] = 1;
                using (var b = new PathGradientBrush(ellipse))
                {
                    if (stops.Count > 1) b.InterpolationColors = new ColorBlend { Colors = stops.Select(s => s.Color).ToArray(), Positions = positions.ToArray() };
                    else { b.CenterColor = stops[0].Color; b.SurroundColors = new[] { stops[0].Color }; }
                    g.FillPath(b, ellipse);
                }
            }
        }
    }

    /// <summary>Brush elements painted one over the other.</summary>
    public class BrushElementGroup : BrushElement
    {
        public BrushElementCollection BrushElements { get; } = new BrushElementCollection();
        internal override Color MainColor => BrushElements.MainColor;
        internal override void Fill(Graphics g, GraphicsPath path) { BrushElements.Fill(g, path); }
    }

    /// <summary>An outline: its brush and thickness.</summary>
    public class StrokeElement
    {
        public BrushElementCollection BrushElements { get; } = new BrushElementCollection();
        public float Thickness { get; set; } = 1;
        internal void Draw(Graphics g, GraphicsPath path)
        {
            if (Thickness <= 0 || BrushElements.Count == 0) return;
            using (var pen = new Pen(BrushElements.MainColor, Thickness)) g.DrawPath(pen, path);
        }
    }

    public class GaugeDial
    {
        public BrushElementCollection BrushElements { get; } = new BrushElementCollection();
        public StrokeElement StrokeElement { get; set; } = new StrokeElement();
        /// <summary>How far (percent) the dial's corners reach when it is not a full circle.</summary>
        public double CornerExtent { get; set; }
        public double StartAngle { get; set; }
        public double EndAngle { get; set; }
    }

    public class GaugeLabel
    {
        public BrushElementCollection BrushElements { get; } = new BrushElementCollection();
        public Font Font { get; set; }
        public string FormatString { get; set; } = "";
    }

    public class ScaleLabels : GaugeLabel
    {
        /// <summary>Distance from the centre, percent of the radius.</summary>
        public double Extent { get; set; } = 80;
        /// <summary>A label every Frequency units of the axis.</summary>
        public double Frequency { get; set; }
        public RadialLabelOrientation Orientation { get; set; }
        public int SpanMaximum { get; set; }
    }

    public class Tickmarks
    {
        public BrushElementCollection BrushElements { get; } = new BrushElementCollection();
        public StrokeElement StrokeElement { get; set; } = new StrokeElement();
        public double StartExtent { get; set; }
        public double EndExtent { get; set; }
        public int StartWidth { get; set; } = 1;
        public int EndWidth { get; set; } = 1;
        public double Frequency { get; set; }
    }

    public class NumericAxis
    {
        public double StartValue { get; set; }
        public double EndValue { get; set; } = 100;
    }

    /// <summary>A marker placed on the scale by its value.</summary>
    public class RadialGaugeMarker
    {
        public double Value { get; set; }
    }

    public class NeedleAnchor
    {
        public BrushElementCollection BrushElements { get; } = new BrushElementCollection();
        public StrokeElement StrokeElement { get; set; } = new StrokeElement();
        public float Radius { get; set; }
        public Measure RadiusMeasure { get; set; }
    }

    /// <summary>A needle from the centre towards its value.</summary>
    public class RadialGaugeNeedle : RadialGaugeMarker
    {
        public bool AllowDrag { get; set; }
        public NeedleAnchor Anchor { get; } = new NeedleAnchor();
        public BrushElementCollection BrushElements { get; } = new BrushElementCollection();
        public StrokeElement StrokeElement { get; set; } = new StrokeElement();
        public float EndExtent { get; set; } = 80;
        public float MidExtent { get; set; }
        public float MidWidth { get; set; } = 2;
        public float StartWidth { get; set; } = 2;
        public Measure WidthMeasure { get; set; }
    }

    /// <summary>A coloured band of the scale from StartValue to EndValue.</summary>
    public class RadialGaugeRange
    {
        public BrushElementCollection BrushElements { get; } = new BrushElementCollection();
        public StrokeElement StrokeElement { get; set; } = new StrokeElement();
        public double StartValue { get; set; }
        public double EndValue { get; set; }
        public float InnerExtentStart { get; set; }
        public float InnerExtentEnd { get; set; }
        public float OuterExtent { get; set; }
    }

    /// <summary>An arc from StartAngle to EndAngle (degrees, clockwise from three o'clock) over its axis.</summary>
    public class RadialGaugeScale
    {
        public List<NumericAxis> Axes { get; } = new List<NumericAxis>();
        public double StartAngle { get; set; }
        public double EndAngle { get; set; } = 360;
        public ScaleLabels Labels { get; } = new ScaleLabels();
        public Tickmarks MajorTickmarks { get; } = new Tickmarks();
        public Tickmarks MinorTickmarks { get; } = new Tickmarks();
        public List<RadialGaugeMarker> Markers { get; } = new List<RadialGaugeMarker>();
        public List<RadialGaugeRange> Ranges { get; } = new List<RadialGaugeRange>();
        public StrokeElement StrokeElement { get; set; } = new StrokeElement();

        private NumericAxis Axis => Axes.Count > 0 ? Axes[0] : new NumericAxis();

        /// <summary>The angle (degrees) of a value, clamped to the axis.</summary>
        internal double AngleOf(double value)
        {
            var a = Axis;
            double span = a.EndValue - a.StartValue;
            double t = span == 0 ? 0 : Math.Max(0, Math.Min(1, (value - a.StartValue) / span));
            return StartAngle + t * (EndAngle - StartAngle);
        }

        private static PointF At(PointF c, double radius, double angle)
        {
            double rad = angle * Math.PI / 180;
            return new PointF((float)(c.X + radius * Math.Cos(rad)), (float)(c.Y + radius * Math.Sin(rad)));
        }

        internal void Draw(Graphics g, PointF c, float radius, Font font)
        {
            foreach (var range in Ranges)
            {
                double a0 = AngleOf(range.StartValue), a1 = AngleOf(range.EndValue);
                if (a1 <= a0) continue;
                float ro = radius * range.OuterExtent / 100, ri = radius * (range.InnerExtentStart + range.InnerExtentEnd) / 200;
                if (ro <= 0 || ro <= ri) continue;
                using (var path = new GraphicsPath())
                {
                    path.AddArc(c.X - ro, c.Y - ro, 2 * ro, 2 * ro, (float)a0, (float)(a1 - a0));
                    if (ri > 0) path.AddArc(c.X - ri, c.Y - ri, 2 * ri, 2 * ri, (float)a1, (float)(a0 - a1));
                    else path.AddLine(At(c, ro, a1), c);
                    path.CloseFigure();
                    range.BrushElements.Fill(g, path);
                    range.StrokeElement.Draw(g, path);
                }
            }
            DrawTicks(g, c, radius, MinorTickmarks);
            DrawTicks(g, c, radius, MajorTickmarks);
            var a = Axis;
            if (Labels.Frequency > 0)
                using (var b = new SolidBrush(Labels.BrushElements.MainColor))
                    for (double v = a.StartValue; v <= a.EndValue + 1e-9; v += Labels.Frequency)
                    {
                        var text = Regex.Replace(Labels.FormatString ?? "", "<DATA_VALUE(?::([^>]*))?>", m => m.Groups[1].Success ? v.ToString(m.Groups[1].Value, CultureInfo.CurrentCulture) : v.ToString(CultureInfo.CurrentCulture));
                        var f = Labels.Font ?? font;
                        var size = g.MeasureString(text, f);
                        var p = At(c, radius * Labels.Extent / 100, AngleOf(v));
                        g.DrawString(text, f, b, p.X - size.Width / 2, p.Y - size.Height / 2);
                    }
            foreach (var needle in Markers.OfType<RadialGaugeNeedle>())
            {
                double angle = AngleOf(needle.Value);
                float width = needle.WidthMeasure == Measure.Percent ? radius * needle.StartWidth / 100 : needle.StartWidth;
                var tip = At(c, radius * needle.EndExtent / 100, angle);
                using (var path = new GraphicsPath())
                {
                    path.AddPolygon(new[] { At(c, width, angle - 90), tip, At(c, width, angle + 90) });
                    needle.BrushElements.Fill(g, path);
                    needle.StrokeElement.Draw(g, path);
                }
                float ar = needle.Anchor.RadiusMeasure == Measure.Percent ? radius * needle.Anchor.Radius / 100 : needle.Anchor.Radius;
                if (ar > 0)
                    using (var path = new GraphicsPath())
                    {
                        path.AddEllipse(c.X - ar, c.Y - ar, 2 * ar, 2 * ar);
                        needle.Anchor.BrushElements.Fill(g, path);
                        needle.Anchor.StrokeElement.Draw(g, path);
                    }
            }
        }

        private void DrawTicks(Graphics g, PointF c, float radius, Tickmarks ticks)
        {
            if (ticks.Frequency <= 0) return;
            var a = Axis;
            using (var pen = new Pen(ticks.BrushElements.MainColor, Math.Max(1, ticks.StartWidth)))
                for (double v = a.StartValue; v <= a.EndValue + 1e-9; v += ticks.Frequency)
                {
                    double angle = AngleOf(v);
                    g.DrawLine(pen, At(c, radius * ticks.StartExtent / 100, angle), At(c, radius * ticks.EndExtent / 100, angle));
                }
        }
    }

    /// <summary>A round gauge: its dial, its scales, and a layer drawn over them.</summary>
    public class RadialGauge
    {
        public GaugeDial Dial { get; } = new GaugeDial();
        public GaugeDial OverDial { get; } = new GaugeDial();
        public List<RadialGaugeScale> Scales { get; } = new List<RadialGaugeScale>();

        internal void Draw(Graphics g, RectangleF bounds, Font font)
        {
            float d = Math.Min(bounds.Width, bounds.Height);
            if (d <= 0) return;
            var circle = new RectangleF(bounds.X + (bounds.Width - d) / 2, bounds.Y + (bounds.Height - d) / 2, d, d);
            var c = new PointF(circle.X + d / 2, circle.Y + d / 2);
            using (var path = new GraphicsPath())
            {
                path.AddEllipse(circle);
                Dial.BrushElements.Fill(g, path);
                Dial.StrokeElement.Draw(g, path);
            }
            foreach (var s in Scales) s.Draw(g, c, d / 2, font);
            using (var path = new GraphicsPath())
            {
                path.AddEllipse(circle);
                OverDial.BrushElements.Fill(g, path);
            }
        }
    }

    /// <summary>Text in a box of the gauge.</summary>
    public class BoxAnnotation
    {
        public Rectangle Bounds { get; set; }
        public Measure BoundsMeasure { get; set; }
        public GaugeLabel Label { get; } = new GaugeLabel();

        internal void Draw(Graphics g, Rectangle area, Font font)
        {
            var r = BoundsMeasure == Measure.Percent
                ? new Rectangle(area.X + area.Width * Bounds.X / 100, area.Y + area.Height * Bounds.Y / 100, area.Width * Bounds.Width / 100, area.Height * Bounds.Height / 100)
                : new Rectangle(area.X + Bounds.X, area.Y + Bounds.Y, Bounds.Width, Bounds.Height);
            TextRenderer.DrawText(g, Label.FormatString ?? "", Label.Font ?? font, r, Label.BrushElements.MainColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
        }
    }
}

namespace Infragistics.Win.UltraWinGauge
{
    /// <summary>The gauge control: its gauges drawn over the whole client area, then its annotations.</summary>
    public class UltraGauge : Control
    {
        public UltraGauge()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.SupportsTransparentBackColor, true);
        }

        public List<RadialGauge> Gauges { get; } = new List<RadialGauge>();
        public List<BoxAnnotation> Annotations { get; } = new List<BoxAnnotation>();

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias;
            foreach (var gauge in Gauges) gauge.Draw(e.Graphics, ClientRectangle, Font);
            foreach (var a in Annotations) a.Draw(e.Graphics, ClientRectangle, Font);
        }
    }
}
