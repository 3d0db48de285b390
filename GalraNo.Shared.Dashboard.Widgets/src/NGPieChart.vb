' Forwards title, series and print requests to the PieChart held in moPieChart, adding no logic of
' its own.
Imports Infragistics.UltraChart.Shared
Imports Infragistics.UltraChart.Shared.Styles
Imports Infragistics.UltraChart.Resources
Imports Infragistics.UltraChart.Resources.Appearance
Imports Infragistics.UltraChart.Data

Public Class NGPieChart
	Private moPieChart As PieChart

	Public Sub ChartTitleTop(ByVal sValue As String)
		moPieChart.ChartTitleTop(sValue)
	End Sub

	Public Sub ChartTitleBottom(ByVal sValue As String)
		moPieChart.ChartTitleBottom(sValue)
	End Sub
	
	Public Sub SetSeries(ByVal dsTemp As DataSet)
		moPieChart.SetPieSeries()
	End Sub
	
	''' <summary>
	''' Printer and page settings pass unchanged to the wrapped chart.
	''' </summary>
	Public Sub PrintChart(ByVal oPrinter As System.Drawing.Printing.PrinterSettings, ByVal oPage As System.Drawing.Printing.PageSettings)
		moPieChart.PrintChart(oPrinter, oPage)
	End Sub
	
End Class
