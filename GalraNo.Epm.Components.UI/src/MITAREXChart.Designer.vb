<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MITAREXChart
    Inherits MITAREXReleaserControl

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim paintElement1 As Infragistics.UltraChart.Resources.Appearance.PaintElement = New Infragistics.UltraChart.Resources.Appearance.PaintElement()
        Dim chartArea1 As Infragistics.UltraChart.Resources.Appearance.ChartArea = New Infragistics.UltraChart.Resources.Appearance.ChartArea()
        Dim axisItem1 As Infragistics.UltraChart.Resources.Appearance.AxisItem = New Infragistics.UltraChart.Resources.Appearance.AxisItem()
        Dim axisItem2 As Infragistics.UltraChart.Resources.Appearance.AxisItem = New Infragistics.UltraChart.Resources.Appearance.AxisItem()
        Dim paintElement2 As Infragistics.UltraChart.Resources.Appearance.PaintElement = New Infragistics.UltraChart.Resources.Appearance.PaintElement()
        Dim paintElement3 As Infragistics.UltraChart.Resources.Appearance.PaintElement = New Infragistics.UltraChart.Resources.Appearance.PaintElement()
        Dim chartLayerAppearance1 As Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance = New Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance()
        Dim compositeLegend1 As Infragistics.UltraChart.Resources.Appearance.CompositeLegend = New Infragistics.UltraChart.Resources.Appearance.CompositeLegend()
        Dim gradientEffect1 As Infragistics.UltraChart.Resources.Appearance.GradientEffect = New Infragistics.UltraChart.Resources.Appearance.GradientEffect()
        Dim view3DAppearance1 As Infragistics.UltraChart.Resources.Appearance.View3DAppearance = New Infragistics.UltraChart.Resources.Appearance.View3DAppearance()
        Me.chrt = New Infragistics.Win.UltraWinChart.UltraChart()
        Me.mnuPopup = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PrintChartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.llPrint = New System.Windows.Forms.LinkLabel()
        CType(Me.chrt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuPopup.SuspendLayout()
        Me.SuspendLayout()
        '
        'chrt
        '
        chartLayerAppearance1.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.BarChart
        Me.chrt.Axis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        paintElement1.ElementType = Infragistics.UltraChart.Shared.Styles.PaintElementType.None
        paintElement1.Fill = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.chrt.Axis.PE = paintElement1
        Me.chrt.Axis.X.Extent = 40
        Me.chrt.Axis.X.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chrt.Axis.X.Labels.FontColor = System.Drawing.Color.DimGray
        Me.chrt.Axis.X.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chrt.Axis.X.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.chrt.Axis.X.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chrt.Axis.X.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.chrt.Axis.X.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chrt.Axis.X.Labels.SeriesLabels.FontColor = System.Drawing.Color.DimGray
        Me.chrt.Axis.X.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.X.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chrt.Axis.X.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chrt.Axis.X.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.X.Labels.SeriesLabels.Visible = False
        Me.chrt.Axis.X.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.X.LineThickness = 1
        Me.chrt.Axis.X.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chrt.Axis.X.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chrt.Axis.X.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chrt.Axis.X.MajorGridLines.Visible = False
        Me.chrt.Axis.X.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chrt.Axis.X.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chrt.Axis.X.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chrt.Axis.X.MinorGridLines.Visible = False
        Me.chrt.Axis.X.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.chrt.Axis.X.Visible = True
        Me.chrt.Axis.X2.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chrt.Axis.X2.Labels.FontColor = System.Drawing.Color.Gray
        Me.chrt.Axis.X2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.chrt.Axis.X2.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.chrt.Axis.X2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chrt.Axis.X2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.chrt.Axis.X2.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chrt.Axis.X2.Labels.SeriesLabels.FontColor = System.Drawing.Color.Gray
        Me.chrt.Axis.X2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.X2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chrt.Axis.X2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chrt.Axis.X2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.X2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.X2.Labels.Visible = False
        Me.chrt.Axis.X2.LineThickness = 1
        Me.chrt.Axis.X2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chrt.Axis.X2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chrt.Axis.X2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chrt.Axis.X2.MajorGridLines.Visible = True
        Me.chrt.Axis.X2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chrt.Axis.X2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chrt.Axis.X2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chrt.Axis.X2.MinorGridLines.Visible = False
        Me.chrt.Axis.X2.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.chrt.Axis.X2.Visible = False
        Me.chrt.Axis.Y.Extent = 100
        Me.chrt.Axis.Y.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chrt.Axis.Y.Labels.FontColor = System.Drawing.Color.DimGray
        Me.chrt.Axis.Y.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.chrt.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:$#,###,###,00.##>"
        Me.chrt.Axis.Y.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chrt.Axis.Y.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chrt.Axis.Y.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chrt.Axis.Y.Labels.SeriesLabels.FontColor = System.Drawing.Color.DimGray
        Me.chrt.Axis.Y.Labels.SeriesLabels.FormatString = ""
        Me.chrt.Axis.Y.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.chrt.Axis.Y.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chrt.Axis.Y.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.chrt.Axis.Y.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.Y.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.Y.LineThickness = 1
        Me.chrt.Axis.Y.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chrt.Axis.Y.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chrt.Axis.Y.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chrt.Axis.Y.MajorGridLines.Visible = True
        Me.chrt.Axis.Y.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chrt.Axis.Y.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chrt.Axis.Y.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chrt.Axis.Y.MinorGridLines.Visible = False
        Me.chrt.Axis.Y.TickmarkInterval = 50
        Me.chrt.Axis.Y.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.chrt.Axis.Y.Visible = True
        Me.chrt.Axis.Y2.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chrt.Axis.Y2.Labels.FontColor = System.Drawing.Color.Gray
        Me.chrt.Axis.Y2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chrt.Axis.Y2.Labels.ItemFormatString = "<DATA_VALUE:00.##>"
        Me.chrt.Axis.Y2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chrt.Axis.Y2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chrt.Axis.Y2.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chrt.Axis.Y2.Labels.SeriesLabels.FontColor = System.Drawing.Color.Gray
        Me.chrt.Axis.Y2.Labels.SeriesLabels.FormatString = ""
        Me.chrt.Axis.Y2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chrt.Axis.Y2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chrt.Axis.Y2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.chrt.Axis.Y2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.Y2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.Y2.Labels.Visible = False
        Me.chrt.Axis.Y2.LineThickness = 1
        Me.chrt.Axis.Y2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chrt.Axis.Y2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chrt.Axis.Y2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chrt.Axis.Y2.MajorGridLines.Visible = True
        Me.chrt.Axis.Y2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chrt.Axis.Y2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chrt.Axis.Y2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chrt.Axis.Y2.MinorGridLines.Visible = False
        Me.chrt.Axis.Y2.TickmarkInterval = 50
        Me.chrt.Axis.Y2.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.chrt.Axis.Y2.Visible = False
        Me.chrt.Axis.Z.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chrt.Axis.Z.Labels.FontColor = System.Drawing.Color.DimGray
        Me.chrt.Axis.Z.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chrt.Axis.Z.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.chrt.Axis.Z.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chrt.Axis.Z.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chrt.Axis.Z.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chrt.Axis.Z.Labels.SeriesLabels.FontColor = System.Drawing.Color.DimGray
        Me.chrt.Axis.Z.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chrt.Axis.Z.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chrt.Axis.Z.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chrt.Axis.Z.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.Z.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.Z.Labels.Visible = False
        Me.chrt.Axis.Z.LineThickness = 1
        Me.chrt.Axis.Z.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chrt.Axis.Z.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chrt.Axis.Z.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chrt.Axis.Z.MajorGridLines.Visible = True
        Me.chrt.Axis.Z.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chrt.Axis.Z.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chrt.Axis.Z.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chrt.Axis.Z.MinorGridLines.Visible = False
        Me.chrt.Axis.Z.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.chrt.Axis.Z.Visible = False
        Me.chrt.Axis.Z2.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chrt.Axis.Z2.Labels.FontColor = System.Drawing.Color.Gray
        Me.chrt.Axis.Z2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chrt.Axis.Z2.Labels.ItemFormatString = ""
        Me.chrt.Axis.Z2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chrt.Axis.Z2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chrt.Axis.Z2.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chrt.Axis.Z2.Labels.SeriesLabels.FontColor = System.Drawing.Color.Gray
        Me.chrt.Axis.Z2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chrt.Axis.Z2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chrt.Axis.Z2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.chrt.Axis.Z2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.Z2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chrt.Axis.Z2.Labels.Visible = False
        Me.chrt.Axis.Z2.LineThickness = 1
        Me.chrt.Axis.Z2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chrt.Axis.Z2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chrt.Axis.Z2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chrt.Axis.Z2.MajorGridLines.Visible = True
        Me.chrt.Axis.Z2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chrt.Axis.Z2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chrt.Axis.Z2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.chrt.Axis.Z2.MinorGridLines.Visible = False
        Me.chrt.Axis.Z2.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.chrt.Axis.Z2.Visible = False
        Me.chrt.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.chrt.ColorModel.AlphaLevel = CType(150, Byte)
        Me.chrt.ColorModel.ModelStyle = Infragistics.UltraChart.Shared.Styles.ColorModels.CustomLinear
        axisItem1.DataType = Infragistics.UltraChart.Shared.Styles.AxisDataType.String
        axisItem1.Key = "axis1"
        axisItem1.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        axisItem1.Labels.ItemFormatString = ""
        axisItem1.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        axisItem1.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Center
        axisItem1.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        axisItem1.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Near
        axisItem1.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        axisItem1.MajorGridLines.AlphaLevel = CType(255, Byte)
        axisItem1.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        axisItem1.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        axisItem1.MajorGridLines.Visible = True
        axisItem1.MinorGridLines.AlphaLevel = CType(255, Byte)
        axisItem1.MinorGridLines.Color = System.Drawing.Color.LightGray
        axisItem1.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        axisItem1.MinorGridLines.Visible = False
        axisItem1.OrientationType = Infragistics.UltraChart.Shared.Styles.AxisNumber.Y_Axis
        axisItem1.SetLabelAxisType = Infragistics.UltraChart.Core.Layers.SetLabelAxisType.ContinuousData
        axisItem2.DataType = Infragistics.UltraChart.Shared.Styles.AxisDataType.Numeric
        axisItem2.Key = "axis2"
        axisItem2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        axisItem2.Labels.ItemFormatString = ""
        axisItem2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        axisItem2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Center
        axisItem2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        axisItem2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        axisItem2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        axisItem2.MajorGridLines.AlphaLevel = CType(255, Byte)
        axisItem2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        axisItem2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        axisItem2.MajorGridLines.Visible = True
        axisItem2.MinorGridLines.AlphaLevel = CType(255, Byte)
        axisItem2.MinorGridLines.Color = System.Drawing.Color.LightGray
        axisItem2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        axisItem2.MinorGridLines.Visible = False
        axisItem2.OrientationType = Infragistics.UltraChart.Shared.Styles.AxisNumber.X_Axis
        axisItem2.SetLabelAxisType = Infragistics.UltraChart.Core.Layers.SetLabelAxisType.ContinuousData
        chartArea1.Axes.Add(axisItem1)
        chartArea1.Axes.Add(axisItem2)
        paintElement2.ElementType = Infragistics.UltraChart.Shared.Styles.PaintElementType.None
        chartArea1.GridPE = paintElement2
        chartArea1.Key = "area1"
        chartArea1.PE = paintElement3
        Me.chrt.CompositeChart.ChartAreas.Add(chartArea1)
        chartLayerAppearance1.AxisXKey = "axis1"
        chartLayerAppearance1.AxisY2Key = "axis1"
        chartLayerAppearance1.AxisYKey = "axis2"
        chartLayerAppearance1.ChartAreaKey = "area1"
        chartLayerAppearance1.Key = "chartLayer1"
        Me.chrt.CompositeChart.ChartLayers.AddRange(New Infragistics.UltraChart.Resources.Appearance.ChartLayerAppearance() {chartLayerAppearance1})
        compositeLegend1.ChartLayerList = "chartLayer1"
        Me.chrt.CompositeChart.Legends.Add(compositeLegend1)
        Me.chrt.ContextMenuStrip = Me.mnuPopup
        Me.chrt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chrt.Effects.Effects.Add(gradientEffect1)
        Me.chrt.EmptyChartText = "No Data Available"
        Me.chrt.Legend.BorderThickness = 0
        Me.chrt.Legend.Margins.Top = 150
        Me.chrt.Legend.SpanPercentage = 15
        Me.chrt.Location = New System.Drawing.Point(0, 0)
        Me.chrt.Name = "chrt"
        Me.chrt.Size = New System.Drawing.Size(664, 516)
        Me.chrt.TabIndex = 0
        Me.chrt.Tooltips.HighlightFillColor = System.Drawing.Color.DimGray
        Me.chrt.Tooltips.HighlightOutlineColor = System.Drawing.Color.DarkGray
        view3DAppearance1.XRotation = 31.0!
        view3DAppearance1.YRotation = 25.0!
        Me.chrt.Transform3D = view3DAppearance1
        '
        'mnuPopup
        '
        Me.mnuPopup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintChartToolStripMenuItem})
        Me.mnuPopup.Name = "mnuPopup"
        Me.mnuPopup.Size = New System.Drawing.Size(132, 26)
        '
        'PrintChartToolStripMenuItem
        '
        Me.PrintChartToolStripMenuItem.Name = "PrintChartToolStripMenuItem"
        Me.PrintChartToolStripMenuItem.Size = New System.Drawing.Size(131, 22)
        Me.PrintChartToolStripMenuItem.Text = "&Print Chart"
        '
        'llPrint
        '
        Me.llPrint.ActiveLinkColor = System.Drawing.Color.Blue
        Me.llPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.llPrint.AutoSize = True
        Me.llPrint.BackColor = System.Drawing.Color.White
        Me.llPrint.Location = New System.Drawing.Point(7, 495)
        Me.llPrint.Name = "llPrint"
        Me.llPrint.Size = New System.Drawing.Size(56, 13)
        Me.llPrint.TabIndex = 5
        Me.llPrint.TabStop = True
        Me.llPrint.Text = "Print Chart"
        Me.llPrint.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'MITAREXChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.llPrint)
        Me.Controls.Add(Me.chrt)
        Me.Name = "MITAREXChart"
        Me.Size = New System.Drawing.Size(664, 516)
        CType(Me.chrt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuPopup.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents chrt As Infragistics.Win.UltraWinChart.UltraChart
    Friend WithEvents mnuPopup As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PrintChartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents llPrint As System.Windows.Forms.LinkLabel


End Class
