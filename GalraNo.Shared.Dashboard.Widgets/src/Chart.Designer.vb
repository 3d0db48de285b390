<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Chart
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
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim PaintElement2 As Infragistics.UltraChart.Resources.Appearance.PaintElement = New Infragistics.UltraChart.Resources.Appearance.PaintElement
        Dim GradientEffect1 As Infragistics.UltraChart.Resources.Appearance.GradientEffect = New Infragistics.UltraChart.Resources.Appearance.GradientEffect
        Dim View3DAppearance1 As Infragistics.UltraChart.Resources.Appearance.View3DAppearance = New Infragistics.UltraChart.Resources.Appearance.View3DAppearance
        Me.wChart = New Infragistics.Win.UltraWinChart.UltraChart
        Me.picWait = New System.Windows.Forms.PictureBox
        Me.picLoading = New System.Windows.Forms.PictureBox
        Me.ttMain = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.wChart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'wChart
        '
        Me.wChart.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.ColumnChart3D
        Me.wChart.Axis.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        PaintElement2.ElementType = Infragistics.UltraChart.Shared.Styles.PaintElementType.None
        PaintElement2.Fill = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.wChart.Axis.PE = PaintElement2
        Me.wChart.Axis.X.Labels.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.wChart.Axis.X.Labels.FontColor = System.Drawing.Color.DimGray
        Me.wChart.Axis.X.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.wChart.Axis.X.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.wChart.Axis.X.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.wChart.Axis.X.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.wChart.Axis.X.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.wChart.Axis.X.Labels.SeriesLabels.FontColor = System.Drawing.Color.DimGray
        Me.wChart.Axis.X.Labels.SeriesLabels.FormatString = ""
        Me.wChart.Axis.X.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.wChart.Axis.X.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.wChart.Axis.X.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.wChart.Axis.X.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.wChart.Axis.X.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.wChart.Axis.X.LineThickness = 1
        Me.wChart.Axis.X.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.wChart.Axis.X.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.wChart.Axis.X.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.wChart.Axis.X.MajorGridLines.Visible = True
        Me.wChart.Axis.X.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.wChart.Axis.X.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.wChart.Axis.X.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.wChart.Axis.X.MinorGridLines.Visible = False
        Me.wChart.Axis.X.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.wChart.Axis.X.Visible = True
        Me.wChart.Axis.X2.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.wChart.Axis.X2.Labels.FontColor = System.Drawing.Color.Gray
        Me.wChart.Axis.X2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.wChart.Axis.X2.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.wChart.Axis.X2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.wChart.Axis.X2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.wChart.Axis.X2.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.wChart.Axis.X2.Labels.SeriesLabels.FontColor = System.Drawing.Color.Gray
        Me.wChart.Axis.X2.Labels.SeriesLabels.FormatString = ""
        Me.wChart.Axis.X2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.wChart.Axis.X2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.wChart.Axis.X2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.Horizontal
        Me.wChart.Axis.X2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.wChart.Axis.X2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.wChart.Axis.X2.Labels.Visible = False
        Me.wChart.Axis.X2.LineThickness = 1
        Me.wChart.Axis.X2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.wChart.Axis.X2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.wChart.Axis.X2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.wChart.Axis.X2.MajorGridLines.Visible = True
        Me.wChart.Axis.X2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.wChart.Axis.X2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.wChart.Axis.X2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.wChart.Axis.X2.MinorGridLines.Visible = False
        Me.wChart.Axis.X2.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.wChart.Axis.X2.Visible = True
        Me.wChart.Axis.Y.Labels.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.wChart.Axis.Y.Labels.FontColor = System.Drawing.Color.DimGray
        Me.wChart.Axis.Y.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.wChart.Axis.Y.Labels.ItemFormatString = "<DATA_VALUE:##,##00.##>"
        Me.wChart.Axis.Y.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.wChart.Axis.Y.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.wChart.Axis.Y.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.wChart.Axis.Y.Labels.SeriesLabels.FontColor = System.Drawing.Color.DimGray
        Me.wChart.Axis.Y.Labels.SeriesLabels.FormatString = ""
        Me.wChart.Axis.Y.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.wChart.Axis.Y.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.wChart.Axis.Y.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.wChart.Axis.Y.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.wChart.Axis.Y.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.wChart.Axis.Y.LineThickness = 1
        Me.wChart.Axis.Y.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.wChart.Axis.Y.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.wChart.Axis.Y.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.wChart.Axis.Y.MajorGridLines.Visible = True
        Me.wChart.Axis.Y.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.wChart.Axis.Y.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.wChart.Axis.Y.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.wChart.Axis.Y.MinorGridLines.Visible = False
        Me.wChart.Axis.Y.TickmarkInterval = 40
        Me.wChart.Axis.Y.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.wChart.Axis.Y.Visible = True
        Me.wChart.Axis.Y2.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.wChart.Axis.Y2.Labels.FontColor = System.Drawing.Color.Gray
        Me.wChart.Axis.Y2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.wChart.Axis.Y2.Labels.ItemFormatString = "<DATA_VALUE:00.##>"
        Me.wChart.Axis.Y2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.wChart.Axis.Y2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.wChart.Axis.Y2.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.wChart.Axis.Y2.Labels.SeriesLabels.FontColor = System.Drawing.Color.Gray
        Me.wChart.Axis.Y2.Labels.SeriesLabels.FormatString = ""
        Me.wChart.Axis.Y2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.wChart.Axis.Y2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.wChart.Axis.Y2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.wChart.Axis.Y2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.wChart.Axis.Y2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.wChart.Axis.Y2.Labels.Visible = False
        Me.wChart.Axis.Y2.LineThickness = 1
        Me.wChart.Axis.Y2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.wChart.Axis.Y2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.wChart.Axis.Y2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.wChart.Axis.Y2.MajorGridLines.Visible = True
        Me.wChart.Axis.Y2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.wChart.Axis.Y2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.wChart.Axis.Y2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.wChart.Axis.Y2.MinorGridLines.Visible = False
        Me.wChart.Axis.Y2.TickmarkInterval = 40
        Me.wChart.Axis.Y2.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.wChart.Axis.Y2.Visible = True
        Me.wChart.Axis.Z.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.wChart.Axis.Z.Labels.FontColor = System.Drawing.Color.DimGray
        Me.wChart.Axis.Z.Labels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.wChart.Axis.Z.Labels.ItemFormatString = "<ITEM_LABEL>"
        Me.wChart.Axis.Z.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.wChart.Axis.Z.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.wChart.Axis.Z.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.wChart.Axis.Z.Labels.SeriesLabels.FontColor = System.Drawing.Color.DimGray
        Me.wChart.Axis.Z.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Far
        Me.wChart.Axis.Z.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.wChart.Axis.Z.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.wChart.Axis.Z.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.wChart.Axis.Z.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.wChart.Axis.Z.Labels.Visible = False
        Me.wChart.Axis.Z.LineThickness = 1
        Me.wChart.Axis.Z.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.wChart.Axis.Z.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.wChart.Axis.Z.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.wChart.Axis.Z.MajorGridLines.Visible = True
        Me.wChart.Axis.Z.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.wChart.Axis.Z.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.wChart.Axis.Z.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.wChart.Axis.Z.MinorGridLines.Visible = False
        Me.wChart.Axis.Z.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.wChart.Axis.Z.Visible = True
        Me.wChart.Axis.Z2.Labels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.wChart.Axis.Z2.Labels.FontColor = System.Drawing.Color.Gray
        Me.wChart.Axis.Z2.Labels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.wChart.Axis.Z2.Labels.ItemFormatString = ""
        Me.wChart.Axis.Z2.Labels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.wChart.Axis.Z2.Labels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.wChart.Axis.Z2.Labels.SeriesLabels.Font = New System.Drawing.Font("Verdana", 7.0!)
        Me.wChart.Axis.Z2.Labels.SeriesLabels.FontColor = System.Drawing.Color.Gray
        Me.wChart.Axis.Z2.Labels.SeriesLabels.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.wChart.Axis.Z2.Labels.SeriesLabels.Layout.Behavior = Infragistics.UltraChart.Shared.Styles.AxisLabelLayoutBehaviors.Auto
        Me.wChart.Axis.Z2.Labels.SeriesLabels.Orientation = Infragistics.UltraChart.Shared.Styles.TextOrientation.VerticalLeftFacing
        Me.wChart.Axis.Z2.Labels.SeriesLabels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.wChart.Axis.Z2.Labels.VerticalAlign = System.Drawing.StringAlignment.Center
        Me.wChart.Axis.Z2.Labels.Visible = False
        Me.wChart.Axis.Z2.LineThickness = 1
        Me.wChart.Axis.Z2.MajorGridLines.AlphaLevel = CType(255, Byte)
        Me.wChart.Axis.Z2.MajorGridLines.Color = System.Drawing.Color.Gainsboro
        Me.wChart.Axis.Z2.MajorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.wChart.Axis.Z2.MajorGridLines.Visible = True
        Me.wChart.Axis.Z2.MinorGridLines.AlphaLevel = CType(255, Byte)
        Me.wChart.Axis.Z2.MinorGridLines.Color = System.Drawing.Color.LightGray
        Me.wChart.Axis.Z2.MinorGridLines.DrawStyle = Infragistics.UltraChart.Shared.Styles.LineDrawStyle.Dot
        Me.wChart.Axis.Z2.MinorGridLines.Visible = False
        Me.wChart.Axis.Z2.TickmarkStyle = Infragistics.UltraChart.Shared.Styles.AxisTickStyle.Smart
        Me.wChart.Axis.Z2.Visible = True
        Me.wChart.BackColor = System.Drawing.Color.LightSteelBlue
        Me.wChart.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.wChart.ColorModel.AlphaLevel = CType(255, Byte)
        Me.wChart.ColorModel.ModelStyle = Infragistics.UltraChart.Shared.Styles.ColorModels.CustomLinear
        Me.wChart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wChart.Effects.Effects.Add(GradientEffect1)
        Me.wChart.EmptyChartText = "Data Not Available. "
        Me.wChart.Legend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wChart.Legend.Location = Infragistics.UltraChart.Shared.Styles.LegendLocation.Top
        Me.wChart.Legend.Visible = True
        Me.wChart.Location = New System.Drawing.Point(0, 0)
        Me.wChart.Margin = New System.Windows.Forms.Padding(0)
        Me.wChart.Name = "wChart"
        Me.wChart.Size = New System.Drawing.Size(306, 266)
        Me.wChart.TabIndex = 4
        Me.wChart.TitleBottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wChart.TitleBottom.HorizontalAlign = System.Drawing.StringAlignment.Near
        Me.wChart.Tooltips.Display = Infragistics.UltraChart.Shared.Styles.TooltipDisplay.MouseMove
        Me.wChart.Tooltips.HighlightFillColor = System.Drawing.Color.DimGray
        Me.wChart.Tooltips.HighlightOutlineColor = System.Drawing.Color.DarkGray
        View3DAppearance1.Perspective = 75.0!
        View3DAppearance1.Scale = 75.0!
        View3DAppearance1.XRotation = 135.0!
        View3DAppearance1.YRotation = 0.0!
        Me.wChart.Transform3D = View3DAppearance1
        '
        'picWait
        '
        Me.picWait.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picWait.Location = New System.Drawing.Point(0, 0)
        Me.picWait.Name = "picWait"
        Me.picWait.Size = New System.Drawing.Size(16, 16)
        Me.picWait.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picWait.TabIndex = 6
        Me.picWait.TabStop = False
        '
        'picLoading
        '
        Me.picLoading.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picLoading.Location = New System.Drawing.Point(0, 0)
        Me.picLoading.Name = "picLoading"
        Me.picLoading.Size = New System.Drawing.Size(306, 266)
        Me.picLoading.TabIndex = 7
        Me.picLoading.TabStop = False
        '
        'Chart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Controls.Add(Me.wChart)
        Me.Controls.Add(Me.picWait)
        Me.Controls.Add(Me.picLoading)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "Chart"
        Me.Size = New System.Drawing.Size(306, 266)
        CType(Me.wChart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLoading, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents wChart As Infragistics.Win.UltraWinChart.UltraChart
    Friend WithEvents picWait As System.Windows.Forms.PictureBox
    Friend WithEvents picLoading As System.Windows.Forms.PictureBox
    Friend WithEvents ttMain As System.Windows.Forms.ToolTip
End Class
