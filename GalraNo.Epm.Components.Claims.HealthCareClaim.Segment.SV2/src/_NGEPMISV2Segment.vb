''' <summary>
''' Contract for an SV2 segment: element properties SV201 to SV210, with SV202 split into seven
''' components, plus the name, the print string and the required flag.
''' </summary>
Public Interface _NGEPMISV2Segment

	#Region "Segment Object Model"
	ReadOnly Property SegName As String
	''' <summary>
	''' Callers supply the element and component delimiters.
	''' </summary>
	ReadOnly Property PrintString(sFieldDelimiter As String, sSubFieldDelimiter As String) As String

	Property SV201 As String
	Property SV20201 As String
	Property SV20202 As String
	Property SV20203 As String
	Property SV20204 As String
	Property SV20205 As String
	Property SV20206 As String
	Property SV20207 As String
	Property SV203 As String
	Property SV204 As String
	Property SV205 As String
	Property SV206 As String
	Property SV207 As String
	Property SV208 As String
	Property SV209 As String
	Property SV210 As String
	Property Required As Boolean

	#End Region
End Interface
