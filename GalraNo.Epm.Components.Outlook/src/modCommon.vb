Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module modCommon
	
	''' <summary>
	''' Slices by position only, so input must be exactly eight digits in yyyymmdd order; any other
	''' length gives a garbled result without raising an error.
	''' </summary>
	Public Function FormatDate(ByVal sDate As String) As String
        '----------------------------------------------------------------------------
        'Purpose: Returns yyyymmdd formatted as mm/dd/yyyy.
        'Inputs: Date yyyymmdd.
        'Returns: Date mm/dd/yyyy.
        'Psuedo Code:
        '   Return Month of sDate '/' Day of sDDate '/' Year of sDate
        '----------------------------------------------------------------------------
		Dim sYear As String
		Dim sDay As String
		Dim sMonth As String
		
		sYear = VB.Left(sDate, 4)
		sMonth = VB.Mid(sDate, 5, 2)
		sDay = VB.Right(sDate, 2)

		FormatDate = sMonth & "/" & sDay & "/" & sYear
	End Function
End Module
