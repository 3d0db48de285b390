''' <summary>
''' Implements _NGEPMICN1Segment without holding any data: SegName, PrintString and CN101 to CN106
''' all return String.Empty, and every setter discards its value. Required reads False because its
''' Get has no Return, which yields the Boolean default. Since nothing is stored, writing to an
''' instance has no effect, and reading a property back never reflects the write. Passed to
''' SuppressPrintFields, such an instance would produce an empty string, because every element is
''' blank.
''' </summary>
Public Class NGEPMICN1Segment
    Implements _NGEPMICN1Segment

    Public ReadOnly Property SegName() As String Implements _NGEPMICN1Segment.SegName
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMICN1Segment.PrintString
        Get
            Return String.Empty
        End Get
    End Property

    Public Property [Required]() As Boolean Implements _NGEPMICN1Segment.Required
        Get

        End Get
        Set(ByVal value As Boolean)

        End Set
    End Property

    Public Property CN101() As String Implements _NGEPMICN1Segment.CN101
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Property CN102() As String Implements _NGEPMICN1Segment.CN102
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Property CN103() As String Implements _NGEPMICN1Segment.CN103
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Property CN104() As String Implements _NGEPMICN1Segment.CN104
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Property CN105() As String Implements _NGEPMICN1Segment.CN105
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Property CN106() As String Implements _NGEPMICN1Segment.CN106
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property
End Class
