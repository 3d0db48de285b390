// Stand-in for Infragistics' chart layer model (Infragistics.UltraChart.Core.Layers.ILayer, the scene
// graph, axes and primitives a user layer draws with): the chart hands each user layer listed in its
// UserLayerIndex a grid of axes ("X", "Y") that map data values to pixels of the plot area; the
// layer fills a scene graph with lines and polylines, which the chart then draws over its columns.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using Infragistics.UltraChart.Core.Primitives;
using Infragistics.UltraChart.Resources.Appearance;
using Infragistics.UltraChart.Shared.Styles;

namespace Infragistics.UltraChart.Shared.Styles
{
    public enum LineCapStyle { Flat, ArrowAnchor }
}

namespace Infragistics.UltraChart.Core.ColorModel
{
    /// <summary>The chart's colour model as a layer sees it.</summary>
    public interface IColorModel { }
}

namespace Infragistics.UltraChart.Data
{
    /// <summary>The chart's data as a layer sees it.</summary>
    public interface IChartData { }
}

namespace Infragistics.UltraChart.Core
{
    /// <summary>The chart control as a layer sees it.</summary>
    public interface IChartComponent { }

    /// <summary>The chart's drawing core as a layer sees it.</summary>
    public class ChartCore { }

    /// <summary>An axis of the plot area: maps a data value to a pixel.</summary>
    public interface IAdvanceAxis
    {
        double Minimum { get; }
        double Maximum { get; }
        /// <summary>The pixel of Minimum.</summary>
        double MapMinimum { get; }
        /// <summary>The pixel of Maximum.</summary>
        double MapMaximum { get; }
        double Map(double value);
    }

    /// <summary>A linear axis from Minimum to Maximum over the pixels MapMinimum to MapMaximum.</summary>
    internal class LinearAxis : IAdvanceAxis
    {
        public LinearAxis(double min, double max, double mapMin, double mapMax) { Minimum = min; Maximum = max; MapMinimum = mapMin; MapMaximum = mapMax; }
        public double Minimum { get; }
        public double Maximum { get; }
        public double MapMinimum { get; }
        public double MapMaximum { get; }
        public double Map(double value) => Maximum == Minimum ? MapMinimum : MapMinimum + (value - Minimum) * (MapMaximum - MapMinimum) / (Maximum - Minimum);
    }

    /// <summary>What a layer draws: primitives, painted in the order added.</summary>
    public class SceneGraph
    {
        internal readonly List<Primitive> Items = new List<Primitive>();
        public void Add(Primitive primitive) { Items.Add(primitive); }
        internal void Render(Graphics g) { foreach (var p in Items) p.Render(g); }
    }
}

namespace Infragistics.UltraChart.Core.Layers
{
    using Infragistics.UltraChart.Core;
    using Infragistics.UltraChart.Core.ColorModel;
    using Infragistics.UltraChart.Data;

    /// <summary>A layer of the chart: fills the scene graph from the axes in Grid.</summary>
    public interface ILayer
    {
        void FillSceneGraph(SceneGraph scene);
        IColorModel ChartColorModel { get; set; }
        IChartComponent ChartComponent { get; set; }
        ChartCore ChartCore { get; set; }
        IChartData ChartData { get; set; }
        string GetDataInvalidMessage();
        bool Visible { get; set; }
        Hashtable Grid { get; set; }
        string LayerID { get; set; }
        Rectangle OuterBound { get; set; }
        Rectangle GetInnerBounds();
    }

    /// <summary>The chart's user layers by key, in the order added.</summary>
    public class LayerCollection
    {
        private readonly List<KeyValuePair<string, ILayer>> layers = new List<KeyValuePair<string, ILayer>>();
        public void Add(string key, ILayer layer) { layers.RemoveAll(p => p.Key == key); layers.Add(new KeyValuePair<string, ILayer>(key, layer)); }
        public void Clear() { layers.Clear(); }
        public int Count => layers.Count;
        public ILayer this[string key] => layers.Where(p => p.Key == key).Select(p => p.Value).FirstOrDefault();
    }
}

namespace Infragistics.UltraChart.Core.Primitives
{
    /// <summary>How a line is drawn: dash style, end cap, anchors at its inner points.</summary>
    public class LineStyle
    {
        public LineCapStyle EndStyle { get; set; }
        public bool MidPointAnchors { get; set; }
        public LineDrawStyle DrawStyle { get; set; }

        internal Pen CreatePen(PaintElement pe)
        {
            var pen = new Pen(pe.Stroke.IsEmpty ? Color.Black : pe.Stroke, Math.Max(1, pe.StrokeWidth));
            switch (DrawStyle)
            {
                case LineDrawStyle.Dash: pen.DashStyle = DashStyle.Dash; break;
                case LineDrawStyle.Dot: pen.DashStyle = DashStyle.Dot; break;
                case LineDrawStyle.DashDot: pen.DashStyle = DashStyle.DashDot; break;
                case LineDrawStyle.DashDotDot: pen.DashStyle = DashStyle.DashDotDot; break;
            }
            if (EndStyle == LineCapStyle.ArrowAnchor) pen.CustomEndCap = new AdjustableArrowCap(3, 3);
            return pen;
        }
    }

    /// <summary>Something a layer puts in the scene graph.</summary>
    public abstract class Primitive
    {
        public PaintElement PE { get; set; } = new PaintElement();
        public LineStyle lineStyle { get; set; } = new LineStyle();
        internal abstract void Render(Graphics g);
    }

    /// <summary>A point of a polyline, in pixels.</summary>
    public class DataPoint
    {
        public DataPoint(double x, double y) { point = new PointF((float)x, (float)y); }
        public PointF point;
    }

    /// <summary>Lines through the points, with an anchor at each inner point when MidPointAnchors is set.</summary>
    public class Polyline : Primitive
    {
        public Polyline(DataPoint[] points) { this.points = points ?? new DataPoint[0]; }
        private readonly DataPoint[] points;
        internal override void Render(Graphics g)
        {
            if (points.Length < 2) return;
            using (var pen = lineStyle.CreatePen(PE)) g.DrawLines(pen, points.Select(p => p.point).ToArray());
            if (!lineStyle.MidPointAnchors) return;
            using (var b = new SolidBrush(PE.Fill.IsEmpty ? PE.Stroke : PE.Fill))
                for (int i = 1; i < points.Length - 1; i++) g.FillRectangle(b, points[i].point.X - 3, points[i].point.Y - 3, 6, 6);
        }
    }

    /// <summary>A straight line between two pixels.</summary>
    public class Line : Primitive
    {
        public Line(Point p1, Point p2) { this.p1 = p1; this.p2 = p2; }
        private readonly Point p1, p2;
        internal override void Render(Graphics g) { using (var pen = lineStyle.CreatePen(PE)) g.DrawLine(pen, p1, p2); }
    }
}
