' Placeholder _NGEPMIIEASegment whose getters always return an empty string and whose setters
' discard the value, so nothing written to it can be read back.
Option Strict On
Option Explicit On

''' <summary>
''' The empty segment name sets it apart from a real interchange trailer.
''' </summary>
Public Class NGEPMIIEASegment
    Implements _NGEPMIIEASegment

    Public ReadOnly Property SegName() As String Implements _NGEPMIIEASegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property

    Public Property IEA01() As String Implements _NGEPMIIEASegment.IEA01
        Get
            IEA01 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property IEA02() As String Implements _NGEPMIIEASegment.IEA02
        Get
            IEA02 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set

    End Property

End Class
