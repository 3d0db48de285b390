Partial Public Class MITAREXChart
    Partial Public Class TitleHolder
        ''' <summary>
        ''' Like the other holders, the title keeps the chart it was made for.
        ''' </summary>
        Sub New(ByVal chart As Infragistics.Win.UltraWinChart.UltraChart)
            mChart = chart
        End Sub
    End Class
End Class
