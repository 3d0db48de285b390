<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SpeedometerLarge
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
        Dim BoxAnnotation1 As Infragistics.UltraGauge.Resources.BoxAnnotation = New Infragistics.UltraGauge.Resources.BoxAnnotation
        Dim BoxAnnotation2 As Infragistics.UltraGauge.Resources.BoxAnnotation
        Dim BrushElementGroup1 As Infragistics.UltraGauge.Resources.BrushElementGroup
        Dim BrushElementGroup2 As Infragistics.UltraGauge.Resources.BrushElementGroup
        Dim ColorStop1 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop2 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop3 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop4 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop5 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop6 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop7 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop8 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop9 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop10 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop11 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop12 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop13 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop14 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop15 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop16 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop17 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop18 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop19 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop20 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop21 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop22 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop23 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop24 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop25 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop26 As Infragistics.UltraGauge.Resources.ColorStop
        Dim ColorStop27 As Infragistics.UltraGauge.Resources.ColorStop
        Dim HatchBrushElement1 As Infragistics.UltraGauge.Resources.HatchBrushElement
        Dim MultiStopRadialGradientBrushElement1 As Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        Dim MultiStopRadialGradientBrushElement2 As Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        Dim MultiStopRadialGradientBrushElement3 As Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        Dim MultiStopRadialGradientBrushElement4 As Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        Dim MultiStopRadialGradientBrushElement5 As Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        Dim MultiStopRadialGradientBrushElement6 As Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        Dim NumericAxis1 As Infragistics.UltraGauge.Resources.NumericAxis
        Dim RadialGauge1 As Infragistics.UltraGauge.Resources.RadialGauge
        Dim RadialGaugeNeedle1 As Infragistics.UltraGauge.Resources.RadialGaugeNeedle
        Dim RadialGaugeRange1 As Infragistics.UltraGauge.Resources.RadialGaugeRange
        Dim RadialGaugeRange2 As Infragistics.UltraGauge.Resources.RadialGaugeRange
        Dim RadialGaugeRange3 As Infragistics.UltraGauge.Resources.RadialGaugeRange
        Dim RadialGaugeScale1 As Infragistics.UltraGauge.Resources.RadialGaugeScale
        Dim RadialGradientBrushElement1 As Infragistics.UltraGauge.Resources.RadialGradientBrushElement
        Dim resources As System.ComponentModel.ComponentResourceManager
        Dim SimpleGradientBrushElement1 As Infragistics.UltraGauge.Resources.SimpleGradientBrushElement
        Dim SolidFillBrushElement1 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        BoxAnnotation2 = New Infragistics.UltraGauge.Resources.BoxAnnotation
        Dim SolidFillBrushElement2 As Infragistics.UltraGauge.Resources.SolidFillBrushElement
        Dim SolidFillBrushElement4 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        RadialGauge1 = New Infragistics.UltraGauge.Resources.RadialGauge
        BrushElementGroup1 = New Infragistics.UltraGauge.Resources.BrushElementGroup
        MultiStopRadialGradientBrushElement1 = New Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        resources = New System.ComponentModel.ComponentResourceManager(GetType(SpeedometerLarge))
        ColorStop1 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop2 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop11 = New Infragistics.UltraGauge.Resources.ColorStop
        MultiStopRadialGradientBrushElement2 = New Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        ColorStop12 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop13 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop14 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop15 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop16 = New Infragistics.UltraGauge.Resources.ColorStop
        MultiStopRadialGradientBrushElement3 = New Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        ColorStop17 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop3 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop4 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop5 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop6 = New Infragistics.UltraGauge.Resources.ColorStop
        MultiStopRadialGradientBrushElement4 = New Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        ColorStop7 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop8 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop9 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop10 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop18 = New Infragistics.UltraGauge.Resources.ColorStop
        Dim SolidFillBrushElement5 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        BrushElementGroup2 = New Infragistics.UltraGauge.Resources.BrushElementGroup
        MultiStopRadialGradientBrushElement5 = New Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        ColorStop19 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop20 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop21 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop22 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop23 = New Infragistics.UltraGauge.Resources.ColorStop
        MultiStopRadialGradientBrushElement6 = New Infragistics.UltraGauge.Resources.MultiStopRadialGradientBrushElement
        ColorStop24 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop25 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop26 = New Infragistics.UltraGauge.Resources.ColorStop
        ColorStop27 = New Infragistics.UltraGauge.Resources.ColorStop
        RadialGaugeScale1 = New Infragistics.UltraGauge.Resources.RadialGaugeScale
        NumericAxis1 = New Infragistics.UltraGauge.Resources.NumericAxis
        Dim SolidFillBrushElement6 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        Dim SolidFillBrushElement7 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        RadialGaugeNeedle1 = New Infragistics.UltraGauge.Resources.RadialGaugeNeedle
        SimpleGradientBrushElement1 = New Infragistics.UltraGauge.Resources.SimpleGradientBrushElement
        RadialGradientBrushElement1 = New Infragistics.UltraGauge.Resources.RadialGradientBrushElement
        Dim SolidFillBrushElement8 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        Dim SolidFillBrushElement9 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        RadialGaugeRange1 = New Infragistics.UltraGauge.Resources.RadialGaugeRange
        Dim SolidFillBrushElement10 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        RadialGaugeRange2 = New Infragistics.UltraGauge.Resources.RadialGaugeRange
        Dim SolidFillBrushElement11 As Infragistics.UltraGauge.Resources.SolidFillBrushElement = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        RadialGaugeRange3 = New Infragistics.UltraGauge.Resources.RadialGaugeRange
        HatchBrushElement1 = New Infragistics.UltraGauge.Resources.HatchBrushElement
        Dim StrokeElement1 As Infragistics.UltraGauge.Resources.StrokeElement = New Infragistics.UltraGauge.Resources.StrokeElement
        SolidFillBrushElement2 = New Infragistics.UltraGauge.Resources.SolidFillBrushElement
        Me.picWait = New System.Windows.Forms.PictureBox
        Me.wSpeedometerLarge = New Infragistics.Win.UltraWinGauge.UltraGauge
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picWait
        '
        Me.picWait.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picWait.Location = New System.Drawing.Point(0, 0)
        Me.picWait.Name = "picWait"
        Me.picWait.Size = New System.Drawing.Size(24, 24)
        Me.picWait.TabIndex = 1
        Me.picWait.TabStop = False
        '
        'BoxAnnotation1
        '
        BoxAnnotation1.Bounds = New System.Drawing.Rectangle(0, 19, 100, 100)
        BoxAnnotation1.BoundsMeasure = Infragistics.UltraGauge.Resources.Measure.Percent
        SolidFillBrushElement1.Color = System.Drawing.Color.Snow
        BoxAnnotation1.Label.BrushElements.Add(SolidFillBrushElement1)
        BoxAnnotation1.Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        BoxAnnotation1.Label.FormatString = "Speed"
        '
        'BoxAnnotation2
        '
        BoxAnnotation2.Bounds = New System.Drawing.Rectangle(25, 74, 52, 10)
        BoxAnnotation2.BoundsMeasure = Infragistics.UltraGauge.Resources.Measure.Percent
        SolidFillBrushElement4.Color = System.Drawing.Color.Black
        BoxAnnotation2.Label.BrushElements.Add(SolidFillBrushElement4)
        BoxAnnotation2.Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        BoxAnnotation2.Label.FormatString = "123456"
        '
        'wSpeedometerLarge
        '
        Me.wSpeedometerLarge.Annotations.Add(BoxAnnotation1)
        Me.wSpeedometerLarge.Annotations.Add(BoxAnnotation2)
        Me.wSpeedometerLarge.BackColor = System.Drawing.Color.Transparent
        Me.wSpeedometerLarge.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wSpeedometerLarge.ForeColor = System.Drawing.SystemColors.ControlLightLight
        MultiStopRadialGradientBrushElement1.CenterPoint = CType(resources.GetObject("MultiStopRadialGradientBrushElement1.CenterPoint"), System.Drawing.PointF)
        ColorStop1.Color = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        ColorStop2.Color = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(210, Byte), Integer))
        ColorStop2.Stop = 0.4758621!
        ColorStop11.Color = System.Drawing.Color.FromArgb(CType(CType(89, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(89, Byte), Integer))
        ColorStop11.Stop = 1.0!
        MultiStopRadialGradientBrushElement1.ColorStops.Add(ColorStop1)
        MultiStopRadialGradientBrushElement1.ColorStops.Add(ColorStop2)
        MultiStopRadialGradientBrushElement1.ColorStops.Add(ColorStop11)
        MultiStopRadialGradientBrushElement1.FocusScales = CType(resources.GetObject("MultiStopRadialGradientBrushElement1.FocusScales"), System.Drawing.PointF)
        MultiStopRadialGradientBrushElement2.CenterPoint = CType(resources.GetObject("MultiStopRadialGradientBrushElement2.CenterPoint"), System.Drawing.PointF)
        ColorStop12.Color = System.Drawing.Color.Transparent
        ColorStop13.Color = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        ColorStop13.Stop = 3.548387E-02!
        ColorStop14.Color = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        ColorStop14.Stop = 4.193548E-02!
        ColorStop15.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(79, Byte), Integer), CType(CType(118, Byte), Integer))
        ColorStop15.Stop = 5.870968E-02!
        ColorStop16.Color = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(209, Byte), Integer))
        ColorStop16.Stop = 1.0!
        MultiStopRadialGradientBrushElement2.ColorStops.Add(ColorStop12)
        MultiStopRadialGradientBrushElement2.ColorStops.Add(ColorStop13)
        MultiStopRadialGradientBrushElement2.ColorStops.Add(ColorStop14)
        MultiStopRadialGradientBrushElement2.ColorStops.Add(ColorStop15)
        MultiStopRadialGradientBrushElement2.ColorStops.Add(ColorStop16)
        MultiStopRadialGradientBrushElement2.FocusScales = CType(resources.GetObject("MultiStopRadialGradientBrushElement2.FocusScales"), System.Drawing.PointF)
        MultiStopRadialGradientBrushElement2.RelativeBounds = New System.Drawing.Rectangle(2, 2, 96, 96)
        MultiStopRadialGradientBrushElement2.RelativeBoundsMeasure = Infragistics.UltraGauge.Resources.Measure.Percent
        MultiStopRadialGradientBrushElement3.CenterPoint = CType(resources.GetObject("MultiStopRadialGradientBrushElement3.CenterPoint"), System.Drawing.PointF)
        ColorStop17.Color = System.Drawing.Color.Transparent
        ColorStop3.Color = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        ColorStop3.Stop = 2.413793E-02!
        ColorStop4.Color = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        ColorStop4.Stop = 0.2655172!
        ColorStop5.Color = System.Drawing.Color.Transparent
        ColorStop5.Stop = 0.4551724!
        ColorStop6.Color = System.Drawing.Color.Transparent
        ColorStop6.Stop = 1.0!
        MultiStopRadialGradientBrushElement3.ColorStops.Add(ColorStop17)
        MultiStopRadialGradientBrushElement3.ColorStops.Add(ColorStop3)
        MultiStopRadialGradientBrushElement3.ColorStops.Add(ColorStop4)
        MultiStopRadialGradientBrushElement3.ColorStops.Add(ColorStop5)
        MultiStopRadialGradientBrushElement3.ColorStops.Add(ColorStop6)
        MultiStopRadialGradientBrushElement3.FocusScales = CType(resources.GetObject("MultiStopRadialGradientBrushElement3.FocusScales"), System.Drawing.PointF)
        MultiStopRadialGradientBrushElement3.RelativeBounds = New System.Drawing.Rectangle(4, 6, 86, 89)
        MultiStopRadialGradientBrushElement3.RelativeBoundsMeasure = Infragistics.UltraGauge.Resources.Measure.Percent
        MultiStopRadialGradientBrushElement4.CenterPoint = CType(resources.GetObject("MultiStopRadialGradientBrushElement4.CenterPoint"), System.Drawing.PointF)
        ColorStop7.Color = System.Drawing.Color.Transparent
        ColorStop8.Color = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        ColorStop8.Stop = 2.413793E-02!
        ColorStop9.Color = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        ColorStop9.Stop = 0.2655172!
        ColorStop10.Color = System.Drawing.Color.Transparent
        ColorStop10.Stop = 0.4551724!
        ColorStop18.Color = System.Drawing.Color.Transparent
        ColorStop18.Stop = 1.0!
        MultiStopRadialGradientBrushElement4.ColorStops.Add(ColorStop7)
        MultiStopRadialGradientBrushElement4.ColorStops.Add(ColorStop8)
        MultiStopRadialGradientBrushElement4.ColorStops.Add(ColorStop9)
        MultiStopRadialGradientBrushElement4.ColorStops.Add(ColorStop10)
        MultiStopRadialGradientBrushElement4.ColorStops.Add(ColorStop18)
        MultiStopRadialGradientBrushElement4.FocusScales = CType(resources.GetObject("MultiStopRadialGradientBrushElement4.FocusScales"), System.Drawing.PointF)
        MultiStopRadialGradientBrushElement4.RelativeBounds = New System.Drawing.Rectangle(10, 6, 86, 89)
        MultiStopRadialGradientBrushElement4.RelativeBoundsMeasure = Infragistics.UltraGauge.Resources.Measure.Percent
        BrushElementGroup1.BrushElements.Add(MultiStopRadialGradientBrushElement1)
        BrushElementGroup1.BrushElements.Add(MultiStopRadialGradientBrushElement2)
        BrushElementGroup1.BrushElements.Add(MultiStopRadialGradientBrushElement3)
        BrushElementGroup1.BrushElements.Add(MultiStopRadialGradientBrushElement4)
        RadialGauge1.Dial.BrushElements.Add(BrushElementGroup1)
        SolidFillBrushElement5.Color = System.Drawing.Color.Silver
        RadialGauge1.Dial.StrokeElement.BrushElements.Add(SolidFillBrushElement5)
        MultiStopRadialGradientBrushElement5.CenterPoint = CType(resources.GetObject("MultiStopRadialGradientBrushElement5.CenterPoint"), System.Drawing.PointF)
        ColorStop19.Color = System.Drawing.Color.Transparent
        ColorStop20.Color = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        ColorStop20.Stop = 5.045409E-03!
        ColorStop21.Color = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        ColorStop21.Stop = 0.1413793!
        ColorStop22.Color = System.Drawing.Color.Transparent
        ColorStop22.Stop = 0.2689655!
        ColorStop23.Color = System.Drawing.Color.Transparent
        ColorStop23.Stop = 1.0!
        MultiStopRadialGradientBrushElement5.ColorStops.Add(ColorStop19)
        MultiStopRadialGradientBrushElement5.ColorStops.Add(ColorStop20)
        MultiStopRadialGradientBrushElement5.ColorStops.Add(ColorStop21)
        MultiStopRadialGradientBrushElement5.ColorStops.Add(ColorStop22)
        MultiStopRadialGradientBrushElement5.ColorStops.Add(ColorStop23)
        MultiStopRadialGradientBrushElement5.FocusScales = CType(resources.GetObject("MultiStopRadialGradientBrushElement5.FocusScales"), System.Drawing.PointF)
        MultiStopRadialGradientBrushElement5.RelativeBounds = New System.Drawing.Rectangle(3, 4, 94, 100)
        MultiStopRadialGradientBrushElement5.RelativeBoundsMeasure = Infragistics.UltraGauge.Resources.Measure.Percent
        MultiStopRadialGradientBrushElement6.CenterPoint = CType(resources.GetObject("MultiStopRadialGradientBrushElement6.CenterPoint"), System.Drawing.PointF)
        ColorStop24.Color = System.Drawing.Color.Transparent
        ColorStop25.Color = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer), CType(CType(254, Byte), Integer))
        ColorStop25.Stop = 0.2517241!
        ColorStop26.Color = System.Drawing.Color.FromArgb(CType(CType(120, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        ColorStop26.Stop = 0.6034483!
        ColorStop27.Color = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        ColorStop27.Stop = 1.0!
        MultiStopRadialGradientBrushElement6.ColorStops.Add(ColorStop24)
        MultiStopRadialGradientBrushElement6.ColorStops.Add(ColorStop25)
        MultiStopRadialGradientBrushElement6.ColorStops.Add(ColorStop26)
        MultiStopRadialGradientBrushElement6.ColorStops.Add(ColorStop27)
        MultiStopRadialGradientBrushElement6.FocusScales = CType(resources.GetObject("MultiStopRadialGradientBrushElement6.FocusScales"), System.Drawing.PointF)
        MultiStopRadialGradientBrushElement6.RelativeBounds = New System.Drawing.Rectangle(5, 1, 92, 95)
        MultiStopRadialGradientBrushElement6.RelativeBoundsMeasure = Infragistics.UltraGauge.Resources.Measure.Percent
        BrushElementGroup2.BrushElements.Add(MultiStopRadialGradientBrushElement5)
        BrushElementGroup2.BrushElements.Add(MultiStopRadialGradientBrushElement6)
        RadialGauge1.OverDial.BrushElements.Add(BrushElementGroup2)
        NumericAxis1.EndValue = 100
        RadialGaugeScale1.Axes.Add(NumericAxis1)
        RadialGaugeScale1.EndAngle = 405
        SolidFillBrushElement6.Color = System.Drawing.Color.White
        RadialGaugeScale1.Labels.BrushElements.Add(SolidFillBrushElement6)
        RadialGaugeScale1.Labels.Extent = 79
        RadialGaugeScale1.Labels.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Bold)
        RadialGaugeScale1.Labels.FormatString = "<DATA_VALUE:0>%"
        RadialGaugeScale1.Labels.Frequency = 10.0!
        RadialGaugeScale1.Labels.Orientation = Infragistics.UltraGauge.Resources.RadialLabelOrientation.Radial
        RadialGaugeScale1.Labels.SpanMaximum = 20
        SolidFillBrushElement7.Color = System.Drawing.Color.White
        RadialGaugeScale1.MajorTickmarks.BrushElements.Add(SolidFillBrushElement7)
        RadialGaugeScale1.MajorTickmarks.EndExtent = 70.0!
        RadialGaugeScale1.MajorTickmarks.EndWidth = 4
        RadialGaugeScale1.MajorTickmarks.Frequency = 20.0!
        RadialGaugeScale1.MajorTickmarks.StartExtent = 60
        RadialGaugeScale1.MajorTickmarks.StartWidth = 4
        RadialGaugeNeedle1.AllowDrag = True
        SimpleGradientBrushElement1.EndColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        SimpleGradientBrushElement1.GradientStyle = Infragistics.UltraGauge.Resources.Gradient.Cylindrical
        SimpleGradientBrushElement1.StartColor = System.Drawing.Color.Gainsboro
        RadialGaugeNeedle1.Anchor.BrushElements.Add(SimpleGradientBrushElement1)
        RadialGaugeNeedle1.Anchor.Radius = 7.0!
        RadialGaugeNeedle1.Anchor.RadiusMeasure = Infragistics.UltraGauge.Resources.Measure.Percent
        RadialGradientBrushElement1.CenterColor = System.Drawing.Color.WhiteSmoke
        RadialGradientBrushElement1.CenterPoint = CType(resources.GetObject("RadialGradientBrushElement1.CenterPoint"), System.Drawing.PointF)
        RadialGradientBrushElement1.FocusScales = CType(resources.GetObject("RadialGradientBrushElement1.FocusScales"), System.Drawing.PointF)
        RadialGradientBrushElement1.SurroundColor = System.Drawing.Color.Gray
        RadialGaugeNeedle1.Anchor.StrokeElement.BrushElements.Add(RadialGradientBrushElement1)
        RadialGaugeNeedle1.Anchor.StrokeElement.Thickness = 2.0!
        SolidFillBrushElement8.Color = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        RadialGaugeNeedle1.BrushElements.Add(SolidFillBrushElement8)
        RadialGaugeNeedle1.EndExtent = 65.0!
        RadialGaugeNeedle1.MidExtent = 0.0!
        RadialGaugeNeedle1.MidWidth = 3.0!
        RadialGaugeNeedle1.StartWidth = 3.0!
        RadialGaugeNeedle1.StrokeElement.Thickness = 0.0!
        RadialGaugeNeedle1.Value = 95
        RadialGaugeNeedle1.WidthMeasure = Infragistics.UltraGauge.Resources.Measure.Percent
        RadialGaugeScale1.Markers.Add(RadialGaugeNeedle1)
        SolidFillBrushElement9.Color = System.Drawing.Color.White
        RadialGaugeScale1.MinorTickmarks.BrushElements.Add(SolidFillBrushElement9)
        RadialGaugeScale1.MinorTickmarks.EndExtent = 70.0!
        RadialGaugeScale1.MinorTickmarks.Frequency = 10.0!
        RadialGaugeScale1.MinorTickmarks.StartExtent = 60
        RadialGaugeScale1.MinorTickmarks.StartWidth = 2
        SolidFillBrushElement10.Color = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        RadialGaugeRange1.BrushElements.Add(SolidFillBrushElement10)
        RadialGaugeRange1.EndValue = 100
        RadialGaugeRange1.InnerExtentEnd = 60.0!
        RadialGaugeRange1.InnerExtentStart = 60.0!
        RadialGaugeRange1.OuterExtent = 70.0!
        RadialGaugeRange1.StartValue = 0
        SolidFillBrushElement11.Color = System.Drawing.Color.Green
        RadialGaugeRange2.BrushElements.Add(SolidFillBrushElement11)
        RadialGaugeRange2.EndValue = 20
        RadialGaugeRange2.InnerExtentEnd = 45.0!
        RadialGaugeRange2.InnerExtentStart = 45.0!
        RadialGaugeRange2.OuterExtent = 60.0!
        RadialGaugeRange2.StartValue = 0
        HatchBrushElement1.BackColor = System.Drawing.Color.DarkRed
        HatchBrushElement1.ForeColor = System.Drawing.Color.Red
        HatchBrushElement1.HatchStyle = System.Drawing.Drawing2D.HatchStyle.DottedDiamond
        RadialGaugeRange3.BrushElements.Add(HatchBrushElement1)
        RadialGaugeRange3.EndValue = 100
        RadialGaugeRange3.InnerExtentEnd = 45.0!
        RadialGaugeRange3.InnerExtentStart = 45.0!
        RadialGaugeRange3.OuterExtent = 60.0!
        RadialGaugeRange3.StartValue = 66
        RadialGaugeScale1.Ranges.Add(RadialGaugeRange1)
        RadialGaugeScale1.Ranges.Add(RadialGaugeRange2)
        RadialGaugeScale1.Ranges.Add(RadialGaugeRange3)
        RadialGaugeScale1.StartAngle = 135
        SolidFillBrushElement2.Color = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(15, Byte), Integer), CType(CType(15, Byte), Integer))
        StrokeElement1.BrushElements.Add(SolidFillBrushElement2)
        RadialGaugeScale1.StrokeElement = StrokeElement1
        RadialGauge1.Scales.Add(RadialGaugeScale1)
        Me.wSpeedometerLarge.Gauges.Add(RadialGauge1)
        Me.wSpeedometerLarge.Location = New System.Drawing.Point(0, 0)
        Me.wSpeedometerLarge.Name = "wSpeedometerLarge"
        Me.wSpeedometerLarge.Size = New System.Drawing.Size(197, 199)
        Me.wSpeedometerLarge.TabIndex = 2
        '
        'SpeedometerLarge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.picWait)
        Me.Controls.Add(Me.wSpeedometerLarge)
        Me.Name = "SpeedometerLarge"
        Me.Size = New System.Drawing.Size(197, 199)
        CType(Me.picWait, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picWait As System.Windows.Forms.PictureBox
    Private WithEvents wSpeedometerLarge As Infragistics.Win.UltraWinGauge.UltraGauge

End Class
