''' <summary>
''' Holds the name segment for a person in the rendering role: last, first and middle name, suffix,
''' an identifier and an identifier qualifier. The entity code is fixed at "82". The NM101 to NM109
''' members of _NGEPMINM1Segment expose these values positionally, and NM108 converts the qualifier
''' enum to and from its text code. Item builds the segment text by passing this instance to
''' SuppressPrintFields. SegmentParent must be assigned before Required is set to True.
''' </summary>
Public Class NGEPMCNM1RenderingPerson
    Implements _NGEPMINM1Segment


    Private msFirstName As String
    Private msMiddleName As String
    Private msLastName As String
    Private msNameSuffix As String
    Private msIDCode As String
    Private meIDCodeQual As GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1Segments.IDCodeQualifier1Constants
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Each True assignment increments the parent's segment count, even when it was already True.
    ''' False never decrements it.
    ''' </summary>
    Public Property Required As Boolean
        Get
            Return mbRequired
        End Get
        Set(value As Boolean)
            mbRequired = value
            If mbRequired = True Then
                ' Throws a NullReferenceException if no SegmentParent has been assigned.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' A constant "82" that NM101 returns. There is no backing field, so it cannot be changed.
    ''' </summary>
    Public ReadOnly Property EntityIDCode() As String
        Get
            Return "82"
        End Get
    End Property

    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            ' Always "1" for this person class, while the non-person classes return "2".
            Return "1"
        End Get
    End Property

    Public Property FirstName() As String
        Get
            Return msFirstName
        End Get
        Set(value As String)
            msFirstName = value
        End Set
    End Property

    Public Property IDCode() As String
        Get
            Return msIDCode
        End Get
        Set(value As String)
            msIDCode = value
        End Set
    End Property

    Public Property IDCodeQualifier() As GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1Segments.IDCodeQualifier1Constants
        Get
            Return meIDCodeQual
        End Get
        Set(value As GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1Segments.IDCodeQualifier1Constants)
            meIDCodeQual = value
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return msLastName
        End Get
        Set(value As String)
            msLastName = value
        End Set
    End Property

    Public Property MiddleName() As String
        Get
            Return msMiddleName
        End Get
        Set(value As String)
            msMiddleName = value
        End Set
    End Property

    Public Property NameSuffix() As String
        Get
            Return msNameSuffix
        End Get
        Set(value As String)
            msNameSuffix = value
        End Set
    End Property

    Property NM101 As String Implements _NGEPMINM1Segment.NM101
        Get
            NM101 = EntityIDCode

        End Get
        Set(value As String)

        End Set
    End Property

    ReadOnly Property NM102 As String Implements _NGEPMINM1Segment.NM102
        Get
            NM102 = EntityTypeQualifier
        End Get
    End Property

    ''' <summary>
    ''' NM103 is LastName, NM104 FirstName, NM105 MiddleName and NM107 NameSuffix. NM106 stays
    ''' empty, so the suffix is the seventh field.
    ''' </summary>
    Property NM103 As String Implements _NGEPMINM1Segment.NM103
        Get
            NM103 = LastName
        End Get
        Set(value As String)
            LastName = value
        End Set
    End Property

    Property NM104 As String Implements _NGEPMINM1Segment.NM104
        Get
            NM104 = FirstName
        End Get
        Set(value As String)
            FirstName = value
        End Set
    End Property

    Property NM105 As String Implements _NGEPMINM1Segment.NM105
        Get
            NM105 = MiddleName
        End Get
        Set(value As String)
            MiddleName = value
        End Set
    End Property

    Property NM106 As String Implements _NGEPMINM1Segment.NM106
        Get
            ' Always String.Empty; the setter discards the value assigned.
            NM106 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Property NM107 As String Implements _NGEPMINM1Segment.NM107
        Get
            NM107 = NameSuffix
        End Get
        Set(value As String)
            NameSuffix = value
        End Set
    End Property

    Property NM108 As String Implements _NGEPMINM1Segment.NM108
        Get
            ' EmployerIDNum gives "24", SSNum gives "34", HealthCareFANPID gives "XX". Every other
            ' value, None included, gives Nothing.
            Select Case IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                    NM108 = "24"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                    NM108 = "34"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                    NM108 = "XX"
                Case Else
                    NM108 = Nothing
            End Select
        End Get
        Set(value As String)
            Select Case value
                Case "24"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                Case "34"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                Case "XX"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                ' Unknown text, Nothing or "" stores None. For example, assigning "ZZ" makes NM108
                ' read back as Nothing.
                Case Else
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None
            End Select
        End Set
    End Property

    Property NM109 As String Implements _NGEPMINM1Segment.NM109
        Get
            NM109 = IDCode
        End Get
        Set(value As String)
            IDCode = value
        End Set
    End Property

    ''' <summary>
    ''' Computed on each read from the current name, identifier and qualifier values plus the given
    ''' delimiter.
    ''' </summary>
    Public ReadOnly Property _NGEPMINM1Segment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            _NGEPMINM1Segment_Item = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Uses the public Required property, so the parent's segment count also changes on this path.
    ''' </summary>
    Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property

    Public ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property


End Class
