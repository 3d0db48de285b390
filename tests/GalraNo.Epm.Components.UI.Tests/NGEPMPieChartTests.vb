Imports GalraNo.Epm.Components.UI

' 071's pie chart control, behind the report graph screens' popup menu.
Public Class NGEPMPieChartTests

    ' Mono gives no data object for an empty clipboard: the chart stays as it was.
    <Fact>
    Public Sub PasteWithNothingOnTheClipboardKeepsTheChart()
        Using chart As New NGEPMPieChart()
            chart.ChartType = Infragistics.UltraChart.Shared.Styles.ChartType.PieChart3D
            Clipboard.Clear()

            chart.ChartPaste()

            Assert.Equal(CInt(Infragistics.UltraChart.Shared.Styles.ChartType.PieChart3D), chart.ChartType)
        End Using
    End Sub

End Class
