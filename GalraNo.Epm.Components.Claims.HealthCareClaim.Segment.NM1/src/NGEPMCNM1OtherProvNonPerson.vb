' Represents an organization in an NM1 segment, with NM101 fixed at "73" and NM102 at "2". It
' carries the organization name in NM103, and an identifier with its qualifier in NM109 and NM108.
' NM104 through NM107 are always empty and discard writes. Values can be loaded through the public
' properties or the interface setters, which write the same fields. NM108 is the only element that
' translates, between IDCodeQualifier1Constants and code text. Item passes the object to
' modNM1Segment.SuppressPrintFields. Setting Required to True reports to SegmentParent, which
' therefore has to be assigned first.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCNM1OtherProvNonPerson
    Implements _NGEPMINM1Segment

    Private msOrganizationName As String
    Private msIDCode As String

    ''' <summary>
    ''' Qualifier enum behind NM108. Members other than the three listed in NM108's getter read back
    ''' as Nothing.
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)

            mbRequired = Value
            ' Increments the parent once per True assignment, including repeats. Throws
            ' NullReferenceException if SegmentParent has not been set.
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
    ''' Same field as NM103, so the name written here is what the interface reads, Nothing if never
    ''' set.
    ''' </summary>
    Public Property OrganizationName As String
        Get
            OrganizationName = msOrganizationName
        End Get
        Set(ByVal value As String)
            msOrganizationName = value
        End Set
    End Property

    Public Property IDCode() As String
        Get
            IDCode = msIDCode
        End Get
        Set(ByVal Value As String)
            msIDCode = Value
        End Set
    End Property

    Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants
        Get
            IDCodeQualifier = meIDCodeQual
        End Get
        Set(ByVal Value As NGEPMCNM1Segments.IDCodeQualifier1Constants)
            meIDCodeQual = Value
        End Set
    End Property

    ''' <summary>
    ''' Always the constant from EntityIDCode. The interface setter ignores its value.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM901 As String Implements _NGEPMINM1Segment.NM101
        Get
            _NGEPMINM1Segment_NM901 = EntityIDCode
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_NM202 As String Implements _NGEPMINM1Segment.NM102
        Get
            _NGEPMINM1Segment_NM202 = Me.EntityTypeQualifier
        End Get
    End Property

    Private Property _NGEPMINM1Segment_NM903 As String Implements _NGEPMINM1Segment.NM103
        Get
            _NGEPMINM1Segment_NM903 = Me.OrganizationName
        End Get
        Set(ByVal value As String)
            Me.OrganizationName = value
        End Set
    End Property


    ''' <summary>
    ''' NM104 through NM107 are blank constants: each getter returns String.Empty, and each setter
    ''' does nothing.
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


    ''' <summary>
    ''' For example, IDCodeQualifier = NGEPMIDCodeQual1HealthCareFANPID reads as "XX". Any member
    ''' outside the three listed reads as Nothing.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM908 As String Implements _NGEPMINM1Segment.NM108
        Get
            Select Case Me.IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                    _NGEPMINM1Segment_NM908 = "24"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                    _NGEPMINM1Segment_NM908 = "34"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                    _NGEPMINM1Segment_NM908 = "XX"
                Case Else
                    _NGEPMINM1Segment_NM908 = Nothing
            End Select
        End Get
        Set(ByVal value As String)
            ' Maps "24", "34" and "XX" back to their enum members. Unknown text falls to
            ' NGEPMIDCodeQual1None. For example, writing "ZZ" stores None, and NM108 then reads
            ' back as Nothing.
            Select Case value
                Case "24"
                    Me.IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                Case "34"
                    Me.IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                Case "XX"
                    Me.IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                Case Else
                    Me.IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None
            End Select
        End Set
    End Property


    ''' <summary>
    ''' Reads and writes msIDCode, the same field as IDCode, with no check that a qualifier is also
    ''' set.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM909 As String Implements _NGEPMINM1Segment.NM109
        Get
            _NGEPMINM1Segment_NM909 = msIDCode
        End Get
        Set(ByVal value As String)
            msIDCode = value
        End Set
    End Property

    ''' <summary>
    ''' Delegates to modNM1Segment.SuppressPrintFields with this instance and the delimiter, and
    ''' returns its result unchanged.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Uses the public Required setter, so an interface write of True increments the parent's
    ''' count.
    ''' </summary>
    Private Property _NGEPMINM1Segment_Required As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Me.Required
        End Get
        Set(ByVal value As Boolean)
            Me.Required = value
        End Set
    End Property

    ''' <summary>
    ''' Always "NM1", regardless of any field value.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_SegName As String Implements _NGEPMINM1Segment.SegName
        Get
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property
End Class
