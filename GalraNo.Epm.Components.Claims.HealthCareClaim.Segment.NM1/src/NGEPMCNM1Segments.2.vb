''' <summary>
''' Six NM1 name-segment classes each hold typed values (names, an ID code and, in most classes, a
''' qualifier enum) behind public properties, and implement _NGEPMINM1Segment by mapping its
''' positional NM101–NM109 slots onto those properties. Callers can fill a segment through the
''' public side, while generic code reads or writes it slot by slot through the interface. Each
''' class hard-codes its NM102 type code ("1" for the two person classes, "2" for the rest) and,
''' except the referring class, its NM101 entity code. Slots a class does not carry read as
''' String.Empty and ignore writes. SegmentParent must be assigned before Required is set to True,
''' because that setter calls IncrementSegmentCount on the parent.
''' </summary>
Public Class NGEPMCNM1Payer
    Implements _NGEPMINM1Segment

    ' member variables
    '=================
    Private msOrganizationName As String
    ''' <summary>
    ''' Read and written unchanged by NM109; nothing checks its length or content, and nothing links
    ''' it to the qualifier.
    ''' </summary>
    Private msIDCode As String
    ''' <summary>
    ''' The qualifier is stored as an enum, not as the wire string, so NM108 converts in both
    ''' directions and only strings with a mapping survive a write followed by a read.
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier3Constants
    ''' <summary>
    ''' Holds only the last value given to Required; the parent's segment count is changed by the
    ''' setter, never by reading this field.
    ''' </summary>
    Private mbRequired As Boolean
    ''' <summary>
    ''' Target of IncrementSegmentCount; it stays Nothing until SegmentParent is assigned, and this
    ''' class never creates one itself.
    ''' </summary>
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

    ' CLASS MEMBERS
    '===============

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal bNew As Boolean)

            ' Check if the Segment gets required/optional and increment the segment count
            '   in the parent accordingly
            mbRequired = bNew
            ' Only a change to True touches the parent, and there is no check of the previous
            ' value: setting True twice increments the count twice, and setting False never lowers
            ' it. If SegmentParent has not been assigned yet, the call below raises a
            ' NullReferenceException after mbRequired has already been stored.
            If mbRequired Then

                '---------------------
                ' Segment is required
                '---------------------
                mobjSegParent.IncrementSegmentCount()

            End If
        End Set
    End Property

    ''' <summary>
    ''' Assign this before Required is set to True; the Required setter uses the stored parent
    ''' directly.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal vData As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = vData
        End Set
    End Property

    Public ReadOnly Property EntityIDCode() As String
        Get
            ' Hard-coded entity code read by NM101; with no setter and an NM101 setter that
            ' discards input, every payer instance reports "PR".
            EntityIDCode = "PR"
        End Get
    End Property

    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            ' Matches the organisation layout used here: NM103 carries OrganizationName and NM104
            ' through NM107 stay empty.
            EntityTypeQualifier = "2"
        End Get
    End Property

    Public Property IDCode() As String
        Get
            IDCode = msIDCode
        End Get
        Set(ByVal sVal As String)
            msIDCode = sVal
        End Set
    End Property

    Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier3Constants
        Get
            IDCodeQualifier = meIDCodeQual
        End Get
        Set(ByVal sVal As NGEPMCNM1Segments.IDCodeQualifier3Constants)
            meIDCodeQual = sVal
        End Set
    End Property

    Public Property OrganizationName() As String
        Get
            OrganizationName = msOrganizationName
        End Get
        Set(ByVal sVal As String)
            msOrganizationName = sVal
        End Set
    End Property

    ''' <summary>
    ''' Interface slot and public property share msOrganizationName, so a write through either side
    ''' is seen by both.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
        Get
            _NGEPMINM1Segment_NM103 = OrganizationName
        End Get
        Set(ByVal sVal As String)
            OrganizationName = sVal
        End Set
    End Property

    ''' <summary>
    ''' Reads return EntityIDCode; writes are discarded, so a parsed NM101 value such as "IL" leaves
    ''' the reported code at "PR".
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
        Get
            _NGEPMINM1Segment_NM101 = EntityIDCode
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Read-only in the interface implementation as well, so NM102 cannot be set through either
    ''' side.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
        Get
            _NGEPMINM1Segment_NM102 = EntityTypeQualifier
        End Get
    End Property

    ''' <summary>
    ''' An organisation name has no first name; reads give String.Empty and the setter drops
    ''' anything written.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
        Get
            _NGEPMINM1Segment_NM104 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Middle name slot, unused here: always String.Empty, writes ignored.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
        Get
            _NGEPMINM1Segment_NM105 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Always blank for this class; writes are ignored.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
        Get
            _NGEPMINM1Segment_NM106 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Suffix slot, unused for an organisation: always String.Empty.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
        Get
            _NGEPMINM1Segment_NM107 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
        Get
            ' Enum-to-string translation for IDCodeQualifier3Constants: PayerID gives "PI" and
            ' HealthCareFANPID gives "XV".
            Select Case IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier3Constants.NGEPMIDCodeQual3PayerID
                    _NGEPMINM1Segment_NM108 = "PI"

                Case NGEPMCNM1Segments.IDCodeQualifier3Constants.NGEPMIDCodeQual3HealthCareFANPID
                    _NGEPMINM1Segment_NM108 = "XV"

                ' This branch also catches any undefined enum value. It returns Nothing rather
                ' than String.Empty; VB's = operator treats the two as equal, but calling a String
                ' instance method on the result throws.
                Case Else
                    '------------------------------------------------------
                    ' There is no qualifier for NGEPMIDCodeQual3None value
                    '------------------------------------------------------
                    _NGEPMINM1Segment_NM108 = Nothing

            End Select
        End Get

        Set(ByVal sVal As String)
            ' Exact string matches only. Anything else, including Nothing, an empty string or "XX"
            ' (which the provider classes accept), resets the qualifier to None, so a later NM108
            ' read returns Nothing.
            Select Case sVal
                Case "PI"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier3Constants.NGEPMIDCodeQual3PayerID

                Case "XV"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier3Constants.NGEPMIDCodeQual3HealthCareFANPID

                Case Else
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier3Constants.NGEPMIDCodeQual3None

            End Select
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
        Get
            ' Passes IDCode through; an ID can therefore be present while NM108 reads Nothing.
            _NGEPMINM1Segment_NM109 = IDCode
        End Get
        Set(ByVal sVal As String)
            IDCode = sVal
        End Set
    End Property

    ''' <summary>
    ''' The interface's Item member, indexed by a field delimiter, is answered by handing this
    ''' instance and the delimiter to SuppressPrintFields; nothing is cached, so each read calls the
    ''' helper again with the current values.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_SuppressPrintFields(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            _NGEPMINM1Segment_SuppressPrintFields = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Routes through the public Required property so that setting it via the interface also
    ''' increments the parent's count.
    ''' </summary>
    Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Required
        End Get
        Set(ByVal bNew As Boolean)
            Required = bNew
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            ' Every class in this file reports "NM1"; the NM101 entity code is what tells the
            ' classes apart.
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property
End Class

''' <summary>
''' Organisation form of the pay-to provider: same slot layout as the payer class, but it uses
''' IDCodeQualifier1Constants and emits "87" as its entity code.
''' </summary>
Public Class NGEPMCNM1PayToProviderNonPer
    Implements _NGEPMINM1Segment

    ' member variables
    '=================
    Private msOrganizationName As String
    ''' <summary>
    ''' Returned by NM109 as stored; no formatting is applied.
    ''' </summary>
    Private msIDCode As String
    ''' <summary>
    ''' Uses the three-value qualifier set (employer ID, SSN, HealthCareFANPID) plus None, not the
    ''' set the payer class uses.
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants
    ''' <summary>
    ''' Last value given to Required; the parent count is changed only by the setter.
    ''' </summary>
    Private mbRequired As Boolean
    ''' <summary>
    ''' Nothing until SegmentParent is assigned; Required = True depends on it.
    ''' </summary>
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

    ' CLASS MEMBERS
    '===============

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal bNew As Boolean)

            ' Check if the Segment gets required/optional and increment the segment count
            '   in the parent accordingly
            mbRequired = bNew
            ' As in the payer class, each assignment of True increments the parent count again,
            ' False does nothing to the count, and a missing parent raises NullReferenceException.
            If mbRequired Then

                '---------------------
                ' Segment is required
                '---------------------
                mobjSegParent.IncrementSegmentCount()

            End If
        End Set
    End Property

    ''' <summary>
    ''' Must be assigned before Required is set to True.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal vData As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = vData
        End Set
    End Property

    Public ReadOnly Property EntityIDCode() As String
        Get
            ' Shared with NGEPMCNM1PayToProviderPerson; only NM102 ("2" here, "1" there) and the
            ' name slots distinguish the two.
            EntityIDCode = "87"
        End Get
    End Property

    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            ' Organisation type code, consistent with NM103 holding OrganizationName and
            ' NM104–NM107 staying blank.
            EntityTypeQualifier = "2"
        End Get
    End Property

    Public Property IDCode() As String
        Get
            IDCode = msIDCode
        End Get
        Set(ByVal sVal As String)
            msIDCode = sVal
        End Set
    End Property

    Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants
        Get
            IDCodeQualifier = meIDCodeQual
        End Get
        Set(ByVal sVal As NGEPMCNM1Segments.IDCodeQualifier1Constants)
            meIDCodeQual = sVal
        End Set
    End Property

    Public Property OrganizationName() As String
        Get
            OrganizationName = msOrganizationName
        End Get
        Set(ByVal sVal As String)
            msOrganizationName = sVal
        End Set
    End Property

    ''' <summary>
    ''' NM103 and OrganizationName share one field.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
        Get
            _NGEPMINM1Segment_NM103 = OrganizationName
        End Get
        Set(ByVal sVal As String)
            OrganizationName = sVal
        End Set
    End Property

    ''' <summary>
    ''' Writes are discarded, so NM101 always reads "87".
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
        Get
            _NGEPMINM1Segment_NM101 = EntityIDCode
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
        Get
            _NGEPMINM1Segment_NM102 = EntityTypeQualifier
        End Get
    End Property

    ''' <summary>
    ''' First-name slot, unused for an organisation: String.Empty on read, writes dropped.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
        Get
            _NGEPMINM1Segment_NM104 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
        Get
            _NGEPMINM1Segment_NM105 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
        Get
            _NGEPMINM1Segment_NM106 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
        Get
            _NGEPMINM1Segment_NM107 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
        Get
            ' EmployerIDNum gives "24", SSNum gives "34" and HealthCareFANPID gives "XX".
            Select Case IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                    _NGEPMINM1Segment_NM108 = "24"

                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                    _NGEPMINM1Segment_NM108 = "34"

                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                    _NGEPMINM1Segment_NM108 = "XX"

                ' None and any undefined enum value both give Nothing, not String.Empty.
                Case Else
                    '------------------------------------------------------
                    ' There is no qualifier for NGEPMIDCodeQual1None value
                    '------------------------------------------------------
                    _NGEPMINM1Segment_NM108 = Nothing

            End Select
        End Get

        Set(ByVal sVal As String)
            ' Reverse map; "PI" or "XV" (payer-class qualifiers) are not recognised here and
            ' become None, so they read back as Nothing.
            Select Case sVal
                Case "24"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum

                Case "34"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum

                Case "XX"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID

                Case Else
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None

            End Select
        End Set
    End Property

    ''' <summary>
    ''' NM109 and IDCode share msIDCode.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
        Get
            _NGEPMINM1Segment_NM109 = IDCode
        End Get
        Set(ByVal sVal As String)
            IDCode = sVal
        End Set
    End Property

    ''' <summary>
    ''' Delegates to SuppressPrintFields with this instance and the delimiter on every read.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_SuppressPrintFields(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            _NGEPMINM1Segment_SuppressPrintFields = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Going through Required keeps the parent-count increment on interface writes.
    ''' </summary>
    Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Required
        End Get
        Set(ByVal bNew As Boolean)
            Required = bNew
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            ' Same segment name as every other class here.
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property
End Class

''' <summary>
''' Person form of the pay-to provider: surname, first, middle and suffix fill NM103, NM104, NM105
''' and NM107, with the same qualifier handling as the organisation form.
''' </summary>
Public Class NGEPMCNM1PayToProviderPerson
    Implements _NGEPMINM1Segment

    ' member variables
    '=================
    Private msFirstName As String
    ''' <summary>
    ''' Carried in NM105.
    ''' </summary>
    Private msMiddleName As String
    ''' <summary>
    ''' Carried in NM103, the slot the organisation classes use for OrganizationName.
    ''' </summary>
    Private msLastName As String
    ''' <summary>
    ''' Carried in NM107, which the organisation classes leave blank.
    ''' </summary>
    Private msNameSuffix As String
    ''' <summary>
    ''' Returned unchanged by NM109.
    ''' </summary>
    Private msIDCode As String
    ''' <summary>
    ''' Same IDCodeQualifier1Constants set and string mapping as NGEPMCNM1PayToProviderNonPer.
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants
    ''' <summary>
    ''' Last value given to Required; not consulted by the setter before incrementing.
    ''' </summary>
    Private mbRequired As Boolean
    ''' <summary>
    ''' Parent that counts required segments; Nothing until assigned.
    ''' </summary>
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

    ' CLASS MEMBERS
    '===============

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal bNew As Boolean)

            ' Check if the Segment gets required/optional and increment the segment count
            '   in the parent accordingly
            mbRequired = bNew
            ' Every True assignment increments the parent count, even when the flag was already
            ' True; a missing parent raises NullReferenceException.
            If mbRequired Then

                '---------------------
                ' Segment is required
                '---------------------
                mobjSegParent.IncrementSegmentCount()

            End If
        End Set
    End Property

    ''' <summary>
    ''' Assign before Required = True.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal vData As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = vData
        End Set
    End Property

    Public ReadOnly Property EntityIDCode() As String
        Get
            ' Same "87" as the organisation form; NM102 separates them.
            EntityIDCode = "87"
        End Get
    End Property

    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            ' Person type code, matching the split of the name across NM103, NM104, NM105 and
            ' NM107.
            EntityTypeQualifier = "1"
        End Get
    End Property

    ''' <summary>
    ''' Carried in NM104.
    ''' </summary>
    Public Property FirstName() As String
        Get
            FirstName = msFirstName
        End Get
        Set(ByVal sVal As String)
            msFirstName = sVal
        End Set
    End Property

    Public Property IDCode() As String
        Get
            IDCode = msIDCode
        End Get
        Set(ByVal sVal As String)
            msIDCode = sVal
        End Set
    End Property

    Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants
        Get
            IDCodeQualifier = meIDCodeQual
        End Get
        Set(ByVal sVal As NGEPMCNM1Segments.IDCodeQualifier1Constants)
            meIDCodeQual = sVal
        End Set
    End Property

    Public Property LastName() As String
        Get
            LastName = msLastName
        End Get
        Set(ByVal sVal As String)
            msLastName = sVal
        End Set
    End Property

    Public Property MiddleName() As String
        Get
            MiddleName = msMiddleName
        End Get
        Set(ByVal sVal As String)
            msMiddleName = sVal
        End Set
    End Property

    Public Property NameSuffix() As String
        Get
            NameSuffix = msNameSuffix
        End Get
        Set(ByVal sVal As String)
            msNameSuffix = sVal
        End Set
    End Property

    ''' <summary>
    ''' Surname goes in NM103; for example LastName "Doe", FirstName "Ann" produces NM103 "Doe" and
    ''' NM104 "Ann".
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
        Get
            _NGEPMINM1Segment_NM103 = LastName
        End Get
        Set(ByVal sVal As String)
            LastName = sVal
        End Set
    End Property

    ''' <summary>
    ''' First name in NM104; writes through the interface are kept, unlike the organisation classes.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
        Get
            _NGEPMINM1Segment_NM104 = FirstName
        End Get
        Set(ByVal sVal As String)
            FirstName = sVal
        End Set
    End Property

    ''' <summary>
    ''' Middle name in NM105; reads and writes go to msMiddleName.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
        Get
            _NGEPMINM1Segment_NM105 = MiddleName
        End Get
        Set(ByVal sVal As String)
            MiddleName = sVal
        End Set
    End Property

    ''' <summary>
    ''' Writes are discarded; NM101 always reads "87".
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
        Get
            _NGEPMINM1Segment_NM101 = EntityIDCode
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Read-only; always "1".
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
        Get
            _NGEPMINM1Segment_NM102 = EntityTypeQualifier
        End Get
    End Property


    ''' <summary>
    ''' NM106 is not carried: String.Empty on read, writes ignored.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
        Get
            _NGEPMINM1Segment_NM106 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Suffix in NM107; this setter stores its value, unlike the empty setters of the organisation
    ''' classes.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
        Get
            _NGEPMINM1Segment_NM107 = NameSuffix
        End Get
        Set(ByVal Value As String)
            NameSuffix = Value
        End Set
    End Property


    Private Property _NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
        Get
            ' Same enum-to-string table as the organisation pay-to provider: "24", "34", "XX".
            Select Case IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                    _NGEPMINM1Segment_NM108 = "24"

                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                    _NGEPMINM1Segment_NM108 = "34"

                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                    _NGEPMINM1Segment_NM108 = "XX"

                ' None and undefined values return Nothing.
                Case Else
                    '------------------------------------------------------
                    ' There is no qualifier for NGEPMIDCodeQual1None value
                    '------------------------------------------------------
                    _NGEPMINM1Segment_NM108 = Nothing

            End Select
        End Get

        Set(ByVal sVal As String)
            ' Unrecognised strings, including Nothing, reset the qualifier to None.
            Select Case sVal
                Case "24"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum

                Case "34"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum

                Case "XX"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID

                Case Else
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None

            End Select
        End Set
    End Property

    ''' <summary>
    ''' NM109 and IDCode share msIDCode.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
        Get
            _NGEPMINM1Segment_NM109 = IDCode
        End Get
        Set(ByVal sVal As String)
            IDCode = sVal
        End Set
    End Property

    ''' <summary>
    ''' Each read calls SuppressPrintFields afresh with this instance.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_SuppressPrintFields(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            _NGEPMINM1Segment_SuppressPrintFields = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Uses the public Required so interface writes also increment the parent count.
    ''' </summary>
    Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Required
        End Get
        Set(ByVal bNew As Boolean)
            Required = bNew
        End Set
    End Property

    ''' <summary>
    ''' Same "NM1" as the other classes.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property
End Class

''' <summary>
''' Receiver with a qualifier that cannot be changed: NM108 always reports "46", so only the
''' organisation name and ID code vary per instance.
''' </summary>
Public Class NGEPMCNM1Receiver
    Implements _NGEPMINM1Segment

    ' member variables
    '=================
    Private msOrganizationName As String
    ''' <summary>
    ''' Returned unchanged by NM109; NM108 is "46" whatever this holds.
    ''' </summary>
    Private msIDCode As String
    ''' <summary>
    ''' Last value given to Required.
    ''' </summary>
    Private mbRequired As Boolean
    ''' <summary>
    ''' Nothing until SegmentParent is assigned.
    ''' </summary>
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

    ' CLASS MEMBERS
    '===============

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal bNew As Boolean)

            ' Check if the Segment gets required/optional and increment the segment count
            '   in the parent accordingly
            mbRequired = bNew
            ' Each True assignment increments the parent count; a missing parent raises
            ' NullReferenceException, and False never lowers the count.
            If mbRequired Then

                '---------------------
                ' Segment is required
                '---------------------
                mobjSegParent.IncrementSegmentCount()

            End If
        End Set
    End Property

    ''' <summary>
    ''' Assign before Required = True.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal vData As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = vData
        End Set
    End Property

    Public ReadOnly Property EntityIDCode() As String
        Get
            ' Same entity code as NGEPMCNM1Receiver275; the two differ in how NM108 is handled.
            EntityIDCode = "40"
        End Get
    End Property

    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            ' Organisation type code; NM104–NM107 stay blank.
            EntityTypeQualifier = "2"
        End Get
    End Property

    Public Property IDCode() As String
        Get
            IDCode = msIDCode
        End Get
        Set(ByVal sVal As String)
            msIDCode = sVal
        End Set
    End Property

    ''' <summary>
    ''' A read-only String here, not an enum as in the other classes, so no instance can report
    ''' anything but "46".
    ''' </summary>
    Public ReadOnly Property IDCodeQualifier() As String
        Get
            IDCodeQualifier = "46"
        End Get
    End Property

    Public Property OrganizationName() As String
        Get
            OrganizationName = msOrganizationName
        End Get
        Set(ByVal sVal As String)
            msOrganizationName = sVal
        End Set
    End Property

    ''' <summary>
    ''' NM103 and OrganizationName share msOrganizationName.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
        Get
            _NGEPMINM1Segment_NM103 = OrganizationName
        End Get
        Set(ByVal sVal As String)
            OrganizationName = sVal
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
        Get
            ' Writes are discarded; NM101 always reads "40".
            _NGEPMINM1Segment_NM101 = EntityIDCode
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
        Get
            _NGEPMINM1Segment_NM102 = EntityTypeQualifier
        End Get
    End Property

    ''' <summary>
    ''' Unused for an organisation: String.Empty, writes dropped.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
        Get
            _NGEPMINM1Segment_NM104 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
        Get
            _NGEPMINM1Segment_NM105 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
        Get
            _NGEPMINM1Segment_NM106 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
        Get
            _NGEPMINM1Segment_NM107 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Reads always give "46"; the setter is empty, so writing "XV" here is lost and NM108 still
    ''' reads "46".
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
        Get
            _NGEPMINM1Segment_NM108 = IDCodeQualifier
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
        Get
            ' NM109 passes IDCode through unchanged.
            _NGEPMINM1Segment_NM109 = IDCode
        End Get
        Set(ByVal sVal As String)
            IDCode = sVal
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_SuppressPrintFields(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            ' Delegates to SuppressPrintFields with this instance on every read.
            _NGEPMINM1Segment_SuppressPrintFields = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Routes through Required so the parent-count increment also happens on interface writes.
    ''' </summary>
    Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Required
        End Get
        Set(ByVal bNew As Boolean)
            Required = bNew
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property
End Class

''' <summary>
''' Receiver variant whose NM108 qualifier can be chosen; it reuses IDCodeQualifier3Constants, but
''' maps the PayerID value to "46" instead of the payer class's "PI".
''' </summary>
Public Class NGEPMCNM1Receiver275
    Implements _NGEPMINM1Segment

    ' member variables
    '=================
    Private msOrganizationName As String
    ''' <summary>
    ''' Returned unchanged by NM109.
    ''' </summary>
    Private msIDCode As String
    ''' <summary>
    ''' Same enum type as the payer class, but the string mapping in NM108 differs.
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier3Constants
    ''' <summary>
    ''' Last value given to Required.
    ''' </summary>
    Private mbRequired As Boolean
    ''' <summary>
    ''' Nothing until SegmentParent is assigned.
    ''' </summary>
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

    ' CLASS MEMBERS
    '===============

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal bNew As Boolean)

            ' Check if the Segment gets required/optional and increment the segment count
            '   in the parent accordingly
            mbRequired = bNew
            ' Each True assignment increments the parent count; a missing parent raises
            ' NullReferenceException.
            If mbRequired Then

                '---------------------
                ' Segment is required
                '---------------------
                mobjSegParent.IncrementSegmentCount()

            End If
        End Set
    End Property

    ''' <summary>
    ''' Assign before Required = True.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal vData As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = vData
        End Set
    End Property

    Public ReadOnly Property EntityIDCode() As String
        Get
            ' Same "40" as NGEPMCNM1Receiver.
            EntityIDCode = "40"
        End Get
    End Property

    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            EntityTypeQualifier = "2"
        End Get
    End Property

    Public Property IDCode() As String
        Get
            IDCode = msIDCode
        End Get
        Set(ByVal sVal As String)
            msIDCode = sVal
        End Set
    End Property

    ''' <summary>
    ''' Drives NM108; the same enum value yields a different string here than in the payer class.
    ''' </summary>
    Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier3Constants
        Get
            IDCodeQualifier = meIDCodeQual
        End Get
        Set(ByVal sVal As NGEPMCNM1Segments.IDCodeQualifier3Constants)
            meIDCodeQual = sVal
        End Set
    End Property

    Public Property OrganizationName() As String
        Get
            OrganizationName = msOrganizationName
        End Get
        Set(ByVal sVal As String)
            msOrganizationName = sVal
        End Set
    End Property

    ''' <summary>
    ''' NM103 and OrganizationName share one field.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
        Get
            _NGEPMINM1Segment_NM103 = OrganizationName
        End Get
        Set(ByVal sVal As String)
            OrganizationName = sVal
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
        Get
            ' Writes are discarded; NM101 always reads "40".
            _NGEPMINM1Segment_NM101 = EntityIDCode
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
        Get
            _NGEPMINM1Segment_NM102 = EntityTypeQualifier
        End Get
    End Property

    Private Property _NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
        Get
            ' Unused for an organisation: String.Empty, writes ignored.
            _NGEPMINM1Segment_NM104 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
        Get
            _NGEPMINM1Segment_NM105 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
        Get
            _NGEPMINM1Segment_NM106 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
        Get
            _NGEPMINM1Segment_NM107 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
        Get
            ' PayerID gives "46" and HealthCareFANPID gives "XV"; the payer class turns the same
            ' PayerID value into "PI".
            Select Case IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier3Constants.NGEPMIDCodeQual3PayerID
                    _NGEPMINM1Segment_NM108 = "46"

                Case NGEPMCNM1Segments.IDCodeQualifier3Constants.NGEPMIDCodeQual3HealthCareFANPID
                    _NGEPMINM1Segment_NM108 = "XV"

                ' None returns Nothing, as in the payer class.
                Case NGEPMCNM1Segments.IDCodeQualifier3Constants.NGEPMIDCodeQual3None
                    '------------------------------------------------------
                    ' There is no qualifier for NGEPMIDCodeQual3None value
                    '------------------------------------------------------
                    _NGEPMINM1Segment_NM108 = Nothing

                ' Only an enum value outside PayerID, HealthCareFANPID and None reaches this
                ' branch, and it returns String.Empty rather than Nothing.
                Case Else
                    _NGEPMINM1Segment_NM108 = String.Empty
            End Select

        End Get


        Set(ByVal sVal As String)
            ' "46" selects PayerID and "XV" selects HealthCareFANPID; "PI" is not recognised here,
            ' so writing "PI" gives None and NM108 then reads Nothing.
            Select Case sVal
                Case "46"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier3Constants.NGEPMIDCodeQual3PayerID

                Case "XV"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier3Constants.NGEPMIDCodeQual3HealthCareFANPID

                Case Else
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier3Constants.NGEPMIDCodeQual3None

            End Select
        End Set
    End Property

    ''' <summary>
    ''' NM109 and IDCode share msIDCode.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
        Get
            _NGEPMINM1Segment_NM109 = IDCode
        End Get
        Set(ByVal sVal As String)
            IDCode = sVal
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_SuppressPrintFields(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            ' Delegates to SuppressPrintFields with this instance on every read.
            _NGEPMINM1Segment_SuppressPrintFields = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Uses the public Required so interface writes also increment the parent count.
    ''' </summary>
    Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Required
        End Get
        Set(ByVal bNew As Boolean)
            Required = bNew
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property
End Class

''' <summary>
''' Person segment whose NM101 entity code is selectable: an enum picks between two codes, and the
''' person name and qualifier handling follow NGEPMCNM1PayToProviderPerson.
''' </summary>
Public Class NGEPMCNM1Referring
    Implements _NGEPMINM1Segment

    ' member variables
    '=================
    Private msFirstName As String
    ''' <summary>
    ''' Carried in NM105.
    ''' </summary>
    Private msMiddleName As String
    ''' <summary>
    ''' Carried in NM103.
    ''' </summary>
    Private msLastName As String
    ''' <summary>
    ''' Carried in NM107.
    ''' </summary>
    Private msNameSuffix As String
    ''' <summary>
    ''' Returned unchanged by NM109.
    ''' </summary>
    Private msIDCode As String
    ''' <summary>
    ''' Drives NM108 through the "24", "34" and "XX" table.
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants
    ''' <summary>
    ''' The only stored entity code in this file; every other class hard-codes NM101.
    ''' </summary>
    Private meEntityIDCode As NGEPMCNM1Segments.EntityIDCodeConstants
    ''' <summary>
    ''' Last value given to Required.
    ''' </summary>
    Private mbRequired As Boolean
    ''' <summary>
    ''' Nothing until SegmentParent is assigned.
    ''' </summary>
    Private mobjSegParent As SegmentParent.NGEPMISegmentParent

    ' CLASS MEMBERS
    '===============

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal bNew As Boolean)

            ' Check if the Segment gets required/optional and increment the segment count
            '   in the parent accordingly
            mbRequired = bNew
            ' Each True assignment increments the parent count; a missing parent raises
            ' NullReferenceException.
            If mbRequired Then

                '---------------------
                ' Segment is required
                '---------------------
                mobjSegParent.IncrementSegmentCount()

            End If
        End Set
    End Property

    ''' <summary>
    ''' Assign before Required = True.
    ''' </summary>
    Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal vData As SegmentParent.NGEPMISegmentParent)
            mobjSegParent = vData
        End Set
    End Property

    ''' <summary>
    ''' An enum here, where the other classes expose a read-only String; NM101 converts it.
    ''' </summary>
    Public Property EntityIDCode() As NGEPMCNM1Segments.EntityIDCodeConstants
        Get
            EntityIDCode = meEntityIDCode
        End Get
        Set(ByVal sVal As NGEPMCNM1Segments.EntityIDCodeConstants)
            meEntityIDCode = sVal
        End Set
    End Property

    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            ' Person type code for both entity codes this class can emit.
            EntityTypeQualifier = "1"
        End Get
    End Property

    Public Property FirstName() As String
        Get
            FirstName = msFirstName
        End Get
        Set(ByVal sVal As String)
            msFirstName = sVal
        End Set
    End Property

    Public Property IDCode() As String
        Get
            IDCode = msIDCode
        End Get
        Set(ByVal sVal As String)
            msIDCode = sVal
        End Set
    End Property

    Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants
        Get
            IDCodeQualifier = meIDCodeQual
        End Get
        Set(ByVal sVal As NGEPMCNM1Segments.IDCodeQualifier1Constants)
            meIDCodeQual = sVal
        End Set
    End Property

    Public Property LastName() As String
        Get
            LastName = msLastName
        End Get
        Set(ByVal sVal As String)
            msLastName = sVal
        End Set
    End Property

    Public Property MiddleName() As String
        Get
            MiddleName = msMiddleName
        End Get
        Set(ByVal sVal As String)
            msMiddleName = sVal
        End Set
    End Property

    Public Property NameSuffix() As String
        Get
            NameSuffix = msNameSuffix
        End Get
        Set(ByVal sVal As String)
            msNameSuffix = sVal
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
        Get
            ' Referring gives "DN" and PCP gives "P3"; any other enum value gives String.Empty.
            Select Case EntityIDCode
                Case NGEPMCNM1Segments.EntityIDCodeConstants.mmEntityIDCodeReferring
                    _NGEPMINM1Segment_NM101 = "DN"

                Case NGEPMCNM1Segments.EntityIDCodeConstants.mmEntityIDCodePCP
                    _NGEPMINM1Segment_NM101 = "P3"

                Case Else
                    _NGEPMINM1Segment_NM101 = String.Empty
            End Select
        End Get
        Set(ByVal sVal As String)
            ' There is no Case Else, so an unrecognised string leaves EntityIDCode unchanged.
            ' Example: writing "DN" then "XX" keeps Referring, and NM101 still reads "DN".
            Select Case sVal
                Case "DN"
                    EntityIDCode = NGEPMCNM1Segments.EntityIDCodeConstants.mmEntityIDCodeReferring

                Case "P3"
                    EntityIDCode = NGEPMCNM1Segments.EntityIDCodeConstants.mmEntityIDCodePCP
            End Select
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
        Get
            ' Read-only; always "1".
            _NGEPMINM1Segment_NM102 = EntityTypeQualifier
        End Get
    End Property


    ''' <summary>
    ''' Surname in NM103.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
        Get
            _NGEPMINM1Segment_NM103 = LastName
        End Get
        Set(ByVal sVal As String)
            LastName = sVal
        End Set
    End Property

    ''' <summary>
    ''' First name in NM104.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
        Get
            _NGEPMINM1Segment_NM104 = FirstName
        End Get
        Set(ByVal sVal As String)
            FirstName = sVal
        End Set
    End Property

    ''' <summary>
    ''' Middle name in NM105.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
        Get
            _NGEPMINM1Segment_NM105 = MiddleName
        End Get
        Set(ByVal sVal As String)
            MiddleName = sVal
        End Set
    End Property

    ''' <summary>
    ''' NM106 is not carried: String.Empty on read, writes ignored.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
        Get
            _NGEPMINM1Segment_NM106 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Suffix in NM107; writes are stored.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
        Get
            _NGEPMINM1Segment_NM107 = NameSuffix
        End Get
        Set(ByVal Value As String)
            NameSuffix = Value
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
        Get
            ' EmployerIDNum gives "24", SSNum gives "34" and HealthCareFANPID gives "XX".
            Select Case IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                    _NGEPMINM1Segment_NM108 = "24"

                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                    _NGEPMINM1Segment_NM108 = "34"

                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                    _NGEPMINM1Segment_NM108 = "XX"

                ' None returns Nothing.
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None
                    '------------------------------------------------------
                    ' There is no qualifier for NGEPMIDCodeQual1None value
                    '------------------------------------------------------
                    _NGEPMINM1Segment_NM108 = Nothing

                ' Reached only by an enum value outside the four listed; it returns String.Empty,
                ' not Nothing.
                Case Else
                    _NGEPMINM1Segment_NM108 = String.Empty
            End Select

        End Get

        Set(ByVal sVal As String)
            ' Unrecognised strings, including Nothing, reset the qualifier to None, unlike NM101's
            ' setter, which leaves the value as it was.
            Select Case sVal
                Case "24"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum

                Case "34"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum

                Case "XX"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID

                Case Else
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None

            End Select
        End Set
    End Property

    ''' <summary>
    ''' NM109 and IDCode share msIDCode.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
        Get
            _NGEPMINM1Segment_NM109 = IDCode
        End Get
        Set(ByVal sVal As String)
            IDCode = sVal
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_SuppressPrintFields(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            ' Delegates to SuppressPrintFields with this instance on every read.
            _NGEPMINM1Segment_SuppressPrintFields = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Routes through Required so the parent-count increment also happens on interface writes.
    ''' </summary>
    Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Required
        End Get
        Set(ByVal bNew As Boolean)
            Required = bNew
        End Set
    End Property

    Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            ' Same "NM1" as the other classes; NM101 distinguishes a referring entry from a PCP
            ' entry.
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property


End Class
