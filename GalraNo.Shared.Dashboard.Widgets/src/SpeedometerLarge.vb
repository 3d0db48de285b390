Public Class SpeedometerLarge

    Public Event NGMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Event NGSpeedometerClicked(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim myRadialGauge As Infragistics.UltraGauge.Resources.RadialGauge
    Dim myMarker As Infragistics.UltraGauge.Resources.RadialGaugeMarker
    Dim myGreenRange As Infragistics.UltraGauge.Resources.RadialGaugeRange = New Infragistics.UltraGauge.Resources.RadialGaugeRange
    Dim myRedRange As Infragistics.UltraGauge.Resources.RadialGaugeRange = New Infragistics.UltraGauge.Resources.RadialGaugeRange
    Dim myScale As Infragistics.UltraGauge.Resources.RadialGaugeScale = New Infragistics.UltraGauge.Resources.RadialGaugeScale
    Dim myOdometer As Infragistics.UltraGauge.Resources.BoxAnnotation
    Dim myLabel As Infragistics.UltraGauge.Resources.BoxAnnotation
    Dim mdSpeedometerValue1 As Double
    Dim miOdometerValue1 As Integer
    Dim miHeight As Int32
    Dim miWidth As Int32


    ''' <summary>
    ''' Caption for the meter, like "Temperature", "Voltage", "velocity"
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Caption() As String
        Get
            Dim sReturn As String = myLabel.Label.FormatString
            Return sReturn
        End Get
        Set(ByVal value As String)
            myLabel.Label.FormatString = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the Green portion of the scale
    ''' 
    ''' </summary>
    ''' <param name="iStart">The starting value for Green</param>
    ''' <param name="iEnd">The ending value for the Green</param>
    ''' <remarks></remarks>
    Public Sub RangeGreen(ByVal iStart As Integer, ByVal iEnd As Integer)
        ' The values are in axis units, and the axis runs 0 to 100. Nothing here checks that
        ' iStart is below iEnd or that either value lies on the axis.
        myGreenRange.StartValue = iStart
        myGreenRange.EndValue = iEnd
    End Sub

    ''' <summary>
    ''' Sets the Red portion of the scale
    ''' </summary>
    ''' <param name="iStart">The starting value for Red</param>
    ''' <param name="iEnd">The ending value for the Red</param>
    ''' <remarks></remarks>
    Public Sub RangeRed(ByVal iStart As Integer, ByVal iEnd As Integer)
        myRedRange.StartValue = iStart
        myRedRange.EndValue = iEnd
    End Sub

    ''' <summary>
    ''' Odometer displaying left value.  Use for like miles, hours, etc
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Uses the odometer field on the gauge to display value</remarks>
    Public Property OdometerValue1() As Integer
        Get
            Return miOdometerValue1
        End Get
        Set(ByVal Value As Integer)
            miOdometerValue1 = Value
            ' value goes into odometer
            If Not myOdometer Is Nothing Then
                ' The integer becomes its decimal text, so 1234 shows as "1234".
                myOdometer.Label.FormatString = Value
            End If

        End Set
    End Property


    ''' <summary>
    ''' Property for setting the value to the gauge
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SpeedometerValue1() As Double
        Get
            Return mdSpeedometerValue1
        End Get
        Set(ByVal Value As Double)
            mdSpeedometerValue1 = Value

            ' needle goes into needle
            If Not myMarker Is Nothing Then
                ' The needle is drawn against the 0 to 100 axis.
                myMarker.Value = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the picture shown in the Pic Wait picture control
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property WaitPicture() As Image
        Get
            Return picWait.Image

        End Get
        Set(ByVal value As Image)
            picWait.Image = value

        End Set
    End Property

    ''' <summary>
    ''' Sets or gets the visible state of the Pic Wait picturebox
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ToggleWaitPicture() As Boolean
        Get
            Return picWait.Visible
        End Get
        Set(ByVal value As Boolean)
            picWait.Visible = value

        End Set
    End Property

    Private Sub SpeedometerLarge_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        miWidth = Me.Width
        miHeight = Me.Height

    End Sub


    ''' <summary>
    ''' The constructor for the speedometer control.
    ''' initialize all the one time stuff here
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myRadialGauge = wSpeedometerLarge.Gauges(0)
        ' These indexes follow the order InitializeComponent adds items. Gauges(0) holds the one
        ' radial gauge and Markers(0) is its needle, so reordering them in the designer changes
        ' what these fields point to.
        myMarker = myRadialGauge.Scales(0).Markers(0)

        ' Annotations(1) is the small box under the dial that holds the number, and Annotations(0)
        ' is the full-size caption box.
        myOdometer = wSpeedometerLarge.Annotations(1)
        myLabel = wSpeedometerLarge.Annotations(0)

        ' Ranges(0) is the thin white band from 0 to 100 and is left as is. Ranges(1) is the green
        ' band, 0 to 20 at design time, and Ranges(2) is the red hatched band, 66 to 100.
        myGreenRange = myRadialGauge.Scales(0).Ranges(1)
        myRedRange = myRadialGauge.Scales(0).Ranges(2)

    End Sub

    Private Sub wSpeedometerLarge_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles wSpeedometerLarge.MouseMove
        ' The sender passed on is the inner gauge, not this control.
        RaiseEvent NGMouseMove(sender, e)
    End Sub

    Private Sub wSpeedometerLarge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles wSpeedometerLarge.Click
        RaiseEvent NGSpeedometerClicked(sender, e)
    End Sub
End Class
