' Contract the PRV segment classes implement so SuppressPrintFields can read their PRV fields
' uniformly.
Option Strict On
Option Explicit On

Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Interface _NGEPMIPRVSegment
    Inherits _NGEPMISegments

    ReadOnly Property SegName() As String

    Property PRV01() As String
    ReadOnly Property PRV02() As String
    Property PRV03() As String
    Property PRV05() As String

End Interface
