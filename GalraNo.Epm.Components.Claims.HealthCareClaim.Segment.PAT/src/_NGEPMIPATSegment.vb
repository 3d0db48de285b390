''' <summary>
''' Defines one PAT segment: its name, PAT01 through PAT09 as string elements, a Required flag, and
''' the printed segment text for a given field delimiter.
''' </summary>
Public Interface _NGEPMIPATSegment

	ReadOnly Property SegName() As String
	Property PAT01() As String
	Property PAT02() As String
	Property PAT03() As String
	Property PAT04() As String
	Property PAT05() As String
	Property PAT06() As String
	Property PAT07() As String
	Property PAT08() As String
	Property PAT09() As String
	Property Required() As Boolean
	Default ReadOnly Property PrintsegmentString(ByVal sFieldDelimiter As String) As String

End Interface
