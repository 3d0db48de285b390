' Models an NM1 segment for a service location whose NM101 code is chosen rather than fixed.
' EntityIDCode holds an EntityIDCode2Constants value, and the interface's NM101 translates it to
' and from code text. NM102 is always "2", and NM103 carries OrganizationName in both directions.
' NM104 through NM109 are always empty. Interface consumers see the data only through the private
' _NGEPMINM1Segment implementations, and Item passes the object to
' modNM1Segment.SuppressPrintFields for output. SegmentParent must be assigned before Required is
' set to True.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCNM1OthPaySvcFacLoc
    Implements _NGEPMINM1Segment

    Private msOrganizationName As String
    ''' <summary>
    ''' Enum choice behind NM101. If it holds none of the four mapped members, for example when it
    ''' was never assigned, NM101 reads as an empty string.
    ''' </summary>
    Private meEntityIDCode As NGEPMCNM1Segments.EntityIDCode2Constants
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)

            mbRequired = Value
            ' Each True assignment increments the parent count once, and False never undoes it. A
            ' Nothing SegmentParent makes this line throw NullReferenceException.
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

    Public Property EntityIDCode() As NGEPMCNM1Segments.EntityIDCode2Constants
        Get
            EntityIDCode = meEntityIDCode
        End Get
        Set(ByVal Value As NGEPMCNM1Segments.EntityIDCode2Constants)

            meEntityIDCode = Value
        End Set
    End Property

    Public ReadOnly Property EntityTypeQualifier As String
        Get
            EntityTypeQualifier = "2"
        End Get
    End Property

    ''' <summary>
    ''' Stored as given, including Nothing, and surfaced unchanged as NM103.
    ''' </summary>
    Public Property OrganizationName As String
        Get
            OrganizationName = msOrganizationName
        End Get
        Set(ByVal value As String)
            msOrganizationName = value
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_NM202 As String Implements _NGEPMINM1Segment.NM102
        Get
            _NGEPMINM1Segment_NM202 = Me.EntityTypeQualifier
        End Get
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_SegName As String Implements _NGEPMINM1Segment.SegName
        Get
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property

    ''' <summary>
    ''' The getter maps the enum to code text. For example, EntityIDCode = mmEntityIDCode2Facility
    ''' reads as "FA". Any unmapped enum value falls to Case Else and reads as String.Empty.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM901 As String Implements _NGEPMINM1Segment.NM101
        Get
            Select Case Me.EntityIDCode
                Case NGEPMCNM1Segments.EntityIDCode2Constants.mmEntityIDCode2Location
                    _NGEPMINM1Segment_NM901 = "77"
                Case NGEPMCNM1Segments.EntityIDCode2Constants.mmEntityIDCode2Facility
                    _NGEPMINM1Segment_NM901 = "FA"
                Case NGEPMCNM1Segments.EntityIDCode2Constants.mmEntityIDCode2Lab
                    _NGEPMINM1Segment_NM901 = "LI"
                Case NGEPMCNM1Segments.EntityIDCode2Constants.mmEntityIDCode2TestingLab
                    _NGEPMINM1Segment_NM901 = "TL"
                Case Else
                    _NGEPMINM1Segment_NM901 = String.Empty
            End Select
        End Get
        Set(ByVal value As String)
            ' Inverse of the getter: writing "TL" selects mmEntityIDCode2TestingLab, and "77"
            ' selects the location member. Any other text, including empty or Nothing, matches no
            ' case, and EntityIDCode keeps its previous value.
            Select Case value
                Case "77"
                    Me.EntityIDCode = NGEPMCNM1Segments.EntityIDCode2Constants.mmEntityIDCode2Location
                Case "FA"
                    Me.EntityIDCode = NGEPMCNM1Segments.EntityIDCode2Constants.mmEntityIDCode2Facility
                Case "LI"
                    Me.EntityIDCode = NGEPMCNM1Segments.EntityIDCode2Constants.mmEntityIDCode2Lab
                Case "TL"
                    Me.EntityIDCode = NGEPMCNM1Segments.EntityIDCode2Constants.mmEntityIDCode2TestingLab
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Both directions go through OrganizationName, so public writes and interface writes share one
    ''' backing field.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM903 As String Implements _NGEPMINM1Segment.NM103
        Get
            _NGEPMINM1Segment_NM903 = Me.OrganizationName
        End Get
        Set(ByVal value As String)
            Me.OrganizationName = value
        End Set
    End Property


    ''' <summary>
    ''' NM104 through NM109 are constant empty strings whose setters discard their input.
    ''' </summary>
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
    ''' Delegates text building to modNM1Segment.SuppressPrintFields with this instance and the
    ''' caller's delimiter, and returns its result as is.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Routes through the public Required property, so an interface write of True also increments
    ''' the parent's count.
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
