<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SpeedometerSmall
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
        Dim RadialGauge1 As Infragistics.UltraGauge.Resources.RadialGauge = New Infragistics.UltraGauge.Resources.RadialGauge
        Dim BrushElementGroup1 As Infragistics.UltraGauge.Resources.BrushElementGroup = New Infragistics.UltraGauge.Resources.BrushElementGroup
        Dim MultiStopRadialGradientBrushElement1 As Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement = New Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        Dim ColorStop1 As Infragistics.UltraGauge.Resources.ColorStop = New Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop2 As Infragistics.UltraGauge.Resources.ColorStop = New Infragistics.UltraGauge.Resources.ColorStop
        Dim MultiStopRadialGradientBrushElement2 As Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement = New Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        Dim ColorStop3 As Infragistics.UltraGauge.Resources.ColorStop = New Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop4 As Infragistics.UltraGauge.Resources.ColorStop = New Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop5 As Infragistics.UltraGauge.Resources.ColorStop = New Infragistics.UltraGauge.Resources.ColorStop
        Dim SimpleGradientBrushElement1 As Infragistics.UltraGauge.Resources.SimpleGradientBrushElement = New Infragistics.UltraGauge.Resources.SimpleGradientBrushElement
        Dim RadialGaugeScale1 As Infragistics.UltraGauge.Resources.RadialGaugeScale = New Infragistics.UltraGauge.Resources.RadialGaugeScale
        Dim NumericAxis1 As Infragistics.UltraGauge.Resources.NumericAxis = New Infragistics.UltraGauge.Resources.NumericAxis
        Dim SolidFillBrushElement1 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        Dim SolidFillBrushElement2 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        Dim SolidFillBrushElement3 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        Dim RadialGaugeNeedle1 As Infragistics.UltraGauge.Resources.RadialGaugeNeedle = New Infragistics.UltraGauge.Resources.RadialGaugeNeedle
        Dim SimpleGradientBrushElement2 As Infragistics.UltraGauge.Resources.SimpleGradientBrushElement = New Infragistics.UltraGauge.Resources.SimpleGradientBrushElement
        Dim SimpleGradientBrushElement3 As Infragistics.UltraGauge.Resources.SimpleGradientBrushElement = New Infragistics.UltraGauge.Resources.SimpleGradientBrushElement
        Dim SolidFillBrushElement4 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        Dim SolidFillBrushElement5 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        Dim SolidFillBrushElement6 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        Dim RadialGaugeRange1 As Infragistics.UltraGauge.Resources.RadialGaugeRange = New Infragistics.UltraGauge.Resources.RadialGaugeRange
        Dim SimpleGradientBrushElement4 As Infragistics.UltraGauge.Resources.SimpleGradientBrushElement = New Infragistics.UltraGauge.Resources.SimpleGradientBrushElement
        Dim StrokeElement1 As Infragistics.UltraGauge.Resources.StrokeElement = New Infragistics.UltraGauge.Resources.StrokeElement
        Dim SolidFillBrushElement7 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        Dim RadialGaugeRange2 As Infragistics.UltraGauge.Resources.RadialGaugeRange = New Infragistics.UltraGauge.Resources.RadialGaugeRange
        Dim SimpleGradientBrushElement5 As Infragistics.UltraGauge.Resources.SimpleGradientBrushElement = New Infragistics.UltraGauge.Resources.SimpleGradientBrushElement
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SpeedometerSmall))
        Me.wSpeedometerSmall = New Infragistics.Win.UltraWinGauge.UltraGauge
        Me.SuspendLayout()
        '
        'wSpeedometerSmall
        '
        Me.wSpeedometerSmall.BackColor = System.Drawing.Color.Transparent
        Me.wSpeedometerSmall.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wSpeedometerSmall.ForeColor = System.Drawing.SystemColors.ControlLightLight
        MultiStopRadialGradientBrushElement1.CenterPoint = CType(resources.GetObject("MultiStopRadialGradientBrushElement1.CenterPoint"), System.Drawing.PointF)
        ColorStop1.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(254, Byte), Integer))
        ColorStop2.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(139, Byte), Integer), CType(CType(209, Byte), Integer))
        ColorStop2.Stop = 1.0!
        MultiStopRadialGradientBrushElement1.ColorStops.Add(ColorStop1)
        MultiStopRadialGradientBrushElement1.ColorStops.Add(ColorStop2)
        MultiStopRadialGradientBrushElement1.FocusScales = CType(resources.GetObject("MultiStopRadialGradientBrushElement1.FocusScales"), System.Drawing.PointF)
        MultiStopRadialGradientBrushElement2.CenterPoint = CType(resources.GetObject("MultiStopRadialGradientBrushElement2.CenterPoint"), System.Drawing.PointF)
        ColorStop3.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(88, Byte), Integer), CType(CType(132, Byte), Integer))
        ColorStop4.Color = System.Drawing.Color.Transparent
        ColorStop4.Stop = 0.4491979!
        ColorStop5.Color = System.Drawing.Color.Transparent
        ColorStop5.Stop = 1.0!
        MultiStopRadialGradientBrushElement2.ColorStops.Add(ColorStop3)
        MultiStopRadialGradientBrushElement2.ColorStops.Add(ColorStop4)
        MultiStopRadialGradientBrushElement2.ColorStops.Add(ColorStop5)
        MultiStopRadialGradientBrushElement2.FocusScales = CType(resources.GetObject("MultiStopRadialGradientBrushElement2.FocusScales"), System.Drawing.PointF)
        BrushElementGroup1.BrushElements.Add(MultiStopRadialGradientBrushElement1)
        BrushElementGroup1.BrushElements.Add(MultiStopRadialGradientBrushElement2)
        RadialGauge1.Dial.BrushElements.Add(BrushElementGroup1)
        RadialGauge1.Dial.CornerExtent = 85
        RadialGauge1.Dial.EndAngle = 270.0R
        RadialGauge1.Dial.StartAngle = 120.0R
        SimpleGradientBrushElement1.EndColor = System.Drawing.Color.Silver
        SimpleGradientBrushElement1.GradientStyle = Infragistics.UltraGauge.Resources.Gradient.DiagonalRight
        SimpleGradientBrushElement1.StartColor = System.Drawing.Color.Gainsboro
        RadialGauge1.Dial.StrokeElement.BrushElements.Add(SimpleGradientBrushElement1)
        RadialGauge1.Dial.StrokeElement.Thickness = 5
        NumericAxis1.EndValue = 100
        RadialGaugeScale1.Axes.Add(NumericAxis1)
        RadialGaugeScale1.EndAngle = 260.0R
        SolidFillBrushElement1.Color = System.Drawing.Color.White
        RadialGaugeScale1.Labels.BrushElements.Add(SolidFillBrushElement1)
        RadialGaugeScale1.Labels.Extent = 87
        RadialGaugeScale1.Labels.Font = New System.Drawing.Font("Impact", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        RadialGaugeScale1.Labels.Frequency = 20
        RadialGaugeScale1.Labels.Orientation = Infragistics.UltraGauge.Resources.RadialLabelOrientation.TangentialLeft
        RadialGaugeScale1.Labels.SpanMaximum = 18.0R
        SolidFillBrushElement2.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(216, Byte), Integer), CType(CType(22, Byte), Integer))
        RadialGaugeScale1.MajorTickmarks.BrushElements.Add(SolidFillBrushElement2)
        RadialGaugeScale1.MajorTickmarks.EndExtent = 80
        RadialGaugeScale1.MajorTickmarks.EndWidth = 7
        RadialGaugeScale1.MajorTickmarks.Frequency = 20
        RadialGaugeScale1.MajorTickmarks.StartExtent = 70
        RadialGaugeScale1.MajorTickmarks.StartWidth = 2
        SolidFillBrushElement3.Color = System.Drawing.Color.Transparent
        RadialGaugeScale1.MajorTickmarks.StrokeElement.BrushElements.Add(SolidFillBrushElement3)
        RadialGaugeNeedle1.AllowDrag = True
        SimpleGradientBrushElement2.EndColor = System.Drawing.Color.DarkGray
        SimpleGradientBrushElement2.StartColor = System.Drawing.Color.WhiteSmoke
        RadialGaugeNeedle1.Anchor.BrushElements.Add(SimpleGradientBrushElement2)
        RadialGaugeNeedle1.Anchor.Radius = 15
        RadialGaugeNeedle1.Anchor.RadiusMeasure = Infragistics.UltraGauge.Resources.Measure.Pixel
        SimpleGradientBrushElement3.EndColor = System.Drawing.Color.LightSlateGray
        SimpleGradientBrushElement3.StartColor = System.Drawing.Color.Gainsboro
        RadialGaugeNeedle1.Anchor.StrokeElement.BrushElements.Add(SimpleGradientBrushElement3)
        RadialGaugeNeedle1.Anchor.StrokeElement.Thickness = 5
        SolidFillBrushElement4.Color = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        RadialGaugeNeedle1.BrushElements.Add(SolidFillBrushElement4)
        RadialGaugeNeedle1.EndExtent = 70
        RadialGaugeNeedle1.MidExtent = 0
        RadialGaugeNeedle1.MidWidth = 20.0R
        RadialGaugeNeedle1.StartWidth = 20.0R
        RadialGaugeNeedle1.Value = 78
        RadialGaugeScale1.Markers.Add(RadialGaugeNeedle1)
        SolidFillBrushElement5.Color = System.Drawing.Color.White
        RadialGaugeScale1.MinorTickmarks.BrushElements.Add(SolidFillBrushElement5)
        RadialGaugeScale1.MinorTickmarks.EndExtent = 79
        RadialGaugeScale1.MinorTickmarks.EndWidth = 3
        RadialGaugeScale1.MinorTickmarks.Frequency = 5
        RadialGaugeScale1.MinorTickmarks.StartExtent = 72
        RadialGaugeScale1.MinorTickmarks.StartWidth = 3
        SolidFillBrushElement6.Color = System.Drawing.Color.SteelBlue
        RadialGaugeScale1.MinorTickmarks.StrokeElement.BrushElements.Add(SolidFillBrushElement6)
        SimpleGradientBrushElement4.EndColor = System.Drawing.Color.FromArgb(CType(CType(61, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(73, Byte), Integer))
        SimpleGradientBrushElement4.GradientStyle = Infragistics.UltraGauge.Resources.Gradient.DiagonalBackward
        SimpleGradientBrushElement4.StartColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        RadialGaugeRange1.BrushElements.Add(SimpleGradientBrushElement4)
        RadialGaugeRange1.EndValue = 100
        RadialGaugeRange1.InnerExtentEnd = 73
        RadialGaugeRange1.InnerExtentStart = 73
        RadialGaugeRange1.OuterExtent = 78
        RadialGaugeRange1.StartValue = 0
        SolidFillBrushElement7.Color = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        StrokeElement1.BrushElements.Add(SolidFillBrushElement7)
        RadialGaugeRange1.StrokeElement = StrokeElement1
        SimpleGradientBrushElement5.EndColor = System.Drawing.Color.Transparent
        SimpleGradientBrushElement5.GradientStyle = Infragistics.UltraGauge.Resources.Gradient.DiagonalBackward
        SimpleGradientBrushElement5.StartColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        RadialGaugeRange2.BrushElements.Add(SimpleGradientBrushElement5)
        RadialGaugeRange2.EndValue = 100
        RadialGaugeRange2.InnerExtentEnd = 59
        RadialGaugeRange2.InnerExtentStart = 71
        RadialGaugeRange2.OuterExtent = 71
        RadialGaugeRange2.StartValue = 0
        RadialGaugeScale1.Ranges.Add(RadialGaugeRange1)
        RadialGaugeScale1.Ranges.Add(RadialGaugeRange2)
        RadialGaugeScale1.StartAngle = 120.0R
        RadialGauge1.Scales.Add(RadialGaugeScale1)
        Me.wSpeedometerSmall.Gauges.Add(RadialGauge1)
        Me.wSpeedometerSmall.Location = New System.Drawing.Point(0, 0)
        Me.wSpeedometerSmall.Name = "wSpeedometerSmall"
        Me.wSpeedometerSmall.Size = New System.Drawing.Size(92, 91)
        Me.wSpeedometerSmall.TabIndex = 0
        '
        'SpeedometerSmall
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.wSpeedometerSmall)
        Me.Name = "SpeedometerSmall"
        Me.Size = New System.Drawing.Size(92, 91)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents wSpeedometerSmall As Infragistics.Win.UltraWinGauge.UltraGauge
End Class
