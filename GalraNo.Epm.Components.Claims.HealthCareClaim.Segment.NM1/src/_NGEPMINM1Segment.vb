''' <summary>
''' Contract for an NM1 segment object, made up of a segment name, the positional NM101–NM109
''' fields, a required flag, and a default Item that renders the segment using a caller-supplied
''' delimiter.
''' </summary>
Public Interface _NGEPMINM1Segment
    ReadOnly Property SegName() As String
    Property NM101() As String
    ReadOnly Property NM102() As String
    Property NM103() As String
    Property NM104() As String
    Property NM105() As String
    Property NM106() As String
    Property NM107() As String
    Property NM108() As String
    Property NM109() As String
    Default ReadOnly Property Item(ByVal sFieldDelimiter As String) As String
    Property Required() As Boolean
End Interface
