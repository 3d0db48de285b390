''' <summary>
''' Defines the contract every PWK segment class implements: string element properties PWK01 to
''' PWK09, a segment name, a Required flag, and a default PrintString indexed by delimiter.
''' NGEPMIPWKSegment is a minimal implementation whose getters return empty text, whose setters
''' discard input, and whose Required is an auto-property that calls no segment parent.
''' </summary>
Public Interface _NGEPMIPWKSegment
    ReadOnly Property SegName() As String
    Property PWK01() As String
    Property PWK02() As String
    Property PWK03() As String
    Property PWK04() As String
    Property PWK05() As String
    Property PWK06() As String
    Property PWK07() As String
    Property PWK08() As String
    Property PWK09() As String
    ''' <summary>
    ''' Default member, so a segment held as the interface can be printed as seg("*").
    ''' </summary>
    Default ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String
    Property Required() As Boolean
End Interface

''' <summary>
''' Its PrintString returns empty text directly rather than joining elements, so an instance prints
''' nothing whatever values are assigned to it.
''' </summary>
Public Class NGEPMIPWKSegment
    Implements _NGEPMIPWKSegment
    Public Sub New()
        MyBase.New()
    End Sub
    Public ReadOnly Property SegName() As String Implements _NGEPMIPWKSegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property
    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIPWKSegment.PrintString
        Get
            PrintString = String.Empty
        End Get
    End Property
    Public Property Required() As Boolean Implements _NGEPMIPWKSegment.Required
    Public Property PWK01() As String Implements _NGEPMIPWKSegment.PWK01
        Get
            PWK01 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Property PWK02() As String Implements _NGEPMIPWKSegment.PWK02
        Get
            PWK02 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Property PWK03() As String Implements _NGEPMIPWKSegment.PWK03
        Get
            PWK03 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Property PWK04() As String Implements _NGEPMIPWKSegment.PWK04
        Get
            PWK04 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Property PWK05() As String Implements _NGEPMIPWKSegment.PWK05
        Get
            PWK05 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Property PWK06() As String Implements _NGEPMIPWKSegment.PWK06
        Get
            PWK06 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Property PWK07() As String Implements _NGEPMIPWKSegment.PWK07
        Get
            PWK07 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Property PWK08() As String Implements _NGEPMIPWKSegment.PWK08
        Get
            PWK08 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Property PWK09() As String Implements _NGEPMIPWKSegment.PWK09
        Get
            PWK09 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
End Class
