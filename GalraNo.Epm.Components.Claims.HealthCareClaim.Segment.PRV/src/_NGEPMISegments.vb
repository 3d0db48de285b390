Option Strict On
Option Explicit On

''' <summary>
''' Members every PRV segment shares through _NGEPMIPRVSegment: the printed text for a field
''' delimiter and the Required flag that counts the segment in its parent.
''' </summary>
Public Interface _NGEPMISegments
    Default ReadOnly Property Item(ByVal sFieldDelimiter As String) As String
    Property Required() As Boolean
End Interface
