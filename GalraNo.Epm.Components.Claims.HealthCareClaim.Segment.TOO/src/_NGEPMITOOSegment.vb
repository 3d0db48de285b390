' Contract for a TOO segment: its name, required flag, a delimited rendering, and the fixed,
' industry and five surface positions as strings.
Option Explicit On

Public Interface _NGEPMITOOSegment

	ReadOnly Property SegName() As String
	Property Required() As Boolean
	ReadOnly Property Properties(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
	ReadOnly Property TOO01() As String
	Property TOO02() As String
	Property TOO031() As String
	Property TOO032() As String
	Property TOO033() As String
	Property TOO034() As String
	Property TOO035() As String
End Interface
