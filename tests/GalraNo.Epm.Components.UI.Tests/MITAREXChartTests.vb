Imports GalraNo.Epm.Components.UI

' The chart is filled cell by cell: Row and Column name the cell (from 0), Data writes it, and ChartData reads it.
Public Class MITAREXChartTests

    <Fact>
    Public Sub CellsWrittenThroughRowAndColumnAreReadBack()
        Using chart As New MITAREXChart()
            For iRow As Integer = 0 To 1
                For iCol As Integer = 0 To 2
                    chart.Row = iRow
                    chart.Column = iCol
                    chart.Data = 10 * iRow + iCol
                Next
            Next

            Assert.Equal(2, chart.RowCount)
            Assert.Equal(3, chart.ColumnCount)
            Assert.Equal(0.0F, chart(0, 0))
            Assert.Equal(12.0F, chart(1, 2))
            Assert.All(chart.Plot.SeriesCollection, Sub(s) Assert.Equal(3, s.DataPoints.Count))
        End Using
    End Sub

End Class
