' Implements the _NGEPMICASSegment contract with members that keep no state: every getter returns
' an empty string or False, and every setter ignores the value it is given. The private Add in
' NGEPMCCASSegments creates one of these objects and stores it through AddCASSegment. Anything
' later read back through that collection's Item as this type therefore reports empty CAS01 to
' CAS19 positions, no segment name and an empty print string. Nothing here depends on call order,
' since no call changes what any later call returns.
Option Strict Off
Option Explicit On

Public Class NGEPMICASSegment
    Implements _NGEPMICASSegment

    ''' <summary>
    ''' A new empty string is built on each call, so code that branches on the segment name finds no
    ''' name for this type and matches no named case.
    ''' </summary>
    Public ReadOnly Property SegName() As String Implements _NGEPMICASSegment.SegName
        Get
            Dim sSegName As String = String.Empty

            Return sSegName

        End Get
    End Property

    ''' <summary>
    ''' The getter has no Return or assignment, so Visual Basic hands back the Boolean default
    ''' False; the setter ignores Value, so assigning True is never read back.
    ''' </summary>
    Public Property Required() As Boolean Implements _NGEPMICASSegment.Required
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' CAS01 through CAS19 all follow this shape: the getter assigns String.Empty to the property
    ''' name as its return value, and the setter drops Value, so writing "X" and reading it back
    ''' gives "".
    ''' </summary>
    Public Property CAS01() As String Implements _NGEPMICASSegment.CAS01
        Get
            CAS01 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS02() As String Implements _NGEPMICASSegment.CAS02
        Get
            CAS02 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS03() As String Implements _NGEPMICASSegment.CAS03
        Get
            CAS03 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS04() As String Implements _NGEPMICASSegment.CAS04
        Get
            CAS04 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property


    Public Property CAS05() As String Implements _NGEPMICASSegment.CAS05
        Get
            CAS05 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS06() As String Implements _NGEPMICASSegment.CAS06
        Get
            CAS06 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS07() As String Implements _NGEPMICASSegment.CAS07
        Get
            CAS07 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS08() As String Implements _NGEPMICASSegment.CAS08
        Get
            CAS08 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS09() As String Implements _NGEPMICASSegment.CAS09
        Get
            CAS09 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS10() As String Implements _NGEPMICASSegment.CAS10
        Get
            CAS10 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS11() As String Implements _NGEPMICASSegment.CAS11
        Get
            CAS11 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS12() As String Implements _NGEPMICASSegment.CAS12
        Get
            CAS12 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS13() As String Implements _NGEPMICASSegment.CAS13
        Get
            CAS13 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS14() As String Implements _NGEPMICASSegment.CAS14
        Get
            CAS14 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS15() As String Implements _NGEPMICASSegment.CAS15
        Get
            CAS15 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS16() As String Implements _NGEPMICASSegment.CAS16
        Get
            CAS16 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS17() As String Implements _NGEPMICASSegment.CAS17
        Get
            CAS17 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS18() As String Implements _NGEPMICASSegment.CAS18
        Get
            CAS18 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS19() As String Implements _NGEPMICASSegment.CAS19
        Get
            CAS19 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    ''' <summary>
    ''' This is public as PrintString but bound to the interface's default Item, so seg(",", ":")
    ''' called through an _NGEPMICASSegment reference runs this getter; both delimiters are accepted
    ''' but not used, and the result is an empty string whatever is passed.
    ''' </summary>
    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMICASSegment.Item
        Get
            Dim sPrintString = String.Empty

            Return sPrintString
        End Get
    End Property
End Class
