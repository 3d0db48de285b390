' Placeholder FRM segment that stores nothing: every field getter returns an empty string, every
' setter discards its value, and SegName and PrintString are both empty. The collection's private
' Add creates one of these and stores it.
Option Strict On
Option Explicit On

Public Class NGEPMIFRMSegment
    Implements _NGEPMIFRMSegment

    Public ReadOnly Property SegName() As String Implements _NGEPMIFRMSegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property

    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIFRMSegment.PrintString
        Get
            PrintString = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The empty getter returns the Boolean default, so Required always reads False; assigning it
    ''' neither stores the value nor updates any parent count.
    ''' </summary>
    Public Property Required() As Boolean Implements _NGEPMIFRMSegment.Required
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Because the setters discard their input, a value written to any FRM field here reads back as
    ''' an empty string.
    ''' </summary>
    Public Property FRM01() As String Implements _NGEPMIFRMSegment.FRM01
        Get
            FRM01 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property FRM02() As String Implements _NGEPMIFRMSegment.FRM02
        Get
            FRM02 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property FRM03() As String Implements _NGEPMIFRMSegment.FRM03
        Get
            FRM03 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property FRM04() As String Implements _NGEPMIFRMSegment.FRM04
        Get
            FRM04 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property FRM05() As String Implements _NGEPMIFRMSegment.FRM05
        Get
            FRM05 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

End Class
