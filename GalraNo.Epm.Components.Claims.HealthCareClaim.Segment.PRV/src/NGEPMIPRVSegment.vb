' Implements _NGEPMIPRVSegment with no state: every string member returns an empty string, every
' setter discards its value, and the Required getter has no Return, so it yields False.
Imports GalraNo.Epm.Components.Claims.SegmentParent
Public Class NGEPMIPRVSegment
    Implements _NGEPMIPRVSegment
    Public ReadOnly Property SegName() As String Implements _NGEPMIPRVSegment.SegName
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Marked Default, so an instance can be indexed directly with a delimiter; the result is
    ''' always empty.
    ''' </summary>
    Default Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMIPRVSegment.Item
        Get
            Return String.Empty
        End Get
    End Property

    Public Property Required() As Boolean Implements _NGEPMIPRVSegment.Required
        Get

        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Property PRV01() As String Implements _NGEPMIPRVSegment.PRV01
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public ReadOnly Property PRV02() As String Implements _NGEPMIPRVSegment.PRV02
        Get
            Return String.Empty
        End Get
    End Property

    Public Property PRV03() As String Implements _NGEPMIPRVSegment.PRV03
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property PRV05() As String Implements _NGEPMIPRVSegment.PRV05
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

End Class
