' Holds no state and implements _NGEPMIOISegment as a placeholder. Every getter returns an empty
' string or False, and every setter discards its value. The private Add in NGEPMCOISegments
' creates these objects. Its SegName is empty, unlike the "OI" returned by NGEPMCOIOtherInsurance.
Option Strict Off
Option Explicit On

Public Class NGEPMIOISegment
	Implements _NGEPMIOISegment

    ReadOnly Property SegName() As String Implements _NGEPMIOISegment.SegName
        Get
            SegName = ""
        End Get
    End Property

	Public Property Required() As Boolean Implements _NGEPMIOISegment.Required
        Get
            ' This reads False even after True is written, and it never touches a segment parent
            ' or its count.
            Required = False
        End Get
        Set
        End Set
	End Property

    Public Property OI01() As String Implements _NGEPMIOISegment.OI01
        Get
            OI01 = ""
        End Get
        Set
        End Set
    End Property

	Public Property OI02() As String Implements _NGEPMIOISegment.OI02
        Get
            OI02 = ""
        End Get
        Set
        End Set
    End Property

	Public Property OI03() As String Implements _NGEPMIOISegment.OI03
        Get
            OI03 = ""
        End Get
        Set
        End Set
    End Property

	Public Property OI04() As String Implements _NGEPMIOISegment.OI04
        Get
            OI04 = ""
        End Get
        Set
        End Set
    End Property

	Public Property OI05() As String Implements _NGEPMIOISegment.OI05
        Get
            OI05 = ""
        End Get
        Set
        End Set
    End Property

	Public Property OI06() As String Implements _NGEPMIOISegment.OI06
        Get
            OI06 = ""
        End Get
        Set
        End Set
    End Property

End Class
