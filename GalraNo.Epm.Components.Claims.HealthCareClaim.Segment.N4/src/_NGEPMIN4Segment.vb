' Contract for the N4 classes. SuppressPrintFields is the default property, so
' reference(delimiter) returns its string.
Option Explicit On
Public Interface _NGEPMIN4Segment
	Default ReadOnly Property SuppressPrintFields(ByVal sFieldDelimiter As String) As String
	ReadOnly Property SegName() As String
	Property N401() As String
	Property N402() As String
	Property N403() As String
	Property N404() As String
	Property Required() As Boolean

End Interface
