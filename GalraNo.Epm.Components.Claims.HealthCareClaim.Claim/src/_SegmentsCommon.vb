''' <summary>
''' Contracts for the GE, GS and IEA envelope segments. Each exposes its segment name and numbered
''' element properties; GS also reaches its matching GE, and GS01 and GS07 stay read-only.
''' </summary>
Public Interface _NGEPMIGESegment

    ReadOnly Property SegName() As String
    Property GE01() As String
    Property GE02() As String

End Interface

Public Interface _NGEPMIGSSegment

    ReadOnly Property SegName() As String
    ReadOnly Property GESegment() As _NGEPMIGESegment
    ReadOnly Property GS01() As String
    Property GS02() As String
    Property GS03() As String
    Property GS04() As String
    Property GS05() As String
    Property GS06() As String
    ReadOnly Property GS07() As String

End Interface

Public Interface _NGEPMIIEASegment

    ReadOnly Property SegName() As String
    Property IEA01() As String
    Property IEA02() As String

End Interface
