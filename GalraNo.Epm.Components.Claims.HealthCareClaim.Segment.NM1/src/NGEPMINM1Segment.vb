' Provides a placeholder implementation of _NGEPMINM1Segment that holds no state. Every element
' accessor returns String.Empty, and every setter discards its argument. SegName and PrintString
' also return String.Empty, and Required always reads False.
Option Explicit On
Option Strict On
Imports System.Math
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMINM1Segment

    Implements _NGEPMINM1Segment

    ''' <summary>
    ''' Only chains to the base Object constructor, because there are no fields to initialise.
    ''' </summary>
    Public Sub New()

        MyBase.New()

    End Sub

    Public ReadOnly Property SegName() As String Implements _NGEPMINM1Segment.SegName
        Get

            SegName = String.Empty

        End Get
    End Property

    ''' <summary>
    ''' The getter assigns nothing, so it returns the Boolean default False. The setter ignores
    ''' Value, so Required can never be switched on through this class.
    ''' </summary>
    Public Property Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Implements the interface member Item under another name. sFieldDelimiter is never read, and
    ''' the result is always String.Empty.
    ''' </summary>
    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            PrintString = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Like NM103 through NM109 below, the getter returns String.Empty and the setter drops Value,
    ''' so a write is never visible on a later read.
    ''' </summary>
    Public Property NM101() As String Implements _NGEPMINM1Segment.NM101
        Get
            NM101 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' NM102 has no setter in any implementer shown here, so callers can only read it.
    ''' </summary>
    Public ReadOnly Property NM102() As String Implements _NGEPMINM1Segment.NM102
        Get
            NM102 = String.Empty
        End Get
    End Property

    Public Property NM103() As String Implements _NGEPMINM1Segment.NM103
        Get
            NM103 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property NM104() As String Implements _NGEPMINM1Segment.NM104
        Get
            NM104 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property NM105() As String Implements _NGEPMINM1Segment.NM105
        Get
            NM105 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property NM106() As String Implements _NGEPMINM1Segment.NM106
        Get
            NM106 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property NM107() As String Implements _NGEPMINM1Segment.NM107
        Get
            NM107 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property NM108() As String Implements _NGEPMINM1Segment.NM108
        Get
            NM108 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property NM109() As String Implements _NGEPMINM1Segment.NM109
        Get
            NM109 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

End Class
