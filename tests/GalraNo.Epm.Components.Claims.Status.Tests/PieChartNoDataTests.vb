Imports GalraNo.Shared.Dashboard.Widgets

Partial Public Class DashboardTests

    ' A pie chart given no data set hides its chart quietly: no message box is shown.
    <Fact>
    Public Sub PieChartWithoutDataShowsNoMessage()
        Dim seen As New List(Of String)
        UiDriver.Run(Function()
                         Using oPie As New PieChart()
                             oPie.DataSeries = Nothing
                             oPie.SetPieSeries()
                         End Using
                         Return True
                     End Function,
                     Sub(form)
                         seen.Add(form.Text)
                         form.Close()
                     End Sub)
        Assert.Empty(seen)
    End Sub

End Class
