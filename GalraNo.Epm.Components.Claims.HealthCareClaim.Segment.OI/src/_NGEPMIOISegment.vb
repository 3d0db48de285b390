' Common contract for entries stored in NGEPMCOISegments: a segment name, a required flag, and six
' text elements OI01 to OI06.
Option Strict Off
Option Explicit On

Public Interface _NGEPMIOISegment

    ReadOnly Property SegName() As String

    Property Required() As Boolean

    Property OI01() As String

    Property OI02() As String

    Property OI03() As String

    Property OI04() As String

    Property OI05() As String

    Property OI06() As String

End Interface
