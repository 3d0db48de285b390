' Implements the BHT segment interface with fixed empty values. Every string getter returns "",
' and every setter discards its input. Required always reads False because its getter assigns
' nothing. The private Add in NGEPMCBHTSegments creates instances of it.
Option Strict Off
Option Explicit On
Public Class NGEPMIBHTSegment
    Implements _NGEPMIBHTSegment


    Public ReadOnly Property SegName() As String Implements _NGEPMIBHTSegment.SegName
        Get
            SegName = ""
        End Get
    End Property
    ''' <summary>
    ''' The getter leaves the result at its default of False, and the setter ignores Value and
    ''' notifies no parent, unlike the header's Required.
    ''' </summary>
    Public Property Required() As Boolean Implements _NGEPMIBHTSegment.Required
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
    Public ReadOnly Property BHT01() As String Implements _NGEPMIBHTSegment.BHT01
        Get
            BHT01 = ""
        End Get
    End Property
    ''' <summary>
    ''' Writes are discarded, so reading after a set still returns "".
    ''' </summary>
    Public Property BHT02() As String Implements _NGEPMIBHTSegment.BHT02
        Get
            BHT02 = ""
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property BHT03() As String Implements _NGEPMIBHTSegment.BHT03
        Get
            BHT03 = ""
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property BHT04() As String Implements _NGEPMIBHTSegment.BHT04
        Get
            BHT04 = ""
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property BHT05() As String Implements _NGEPMIBHTSegment.BHT05
        Get
            BHT05 = ""
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property BHT06() As String Implements _NGEPMIBHTSegment.BHT06
        Get
            BHT06 = ""
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
End Class
