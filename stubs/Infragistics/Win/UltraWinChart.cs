// Stand-in for Infragistics' chart (Infragistics.Win.UltraWinChart.UltraChart and the
// Infragistics.UltraChart.* appearance, style, data and event types): a control bound to a table of
// numbers that draws it as a pie-like chart (pie, doughnut, funnel, pyramid, cone: one slice a row)
// or as columns (one group a row, one column a numeric field), with titles and a legend, raises the
// data events as the mouse moves over and clicks the drawn items, and prints, copies or saves itself.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Xml;
using Infragistics.UltraChart.Resources.Appearance;
using Infragistics.UltraChart.Shared.Events;
using Infragistics.UltraChart.Shared.Styles;

namespace Infragistics.UltraChart.Shared.Styles
{
    public enum ChartType
    {
        AreaChart, BarChart, ColumnChart, LineChart, PieChart,
        ColumnChart3D, PieChart3D, StackBarChart,
        StackColumnChart, DoughnutChart, DoughnutChart3D,
        Composite, StackAreaChart, StackLineChart, FunnelChart, FunnelChart3D, PyramidChart,
        PyramidChart3D, ConeChart3D, GanttChart,
    }
    public enum PaintElementType { None, SolidFill, Gradient, Hatch, Texture, Image }
    public enum AxisLabelLayoutBehaviors { None, Auto, UseCollection }
    public enum TextOrientation { Horizontal, VerticalLeftFacing, Custom }
    public enum LineDrawStyle { Solid, Dash, Dot, DashDot, DashDotDot }
    public enum AxisTickStyle { Percentage, Smart }
    public enum ColorModels { LinearRange, CustomLinear, Grayscale }
    public enum AxisDataType { String, Numeric, Time }
    public enum AxisNumber { X_Axis, Y_Axis }
    public enum LegendLocation { Left, Right, Top, Bottom, Free }
    public enum PieLabelFormat { None, DataValue, PercentValue, Custom }
    public enum AxisItemLabelFormat { None, DataValue, Custom }
    public enum TooltipDisplay { Never, MouseMove, MouseClick }
    public enum AxisRangeType { Automatic, Custom }
    public enum GradientStyle { None }
}

namespace Infragistics.UltraChart.Core.Layers
{
    public enum SetLabelAxisType { ContinuousData, DateData }
}

namespace Infragistics.UltraChart.Data.Series
{
    public interface ISeries { string Key { get; set; } }
}

namespace Infragistics.UltraChart.Shared.Events
{
    public class ChartDataEventArgs : EventArgs
    {
        public ChartDataEventArgs(int row, int column, double value, string rowLabel, string columnLabel)
        {
            DataRow = row; DataColumn = column; DataValue = value; RowLabel = rowLabel; ColumnLabel = columnLabel;
        }
        public int DataRow { get; }
        public int DataColumn { get; }
        public double DataValue { get; }
        public string RowLabel { get; }
        public string ColumnLabel { get; }
    }
    public delegate void ChartDataClickedEventHandler(object sender, ChartDataEventArgs e);

    public class ChartDataInvalidEventArgs : EventArgs
    {
        public ChartDataInvalidEventArgs(string text) { Text = text; }
        public string Text { get; set; }
    }
    public delegate void ChartDataInvalidEventHandler(object sender, ChartDataInvalidEventArgs e);
}

namespace Infragistics.UltraChart.Resources.Appearance
{
    public class PaintElement
    {
        public PaintElementType ElementType { get; set; } = PaintElementType.SolidFill;
        public Color Fill { get; set; } = Color.Empty;
        public Color Stroke { get; set; } = Color.Empty;
        public GradientStyle FillGradientStyle { get; set; }
        public Color FillStopColor { get; set; } = Color.Empty;
        public int StrokeWidth { get; set; } = 1;
    }

    public class Margins { public int Top { get; set; } public int Bottom { get; set; } public int Left { get; set; } public int Right { get; set; } }
    public class LayoutAppearance { public AxisLabelLayoutBehaviors Behavior { get; set; } }

    public class SeriesLabelAppearance
    {
        public Font Font { get; set; }
        public Color FontColor { get; set; }
        public string FormatString { get; set; } = "";
        public StringAlignment HorizontalAlign { get; set; }
        public StringAlignment VerticalAlign { get; set; }
        public LayoutAppearance Layout { get; } = new LayoutAppearance();
        public TextOrientation Orientation { get; set; }
        public bool Visible { get; set; } = true;
        public void ResetOrientation() { Orientation = TextOrientation.Horizontal; }
    }

    public class AxisLabelAppearance
    {
        private bool? visible;
        public Font Font { get; set; }
        public Color FontColor { get; set; } = Color.Black;
        public StringAlignment HorizontalAlign { get; set; }
        public StringAlignment VerticalAlign { get; set; }
        public string ItemFormatString { get; set; } = "<ITEM_LABEL>";
        public AxisItemLabelFormat ItemFormat { get; set; }
        public LayoutAppearance Layout { get; } = new LayoutAppearance();
        public TextOrientation Orientation { get; set; }
        public SeriesLabelAppearance SeriesLabels { get; } = new SeriesLabelAppearance();
        public bool Visible { get => visible ?? true; set => visible = value; }
        public void ResetVisible() { visible = null; }
    }

    public class GridLinesAppearance
    {
        public byte AlphaLevel { get; set; } = 255;
        public Color Color { get; set; } = Color.Gainsboro;
        public LineDrawStyle DrawStyle { get; set; }
        public bool Visible { get; set; }
    }

    public class AxisItem
    {
        public string Key { get; set; }
        public AxisDataType DataType { get; set; }
        public AxisLabelAppearance Labels { get; } = new AxisLabelAppearance();
        public GridLinesAppearance MajorGridLines { get; } = new GridLinesAppearance();
        public GridLinesAppearance MinorGridLines { get; } = new GridLinesAppearance();
        public AxisNumber OrientationType { get; set; }
        public Infragistics.UltraChart.Core.Layers.SetLabelAxisType SetLabelAxisType { get; set; }
        public int Extent { get; set; }
        public int LineThickness { get; set; } = 1;
        public double TickmarkInterval { get; set; }
        public AxisTickStyle TickmarkStyle { get; set; }
        public bool Visible { get; set; } = true;
        public ScrollScaleAppearance ScrollScale { get; } = new ScrollScaleAppearance();
        /// <summary>Custom: the value axis runs from RangeMin to RangeMax instead of 0 to the largest value.</summary>
        public AxisRangeType RangeType { get; set; }
        public double RangeMin { get; set; }
        public double RangeMax { get; set; }
    }

    public class ScrollScaleAppearance { public bool Visible { get; set; } public double Scale { get; set; } = 1; public int Width { get; set; } = 10; }
    public class LineChartAppearance { public int Thickness { get; set; } = 1; }

    public class AxisAppearance
    {
        public Color BackColor { get; set; }
        public PaintElement PE { get; set; } = new PaintElement();
        public AxisItem X { get; } = new AxisItem();
        public AxisItem Y { get; } = new AxisItem();
        public AxisItem Z { get; } = new AxisItem();
        public AxisItem X2 { get; } = new AxisItem { Visible = false };
        public AxisItem Y2 { get; } = new AxisItem { Visible = false };
        public AxisItem Z2 { get; } = new AxisItem { Visible = false };
    }

    public class ChartArea
    {
        public string Key { get; set; }
        public List<AxisItem> Axes { get; } = new List<AxisItem>();
        public PaintElement GridPE { get; set; } = new PaintElement();
        public PaintElement PE { get; set; } = new PaintElement();
    }

    public class ChartLayerAppearance
    {
        public string Key { get; set; }
        public ChartType ChartType { get; set; }
        public string AxisXKey { get; set; }
        public string AxisYKey { get; set; }
        public string AxisY2Key { get; set; }
        public string ChartAreaKey { get; set; }
    }

    public class CompositeLegend { public string ChartLayerList { get; set; } }

    public class ChartLayerCollection : List<ChartLayerAppearance> { }
    public class SeriesCollection : List<Infragistics.UltraChart.Data.Series.ISeries> { }

    public class CompositeChartAppearance
    {
        public List<ChartArea> ChartAreas { get; } = new List<ChartArea>();
        public ChartLayerCollection ChartLayers { get; } = new ChartLayerCollection();
        public List<CompositeLegend> Legends { get; } = new List<CompositeLegend>();
        public SeriesCollection Series { get; } = new SeriesCollection();
    }

    public class NumericDataPoint
    {
        public double Value { get; set; }
        public string Label { get; set; }
        public PaintElement PE { get; set; } = new PaintElement();
    }

    public class NumericSeries : Infragistics.UltraChart.Data.Series.ISeries
    {
        public string Key { get; set; }
        public string Label { get; set; }
        public List<NumericDataPoint> Points { get; } = new List<NumericDataPoint>();
    }

    public class GradientEffect { public bool Enabled { get; set; } = true; }
    public class EffectsAppearance { public List<object> Effects { get; } = new List<object>(); }

    public class View3DAppearance
    {
        public float XRotation { get; set; }
        public float YRotation { get; set; }
        public float ZRotation { get; set; }
        public float Scale { get; set; } = 100;
        public float EdgeSize { get; set; }
        public float Perspective { get; set; }
    }

    public class ColorAppearance
    {
        public byte AlphaLevel { get; set; } = 255;
        public ColorModels ModelStyle { get; set; }
        public Color[] CustomPalette { get; set; }
    }

    public class LegendAppearance
    {
        public int BorderThickness { get; set; } = 1;
        public LegendLocation Location { get; set; } = LegendLocation.Right;
        public Margins Margins { get; } = new Margins();
        public int SpanPercentage { get; set; } = 25;
        public bool Visible { get; set; }
        public Font Font { get; set; }
    }

    public class TitleAppearance
    {
        public string Text { get; set; } = "";
        public Font Font { get; set; }
        public Color FontColor { get; set; } = Color.Empty;
        public bool WrapText { get; set; }
        public StringAlignment HorizontalAlign { get; set; }
        public Margins Margins { get; } = new Margins();
        public bool Visible { get; set; } = true;
    }

    public class TooltipAppearance
    {
        public Color HighlightFillColor { get; set; }
        public Color HighlightOutlineColor { get; set; }
        public TooltipDisplay Display { get; set; } = TooltipDisplay.MouseMove;
    }

    public class BorderAppearance { public int Thickness { get; set; } = 1; public Color Color { get; set; } = Color.Black; }

    public class ChartLabelsAppearance
    {
        public string FormatString { get; set; } = "<ITEM_LABEL>";
        public PieLabelFormat Format { get; set; }
        public Font Font { get; set; }
        public bool Visible { get; set; } = true;
    }

    /// <summary>The settings of one pie-like chart type.</summary>
    public class PieChartAppearance
    {
        public ChartLabelsAppearance Labels { get; } = new ChartLabelsAppearance();
        public bool BreakAllSlices { get; set; }
        public int BreakDistancePercentage { get; set; } = 10;
        public int ColumnIndex { get; set; } = -1;
        public double OthersCategoryPercent { get; set; }
        public string OthersCategoryText { get; set; } = "";
        public int PieThickness { get; set; } = 20;
        public int RadiusFactor { get; set; } = 90;
        public int StartAngle { get; set; }
    }
    public class DoughnutChartAppearance : PieChartAppearance { }
    public class FunnelChartAppearance : PieChartAppearance { }
    public class PyramidChartAppearance : PieChartAppearance { }
    public class ConeChartAppearance : PieChartAppearance { }

    /// <summary>The chart's data: a table, which of its columns count, and the row and column labels.</summary>
    public class ChartDataAppearance
    {
        private readonly Infragistics.Win.UltraWinChart.UltraChart chart;
        internal readonly HashSet<int> Excluded = new HashSet<int>();
        internal string[] RowLabels, ColumnLabels;
        internal ChartDataAppearance(Infragistics.Win.UltraWinChart.UltraChart chart) { this.chart = chart; }

        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public int RowLabelsColumn { get; set; } = -1;
        /// <summary>Each row of the bound table becomes a series and each numeric column an item.</summary>
        public bool SwapRowsAndColumns { get; set; }
        public bool UseRowLabelsColumn { get; set; }
        public void DataBind() { chart.Bind(DataSource, DataMember); }
        public void SetColumnLabels(string[] labels) { ColumnLabels = labels; chart.Invalidate(); }
        /// <summary>The column labels set, or the names of the bound columns.</summary>
        public string[] GetColumnLabels()
        {
            if (ColumnLabels != null) return ColumnLabels;
            var t = chart.Table;
            return t == null ? new string[0] : t.Columns.Cast<DataColumn>().Select(c => c.ColumnName).ToArray();
        }
        public void SetRowLabels(string[] labels) { RowLabels = labels; chart.Invalidate(); }
        public void IncludeColumn(int column, bool include) { if (include) Excluded.Remove(column); else Excluded.Add(column); chart.Invalidate(); }
    }
}

namespace Infragistics.Win.UltraWinChart
{
    /// <summary>The chart control.</summary>
    public class UltraChart : Control, ISupportInitialize
    {
        private DataTable table;
        private readonly List<(Region region, int row, int col, double value)> items = new List<(Region, int, int, double)>();
        private (int row, int col)? over;
        private static readonly Color[] DefaultPalette =
        {
            Color.SteelBlue, Color.IndianRed, Color.OliveDrab, Color.Goldenrod, Color.MediumPurple, Color.Teal,
            Color.Chocolate, Color.SlateGray, Color.DarkKhaki, Color.CadetBlue, Color.Tomato, Color.SeaGreen,
        };

        public UltraChart()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            Data = new ChartDataAppearance(this);
        }

        public event ChartDataClickedEventHandler ChartDataClicked;
        public event ChartDataClickedEventHandler ChartDataDoubleClicked;
        public event ChartDataClickedEventHandler DataItemOver;
        public event ChartDataClickedEventHandler DataItemOut;
        public event ChartDataInvalidEventHandler InvalidDataReceived;

        public ChartType ChartType { get; set; } = ChartType.ColumnChart;
        public AxisAppearance Axis { get; } = new AxisAppearance();
        public ColorAppearance ColorModel { get; } = new ColorAppearance();
        public CompositeChartAppearance CompositeChart { get; } = new CompositeChartAppearance();
        public EffectsAppearance Effects { get; } = new EffectsAppearance();
        public LegendAppearance Legend { get; } = new LegendAppearance();
        public TooltipAppearance Tooltips { get; } = new TooltipAppearance();
        public View3DAppearance Transform3D { get; set; } = new View3DAppearance();
        public TitleAppearance TitleTop { get; } = new TitleAppearance();
        public TitleAppearance TitleBottom { get; } = new TitleAppearance();
        public BorderAppearance Border { get; } = new BorderAppearance();
        public string EmptyChartText { get; set; } = "";
        private ChartDataAppearance data;
        /// <summary>The chart's data settings; set to null, they start afresh.</summary>
        public ChartDataAppearance Data { get => data; set { data = value ?? new ChartDataAppearance(this); table = null; Invalidate(); } }
        /// <summary>The user layers, drawn over a column chart in the order UserLayerIndex names them.</summary>
        public Infragistics.UltraChart.Core.Layers.LayerCollection Layer { get; } = new Infragistics.UltraChart.Core.Layers.LayerCollection();
        public string[] UserLayerIndex { get; set; }
        public void InvalidateLayers() { Invalidate(); }
        public PieChartAppearance PieChart { get; set; } = new PieChartAppearance();
        public PieChartAppearance PieChart3D { get; set; } = new PieChartAppearance();
        public DoughnutChartAppearance DoughnutChart { get; set; } = new DoughnutChartAppearance();
        public DoughnutChartAppearance DoughnutChart3D { get; set; } = new DoughnutChartAppearance();
        public FunnelChartAppearance FunnelChart { get; set; } = new FunnelChartAppearance();
        public FunnelChartAppearance FunnelChart3D { get; set; } = new FunnelChartAppearance();
        public PyramidChartAppearance PyramidChart { get; set; } = new PyramidChartAppearance();
        public PyramidChartAppearance PyramidChart3D { get; set; } = new PyramidChartAppearance();
        public ConeChartAppearance ConeChart3D { get; set; } = new ConeChartAppearance();
        public SeriesCollection Series => CompositeChart.Series;

        public object DataSource { get => Data.DataSource; set => Data.DataSource = value; }
        public string DataMember { get => Data.DataMember; set => Data.DataMember = value; }
        public void DataBind() { Data.DataBind(); }

        internal DataTable Table => table;

        internal void Bind(object source, string member)
        {
            switch (source)
            {
                case DataTable t: table = t; break;
                case DataView v: table = v.ToTable(); break;
                case DataSet ds: table = ds.Tables.Count == 0 ? null : !string.IsNullOrEmpty(member) && ds.Tables.Contains(member) ? ds.Tables[member] : ds.Tables[0]; break;
                case int[,] a:
                    table = new DataTable();
                    for (int c = 0; c < a.GetLength(1); c++) table.Columns.Add("Column" + (c + 1), typeof(int));
                    for (int r = 0; r < a.GetLength(0); r++) table.Rows.Add(Enumerable.Range(0, a.GetLength(1)).Select(c => (object)a[r, c]).ToArray());
                    break;
                default: table = null; break;
            }
            if (table != null && Data.SwapRowsAndColumns) table = Swap(table);
            Invalidate();
        }

        /// <summary>The numeric columns as rows (labelled by column name) and the rows as columns.</summary>
        private DataTable Swap(DataTable t)
        {
            var cols = Enumerable.Range(0, t.Columns.Count).Where(i => IsNumeric(t.Columns[i].DataType)).ToList();
            var swapped = new DataTable();
            swapped.Columns.Add("Label", typeof(string));
            for (int r = 0; r < t.Rows.Count; r++) swapped.Columns.Add("Row" + (r + 1), typeof(double));
            foreach (int c in cols)
                swapped.Rows.Add(new object[] { t.Columns[c].ColumnName }.Concat(t.Rows.Cast<DataRow>().Select(row => (object)Number(row[c]))).ToArray());
            return swapped;
        }

        public LineChartAppearance LineChart { get; } = new LineChartAppearance();

        public void BeginInit() { }
        public void EndInit() { }

        private PieChartAppearance PieSettings
        {
            get
            {
                switch (ChartType)
                {
                    case ChartType.PieChart: return PieChart;
                    case ChartType.PieChart3D: return PieChart3D;
                    case ChartType.DoughnutChart: return DoughnutChart;
                    case ChartType.DoughnutChart3D: return DoughnutChart3D;
                    case ChartType.FunnelChart: return FunnelChart;
                    case ChartType.FunnelChart3D: return FunnelChart3D;
                    case ChartType.PyramidChart: return PyramidChart;
                    case ChartType.PyramidChart3D: return PyramidChart3D;
                    case ChartType.ConeChart3D: return ConeChart3D;
                    default: return null;
                }
            }
        }

        private static bool IsNumeric(Type t) => t == typeof(double) || t == typeof(float) || t == typeof(decimal) || t == typeof(int) || t == typeof(long) || t == typeof(short) || t == typeof(byte);

        private List<int> ValueColumns() => table == null ? new List<int>() :
            Enumerable.Range(0, table.Columns.Count).Where(i => IsNumeric(table.Columns[i].DataType) && !Data.Excluded.Contains(i) && !(Data.UseRowLabelsColumn && i == Data.RowLabelsColumn)).ToList();

        private static double Number(object v) => v == null || v is DBNull ? 0 : Convert.ToDouble(v, CultureInfo.InvariantCulture);

        private string RowLabel(int row)
        {
            if (Data.RowLabels != null && row < Data.RowLabels.Length) return Data.RowLabels[row];
            if (Data.UseRowLabelsColumn && Data.RowLabelsColumn >= 0 && Data.RowLabelsColumn < table.Columns.Count) return Convert.ToString(table.Rows[row][Data.RowLabelsColumn]);
            var textCol = table.Columns.Cast<DataColumn>().FirstOrDefault(c => c.DataType == typeof(string));
            return textCol != null ? Convert.ToString(table.Rows[row][textCol]) : "Row " + (row + 1);
        }

        private string ColumnLabel(int col)
        {
            var labels = Data.ColumnLabels;
            return labels != null && col < labels.Length && labels[col] != null ? labels[col] : table.Columns[col].ColumnName;
        }

        private Color Palette(int i)
        {
            var custom = ColorModel.CustomPalette;
            var c = custom != null && custom.Length > 0 ? custom[i % custom.Length] : DefaultPalette[i % DefaultPalette.Length];
            return Color.FromArgb(ColorModel.AlphaLevel == 0 ? 255 : ColorModel.AlphaLevel, c);
        }

        /// <summary>Fills a label format: ITEM_LABEL, DATA_VALUE and PERCENT_VALUE, each with an optional number format.</summary>
        internal static string FormatLabel(string format, string item, double value, double percent)
        {
            return Regex.Replace(format ?? "", "<(ITEM_LABEL|DATA_VALUE|PERCENT_VALUE)(?::([^>]*))?>", m =>
            {
                string f = m.Groups[2].Success ? m.Groups[2].Value : null;
                switch (m.Groups[1].Value)
                {
                    case "ITEM_LABEL": return item;
                    case "DATA_VALUE": return f == null ? value.ToString(CultureInfo.CurrentCulture) : value.ToString(f, CultureInfo.CurrentCulture);
                    default: return f == null ? percent.ToString("0.##", CultureInfo.CurrentCulture) : percent.ToString(f, CultureInfo.CurrentCulture);
                }
            });
        }

        /// <summary>Draws the whole chart into a rectangle, recording where each data item went.</summary>
        internal void DrawChart(Graphics g, Rectangle bounds)
        {
            items.Clear();
            g.SmoothingMode = SmoothingMode.AntiAlias;
            using (var back = new SolidBrush(BackColor)) g.FillRectangle(back, bounds);
            var area = bounds;
            area.Inflate(-4, -4);
            area = DrawTitle(g, TitleTop, area, true);
            area = DrawTitle(g, TitleBottom, area, false);

            var cols = ValueColumns();
            bool empty = table == null || table.Rows.Count == 0 || cols.Count == 0;
            if (empty)
            {
                var e = new ChartDataInvalidEventArgs(EmptyChartText);
                InvalidDataReceived?.Invoke(this, e);
                TextRenderer.DrawText(g, e.Text ?? "", Font, area, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.WordBreak);
                return;
            }
            var pie = PieSettings;
            var legendEntries = pie != null
                ? Enumerable.Range(0, table.Rows.Count).Select(r => (RowLabel(r), Palette(r))).ToList()
                : cols.Select((c, i) => (ColumnLabel(c), Palette(i))).ToList();
            if (Legend.Visible) area = DrawLegend(g, area, legendEntries);
            if (pie != null) DrawPie(g, area, pie, cols);
            else DrawColumns(g, area, cols);
        }

        private Rectangle DrawTitle(Graphics g, TitleAppearance title, Rectangle area, bool top)
        {
            if (!title.Visible || string.IsNullOrEmpty(title.Text)) return area;
            var font = title.Font ?? Font;
            int h = font.Height + title.Margins.Top + title.Margins.Bottom;
            var r = top ? new Rectangle(area.X, area.Y, area.Width, h) : new Rectangle(area.X, area.Bottom - h, area.Width, h);
            var align = title.HorizontalAlign == StringAlignment.Center ? TextFormatFlags.HorizontalCenter : title.HorizontalAlign == StringAlignment.Far ? TextFormatFlags.Right : TextFormatFlags.Left;
            TextRenderer.DrawText(g, title.Text, font, r, title.FontColor.IsEmpty ? ForeColor : title.FontColor, align | TextFormatFlags.VerticalCenter | (title.WrapText ? TextFormatFlags.WordBreak : 0));
            return top ? new Rectangle(area.X, area.Y + h, area.Width, area.Height - h) : new Rectangle(area.X, area.Y, area.Width, area.Height - h);
        }

        private Rectangle DrawLegend(Graphics g, Rectangle area, List<(string text, Color color)> entries)
        {
            var font = Legend.Font ?? Font;
            bool side = Legend.Location == LegendLocation.Left || Legend.Location == LegendLocation.Right || Legend.Location == LegendLocation.Free;
            int span = Math.Max(1, (side ? area.Width : area.Height) * Legend.SpanPercentage / 100);
            Rectangle r, rest;
            switch (Legend.Location)
            {
                case LegendLocation.Left: r = new Rectangle(area.X, area.Y, span, area.Height); rest = new Rectangle(area.X + span, area.Y, area.Width - span, area.Height); break;
                case LegendLocation.Top: r = new Rectangle(area.X, area.Y, area.Width, span); rest = new Rectangle(area.X, area.Y + span, area.Width, area.Height - span); break;
                case LegendLocation.Bottom: r = new Rectangle(area.X, area.Bottom - span, area.Width, span); rest = new Rectangle(area.X, area.Y, area.Width, area.Height - span); break;
                default: r = new Rectangle(area.Right - span, area.Y, span, area.Height); rest = new Rectangle(area.X, area.Y, area.Width - span, area.Height); break;
            }
            int y = r.Y + Legend.Margins.Top, x = r.X + 2;
            foreach (var (text, color) in entries)
            {
                using (var b = new SolidBrush(color)) g.FillRectangle(b, x, y + 2, 10, 10);
                TextRenderer.DrawText(g, text ?? "", font, new Rectangle(x + 14, y, Math.Max(0, r.Right - x - 14), font.Height + 2), ForeColor, TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
                y += font.Height + 4;
                if (y > r.Bottom) break;
            }
            if (Legend.BorderThickness > 0) g.DrawRectangle(Pens.Gray, r.X, r.Y, r.Width - 1, r.Height - 1);
            return rest;
        }

        private void DrawPie(Graphics g, Rectangle area, PieChartAppearance pie, List<int> cols)
        {
            int col = pie.ColumnIndex >= 0 && pie.ColumnIndex < table.Columns.Count && IsNumeric(table.Columns[pie.ColumnIndex].DataType) ? pie.ColumnIndex : cols[0];
            var values = Enumerable.Range(0, table.Rows.Count).Select(r => Math.Max(0, Number(table.Rows[r][col]))).ToList();
            double total = values.Sum();
            int d = Math.Max(10, Math.Min(area.Width, area.Height) * Math.Max(10, pie.RadiusFactor) / 100 - 40);
            var circle = new Rectangle(area.X + (area.Width - d) / 2, area.Y + (area.Height - d) / 2, d, d);
            bool funnel = ChartType == ChartType.FunnelChart || ChartType == ChartType.FunnelChart3D || ChartType == ChartType.PyramidChart || ChartType == ChartType.PyramidChart3D || ChartType == ChartType.ConeChart3D;
            float angle = pie.StartAngle;
            float top = circle.Y;
            for (int r = 0; r < values.Count; r++)
            {
                double pct = total > 0 ? values[r] * 100 / total : 0;
                var path = new GraphicsPath();
                if (funnel)
                {
                    float h = (float)(circle.Height * pct / 100);
                    float w0 = circle.Width * (1 - (top - circle.Y) / circle.Height * 0.7f), w1 = circle.Width * (1 - (top + h - circle.Y) / circle.Height * 0.7f);
                    float cx = circle.X + circle.Width / 2f;
                    path.AddPolygon(new[] { new PointF(cx - w0 / 2, top), new PointF(cx + w0 / 2, top), new PointF(cx + w1 / 2, top + h), new PointF(cx - w1 / 2, top + h) });
                    top += h;
                }
                else
                {
                    float sweep = (float)(360 * pct / 100);
                    var rect = circle;
                    if (pie.BreakAllSlices)
                    {
                        double mid = (angle + sweep / 2) * Math.PI / 180, off = d * pie.BreakDistancePercentage / 200.0;
                        rect.Offset((int)(Math.Cos(mid) * off), (int)(Math.Sin(mid) * off));
                    }
                    if (sweep > 0) path.AddPie(rect, angle, sweep);
                    if (ChartType == ChartType.DoughnutChart || ChartType == ChartType.DoughnutChart3D)
                    {
                        var hole = Rectangle.Inflate(rect, -d / 4, -d / 4);
                        path.AddEllipse(hole);
                    }
                    angle += sweep;
                }
                using (var b = new SolidBrush(Palette(r))) g.FillPath(b, path);
                g.DrawPath(Pens.White, path);
                if (over.HasValue && over.Value.row == r && !Tooltips.HighlightOutlineColor.IsEmpty)
                    using (var pen = new Pen(Tooltips.HighlightOutlineColor, 2)) g.DrawPath(pen, path);
                items.Add((new Region(path), r, col, values[r]));
                if (pie.Labels.Visible && values[r] > 0)
                {
                    var b2 = path.GetBounds();
                    var text = FormatLabel(pie.Labels.FormatString, RowLabel(r), values[r], pct);
                    TextRenderer.DrawText(g, text, pie.Labels.Font ?? Font, Point.Round(new PointF(b2.X + b2.Width / 2, b2.Y + b2.Height / 2)), ForeColor);
                }
                path.Dispose();
            }
        }

        private void DrawColumns(Graphics g, Rectangle area, List<int> cols)
        {
            int rows = table.Rows.Count;
            double min = 0, max = Math.Max(0.0000001, Enumerable.Range(0, rows).SelectMany(r => cols.Select(c => Number(table.Rows[r][c]))).DefaultIfEmpty(0).Max());
            if (Axis.Y.RangeType == AxisRangeType.Custom && Axis.Y.RangeMax > Axis.Y.RangeMin) { min = Axis.Y.RangeMin; max = Axis.Y.RangeMax; }
            int left = Axis.Y.Visible ? Math.Max(30, Axis.Y.Extent) : 4, bottom = Axis.X.Visible ? Math.Max(20, Axis.X.Extent) : 4;
            var plot = new Rectangle(area.X + left, area.Y + 4, Math.Max(1, area.Width - left - 4), Math.Max(1, area.Height - bottom - 4));
            g.DrawLine(Pens.Gray, plot.Left, plot.Top, plot.Left, plot.Bottom);
            g.DrawLine(Pens.Gray, plot.Left, plot.Bottom, plot.Right, plot.Bottom);
            if (Axis.Y.Visible && Axis.Y.Labels.Visible)
                for (int t = 0; t <= 4; t++)
                {
                    double v = min + (max - min) * t / 4;
                    int y = plot.Bottom - plot.Height * t / 4;
                    var text = FormatLabel(Axis.Y.Labels.ItemFormatString, "", v, 0);
                    TextRenderer.DrawText(g, text, Axis.Y.Labels.Font ?? Font, new Rectangle(area.X, y - 8, left - 2, 16), Axis.Y.Labels.FontColor, TextFormatFlags.Right | TextFormatFlags.VerticalCenter);
                    if (Axis.Y.MajorGridLines.Visible) using (var pen = new Pen(Axis.Y.MajorGridLines.Color) { DashStyle = DashStyle.Dot }) g.DrawLine(pen, plot.Left, y, plot.Right, y);
                }
            float group = plot.Width / (float)rows, bar = group * 0.8f / cols.Count;
            for (int r = 0; r < rows; r++)
            {
                for (int i = 0; i < cols.Count; i++)
                {
                    double v = Number(table.Rows[r][cols[i]]);
                    float h = (float)(plot.Height * Math.Max(0, Math.Min(max, v) - min) / (max - min));
                    var rect = new RectangleF(plot.Left + r * group + group * 0.1f + i * bar, plot.Bottom - h, bar, h);
                    using (var b = new SolidBrush(Palette(i))) g.FillRectangle(b, rect);
                    items.Add((new Region(rect), r, cols[i], v));
                }
                if (Axis.X.Visible && Axis.X.Labels.Visible)
                    TextRenderer.DrawText(g, FormatLabel(Axis.X.Labels.ItemFormatString, RowLabel(r), 0, 0), Axis.X.Labels.Font ?? Font,
                        new Rectangle((int)(plot.Left + r * group), plot.Bottom + 2, (int)group, bottom - 2), Axis.X.Labels.FontColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.EndEllipsis);
            }
            DrawLayers(g, plot, rows, min, max);
        }

        /// <summary>
        /// Lets each user layer named in UserLayerIndex fill a scene over the plot: its Grid holds the
        /// axes "X" (0 to the row count) and "Y" (the value range), mapped to the plot's pixels.
        /// </summary>
        private void DrawLayers(Graphics g, Rectangle plot, int rows, double min, double max)
        {
            if (UserLayerIndex == null) return;
            foreach (var key in UserLayerIndex)
            {
                var layer = Layer[key];
                if (layer == null) continue;
                layer.Grid = new Hashtable
                {
                    ["X"] = new Infragistics.UltraChart.Core.LinearAxis(0, rows, plot.Left, plot.Right),
                    ["Y"] = new Infragistics.UltraChart.Core.LinearAxis(min, max, plot.Bottom, plot.Top),
                };
                layer.OuterBound = plot;
                var scene = new Infragistics.UltraChart.Core.SceneGraph();
                layer.FillSceneGraph(scene);
                scene.Render(g);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            DrawChart(e.Graphics, ClientRectangle);
            if (Border.Thickness > 0) ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Border.Color, ButtonBorderStyle.Solid);
        }

        private ChartDataEventArgs ItemAt(Point pt)
        {
            foreach (var it in items)
                if (it.region.IsVisible(pt))
                    return new ChartDataEventArgs(it.row, it.col, it.value, RowLabel(it.row), ColumnLabel(it.col));
            return null;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            var hit = ItemAt(e.Location);
            var now = hit == null ? ((int, int)?)null : (hit.DataRow, hit.DataColumn);
            if (Equals(now, over)) return;
            if (over.HasValue) DataItemOut?.Invoke(this, new ChartDataEventArgs(over.Value.row, over.Value.col, 0, RowLabel(over.Value.row), ColumnLabel(over.Value.col)));
            over = now;
            if (hit != null) DataItemOver?.Invoke(this, hit);
            Invalidate();
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            var hit = ItemAt(e.Location);
            if (hit != null) ChartDataClicked?.Invoke(this, hit);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            var hit = ItemAt(e.Location);
            if (hit != null) ChartDataDoubleClicked?.Invoke(this, hit);
        }

        private Bitmap Render()
        {
            var bmp = new Bitmap(Math.Max(1, Width), Math.Max(1, Height));
            using (var g = Graphics.FromImage(bmp)) DrawChart(g, new Rectangle(Point.Empty, bmp.Size));
            return bmp;
        }

        public void SaveTo(string fileName, ImageFormat format) { using (var bmp = Render()) bmp.Save(fileName, format); }
        // The clipboard keeps the picture itself (Mono hands it over only when it is asked for it), so it is not disposed here.
        public void CopyToClipboard() { Clipboard.SetImage(Render()); }

        public void PrintChart() { PrintChart(new PrinterSettings(), new PageSettings()); }

        /// <summary>Prints the chart on one page, scaled to the page's margins.</summary>
        public void PrintChart(PrinterSettings printer, PageSettings page)
        {
            using (var doc = new PrintDocument { PrinterSettings = printer ?? new PrinterSettings(), DefaultPageSettings = page ?? new PageSettings() })
            {
                doc.PrintPage += (s, e) =>
                {
                    var r = e.MarginBounds;
                    float scale = Math.Min(r.Width / (float)Math.Max(1, Width), r.Height / (float)Math.Max(1, Height));
                    DrawChart(e.Graphics, new Rectangle(r.X, r.Y, (int)(Width * scale), (int)(Height * scale)));
                };
                doc.Print();
            }
        }

        /// <summary>
        /// Loads settings saved as a preset: an XML file whose elements name the chart's properties
        /// (nested for the appearance objects) and hold their values as text.
        /// </summary>
        public void LoadPreset(string fileName, bool includeData)
        {
            var doc = new XmlDocument();
            doc.Load(fileName);
            if (doc.DocumentElement != null) Apply(this, doc.DocumentElement);
        }

        private static void Apply(object target, XmlElement element)
        {
            foreach (XmlElement child in element.ChildNodes.OfType<XmlElement>())
            {
                var prop = TypeDescriptor.GetProperties(target)[child.Name];
                if (prop == null) continue;
                if (child.ChildNodes.OfType<XmlElement>().Any()) { var sub = prop.GetValue(target); if (sub != null) Apply(sub, child); continue; }
                if (prop.IsReadOnly) continue;
                var conv = prop.Converter;
                if (conv != null && conv.CanConvertFrom(typeof(string))) prop.SetValue(target, conv.ConvertFromInvariantString(child.InnerText));
            }
        }
    }
}
