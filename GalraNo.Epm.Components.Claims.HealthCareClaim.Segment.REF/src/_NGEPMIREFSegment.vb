' Contract through which callers read and write REF segments as raw strings.
Option Strict On
#Region "Code synced with NGEPMIREFSegment"

Public Interface _NGEPMIREFSegment
	ReadOnly Property SegName() As String

	Property REF01() As String
	Property REF02() As String
	Property Required() As Boolean
End Interface
#End Region
