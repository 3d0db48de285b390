' Two classes present a service-provider person as an NM1 segment by mapping their own properties
' onto the positional NM101–NM109 fields of _NGEPMINM1Segment. SegmentParent must be assigned
' before Required is set to True, because that setter calls IncrementSegmentCount on the parent.
' The default Item property passes the object and a field delimiter to
' modNM1Segment.SuppressPrintFields to render the segment text. The first class holds names and a
' selectable ID qualifier, while the second holds only an ID code with a fixed "XX" qualifier.
' Setters marked not importing discard incoming values, so only some fields survive a
' write-then-read.
Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' Person form of the segment, with last, first and middle names plus an ID code whose qualifier is
''' chosen through an enum.
''' </summary>
Public Class NGEPMCNM1SvcProvPerson
    Implements _NGEPMINM1Segment

#Region "Private vars"
    ''' <summary>
    ''' Enum form of the NM108 qualifier, translated to and from its code text by _NM108.
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants
    Private msIDCode As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent
    Private msFirstName As String
    Private msLastName As String
    Private msMiddleName As String
#End Region

#Region "class props"
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            ' The count rises on every assignment of True, so setting True twice counts twice, and
            ' setting False never lowers it.
            mbRequired = Value
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property
    ''' <summary>
    ''' NM101 always reads this constant, and writes through the interface are dropped.
    ''' </summary>
    Public ReadOnly Property EntityIDCode() As String
        Get
            EntityIDCode = "QB"
        End Get
    End Property
    ''' <summary>
    ''' Backs NM102, which the interface declares read-only, so this value cannot be changed from
    ''' outside.
    ''' </summary>
    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            EntityTypeQualifier = "1"
        End Get
    End Property
    Public Property FirstName() As String
        Get
            FirstName = msFirstName
        End Get
        Set(ByVal Value As String)
            msFirstName = Value
        End Set
    End Property
    Public Property LastName() As String
        Get
            LastName = msLastName
        End Get
        Set(ByVal Value As String)
            msLastName = Value
        End Set
    End Property
    Public Property MiddleName() As String
        Get
            MiddleName = msMiddleName
        End Get
        Set(ByVal Value As String)
            msMiddleName = Value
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
    Public Property IDCode() As String
        Get
            IDCode = msIDCode
        End Get
        Set(ByVal Value As String)
            msIDCode = Value
        End Set
    End Property
#End Region

#Region "Interface props"
    Private Property _NM101() As String Implements _NGEPMINM1Segment.NM101
        Get
            _NM101 = EntityIDCode
        End Get
        Set(ByVal Value As String)
            'not importing
        End Set
    End Property

    Private ReadOnly Property _NM102() As String Implements _NGEPMINM1Segment.NM102
        Get
            _NM102 = EntityTypeQualifier
        End Get
    End Property

    ''' <summary>
    ''' NM103 carries the last name, NM104 the first and NM105 the middle, which differs from the
    ''' order the properties are declared in.
    ''' </summary>
    Private Property _NM103() As String Implements _NGEPMINM1Segment.NM103
        Get
            _NM103 = LastName

        End Get
        Set(ByVal Value As String)
            LastName = Value
        End Set
    End Property

    Private Property _NM104() As String Implements _NGEPMINM1Segment.NM104
        Get
            _NM104 = FirstName
        End Get
        Set(ByVal Value As String)
            FirstName = Value
        End Set
    End Property

    Private Property _NM105() As String Implements _NGEPMINM1Segment.NM105
        Get
            _NM105 = MiddleName
        End Get
        Set(ByVal Value As String)
            MiddleName = Value
        End Set
    End Property

    ''' <summary>
    ''' NM106 and NM107 always read empty and ignore writes, so the formatter receives nothing for
    ''' them.
    ''' </summary>
    Private Property _NM106() As String Implements _NGEPMINM1Segment.NM106
        Get
            _NM106 = String.Empty
        End Get
        Set(ByVal Value As String)
            'not importing
        End Set
    End Property

    Private Property _NM107() As String Implements _NGEPMINM1Segment.NM107
        Get
            _NM107 = String.Empty
        End Get
        Set(ByVal Value As String)
            'not importing
        End Set
    End Property

    ''' <summary>
    ''' Reading a None qualifier returns Nothing, while any enum value not listed here returns an
    ''' empty string. The formatter therefore sees two different empty cases.
    ''' </summary>
    Private Property _NM108() As String Implements _NGEPMINM1Segment.NM108
        Get
            Select Case IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                    _NM108 = "24"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                    _NM108 = "34"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                    _NM108 = "XX"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None
                    _NM108 = Nothing
                Case Else
                    _NM108 = ""
            End Select
        End Get
        Set(ByVal Value As String)
            ' A write round-trips only for "24", "34" and "XX". Any other text, such as "ZZ",
            ' stores None, so a later read returns Nothing rather than "ZZ".
            Select Case Value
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
    ''' The ID code is stored unchecked and separately from the qualifier, so the two can disagree
    ''' if only one is set.
    ''' </summary>
    Private Property _NM109() As String Implements _NGEPMINM1Segment.NM109
        Get
            _NM109 = IDCode
        End Get
        Set(ByVal Value As String)
            IDCode = Value
        End Set
    End Property

    ''' <summary>
    ''' The formatter receives Me, so the rendered text reflects the current values of the NM1xx
    ''' getters when Item is read.
    ''' </summary>
    Private ReadOnly Property _Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            _Item = modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' This routes through the public Required property, so setting the flag through the interface
    ''' also increments the parent's count.
    ''' </summary>
    Private Property _Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    Private ReadOnly Property __SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            __SegName = "NM1"
        End Get
    End Property
#End Region
End Class
''' <summary>
''' Reduced form of the segment that carries only an ID code. The names are always blank and the
''' qualifier is always "XX".
''' </summary>
Public Class NGEPMCNM1SvcPurchSvcProvPerson
    Implements _NGEPMINM1Segment

#Region "Private vars"
    Private msIDCode As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent
#End Region

#Region "class props"
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            If mbRequired Then
                ' As in the person class, each True assignment increments the parent's count, so
                ' SegmentParent must be set first.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property
    Public ReadOnly Property EntityIDCode() As String
        Get
            EntityIDCode = "QB"
        End Get
    End Property
    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            EntityTypeQualifier = "1"
        End Get
    End Property
    Public Property IDCode() As String
        Get
            IDCode = msIDCode
        End Get
        Set(ByVal Value As String)
            msIDCode = Value
        End Set
    End Property
#End Region

#Region "Interface props"

    Private Property _NM101() As String Implements _NGEPMINM1Segment.NM101
        Get
            _NM101 = EntityIDCode
        End Get
        Set(ByVal Value As String)
            'not importing
        End Set
    End Property

    Private ReadOnly Property _NM102() As String Implements _NGEPMINM1Segment.NM102
        Get
            _NM102 = EntityTypeQualifier
        End Get
    End Property

    ''' <summary>
    ''' NM103 through NM107 always read empty and ignore writes, so no name data passes through this
    ''' class.
    ''' </summary>
    Private Property _NM103() As String Implements _NGEPMINM1Segment.NM103
        Get
            _NM103 = String.Empty
        End Get
        Set(ByVal Value As String)
            'Not importing
        End Set
    End Property

    Private Property _NM104() As String Implements _NGEPMINM1Segment.NM104
        Get
            _NM104 = String.Empty
        End Get
        Set(ByVal Value As String)
            'Not importing
        End Set
    End Property

    Private Property _NM105() As String Implements _NGEPMINM1Segment.NM105
        Get
            _NM105 = String.Empty
        End Get
        Set(ByVal Value As String)
            'not importing
        End Set
    End Property

    Private Property _NM106() As String Implements _NGEPMINM1Segment.NM106
        Get
            _NM106 = String.Empty
        End Get
        Set(ByVal Value As String)
            'not importing
        End Set
    End Property

    Private Property _NM107() As String Implements _NGEPMINM1Segment.NM107
        Get
            _NM107 = String.Empty
        End Get
        Set(ByVal Value As String)
            'Not importing
        End Set
    End Property

    ''' <summary>
    ''' The qualifier is fixed, so an incoming NM108 value is discarded and later reads still return
    ''' "XX".
    ''' </summary>
    Private Property _NM108() As String Implements _NGEPMINM1Segment.NM108
        Get
            _NM108 = "XX"
        End Get
        Set(ByVal Value As String)
            'Not importing
        End Set
    End Property

    ''' <summary>
    ''' NM109 is the only field of this class that accepts imported data.
    ''' </summary>
    Private Property _NM109() As String Implements _NGEPMINM1Segment.NM109
        Get
            _NM109 = IDCode
        End Get
        Set(ByVal Value As String)
            IDCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Rendering follows the same path as the person class, using this class's blank name fields
    ''' and fixed qualifier.
    ''' </summary>
    Private ReadOnly Property _Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            _Item = modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    Private Property _Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    Private ReadOnly Property __SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            __SegName = "NM1"
        End Get
    End Property
#End Region
End Class
