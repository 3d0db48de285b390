' Shows a value on a radial gauge needle and forwards mouse moves. Both value properties drive the
' marker cached by the constructor, so the last one set is what appears, and moves over the gauge
' or this control are re-raised as NGMouseMove.
Imports System.Windows.Forms
Imports GalraNo.Shared

Public Class SpeedometerSmall

    Public Event NGMouseMove(sender As Object, e As MouseEventArgs)

    Private mdSpeedometerValue1 As Double
    Private miOdometerValue1 As Integer

    Private myRadialGauge As Infragistics.UltraGauge.Resources.RadialGauge
    Private myMarker As Infragistics.UltraGauge.Resources.RadialGaugeMarker

    Public Property OdometerValue1() As Integer
        Get
            Return miOdometerValue1
        End Get
        Set(ByVal Value As Integer)
            miOdometerValue1 = Value
            ' Writing the odometer replaces any speed the marker was showing.
            myMarker.Value = Value
        End Set
    End Property

    Public Property SpeedometerValue1() As Double
        Get
            Return mdSpeedometerValue1
        End Get
        Set(ByVal Value As Double)
            mdSpeedometerValue1 = Value
            myMarker.Value = Value
        End Set
    End Property


    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        myRadialGauge = wSpeedometerSmall.Gauges(0)
        myMarker = myRadialGauge.Scales(0).Markers(0)
        ' The same handler also runs for this control's own MouseMove through Handles, so sender
        ' tells the caller which one was moved over.
        AddHandler wSpeedometerSmall.MouseMove, AddressOf SpeedometerSmall_MouseMove

    End Sub

    Private Sub SpeedometerSmall_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
        RaiseEvent NGMouseMove(sender, e)
    End Sub
End Class
