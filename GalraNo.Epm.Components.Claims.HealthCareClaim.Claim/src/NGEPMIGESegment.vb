' Placeholder _NGEPMIGESegment whose getters always return an empty string and whose setters
' discard the value written, so reading it back never gives what was assigned.
Option Strict On
Option Explicit On

''' <summary>
''' Empty segment name lets callers tell this placeholder apart from the real trailer, which reports
''' "GE".
''' </summary>
Public Class NGEPMIGESegment
    Implements _NGEPMIGESegment

    Public ReadOnly Property SegName() As String Implements _NGEPMIGESegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property

    Public Property GE01() As String Implements _NGEPMIGESegment.GE01
        Get
            GE01 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

    Public Property GE02() As String Implements _NGEPMIGESegment.GE02
        Get
            GE02 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set

    End Property

End Class
