''' <summary>
''' Hands a two-dimensional integer array and printer and page settings on to the wrapped Chart,
''' which loads and prints them.
''' </summary>
Public Class NGChart

    Private moChart As Chart

    Public Sub LoadChart(ByVal aiArray As Integer(,))
        ' DataArray is assigned before moChart.LoadChart is called, so the load sees the new
        ' array.
        moChart.DataArray = aiArray
        moChart.LoadChart()
    End Sub

    Public Sub PrintChart(ByVal oPrinter As System.Drawing.Printing.PrinterSettings, ByVal oPage As System.Drawing.Printing.PageSettings)
        moChart.PrintChart(oPrinter, oPage)
    End Sub

End Class
