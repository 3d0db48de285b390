''' <summary>
''' Stands in for _NGEPMIPERSegment while holding no state: every string member reads as
''' String.Empty, every setter discards its value, and Required reads as False. Unlike the contact
''' classes, it never touches a segment parent and never checks qualifier codes.
''' </summary>
Public Class NGEPMIPERSegment
    Implements _NGEPMIPERSegment

    Public Sub New()
    End Sub

    Public ReadOnly Property SegName() As String Implements _NGEPMIPERSegment.SegName
        Get
            ' Returns String.Empty rather than "PER", so code that keys on SegName cannot tell
            ' this stub from an unnamed segment.
            SegName = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The empty Get returns the Boolean default, False, and the empty Set ignores its value, so no
    ''' segment count changes.
    ''' </summary>
    Public Property Required() As Boolean Implements _NGEPMIPERSegment.Required
        Get
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    ''' <summary>
    ''' Ignores sFieldDelimiter and returns String.Empty without calling
    ''' modPERSegment.SuppressPrintFields.
    ''' </summary>
    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIPERSegment.PrintString
        Get
            PrintString = String.Empty

        End Get

    End Property

    Public ReadOnly Property PER01() As String Implements _NGEPMIPERSegment.PER01
        Get
            PER01 = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' This setter and those through PER08 drop their value, so a read after any write still gives
    ''' String.Empty, and a code such as "XX" never throws here.
    ''' </summary>
    Public Property PER02() As String Implements _NGEPMIPERSegment.PER02
        Get
            PER02 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property PER03() As String Implements _NGEPMIPERSegment.PER03
        Get
            PER03 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property PER04() As String Implements _NGEPMIPERSegment.PER04
        Get
            PER04 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property


    Public Property PER05() As String Implements _NGEPMIPERSegment.PER05
        Get
            PER05 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property


    Public Property PER06() As String Implements _NGEPMIPERSegment.PER06
        Get
            PER06 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property PER07() As String Implements _NGEPMIPERSegment.PER07
        Get
            PER07 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property PER08() As String Implements _NGEPMIPERSegment.PER08
        Get
            PER08 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

End Class
