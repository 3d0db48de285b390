''' <summary>
''' Implements _NGEPMIPATSegment without storing any data. Every string getter returns String.Empty,
''' Required returns False, and every setter discards its value, so nothing assigned through this
''' class or the interface can be read back. PrintString returns String.Empty directly instead of
''' calling SuppressPrintFields. SegName is also empty, whereas the patient class returns "PAT".
''' Required never touches a segment parent, so assigning True here raises no segment count, and the
''' class needs no setup before use. Code that reads it through the interface sees a segment whose
''' fields are all empty.
''' </summary>
Public Class NGEPMIPATSegment
	Implements _NGEPMIPATSegment

    Public ReadOnly Property SegName() As String Implements _NGEPMIPATSegment.SegName
        Get
            Return String.Empty
        End Get
    End Property
    Public Overloads ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIPATSegment.PrintsegmentString
        Get
            Return String.Empty
        End Get
    End Property

    Public Property Required() As Boolean Implements _NGEPMIPATSegment.Required
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Overloads Property PAT01() As String Implements _NGEPMIPATSegment.PAT01
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overloads Property PAT02() As String Implements _NGEPMIPATSegment.PAT02
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overloads Property PAT03() As String Implements _NGEPMIPATSegment.PAT03
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overloads Property PAT04() As String Implements _NGEPMIPATSegment.PAT04
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overloads Property PAT05() As String Implements _NGEPMIPATSegment.PAT05
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overloads Property PAT06() As String Implements _NGEPMIPATSegment.PAT06
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overloads Property PAT07() As String Implements _NGEPMIPATSegment.PAT07
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overloads Property PAT08() As String Implements _NGEPMIPATSegment.PAT08
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overloads Property PAT09() As String Implements _NGEPMIPATSegment.PAT09
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property
End Class
