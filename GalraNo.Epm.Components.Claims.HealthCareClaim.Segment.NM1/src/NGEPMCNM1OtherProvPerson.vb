' Stores a person's name parts and an identifier and exposes them as NM1 elements through the
' private _NGEPMINM1Segment members. The mapping is NM103 last name, NM104 first, NM105 middle,
' NM107 suffix, NM108 qualifier code and NM109 ID. NM101 and NM102 are constant, and NM106 is
' always empty. The public properties and the interface setters share the same backing fields, so
' data loaded either way reads the same through both. Item hands the instance to
' modNM1Segment.SuppressPrintFields for text output. Required notifies SegmentParent when set to
' True, so the parent link must be in place beforehand.
Imports GalraNo.Epm.Components.Claims.SegmentParent
Public Class NGEPMCNM1OtherProvPerson
    Implements _NGEPMINM1Segment

    ''' <summary>
    ''' Name parts start as Nothing. NM103, NM104, NM105 and NM107 return whatever is stored, so an
    ''' unset part reads as Nothing rather than an empty string.
    ''' </summary>
    Private msFirstName As String
    Private msMiddleName As String
    Private msLastName As String
    Private msNameSuffix As String
    Private msIDCode As String
    ''' <summary>
    ''' Holds the qualifier as an enum. NM108 turns it into text only for the employer, social
    ''' security and health care members.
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
            ' Every True assignment calls IncrementSegmentCount, with no guard against repeats and
            ' no decrement for False. A Nothing SegmentParent throws NullReferenceException.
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

    '
    'Description: Entity Identifier Code
    'Remarks:
    '
    'NM101
    '73 Other Provider
    'This ReadOnly Property always returns "73"
    '
    Public ReadOnly Property EntityIDCode() As String
        Get
            EntityIDCode = "73"
        End Get
    End Property

    '
    'Description: Entity Type Qualifier
    'Remarks:
    '
    'NM102
    '1 Person
    'This ReadOnly Property always returns "1"
    '
    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            EntityTypeQualifier = "1"
        End Get
    End Property

    Public Property FirstName As String
        Get
            FirstName = msFirstName
        End Get
        Set(ByVal value As String)
            msFirstName = value
        End Set
    End Property

    '
    'Description: ID Code
    '
    'Maps to NM109
    '
    Public Property IDCode() As String
        Get
            IDCode = msIDCode
        End Get
        Set(ByVal Value As String)
            msIDCode = Value
        End Set
    End Property

    '
    'Description: Identification Code Qualifier (provider)
    '
    'Maps to NM108
    '
    Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants
        Get
            IDCodeQualifier = meIDCodeQual
        End Get
        Set(ByVal Value As NGEPMCNM1Segments.IDCodeQualifier1Constants)
            meIDCodeQual = Value
        End Set
    End Property

    Public Property LastName As String
        Get
            LastName = msLastName
        End Get
        Set(ByVal value As String)
            msLastName = value
        End Set
    End Property

    Public Property MiddleName As String
        Get
            MiddleName = msMiddleName
        End Get
        Set(ByVal value As String)
            msMiddleName = value
        End Set
    End Property

    Public Property NameSuffix As String
        Get
            NameSuffix = msNameSuffix
        End Get
        Set(ByVal value As String)
            msNameSuffix = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only in the interface, so the person qualifier "1" cannot be replaced from outside.
    ''' </summary>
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
    ''' Returns EntityIDCode. The empty setter keeps NM101 fixed even when written through the
    ''' interface.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM901 As String Implements _NGEPMINM1Segment.NM101
        Get
            _NGEPMINM1Segment_NM901 = EntityIDCode
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' Bypasses the LastName property and uses msLastName directly. Both paths therefore hit one
    ''' field.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM903 As String Implements _NGEPMINM1Segment.NM103
        Get
            _NGEPMINM1Segment_NM903 = msLastName
        End Get
        Set(ByVal value As String)
            msLastName = value
        End Set
    End Property


    Private Property _NGEPMINM1Segment_NM904 As String Implements _NGEPMINM1Segment.NM104
        Get
            _NGEPMINM1Segment_NM904 = msFirstName
        End Get
        Set(ByVal value As String)
            msFirstName = value
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM905 As String Implements _NGEPMINM1Segment.NM105
        Get
            _NGEPMINM1Segment_NM905 = msMiddleName
        End Get
        Set(ByVal value As String)
            msMiddleName = value
        End Set
    End Property

    ''' <summary>
    ''' NM106 is never filled for this class: it reads String.Empty, and writes are discarded.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM906 As String Implements _NGEPMINM1Segment.NM106
        Get
            _NGEPMINM1Segment_NM906 = String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM907 As String Implements _NGEPMINM1Segment.NM107
        Get
            _NGEPMINM1Segment_NM907 = msNameSuffix
        End Get
        Set(ByVal value As String)
            msNameSuffix = value
        End Set
    End Property


    Private Property _NGEPMINM1Segment_NM908 As String Implements _NGEPMINM1Segment.NM108
        Get
            ' For example, NGEPMIDCodeQual1EmployerIDNum reads as "24". NGEPMIDCodeQual1None and
            ' any unlisted member read as Nothing.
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
            ' Reverse mapping for "24", "34" and "XX". Every other input, Nothing or empty
            ' included, sets NGEPMIDCodeQual1None, discarding the previous qualifier.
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
    ''' Same field as the public IDCode, so values pass through unchanged in both directions.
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
    ''' modNM1Segment.SuppressPrintFields builds the text from this instance and the caller's
    ''' delimiter.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Forwards to Required, so the parent's segment count moves whether the flag is set publicly
    ''' or via the interface.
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
