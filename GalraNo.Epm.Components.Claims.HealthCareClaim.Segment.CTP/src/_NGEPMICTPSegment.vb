''' <summary>
''' Shared contract for CTP segments: a name, a required flag, the CTP element properties, and a
''' default PrintString, so segment(delimiter, subDelimiter) yields the segment text.
''' </summary>
Public Interface _NGEPMICTPSegment
    ReadOnly Property SegName() As String
    Default ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
    Property Required() As Boolean
    Property CTP01() As String
    Property CTP02() As String
    Property CTP03() As String
    Property CTP04() As String
    Property CTP0501() As String
    Property CTP06() As String
    Property CTP07() As String
    Property CTP08() As String
    Property CTP09() As String
    Property CTP10() As String
    Property CTP11() As String
End Interface
