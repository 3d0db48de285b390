' Placeholder _NGEPMIISASegment: each ISA element getter and the segment name return an empty
' string, every setter discards its value, and the group collection and trailer getters return
' Nothing. Code that walks from an interchange to its groups or trailer needs a Nothing check when
' it may hold this class.
Option Strict On
Option Explicit On

Public Class NGEPMIISASegment
    Implements _NGEPMIISASegment

    ''' <summary>
    ''' Returns Nothing and has no Implements clause, unlike the owned collection on
    ''' MITAREXInterchangeHeader.
    ''' </summary>
    Public ReadOnly Property GSSegments() As NGEPMCGSSegments
        Get
            GSSegments = Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing, so callers reaching the trailer through the interface need a Nothing check
    ''' here.
    ''' </summary>
    Public ReadOnly Property IEASegment() As _NGEPMIIEASegment Implements _NGEPMIISASegment.IEASegment
        Get
            IEASegment = Nothing
        End Get
    End Property

    Public ReadOnly Property SegName() As String Implements _NGEPMIISASegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The setter discards its value; this holds for every ISA element in this class, including
    ''' ISA15, which here never throws.
    ''' </summary>
    Public Property ISA01() As String Implements _NGEPMIISASegment.ISA01
        Get
            ISA01 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set

    End Property

    Public Property ISA02() As String Implements _NGEPMIISASegment.ISA02
        Get
            ISA02 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set

    End Property

    Public Property ISA03() As String Implements _NGEPMIISASegment.ISA03
        Get
            ISA03 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property ISA04() As String Implements _NGEPMIISASegment.ISA04
        Get
            ISA04 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set

    End Property

    Public Property ISA05() As String Implements _NGEPMIISASegment.ISA05
        Get
            ISA05 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property ISA06() As String Implements _NGEPMIISASegment.ISA06
        Get
            ISA06 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property ISA07() As String Implements _NGEPMIISASegment.ISA07
        Get
            ISA07 = String.Empty

        End Get
        Set(ByVal Value As String)

        End Set

    End Property

    Public Property ISA08() As String Implements _NGEPMIISASegment.ISA08
        Get
            ISA08 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property ISA09() As String Implements _NGEPMIISASegment.ISA09
        Get
            ISA09 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property ISA10() As String Implements _NGEPMIISASegment.ISA10
        Get
            ISA10 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property ISA11() As String Implements _NGEPMIISASegment.ISA11
        Get
            ISA11 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property ISA12() As String Implements _NGEPMIISASegment.ISA12
        Get
            ISA12 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set

    End Property

    Public Property ISA13() As String Implements _NGEPMIISASegment.ISA13
        Get
            ISA13 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property ISA14() As String Implements _NGEPMIISASegment.ISA14
        Get
            ISA14 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property ISA15() As String Implements _NGEPMIISASegment.ISA15
        Get
            ISA15 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property ISA16() As String Implements _NGEPMIISASegment.ISA16
        Get
            ISA16 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

End Class
