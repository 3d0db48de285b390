' Contract that SuppressPrintFields renders from: positional fields SBR01 to SBR09, a SegName
' identifier, a Required flag, and a default Item returning the fields joined by a caller's
' delimiter.
Option Strict On
Option Explicit On

''' <summary>
''' Segment fields as claim-file code strings.
''' </summary>
Public Interface _NGEPMISBRSegment
    ReadOnly Property SegName() As String
    Property SBR01() As String
    Property SBR02() As String
    Property SBR03() As String
    Property SBR04() As String
    Property SBR05() As String
    Property SBR06() As String
    Property SBR07() As String
    Property SBR08() As String
    Property SBR09() As String
    Default ReadOnly Property Item(ByVal sFieldDelimiter As String) As String
    Property Required() As Boolean
End Interface
