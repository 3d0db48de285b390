' Defines an ISA segment as sixteen read-write string elements, ISA01 through ISA16, plus a
' read-only segment name and a read-only link to its paired IEA segment.
Imports GalraNo.Epm.Components.Claims.SegmentParent   'TFS#13552

Public Interface _NGEPMIISASegment
    ''' <summary>
    ''' Callers can read the IEA segment through this interface but cannot replace it.
    ''' </summary>
    ReadOnly Property IEASegment As _NGEPMIIEASegment
    ReadOnly Property SegName As String

    Property ISA01() As String
    Property ISA02() As String
    Property ISA03() As String
    Property ISA04() As String
    Property ISA05() As String
    Property ISA06() As String
    Property ISA07() As String
    Property ISA08() As String
    Property ISA09() As String
    Property ISA10() As String
    Property ISA11() As String
    Property ISA12() As String
    Property ISA13() As String
    Property ISA14() As String
    Property ISA15() As String
    Property ISA16() As String
End Interface
