' Builds a fixed NM1 segment in which only NM101 and NM102 carry data. NM101 is always "73" and
' NM102 is always "2". NM103 through NM109 always read as empty strings and ignore writes. Callers
' reach it through _NGEPMINM1Segment, whose private implementations forward to the public
' Required, EntityIDCode and EntityTypeQualifier members. Item hands the whole object to
' modNM1Segment.SuppressPrintFields for text output. SegmentParent has to be assigned before
' Required is set to True, because that setter reports to the parent.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCNM1OthPayOthProvNonPer
    Implements _NGEPMINM1Segment

    ''' <summary>
    ''' Backing flag for Required. It starts False, so a new instance is not required until the
    ''' setter is called with True.
    ''' </summary>
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)

            mbRequired = Value
            ' Each assignment of True calls IncrementSegmentCount. Assigning True twice therefore
            ' counts twice, and assigning False never decrements. If SegmentParent is still
            ' Nothing, this line throws NullReferenceException.
            If mbRequired Then mobjSegParent.IncrementSegmentCount()
        End Set
    End Property

    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property
    Public ReadOnly Property EntityIDCode() As String
        Get
            EntityIDCode = "73"
        End Get
    End Property

    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            EntityTypeQualifier = "2"
        End Get
    End Property

    ''' <summary>
    ''' Reads the constant from EntityIDCode. The empty setter means a write through the interface
    ''' leaves NM101 unchanged.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM901 As String Implements _NGEPMINM1Segment.NM101
        Get
            _NGEPMINM1Segment_NM901 = Me.EntityIDCode
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_NM202 As String Implements _NGEPMINM1Segment.NM102
        Get
            _NGEPMINM1Segment_NM202 = Me.EntityTypeQualifier
        End Get
    End Property

    ''' <summary>
    ''' NM103 through NM109 below all return String.Empty and discard any value written. Only NM101
    ''' and NM102 vary from blank in this segment.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM903 As String Implements _NGEPMINM1Segment.NM103
        Get
            _NGEPMINM1Segment_NM903 = String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property


    Private Property _NGEPMINM1Segment_NM904 As String Implements _NGEPMINM1Segment.NM104
        Get
            _NGEPMINM1Segment_NM904 = String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM905 As String Implements _NGEPMINM1Segment.NM105
        Get
            _NGEPMINM1Segment_NM905 = String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM906 As String Implements _NGEPMINM1Segment.NM106
        Get
            _NGEPMINM1Segment_NM906 = String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM907 As String Implements _NGEPMINM1Segment.NM107
        Get
            _NGEPMINM1Segment_NM907 = String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property


    Private Property _NGEPMINM1Segment_NM908 As String Implements _NGEPMINM1Segment.NM108
        Get
            _NGEPMINM1Segment_NM908 = String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM909 As String Implements _NGEPMINM1Segment.NM109
        Get
            _NGEPMINM1Segment_NM909 = String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' Rendering is delegated: this instance and the caller's delimiter go to
    ''' modNM1Segment.SuppressPrintFields, and its result is returned unchanged.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Interface writes go through the public Required setter, so the parent count is bumped the
    ''' same way from either entry point.
    ''' </summary>
    Private Property _NGEPMINM1Segment_Required As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Me.Required
        End Get
        Set(ByVal value As Boolean)
            Me.Required = value
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_SegName As String Implements _NGEPMINM1Segment.SegName
        Get
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property
End Class
