''' <summary>
''' Holds the name segment for a person in the referring role: last, first and middle name, suffix,
''' an identifier, an identifier qualifier and an entity code. The NM101 to NM109 members of
''' _NGEPMINM1Segment expose these values as text, in field order. NM101 and NM108 convert between
''' the stored enums and their text codes both ways, so data can be loaded through either the typed
''' properties or the positional ones. Item builds the segment text by passing this instance to
''' SuppressPrintFields. SegmentParent must be assigned before Required is set to True, because that
''' setter calls the parent.
''' </summary>
Public Class NGEPMCNM1ReferringPerson
    Implements _NGEPMINM1Segment

    Private msFirstName As String
    Private msMiddleName As String
    Private msLastName As String
    Private msNameSuffix As String
    Private msIDCode As String
    Private meIDCodeQual As GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1Segments.IDCodeQualifier1Constants
    ''' <summary>
    ''' Drives NM101. Only the Referring and PCP constants produce text; any other value leaves
    ''' NM101 empty.
    ''' </summary>
    Private meEntityIDCode As GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1Segments.EntityIDCodeConstants
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Setting True reports this segment to the parent. Setting False only clears the flag and does
    ''' not reduce the parent's count.
    ''' </summary>
    Public Property Required As Boolean
        Get
            Return mbRequired
        End Get
        Set(value As Boolean)
            mbRequired = value
            If mbRequired = True Then
                ' This runs on every True assignment, so repeating True counts the segment again.
                ' A Nothing SegmentParent here throws a NullReferenceException.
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

    Public Property EntityIDCode() As GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1Segments.EntityIDCodeConstants
        Get
            Return meEntityIDCode
        End Get
        Set(value As GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1Segments.EntityIDCodeConstants)
            meEntityIDCode = value
        End Set
    End Property

    ''' <summary>
    ''' Always "1" for this person class, while the non-person classes return "2". NM102 forwards it
    ''' unchanged.
    ''' </summary>
    Public ReadOnly Property EntityTypeQualifier() As String
        Get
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
            ' Example: mmEntityIDCodeReferring gives "DN", mmEntityIDCodePCP gives "P3", and
            ' anything else gives String.Empty.
            Select Case EntityIDCode
                Case NGEPMCNM1Segments.EntityIDCodeConstants.mmEntityIDCodeReferring
                    NM101 = "DN"
                Case NGEPMCNM1Segments.EntityIDCodeConstants.mmEntityIDCodePCP
                    NM101 = "P3"
                Case Else
                    NM101 = String.Empty
            End Select
        End Get
        Set(value As String)

            ' Without a Case Else, text other than "DN" or "P3" is ignored and the previous
            ' EntityIDCode is kept.
            Select Case value
                Case "DN"
                    EntityIDCode = NGEPMCNM1Segments.EntityIDCodeConstants.mmEntityIDCodeReferring

                Case "P3"
                    EntityIDCode = NGEPMCNM1Segments.EntityIDCodeConstants.mmEntityIDCodePCP

            End Select
        End Set
    End Property

    ReadOnly Property NM102 As String Implements _NGEPMINM1Segment.NM102
        Get
            NM102 = EntityTypeQualifier
        End Get
    End Property

    ''' <summary>
    ''' The name fields are positional: NM103 is LastName, NM104 FirstName, NM105 MiddleName and
    ''' NM107 NameSuffix. NM106 is skipped, so the suffix lands in the seventh field.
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
            ' NM106 is always String.Empty, and its setter discards the value assigned.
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
            ' Maps the qualifier to its code: EmployerIDNum is "24", SSNum is "34",
            ' HealthCareFANPID is "XX".
            Select Case IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                    NM108 = "24"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                    NM108 = "34"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                    NM108 = "XX"
                ' None returns Nothing, but an unlisted enum value returns String.Empty; both mean
                ' no qualifier text.
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None
                    NM108 = Nothing
                Case Else
                    NM108 = String.Empty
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
                ' Nothing, "" or any unknown code all store None. For example, assigning "ZZ"
                ' later reads back as Nothing.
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
    ''' The result is computed on each read from the current names and identifier plus the given
    ''' delimiter.
    ''' </summary>
    Public ReadOnly Property _NGEPMINM1Segment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            _NGEPMINM1Segment_Item = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Goes through the public Required setter, so the parent's segment count is updated on this
    ''' path too.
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
