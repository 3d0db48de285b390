''' <summary>
''' Contract for an N3 segment: name, two fields, required flag, delimited text.
''' </summary>
Public Interface _NGEPMIN3Segment
    ReadOnly Property SegName() As String
    Property N301() As String
    Property N302() As String
    Default ReadOnly Property Item(ByVal sFieldDelimiter As String) As String
    Property Required() As Boolean
End Interface
