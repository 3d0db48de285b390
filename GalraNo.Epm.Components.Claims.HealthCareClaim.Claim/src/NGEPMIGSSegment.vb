' Placeholder _NGEPMIGSSegment: every text getter returns an empty string, every setter discards
' its value, and the object getters return Nothing. The private Add of NGEPMCGSSegments puts
' instances of it in the group collection, so code walking those groups can meet one and should
' not expect a trailer or transaction headers from it.
Option Strict On
Option Explicit On

Public Class NGEPMIGSSegment
    Implements _NGEPMIGSSegment

    Public ReadOnly Property SegName() As String Implements _NGEPMIGSSegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing and carries no Implements clause, so it is reached only when the object is
    ''' used as this concrete class.
    ''' </summary>
    Public ReadOnly Property TransHeaders() As MITAREXTransHeaders
        Get
            TransHeaders = Nothing

        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing, so a caller that steps from a group to its trailer through the interface
    ''' needs a Nothing check for this class.
    ''' </summary>
    Public ReadOnly Property GESegment() As _NGEPMIGESegment Implements _NGEPMIGSSegment.GESegment
        Get
            GESegment = Nothing
        End Get
    End Property
    Public ReadOnly Property GS01() As String Implements _NGEPMIGSSegment.GS01
        Get
            GS01 = String.Empty
        End Get
    End Property

    Public Property GS02() As String Implements _NGEPMIGSSegment.GS02
        Get
            GS02 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property GS03() As String Implements _NGEPMIGSSegment.GS03
        Get
            GS03 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property GS04() As String Implements _NGEPMIGSSegment.GS04
        Get
            GS04 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property GS05() As String Implements _NGEPMIGSSegment.GS05
        Get
            GS05 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property GS06() As String Implements _NGEPMIGSSegment.GS06
        Get
            GS06 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public ReadOnly Property GS07() As String Implements _NGEPMIGSSegment.GS07
        Get
            GS07 = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Carries no Implements clause, matching the public GS08 on MITAREXGroupHeader; both the
    ''' getter and the setter do nothing useful.
    ''' </summary>
    Public Property GS08() As String
        Get
            GS08 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

End Class
