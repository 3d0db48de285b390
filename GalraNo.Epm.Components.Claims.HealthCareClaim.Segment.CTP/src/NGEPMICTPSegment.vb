' Implements _NGEPMICTPSegment with no data at all: every element getter returns an empty string,
' every setter discards its value, and SegName and PrintString are empty too. Because it keeps no
' SegmentParent, marking it Required changes no segment count, unlike NGEPMCCTPDrugPrice.
Option Strict On
Option Explicit On


Public Class NGEPMICTPSegment
    Implements _NGEPMICTPSegment

    ''' <summary>
    ''' SegName is empty here, while NGEPMCCTPDrugPrice reports "CTP".
    ''' </summary>
    Public ReadOnly Property SegName() As String Implements _NGEPMICTPSegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Both delimiters are ignored, so this segment adds nothing to the printed output whatever the
    ''' caller passes.
    ''' </summary>
    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMICTPSegment.PrintString
        Get
            PrintString = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The empty Get returns the Boolean default, so Required always reads False, and the empty Set
    ''' drops the value.
    ''' </summary>
    Public Property Required() As Boolean Implements _NGEPMICTPSegment.Required
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' CTP01 through CTP11 all follow one pattern: a read yields an empty string and a write is
    ''' lost, so values set through the interface cannot be read back.
    ''' </summary>
    Public Property CTP01() As String Implements _NGEPMICTPSegment.CTP01
        Get
            CTP01 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CTP02() As String Implements _NGEPMICTPSegment.CTP02
        Get
            CTP02 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CTP03() As String Implements _NGEPMICTPSegment.CTP03
        Get
            CTP03 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CTP04() As String Implements _NGEPMICTPSegment.CTP04
        Get
            CTP04 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CTP0501() As String Implements _NGEPMICTPSegment.CTP0501
        Get
            CTP0501 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CTP06() As String Implements _NGEPMICTPSegment.CTP06
        Get
            CTP06 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CTP07() As String Implements _NGEPMICTPSegment.CTP07
        Get
            CTP07 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CTP08() As String Implements _NGEPMICTPSegment.CTP08
        Get
            CTP08 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CTP09() As String Implements _NGEPMICTPSegment.CTP09
        Get
            CTP09 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CTP10() As String Implements _NGEPMICTPSegment.CTP10
        Get
            CTP10 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CTP11() As String Implements _NGEPMICTPSegment.CTP11
        Get
            CTP11 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

End Class
