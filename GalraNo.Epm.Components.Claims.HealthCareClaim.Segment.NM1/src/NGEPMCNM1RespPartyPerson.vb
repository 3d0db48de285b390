''' <summary>
''' Holds the name segment for a person in the RespParty role. It stores last, first and middle
''' name, a prefix and a suffix, with the entity code fixed at "QD". The name properties are
''' mirrored by the positional NM103, NM104, NM105 and NM107 members. NM106, NM108 and NM109 are
''' always empty, and the setters of the fixed fields ignore input. Item produces the segment text
''' by passing this instance to SuppressPrintFields. SegmentParent must be assigned before Required
''' is set to True.
''' </summary>
Public Class NGEPMCNM1RespPartyPerson
    Implements _NGEPMINM1Segment

    Private msFirstName As String
    Private msMiddleName As String
    Private msLastName As String
    Private msNamePrefix As String
    Private msNameSuffix As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Each True assignment increments the parent's segment count, even if it was already True.
    ''' Setting False never decrements it.
    ''' </summary>
    Public Property Required As Boolean
        Get
            Return mbRequired
        End Get
        Set(value As Boolean)
            mbRequired = value
            If mbRequired = True Then
                ' Throws a NullReferenceException when no SegmentParent has been assigned.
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
    ''' Constant "QD" returned by NM101; assigning NM101 has no effect.
    ''' </summary>
    Public ReadOnly Property EntityIDCode() As String
        Get
            Return "QD"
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

    Public Property NamePrefix() As String
        Get
            Return msNamePrefix
        End Get
        Set(value As String)
            msNamePrefix = value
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
    ''' NM103 is LastName, NM104 FirstName, NM105 MiddleName and NM107 NameSuffix. Writing either
    ''' form updates the same field.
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
            ' Always String.Empty, so the suffix is emitted as the seventh field, not the sixth.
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

    ''' <summary>
    ''' NM108 and NM109 always read as String.Empty and discard assignments, so this class never
    ''' carries an identifier.
    ''' </summary>
    Property NM108 As String Implements _NGEPMINM1Segment.NM108
        Get
            NM108 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Property NM109 As String Implements _NGEPMINM1Segment.NM109
        Get
            NM109 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Public ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property

    ''' <summary>
    ''' Computed on each read from the current name values and the given delimiter.
    ''' </summary>
    Public ReadOnly Property _NGEPMINM1Segment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            _NGEPMINM1Segment_Item = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Goes through the public Required property, so the parent's segment count is updated on this
    ''' path as well.
    ''' </summary>
    Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
End Class
