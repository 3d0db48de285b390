<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NGEPMPieChart
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim GradientEffect1 As Infragistics.UltraChart.Resources.Appearance.GradientEffect
        Dim NumericDataPoint1 As Infragistics.UltraChart.Resources.Appearance.NumericDataPoint
        Dim NumericSeries1 As Infragistics.UltraChart.Resources.Appearance.NumericSeries
        Dim PaintElement1 As Infragistics.UltraChart.Resources.Appearance.PaintElement = New Infragistics.UltraChart.Resources.Appearance.PaintElement()
        NumericSeries1 = New Infragistics.UltraChart.Resources.Appearance.NumericSeries()
        NumericDataPoint1 = New Infragistics.UltraChart.Resources.Appearance.NumericDataPoint()
        Dim PaintElement2 As Infragistics.UltraChart.Resources.Appearance.PaintElement = New Infragistics.UltraChart.Resources.Appearance.PaintElement()
        GradientEffect1 = New Infragistics.UltraChart.Resources.Appearance.GradientEffect()
        Dim PieChartAppearance1 As Infragistics.UltraChart.Resources.Appearance.PieChartAppearance = New Infragistics.UltraChart.Resources.Appearance.PieChartAppearance()
        Dim View3DAppearance1 As Infragistics.UltraChart.Resources.Appearance.View3DAppearance = New Infragistics.UltraChart.Resources.Appearance.View3DAppearance()
        Me.dgData = New System.Windows.Forms.DataGridView()
        Me.chartPie = New Infragistics.Win.UltraWinChart.UltraChart()
        Me.picWait = New System.Windows.Forms.PictureBox()
        Me.picLoading = New System.Windows.Forms.PictureBox()
        Me.ttMain = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.dgData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chartPie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgData
        '
        Me.dgData.AllowUserToAddRows = False
        Me.dgData.AllowUserToDeleteRows = False
        Me.dgData.AllowUserToOrderColumns = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgData.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgData.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgData.Location = New System.Drawing.Point(0, 0)
        Me.dgData.Name = "dgData"
        Me.dgData.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgData.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgData.Size = New System.Drawing.Size(386, 292)
        Me.dgData.TabIndex = 2
        '
        'chartPie
        '
        Me.chartPie.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.PieChart3D
        Me.chartPie.Axis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        PaintElement1.ElementType = CType(0, Infragistics.UltraChart.Shared.Styles.PaintElementType)
        PaintElement1.Fill = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.chartPie.Axis.PE = PaintElement1
        Me.chartPie.Axis.X.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chartPie.Axis.X.Labels.FontColor = System.Drawing.Color.DimGray
        Me.chartPie.Axis.X.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chartPie.Axis.X.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.chartPie.Axis.X.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chartPie.Axis.X.Labels.Orientation = CType(2, Infragistics.UltraChart.Shared.Styles.TextOrientation)
        Me.chartPie.Axis.X.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chartPie.Axis.X.Labels.SeriesLabels.FontColor = System.Drawing.Color.DimGray
        Me.chartPie.Axis.X.Labels.SeriesLabels.FormatString = ""
        Me.chartPie.Axis.X.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chartPie.Axis.X.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chartPie.Axis.X.Labels.SeriesLabels.Orientation = CType(2, Infragistics.UltraChart.Shared.Styles.TextOrientation)
        Me.chartPie.Axis.X.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chartPie.Axis.X.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chartPie.Axis.X.Labels.Visible = False
        Me.chartPie.Axis.X.LineThickness = 1
        Me.chartPie.Axis.X.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chartPie.Axis.X.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chartPie.Axis.X.MajorGridLines.DrawStyle = CType(4, Infragistics.UltraChart.Shared.Styles.LineDrawStyle)
        Me.chartPie.Axis.X.MajorGridLines.Visible = True
        Me.chartPie.Axis.X.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chartPie.Axis.X.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chartPie.Axis.X.MinorGridLines.DrawStyle = CType(4, Infragistics.UltraChart.Shared.Styles.LineDrawStyle)
        Me.chartPie.Axis.X.MinorGridLines.Visible = False
        Me.chartPie.Axis.X.TickmarkStyle = CType(2, Infragistics.UltraChart.Shared.Styles.AxisTickStyle)
        Me.chartPie.Axis.X.Visible = False
        Me.chartPie.Axis.X2.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chartPie.Axis.X2.Labels.FontColor = System.Drawing.Color.Gray
        Me.chartPie.Axis.X2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.chartPie.Axis.X2.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.chartPie.Axis.X2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chartPie.Axis.X2.Labels.Orientation = CType(2, Infragistics.UltraChart.Shared.Styles.TextOrientation)
        Me.chartPie.Axis.X2.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chartPie.Axis.X2.Labels.SeriesLabels.FontColor = System.Drawing.Color.Gray
        Me.chartPie.Axis.X2.Labels.SeriesLabels.FormatString = ""
        Me.chartPie.Axis.X2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.chartPie.Axis.X2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chartPie.Axis.X2.Labels.SeriesLabels.Orientation = CType(2, Infragistics.UltraChart.Shared.Styles.TextOrientation)
        Me.chartPie.Axis.X2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chartPie.Axis.X2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chartPie.Axis.X2.Labels.Visible = False
        Me.chartPie.Axis.X2.LineThickness = 1
        Me.chartPie.Axis.X2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chartPie.Axis.X2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chartPie.Axis.X2.MajorGridLines.DrawStyle = CType(4, Infragistics.UltraChart.Shared.Styles.LineDrawStyle)
        Me.chartPie.Axis.X2.MajorGridLines.Visible = True
        Me.chartPie.Axis.X2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chartPie.Axis.X2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chartPie.Axis.X2.MinorGridLines.DrawStyle = CType(4, Infragistics.UltraChart.Shared.Styles.LineDrawStyle)
        Me.chartPie.Axis.X2.MinorGridLines.Visible = False
        Me.chartPie.Axis.X2.TickmarkStyle = CType(2, Infragistics.UltraChart.Shared.Styles.AxisTickStyle)
        Me.chartPie.Axis.X2.Visible = False
        Me.chartPie.Axis.Y.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chartPie.Axis.Y.Labels.FontColor = System.Drawing.Color.DimGray
        Me.chartPie.Axis.Y.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.chartPie.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:00.##>"
        Me.chartPie.Axis.Y.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chartPie.Axis.Y.Labels.Orientation = CType(2, Infragistics.UltraChart.Shared.Styles.TextOrientation)
        Me.chartPie.Axis.Y.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chartPie.Axis.Y.Labels.SeriesLabels.FontColor = System.Drawing.Color.DimGray
        Me.chartPie.Axis.Y.Labels.SeriesLabels.FormatString = ""
        Me.chartPie.Axis.Y.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.chartPie.Axis.Y.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chartPie.Axis.Y.Labels.SeriesLabels.Orientation = CType(2, Infragistics.UltraChart.Shared.Styles.TextOrientation)
        Me.chartPie.Axis.Y.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chartPie.Axis.Y.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chartPie.Axis.Y.Labels.Visible = False
        Me.chartPie.Axis.Y.LineThickness = 1
        Me.chartPie.Axis.Y.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chartPie.Axis.Y.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chartPie.Axis.Y.MajorGridLines.DrawStyle = CType(4, Infragistics.UltraChart.Shared.Styles.LineDrawStyle)
        Me.chartPie.Axis.Y.MajorGridLines.Visible = True
        Me.chartPie.Axis.Y.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chartPie.Axis.Y.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chartPie.Axis.Y.MinorGridLines.DrawStyle = CType(4, Infragistics.UltraChart.Shared.Styles.LineDrawStyle)
        Me.chartPie.Axis.Y.MinorGridLines.Visible = False
        Me.chartPie.Axis.Y.TickmarkInterval = 10.0R
        Me.chartPie.Axis.Y.TickmarkStyle = CType(2, Infragistics.UltraChart.Shared.Styles.AxisTickStyle)
        Me.chartPie.Axis.Y.Visible = False
        Me.chartPie.Axis.Y2.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chartPie.Axis.Y2.Labels.FontColor = System.Drawing.Color.Gray
        Me.chartPie.Axis.Y2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chartPie.Axis.Y2.Labels.ItemFormatString = "<DATA_VALUE:00.##>"
        Me.chartPie.Axis.Y2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chartPie.Axis.Y2.Labels.Orientation = CType(2, Infragistics.UltraChart.Shared.Styles.TextOrientation)
        Me.chartPie.Axis.Y2.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chartPie.Axis.Y2.Labels.SeriesLabels.FontColor = System.Drawing.Color.Gray
        Me.chartPie.Axis.Y2.Labels.SeriesLabels.FormatString = ""
        Me.chartPie.Axis.Y2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chartPie.Axis.Y2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chartPie.Axis.Y2.Labels.SeriesLabels.Orientation = CType(2, Infragistics.UltraChart.Shared.Styles.TextOrientation)
        Me.chartPie.Axis.Y2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chartPie.Axis.Y2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chartPie.Axis.Y2.Labels.Visible = False
        Me.chartPie.Axis.Y2.LineThickness = 1
        Me.chartPie.Axis.Y2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chartPie.Axis.Y2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chartPie.Axis.Y2.MajorGridLines.DrawStyle = CType(4, Infragistics.UltraChart.Shared.Styles.LineDrawStyle)
        Me.chartPie.Axis.Y2.MajorGridLines.Visible = True
        Me.chartPie.Axis.Y2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chartPie.Axis.Y2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chartPie.Axis.Y2.MinorGridLines.DrawStyle = CType(4, Infragistics.UltraChart.Shared.Styles.LineDrawStyle)
        Me.chartPie.Axis.Y2.MinorGridLines.Visible = False
        Me.chartPie.Axis.Y2.TickmarkInterval = 10.0R
        Me.chartPie.Axis.Y2.TickmarkStyle = CType(2, Infragistics.UltraChart.Shared.Styles.AxisTickStyle)
        Me.chartPie.Axis.Y2.Visible = False
        Me.chartPie.Axis.Z.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chartPie.Axis.Z.Labels.FontColor = System.Drawing.Color.DimGray
        Me.chartPie.Axis.Z.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.chartPie.Axis.Z.Labels.ItemFormatString = ""
        Me.chartPie.Axis.Z.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chartPie.Axis.Z.Labels.Orientation = CType(2, Infragistics.UltraChart.Shared.Styles.TextOrientation)
        Me.chartPie.Axis.Z.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chartPie.Axis.Z.Labels.SeriesLabels.FontColor = System.Drawing.Color.DimGray
        Me.chartPie.Axis.Z.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.chartPie.Axis.Z.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chartPie.Axis.Z.Labels.SeriesLabels.Orientation = CType(2, Infragistics.UltraChart.Shared.Styles.TextOrientation)
        Me.chartPie.Axis.Z.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chartPie.Axis.Z.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chartPie.Axis.Z.Labels.Visible = False
        Me.chartPie.Axis.Z.LineThickness = 1
        Me.chartPie.Axis.Z.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chartPie.Axis.Z.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chartPie.Axis.Z.MajorGridLines.DrawStyle = CType(4, Infragistics.UltraChart.Shared.Styles.LineDrawStyle)
        Me.chartPie.Axis.Z.MajorGridLines.Visible = True
        Me.chartPie.Axis.Z.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chartPie.Axis.Z.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chartPie.Axis.Z.MinorGridLines.DrawStyle = CType(4, Infragistics.UltraChart.Shared.Styles.LineDrawStyle)
        Me.chartPie.Axis.Z.MinorGridLines.Visible = False
        Me.chartPie.Axis.Z.TickmarkStyle = CType(2, Infragistics.UltraChart.Shared.Styles.AxisTickStyle)
        Me.chartPie.Axis.Z.Visible = False
        Me.chartPie.Axis.Z2.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chartPie.Axis.Z2.Labels.FontColor = System.Drawing.Color.Gray
        Me.chartPie.Axis.Z2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chartPie.Axis.Z2.Labels.ItemFormatString = ""
        Me.chartPie.Axis.Z2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chartPie.Axis.Z2.Labels.Orientation = CType(2, Infragistics.UltraChart.Shared.Styles.TextOrientation)
        Me.chartPie.Axis.Z2.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.chartPie.Axis.Z2.Labels.SeriesLabels.FontColor = System.Drawing.Color.Gray
        Me.chartPie.Axis.Z2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.chartPie.Axis.Z2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.chartPie.Axis.Z2.Labels.SeriesLabels.Orientation = CType(2, Infragistics.UltraChart.Shared.Styles.TextOrientation)
        Me.chartPie.Axis.Z2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chartPie.Axis.Z2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.chartPie.Axis.Z2.Labels.Visible = False
        Me.chartPie.Axis.Z2.LineThickness = 1
        Me.chartPie.Axis.Z2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.chartPie.Axis.Z2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.chartPie.Axis.Z2.MajorGridLines.DrawStyle = CType(4, Infragistics.UltraChart.Shared.Styles.LineDrawStyle)
        Me.chartPie.Axis.Z2.MajorGridLines.Visible = True
        Me.chartPie.Axis.Z2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.chartPie.Axis.Z2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.chartPie.Axis.Z2.MinorGridLines.DrawStyle = CType(4, Infragistics.UltraChart.Shared.Styles.LineDrawStyle)
        Me.chartPie.Axis.Z2.MinorGridLines.Visible = False
        Me.chartPie.Axis.Z2.TickmarkStyle = CType(2, Infragistics.UltraChart.Shared.Styles.AxisTickStyle)
        Me.chartPie.Axis.Z2.Visible = False
        Me.chartPie.BackColor = System.Drawing.Color.LightSteelBlue
        Me.chartPie.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.chartPie.ColorModel.AlphaLevel = CType(255, Byte)
        Me.chartPie.ColorModel.ModelStyle = CType(4, Infragistics.UltraChart.Shared.Styles.ColorModels)
        NumericSeries1.Key = "MainSeries"
        PaintElement2.ElementType = CType(0, Infragistics.UltraChart.Shared.Styles.PaintElementType)
        NumericDataPoint1.PE = PaintElement2
        NumericSeries1.Points.AddRange(New Infragistics.UltraChart.Resources.Appearance.NumericDataPoint() {NumericDataPoint1})
        Me.chartPie.CompositeChart.Series.AddRange(New Infragistics.UltraChart.Data.Series.ISeries() {NumericSeries1})
        Me.chartPie.Cursor = System.Windows.Forms.Cursors.Default
        Me.chartPie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chartPie.Effects.Effects.Add(GradientEffect1)
        Me.chartPie.EmptyChartText = "No Results Found"
        Me.chartPie.Legend.Location = CType(3, Infragistics.UltraChart.Shared.Styles.LegendLocation)
        Me.chartPie.Legend.Visible = True
        Me.chartPie.Location = New System.Drawing.Point(0, 0)
        Me.chartPie.Name = "chartPie"
        PieChartAppearance1.BreakDistancePercentage = 5
        PieChartAppearance1.Labels.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        PieChartAppearance1.Labels.FormatString = "<ITEM_LABEL>: <DATA_VALUE:#> (<PERCENT_VALUE:#>%)"
        PieChartAppearance1.OthersCategoryPercent = 0.0R
        PieChartAppearance1.OthersCategoryText = ""
        PieChartAppearance1.PieThickness = 15
        PieChartAppearance1.RadiusFactor = 100
        PieChartAppearance1.StartAngle = 180
        Me.chartPie.PieChart3D = PieChartAppearance1
        Me.chartPie.Size = New System.Drawing.Size(386, 292)
        Me.chartPie.TabIndex = 0
        Me.chartPie.TitleTop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chartPie.TitleTop.Margins.Bottom = 1
        Me.chartPie.TitleTop.Margins.Left = 1
        Me.chartPie.TitleTop.Margins.Right = 1
        Me.chartPie.TitleTop.Margins.Top = 1
        Me.chartPie.Tooltips.Display = CType(0, Infragistics.UltraChart.Shared.Styles.TooltipDisplay)
        Me.chartPie.Tooltips.HighlightFillColor = System.Drawing.Color.DimGray
        Me.chartPie.Tooltips.HighlightOutlineColor = System.Drawing.Color.DarkGray
        View3DAppearance1.EdgeSize = 2.0!
        View3DAppearance1.Scale = 100.0!
        View3DAppearance1.XRotation = 140.0!
        View3DAppearance1.YRotation = 45.0!
        Me.chartPie.Transform3D = View3DAppearance1
        '
        'picWait
        '
        Me.picWait.BackColor = System.Drawing.Color.Transparent
        Me.picWait.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picWait.Location = New System.Drawing.Point(0, 0)
        Me.picWait.Name = "picWait"
        Me.picWait.Size = New System.Drawing.Size(16, 16)
        Me.picWait.TabIndex = 3
        Me.picWait.TabStop = False
        Me.picWait.Visible = False
        '
        'picLoading
        '
        Me.picLoading.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picLoading.Location = New System.Drawing.Point(0, 0)
        Me.picLoading.Name = "picLoading"
        Me.picLoading.Size = New System.Drawing.Size(386, 292)
        Me.picLoading.TabIndex = 5
        Me.picLoading.TabStop = False
        '
        'PieChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.picWait)
        Me.Controls.Add(Me.chartPie)
        Me.Controls.Add(Me.dgData)
        Me.Controls.Add(Me.picLoading)
        Me.Name = "PieChart"
        Me.Size = New System.Drawing.Size(386, 292)
        CType(Me.dgData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chartPie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents chartPie As Infragistics.Win.UltraWinChart.UltraChart
    Public WithEvents dgData As System.Windows.Forms.DataGridView
    Friend WithEvents picWait As System.Windows.Forms.PictureBox
    Friend WithEvents picLoading As System.Windows.Forms.PictureBox
    Friend WithEvents ttMain As System.Windows.Forms.ToolTip

End Class
