''' <summary>
''' Declares the members a segment object exposes: a read-only segment name and first element,
''' settable string values for the remaining numbered elements and sub-elements, a settable Required
''' flag, and a default read-only indexer that takes a field delimiter and a sub-field delimiter and
''' returns a string.
''' </summary>
Public Interface _NGEPMISV3Segment
    ReadOnly Property SegName() As String
    ReadOnly Property SV30101() As String
    Property SV30102() As String
    Property SV30103() As String
    Property SV30104() As String
    Property SV30105() As String
    Property SV30106() As String
    Property SV30107() As String
    Property SV302() As String
    Property SV303() As String
    Property SV3041() As String
    Property SV3042() As String
    Property SV3043() As String
    Property SV3044() As String
    Property SV3045() As String
    Property SV305() As String
    Property SV306() As String
    Property SV307() As String
    Property SV308() As String
    Property SV309() As String
    Property SV310() As String
    Property SV31101() As String
    Property SV31102() As String
    Property SV31103() As String
    Property SV31104() As String

    Default ReadOnly Property Item(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
    Property Required() As Boolean
End Interface
