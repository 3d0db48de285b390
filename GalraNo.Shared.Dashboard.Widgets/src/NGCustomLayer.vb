' Draws one red horizontal target line on an Infragistics chart at the Y value held in Target. The
' ILayer properties are plain stored values, and FillSceneGraph relies on Grid holding axes under
' the keys "X" and "Y". It maps the target to a pixel row and adds one primitive to the scene. A
' nonzero X-axis maximum selects a solid, arrow-capped polyline from data X 0 to that maximum. A
' zero maximum selects a dotted line across the axis's full pixel span. Nothing is drawn while
' Target is zero or negative.
Imports Infragistics.UltraChart.Core
Imports System.Drawing
Imports Infragistics.UltraChart.Core.Layers
Imports Infragistics.UltraChart.Core.Primitives
Imports Infragistics.UltraChart.Resources
Imports Infragistics.UltraChart.Data
Imports Infragistics.UltraChart.Core.ColorModel
Imports Infragistics.UltraChart.Shared
Imports Infragistics.UltraChart.Shared.Styles


Public Class NGCustomLayer
    Implements Infragistics.UltraChart.Core.Layers.ILayer

    ''' <summary>
    ''' Target in Y-axis data units; its default of 0 keeps the layer from drawing anything.
    ''' </summary>
    Private mdTarget As Double

    Property Target() As Double
        Get
            Return mdTarget
        End Get
        Set(ByVal Value As Double)
            mdTarget = Value
        End Set
    End Property

    Sub FillSceneGraph(ByVal scene As SceneGraph) Implements Infragistics.UltraChart.Core.Layers.ILayer.FillSceneGraph
        ' Only a positive target is drawn; for example, Target = 0 or -5 adds nothing to the
        ' scene.
        If mdTarget > 0 Then
            ' The Hashtable returns Object, which is converted implicitly to IAdvanceAxis, so Grid
            ' must already hold both keys before this runs.
            Dim x As IAdvanceAxis = Me.Grid.Item("X")
            Dim y As IAdvanceAxis = Me.Grid.Item("Y")
            ' A nonzero maximum lets the line be placed in X data units; a zero maximum falls back
            ' to the axis pixel extremes in the Else branch.
            If x.Maximum <> 0 Then
                Dim primary_graph_rect = New DataPoint(1) {}
                ' Both endpoints use y.Map(mdTarget), so they share one pixel row and the line
                ' stays horizontal; X runs from data value 0 to x.Maximum, e.g. 0 to 100 on a
                ' 0–100 axis.
                primary_graph_rect(0) = New DataPoint(x.Map(0), y.Map(mdTarget))
                primary_graph_rect(1) = New DataPoint(x.Map(x.Maximum), y.Map(mdTarget))

                Dim adPoint As Polyline = New Polyline(primary_graph_rect)
                ' The arrow cap sits on the second point, at the x.Maximum end.
                adPoint.lineStyle.EndStyle = LineCapStyle.ArrowAnchor
                adPoint.lineStyle.MidPointAnchors = True
                adPoint.lineStyle.DrawStyle = LineDrawStyle.Solid
                adPoint.PE.Stroke = Color.Red
                adPoint.PE.Fill = Color.Red
                adPoint.PE.StrokeWidth = 6
                scene.Add(adPoint)

            Else
                Dim xAxis = TryCast(Me.Grid.Item("X"), IAdvanceAxis)
                Dim yAxis = TryCast(Me.Grid.Item("Y"), IAdvanceAxis)

                ' These are the X axis's pixel extremes, held as whole pixels, so the dotted line
                ' spans the whole axis whatever its data range.
                Dim pixelStart As Integer = xAxis.MapMinimum
                Dim pixelEnd As Integer = xAxis.MapMaximum
                Dim iYPixel As Integer = yAxis.Map(mdTarget)

                Dim pt1 = New Point(pixelStart, iYPixel)
                Dim pt2 = New Point(pixelEnd, iYPixel)
                Dim L As Line = New Line(pt1, pt2)
                L.PE.Stroke = Color.Red
                L.PE.Fill = Color.Red
                L.PE.StrokeWidth = 6
                L.lineStyle.DrawStyle = LineDrawStyle.Dot
                scene.Add(L)
            End If
        End If
    End Sub

    Private _chartColorModel As IColorModel
    Property ChartColorModel() As IColorModel Implements Infragistics.UltraChart.Core.Layers.ILayer.ChartColorModel
        Get
            Return _chartColorModel
        End Get
        Set(ByVal Value As IColorModel)
            _chartColorModel = Value
        End Set
    End Property

    Private _chartComponent As IChartComponent
    Property ChartComponent() As IChartComponent Implements Infragistics.UltraChart.Core.Layers.ILayer.ChartComponent
        Get
            Return _chartComponent
        End Get
        Set(ByVal Value As IChartComponent)
            _chartComponent = Value
        End Set
    End Property

    Private _chartCore As ChartCore
    Property ChartCore() As ChartCore Implements Infragistics.UltraChart.Core.Layers.ILayer.ChartCore
        Get
            Return _chartCore
        End Get
        Set(ByVal Value As ChartCore)
            _chartCore = Value
        End Set
    End Property

    Private _chartData As IChartData
    Property ChartData() As IChartData Implements Infragistics.UltraChart.Core.Layers.ILayer.ChartData
        Get
            Return _chartData
        End Get
        Set(ByVal Value As IChartData)
            _chartData = Value
        End Set
    End Property

    ''' <summary>
    ''' Fixed text, returned whatever the data holds.
    ''' </summary>
    Function GetDataInvalidMessage() As String Implements Infragistics.UltraChart.Core.Layers.ILayer.GetDataInvalidMessage
        Return "Invalid Data."
    End Function

    Private _visible As Boolean
    Property Visible() As Boolean Implements Infragistics.UltraChart.Core.Layers.ILayer.Visible
        Get
            Return _visible
        End Get
        Set(ByVal Value As Boolean)
            _visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Axes keyed by name; FillSceneGraph reads the "X" and "Y" entries.
    ''' </summary>
    Private _grid As Hashtable
    Property Grid() As Hashtable Implements Infragistics.UltraChart.Core.Layers.ILayer.Grid
        Get
            Return _grid
        End Get
        Set(ByVal Value As Hashtable)
            _grid = Value
        End Set
    End Property

    Private _layerID As String
    Property LayerID() As String Implements Infragistics.UltraChart.Core.Layers.ILayer.LayerID
        Get
            Return _layerID
        End Get
        Set(ByVal Value As String)
            _layerID = Value
        End Set
    End Property

    Private _outerBound As Rectangle
    Property OuterBound() As Rectangle Implements Infragistics.UltraChart.Core.Layers.ILayer.OuterBound
        Get
            Return _outerBound
        End Get
        Set(ByVal Value As Rectangle)
            _outerBound = Value
        End Set
    End Property

    ''' <summary>
    ''' There is no inset: the inner bounds equal OuterBound.
    ''' </summary>
    Function GetInnerBounds() As Rectangle Implements Infragistics.UltraChart.Core.Layers.ILayer.GetInnerBounds
        Return _outerBound
    End Function

End Class
