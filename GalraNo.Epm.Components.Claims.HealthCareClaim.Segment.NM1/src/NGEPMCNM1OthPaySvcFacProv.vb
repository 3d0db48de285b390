' Provides a constant NM1 segment. NM101 is always "FA", NM102 is always "2", and NM103 through
' NM109 are always empty, with every interface setter discarding its input. The only mutable state
' is the Required flag and the SegmentParent link. Setting Required to True notifies that parent,
' so the parent must be attached first. Text output comes from modNM1Segment.SuppressPrintFields,
' which receives this instance through Item.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCNM1OthPaySvcFacProv
    Implements _NGEPMINM1Segment
    ''' <summary>
    ''' Flag behind Required. It starts False, and only the Required setter changes it.
    ''' </summary>
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)

            mbRequired = Value
            ' Only True is acted on. Setting True, then False, then True leaves two increments on
            ' the parent. Calling this with SegmentParent still Nothing throws
            ' NullReferenceException.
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

    ''' <summary>
    ''' Constant fed to NM101. Here the code cannot be changed, unlike the location variant, where
    ''' NM101 comes from a settable enum.
    ''' </summary>
    Public ReadOnly Property EntityIDCode() As String
        Get
            EntityIDCode = "FA"
        End Get
    End Property

    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            EntityTypeQualifier = "2"
        End Get
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_SegName As String Implements _NGEPMINM1Segment.SegName
        Get
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_NM202 As String Implements _NGEPMINM1Segment.NM102
        Get
            _NGEPMINM1Segment_NM202 = Me.EntityTypeQualifier
        End Get
    End Property

    ''' <summary>
    ''' The write side is empty, so NM101 cannot be altered through the interface.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM901 As String Implements _NGEPMINM1Segment.NM101
        Get
            _NGEPMINM1Segment_NM901 = Me.EntityIDCode
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' NM103 through NM109 have no backing fields. They always read as String.Empty, and writes are
    ''' dropped.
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
    ''' Output is produced by modNM1Segment.SuppressPrintFields from this instance and the supplied
    ''' delimiter.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Forwards to the public Required, so parent counting happens regardless of which interface is
    ''' used.
    ''' </summary>
    Private Property _NGEPMINM1Segment_Required As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Me.Required
        End Get
        Set(ByVal value As Boolean)
            Me.Required = value
        End Set
    End Property
End Class
