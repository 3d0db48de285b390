Imports GalraNo.Shared.Dashboard.Widgets

' The dashboard widgets (133) drawn off screen: the column chart with its target line, and the
' speedometer's needle.
Public Class DashboardTests

    ' Draws the widget's chart or gauge control, found by its name.
    Private Shared Function Draw(ByVal oWidget As Control, ByVal sName As String) As Bitmap
        Dim oControl As Control = UiDriver.Find(Of Control)(oWidget, sName)
        Dim bmp As New Bitmap(oControl.Width, oControl.Height)
        oControl.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
        Return bmp
    End Function

    Private Shared Function IsRed(ByVal c As Color) As Boolean
        Return c.R > 180 AndAlso c.G < 90 AndAlso c.B < 90
    End Function

    Private Shared Function RedPixels(ByVal bmp As Bitmap) As Integer
        Dim n As Integer = 0
        For x As Integer = 0 To bmp.Width - 1
            For y As Integer = 0 To bmp.Height - 1
                If IsRed(bmp.GetPixel(x, y)) Then n += 1
            Next
        Next
        Return n
    End Function

    ' The chart draws its data series as columns, and a positive target as a red line across the
    ' plot at the target's value; a target of zero counts as unset and draws no line.
    <Fact>
    Public Sub ChartDrawsTheTargetLineOnlyForAPositiveTarget()
        Dim ds As New DataSet()
        Dim t As DataTable = ds.Tables.Add("Visits")
        t.Columns.Add("Month", GetType(String))
        t.Columns.Add("Visits", GetType(Integer))
        t.Rows.Add("Jan", 20)
        t.Rows.Add("Feb", 40)
        t.Rows.Add("Mar", 30)

        Dim counts As New List(Of Integer)
        Dim rows As New List(Of Integer)
        For Each dTarget As Double In New Double() {30, 0}
            Using oChart As New Chart()
                oChart.Size = New Size(400, 300)
                oChart.DataSeries = ds
                oChart.Target = dTarget
                oChart.LoadChart()
                Using bmp As Bitmap = Draw(oChart, "wChart")
                    counts.Add(RedPixels(bmp))
                    rows.Add(Enumerable.Range(0, bmp.Height).Where(Function(y) IsRed(bmp.GetPixel(bmp.Width \ 2, y))).DefaultIfEmpty(-1).First())
                End Using
            End Using
        Next
        ' A line 6 pixels thick across most of the 400-pixel plot.
        Assert.True(counts(0) > 1000, "red pixels with a target: " & counts(0))
        ' 30 of 40 is three quarters up the plot: in the upper half of the control.
        Assert.InRange(rows(0), 1, 150)
        Assert.Equal(0, counts(1))
    End Sub

    ' The large speedometer's red needle points by its value along the 270-degree dial: 50 is
    ' straight up from the centre, 10 down to the left.
    <Fact>
    Public Sub SpeedometerNeedlePointsToItsValue()
        Dim up As New List(Of Boolean)
        For Each dValue As Double In New Double() {50, 10}
            Using oMeter As New SpeedometerLarge()
                oMeter.Size = New Size(200, 200)
                oMeter.SpeedometerValue1 = dValue
                Using bmp As Bitmap = Draw(oMeter, "wSpeedometerLarge")
                    ' Halfway along the needle's length straight above the centre.
                    up.Add(Enumerable.Range(-1, 3).Any(Function(dx) IsRed(bmp.GetPixel(100 + dx, 70))))
                End Using
            End Using
        Next
        Assert.Equal(New Boolean() {True, False}, up.ToArray())
    End Sub

End Class
