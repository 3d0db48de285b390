// Stand-in for the chart control library (C1.Win.C1Chart): a WinForms chart control with chart groups,
// data series, axes, labels, alarm zones and styles, as the stress-ECG module (159) uses them. It keeps the data and
// settings it is given, maps between data and pixel coordinates over the plot area, and draws the series as lines.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace C1.Win.C1Chart
{
    public enum BorderStyleEnum { None, Solid, Dashed, Dotted, Opaque, Raised, Inset, Double, PlainRaised, Schematic, SingleRaisedInner, ThinLine }
    public enum SymbolShapeEnum { None, Dot, Box, Triangle, Diamond, Star, Cross, Circle, Square, DiagonalCross, Pentagon, Sphere }
    public enum AlignHorzEnum { General, Near, Center, Far }
    public enum AlignVertEnum { Near, Center, Far }
    public enum LabelCompassEnum { North, South, East, West, NorthEast, NorthWest, SouthEast, SouthWest, Center, Auto, TopLeft, TopRight, BottomLeft, BottomRight }
    public enum AttachMethodEnum { Coordinate, DataIndex }
    public enum LinePatternEnum { Solid, Dash, Dot, DashDot, DashDotDot, MediumDot, None }
    public enum CoordinateFocusEnum { XCoord, YCoord, XandYCoord }
    public enum ChartRegionEnum { Outside, ChartArea, PlotArea, Header, Footer, Legend }

    public class Border
    {
        public BorderStyleEnum BorderStyle = BorderStyleEnum.None;
        public int Thickness = 1;
    }

    public class Style
    {
        public Font Font;
        public Color BackColor = Color.White;
        public Color ForeColor = Color.Black;
        public AlignHorzEnum HorizontalAlignment = AlignHorzEnum.General;
        public AlignVertEnum VerticalAlignment = AlignVertEnum.Center;
        public readonly Border Border = new Border();
    }

    public class Title
    {
        public string Text = "";
        public bool Visible = true;
        public readonly Style Style = new Style();
    }

    public class Legend
    {
        public bool Visible;
    }

    public class Interaction
    {
        public bool Enabled = true;
    }

    public class GridMajor
    {
        public bool Visible;
    }

    public class Axis
    {
        public double Min;
        public double Max = 1.0;
        public string Text = "";
        public Color ForeColor = Color.Black;
        public bool Visible = true;
        public readonly GridMajor GridMajor = new GridMajor();
    }

    public class AreaMargins
    {
        public int Left, Top, Right, Bottom;
        public void SetMargins(int left, int top, int right, int bottom)
        {
            Left = left; Top = top; Right = right; Bottom = bottom;
        }
    }

    public class AlarmZone
    {
        public string Name = "";
        public Color BackColor = Color.Transparent;
        public double NearExtent, FarExtent, LowerExtent, UpperExtent;
        public bool Visible;
        public bool PatternVisible;
        public HatchStyle PatternStyle;
    }

    public class AlarmZonesCollection : IEnumerable
    {
        private readonly List<AlarmZone> m_Zones = new List<AlarmZone>();
        public AlarmZone AddNewZone() { AlarmZone z = new AlarmZone(); m_Zones.Add(z); return z; }
        public void Clear() { m_Zones.Clear(); }
        public int Count { get { return m_Zones.Count; } }
        public IEnumerator GetEnumerator() { return m_Zones.GetEnumerator(); }
    }

    public class PlotArea
    {
        public Point Location;
        public Size Size;
        public readonly AlarmZonesCollection AlarmZones = new AlarmZonesCollection();
    }

    public class Area
    {
        private readonly C1Chart m_Chart;
        internal Point m_Location;
        internal Size m_Size;
        internal bool m_SizeSet;
        public readonly AreaMargins Margins = new AreaMargins();
        public readonly Axis AxisX = new Axis();
        public readonly Axis AxisY = new Axis();
        public readonly Axis AxisY2 = new Axis();
        public readonly PlotArea PlotArea = new PlotArea();

        internal Area(C1Chart chart) { m_Chart = chart; }

        public Point Location { get { return m_Location; } set { m_Location = value; m_Chart.LayoutPlotArea(); } }
        public Size Size { get { return m_SizeSet ? m_Size : m_Chart.ClientSize; } set { m_Size = value; m_SizeSet = true; m_Chart.LayoutPlotArea(); } }
    }

    /// <summary>Values of one coordinate of a data series.</summary>
    public class ChartDataArray
    {
        private readonly List<double> m_Values = new List<double>();
        internal int Count { get { return m_Values.Count; } }
        internal double ValueAt(int i) { return m_Values[i]; }

        public int Length
        {
            get { return m_Values.Count; }
            set
            {
                while (m_Values.Count > value) m_Values.RemoveAt(m_Values.Count - 1);
                while (m_Values.Count < value) m_Values.Add(0.0);
            }
        }

        public object this[int index]
        {
            get { return m_Values[index]; }
            set { m_Values[index] = Convert.ToDouble(value); }
        }

        public void CopyDataIn(Array data)
        {
            m_Values.Clear();
            foreach (object o in data) m_Values.Add(Convert.ToDouble(o));
        }

        public void Add(object value) { m_Values.Add(Convert.ToDouble(value)); }
        public int IndexOf(object value) { return m_Values.IndexOf(Convert.ToDouble(value)); }
        public void RemoveAt(int index) { m_Values.RemoveAt(index); }
        internal void Clear() { m_Values.Clear(); }
    }

    /// <summary>The (X, Y) points of a data series.</summary>
    public class PointDataArray
    {
        private readonly ChartDataSeries m_Series;
        internal PointDataArray(ChartDataSeries series) { m_Series = series; }
        public int Length { get { return Math.Min(m_Series.X.Length, m_Series.Y.Length); } }
        public object this[int index]
        {
            get { return new PointF((float)m_Series.X.ValueAt(index), (float)m_Series.Y.ValueAt(index)); }
        }
        public void Clear() { m_Series.X.Clear(); m_Series.Y.Clear(); }
    }

    public class SymbolStyle
    {
        public Color Color = Color.Black;
        public int Size = 5;
        public SymbolShapeEnum Shape = SymbolShapeEnum.Dot;
    }

    public class LineStyle
    {
        public Color Color = Color.Black;
        public LinePatternEnum Pattern = LinePatternEnum.Solid;
        public int Thickness = 1;
    }

    public class ChartDataSeries
    {
        public bool LegendEntry = true;
        public string Label = "";
        public readonly SymbolStyle SymbolStyle = new SymbolStyle();
        public readonly LineStyle LineStyle = new LineStyle();
        public readonly ChartDataArray X = new ChartDataArray();
        public readonly ChartDataArray Y = new ChartDataArray();
        public readonly PointDataArray PointData;
        public ChartDataSeries() { PointData = new PointDataArray(this); }
    }

    public class ChartDataSeriesCollection : IEnumerable
    {
        private readonly List<ChartDataSeries> m_List = new List<ChartDataSeries>();
        public int Add(ChartDataSeries series) { m_List.Add(series); return m_List.Count - 1; }
        public void RemoveAll() { m_List.Clear(); }
        public int Count { get { return m_List.Count; } }
        public ChartDataSeries this[int index] { get { return m_List[index]; } }
        public IEnumerator GetEnumerator() { return m_List.GetEnumerator(); }
    }

    public class ChartData
    {
        public readonly ChartDataSeriesCollection SeriesList = new ChartDataSeriesCollection();
        public ChartDataSeries this[int index] { get { return SeriesList[index]; } }
    }

    public class ChartGroup
    {
        private readonly C1Chart m_Chart;
        private readonly int m_Index;
        public readonly ChartData ChartData = new ChartData();
        public bool Visible = true;

        internal ChartGroup(C1Chart chart, int index) { m_Chart = chart; m_Index = index; }

        private Axis AxisY { get { return m_Index == 0 ? m_Chart.ChartArea.AxisY : m_Chart.ChartArea.AxisY2; } }

        /// <summary>Pixel position of a data point in the chart's client area.</summary>
        public bool DataCoordToCoord(double x, double y, ref int xPixel, ref int yPixel)
        {
            Rectangle r = m_Chart.PlotRectangle;
            Axis ax = m_Chart.ChartArea.AxisX, ay = AxisY;
            if (ax.Max == ax.Min || ay.Max == ay.Min || r.Width <= 0 || r.Height <= 0)
                return false;
            xPixel = r.Left + (int)Math.Round((x - ax.Min) / (ax.Max - ax.Min) * r.Width);
            yPixel = r.Bottom - (int)Math.Round((y - ay.Min) / (ay.Max - ay.Min) * r.Height);
            return true;
        }

        /// <summary>Data coordinates of a pixel position in the chart's client area.</summary>
        public bool CoordToDataCoord(int xPixel, int yPixel, ref double x, ref double y)
        {
            Rectangle r = m_Chart.PlotRectangle;
            if (r.Width <= 0 || r.Height <= 0)
                return false;
            Axis ax = m_Chart.ChartArea.AxisX, ay = AxisY;
            x = ax.Min + (double)(xPixel - r.Left) / r.Width * (ax.Max - ax.Min);
            y = ay.Min + (double)(r.Bottom - yPixel) / r.Height * (ay.Max - ay.Min);
            return true;
        }

        /// <summary>
        /// The data point nearest a pixel position: its series, its index and its distance in pixels
        /// (along X, Y or both as focus says). False when the group holds no point.
        /// </summary>
        public bool CoordToDataIndex(int xPixel, int yPixel, CoordinateFocusEnum focus, ref int series, ref int point, ref int distance)
        {
            bool found = false;
            double best = double.MaxValue;
            for (int s = 0; s < ChartData.SeriesList.Count; s++)
            {
                ChartDataSeries ds = ChartData.SeriesList[s];
                for (int p = 0; p < ds.PointData.Length; p++)
                {
                    int px = 0, py = 0;
                    if (!DataCoordToCoord(ds.X.ValueAt(p), ds.Y.ValueAt(p), ref px, ref py))
                        return false;
                    double dx = focus == CoordinateFocusEnum.YCoord ? 0 : px - xPixel;
                    double dy = focus == CoordinateFocusEnum.XCoord ? 0 : py - yPixel;
                    double d = Math.Sqrt(dx * dx + dy * dy);
                    if (d < best)
                    {
                        best = d; series = s; point = p; found = true;
                    }
                }
            }
            if (found)
                distance = (int)Math.Round(best);
            return found;
        }
    }

    public class ChartGroupsCollection
    {
        private readonly ChartGroup[] m_Groups;
        internal ChartGroupsCollection(C1Chart chart) { m_Groups = new[] { new ChartGroup(chart, 0), new ChartGroup(chart, 1) }; }
        public ChartGroup this[int index] { get { return m_Groups[index]; } }
        public ChartGroup Group0 { get { return m_Groups[0]; } }
    }

    public class AttachMethodData
    {
        public int GroupIndex;
        public int SeriesIndex;
        public int PointIndex;
        public double X;
        public double Y;
    }

    public class Label
    {
        public string Name = "";
        public string Text = "";
        public LabelCompassEnum Compass = LabelCompassEnum.North;
        public bool Connected;
        public int Offset;
        public bool Visible = true;
        public AttachMethodEnum AttachMethod = AttachMethodEnum.Coordinate;
        public readonly AttachMethodData AttachMethodData = new AttachMethodData();
        public readonly Style Style = new Style();
    }

    public class LabelsCollection : IEnumerable
    {
        private readonly List<Label> m_Labels = new List<Label>();
        public Label AddNewLabel() { Label l = new Label(); m_Labels.Add(l); return l; }
        public void Remove(Label label) { m_Labels.Remove(label); }
        public int Count { get { return m_Labels.Count; } }
        internal Label Find(string name) { return m_Labels.Find(l => l.Name == name); }
        public IEnumerator GetEnumerator() { return m_Labels.GetEnumerator(); }
    }

    public class ChartLabels
    {
        public readonly LabelsCollection LabelsCollection = new LabelsCollection();
        /// <summary>The label of that name, or null.</summary>
        public Label this[string name] { get { return LabelsCollection.Find(name); } }
    }

    public class C1Chart : Control, ISupportInitialize
    {
        private Style m_Style;
        private Title m_Header, m_Footer;
        private Area m_ChartArea;
        private ChartGroupsCollection m_ChartGroups;
        private ChartLabels m_ChartLabels;
        private Legend m_Legend;
        private Interaction m_Interaction;

        public C1Chart()
        {
            Reset();
        }

        public Style Style { get { return m_Style; } }
        public Title Header { get { return m_Header; } }
        public Title Footer { get { return m_Footer; } }
        public Area ChartArea { get { return m_ChartArea; } }
        public ChartGroupsCollection ChartGroups { get { return m_ChartGroups; } }
        public ChartLabels ChartLabels { get { return m_ChartLabels; } }
        public Legend Legend { get { return m_Legend; } }
        public Interaction Interaction { get { return m_Interaction; } }
        public object DataSource { get; set; }
        /// <summary>The designer's saved chart layout; kept as given.</summary>
        public string PropBag { get; set; }

        /// <summary>Back to an empty chart with default settings.</summary>
        public void Reset()
        {
            m_Style = new Style();
            m_Header = new Title();
            m_Footer = new Title();
            m_ChartArea = new Area(this);
            m_ChartGroups = new ChartGroupsCollection(this);
            m_ChartLabels = new ChartLabels();
            m_Legend = new Legend();
            m_Interaction = new Interaction();
            LayoutPlotArea();
        }

        public void BeginInit() { }
        public void EndInit() { LayoutPlotArea(); }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            LayoutPlotArea();
        }

        /// <summary>The plot area inside the chart area, less its margins and a strip for the header.</summary>
        internal void LayoutPlotArea()
        {
            if (m_ChartArea == null)
                return;
            Size sz = m_ChartArea.Size;
            int header = (m_Header != null && m_Header.Visible && m_Header.Text.Length > 0) ? Font.Height + 2 : 0;
            AreaMargins m = m_ChartArea.Margins;
            m_ChartArea.PlotArea.Location = new Point(m_ChartArea.Location.X + m.Left, m_ChartArea.Location.Y + m.Top + header);
            m_ChartArea.PlotArea.Size = new Size(Math.Max(0, sz.Width - m.Left - m.Right), Math.Max(0, sz.Height - m.Top - m.Bottom - header));
        }

        internal Rectangle PlotRectangle
        {
            get { return new Rectangle(m_ChartArea.PlotArea.Location, m_ChartArea.PlotArea.Size); }
        }

        public ChartRegionEnum ChartRegionFromCoord(int x, int y)
        {
            if (!ClientRectangle.Contains(x, y))
                return ChartRegionEnum.Outside;
            if (PlotRectangle.Contains(x, y))
                return ChartRegionEnum.PlotArea;
            return ChartRegionEnum.ChartArea;
        }

        /// <summary>Draws the chart into a rectangle of another surface (printing).</summary>
        public void Draw(Graphics g, Rectangle rect)
        {
            g.FillRectangle(new SolidBrush(m_Style.BackColor), rect);
            if (m_Style.Border.BorderStyle != BorderStyleEnum.None)
                g.DrawRectangle(Pens.Black, rect.X, rect.Y, rect.Width - 1, rect.Height - 1);
            Font font = m_Header.Style.Font ?? m_Style.Font ?? Font;
            int top = rect.Y;
            if (m_Header.Visible && m_Header.Text.Length > 0)
            {
                g.DrawString(m_Header.Text, font, Brushes.Black, rect.X + 2, rect.Y + 1);
                top += font.Height + 2;
            }
            Rectangle plot = new Rectangle(rect.X, top, rect.Width, rect.Bottom - top);
            DrawSeries(g, plot);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Draw(e.Graphics, ClientRectangle);
            base.OnPaint(e);
        }

        private void DrawSeries(Graphics g, Rectangle plot)
        {
            for (int gi = 0; gi < 2; gi++)
            {
                ChartGroup group = m_ChartGroups[gi];
                Axis ay = gi == 0 ? m_ChartArea.AxisY : m_ChartArea.AxisY2;
                Axis ax = m_ChartArea.AxisX;
                if (!group.Visible || ax.Max == ax.Min || ay.Max == ay.Min)
                    continue;
                foreach (ChartDataSeries s in group.ChartData.SeriesList)
                {
                    int n = s.PointData.Length;
                    if (n < 2)
                        continue;
                    PointF[] pts = new PointF[n];
                    for (int i = 0; i < n; i++)
                    {
                        pts[i] = new PointF(
                            plot.Left + (float)((s.X.ValueAt(i) - ax.Min) / (ax.Max - ax.Min) * plot.Width),
                            plot.Bottom - (float)((s.Y.ValueAt(i) - ay.Min) / (ay.Max - ay.Min) * plot.Height));
                    }
                    using (Pen pen = new Pen(s.LineStyle.Color, s.LineStyle.Thickness))
                        g.DrawLines(pen, pts);
                }
            }
        }
    }
}
