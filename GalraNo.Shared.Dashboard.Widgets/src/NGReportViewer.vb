''' <summary>
''' Keeps a single module-level ReportViewer, shared by all callers, and hands report file names to
''' it.
''' </summary>
Module NGReportViewer
	
	Private moReportViewer As New ReportViewer
	
	Public Sub LoadReport(ByVal sFileName As String)
		moReportViewer.LoadReport(sFileName)
	End Sub
	
End Module
