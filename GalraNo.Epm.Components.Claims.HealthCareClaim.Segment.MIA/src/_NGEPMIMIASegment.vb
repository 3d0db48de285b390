''' <summary>
''' Contract shared by the MIA header and its empty placeholder: a segment name, a Required flag,
''' twenty-four string fields and a delimited rendering.
''' </summary>
Public Interface _NGEPMIMIASegment
    ReadOnly Property SegName() As String
    Property Required() As Boolean
    Property MIA01() As String
    Property MIA02() As String
    Property MIA03() As String
    Property MIA04() As String
    Property MIA05() As String
    Property MIA06() As String
    Property MIA07() As String
    Property MIA08() As String
    Property MIA09() As String
    Property MIA10() As String
    Property MIA11() As String
    Property MIA12() As String
    Property MIA13() As String
    Property MIA14() As String
    Property MIA15() As String
    Property MIA16() As String
    Property MIA17() As String
    Property MIA18() As String
    Property MIA19() As String
    Property MIA20() As String
    Property MIA21() As String
    Property MIA22() As String
    Property MIA23() As String
    Property MIA24() As String
    ''' <summary>
    ''' Takes field and sub-field delimiters; the header builds the segment text from them, while
    ''' the placeholder returns an empty string.
    ''' </summary>
    ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
End Interface
