Option Strict Off
Option Explicit On

''' <summary>
''' Implements the interface so instances can be stored by Add and returned by Item.
''' </summary>
Public Class NGEPMICASSegment
    Implements _NGEPMICASSegment

    ''' <summary>
    ''' Always String.Empty.
    ''' </summary>
    Public ReadOnly Property SegName() As String Implements _NGEPMICASSegment.SegName
        Get
            Dim sSegName As String = String.Empty

            Return sSegName

        End Get
    End Property

    ''' <summary>
    ''' The getter assigns nothing, so reads give the Boolean default, False.
    ''' </summary>
    Public Property Required() As Boolean
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' CAS01 to CAS19 all read as String.Empty whatever was set, so a read never gives Nothing and
    ''' callers need no Nothing check before joining fields.
    ''' </summary>
    Public Property CAS01() As String
        Get
            CAS01 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS02() As String
        Get
            CAS02 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS03() As String
        Get
            CAS03 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS04() As String
        Get
            CAS04 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property


    Public Property CAS05() As String
        Get
            CAS05 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS06() As String
        Get
            CAS06 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS07() As String
        Get
            CAS07 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS08() As String
        Get
            CAS08 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS09() As String
        Get
            CAS09 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS10() As String
        Get
            CAS10 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property CAS11() As String
        Get
            CAS11 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS12() As String
        Get
            CAS12 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS13() As String
        Get
            CAS13 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS14() As String
        Get
            CAS14 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS15() As String
        Get
            CAS15 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS16() As String
        Get
            CAS16 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS17() As String
        Get
            CAS17 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS18() As String
        Get
            CAS18 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    Public Property CAS19() As String
        Get
            CAS19 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
    ''' <summary>
    ''' Returns String.Empty for any delimiter values, including Nothing or empty ones.
    ''' </summary>
    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String
        Get
            Dim sPrintString = String.Empty

            Return sPrintString
        End Get
    End Property
End Class
