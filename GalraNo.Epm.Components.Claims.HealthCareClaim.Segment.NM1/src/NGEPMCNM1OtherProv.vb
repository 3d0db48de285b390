' Holds a person's name and identifier for an NM1 segment, with NM101 fixed at "73" and NM102 at
' "1". The private interface members place the stored fields: NM103 last name, NM104 first, NM105
' middle, NM107 suffix and NM109 the ID, while NM106 is always empty. NM108 converts between
' IDCodeQualifier1Constants and its code text in both directions. Public properties and interface
' setters write the same backing fields, so either path can load the object. Item then hands it to
' modNM1Segment.SuppressPrintFields. SegmentParent must be set before Required becomes True.
Imports GalraNo.Epm.Components.Claims.SegmentParent
Public Class NGEPMCNM1OtherProv
    Implements _NGEPMINM1Segment

    Private msFirstName As String
    Private msMiddleName As String
    Private msLastName As String
    Private msNameSuffix As String
    Private msIDCode As String
    ''' <summary>
    ''' Enum behind NM108. NGEPMIDCodeQual1None, and any member not listed in NM108's getter, read
    ''' back as Nothing.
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
            ' Each True assignment adds one to the parent's segment count, and False removes
            ' nothing. A missing SegmentParent raises NullReferenceException here.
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

    ''' <summary>
    ''' Stored unchanged. NM109 reads and writes the same field, so the two stay identical.
    ''' </summary>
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

    Private Property _NGEPMINM1Segment_NM901 As String Implements _NGEPMINM1Segment.NM101
        Get
            _NGEPMINM1Segment_NM901 = EntityIDCode
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    ''' <summary>
    ''' Works on msLastName directly rather than through LastName. The effect is the same because
    ''' LastName adds no logic. Unset, this reads as Nothing.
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
    ''' NM106 has no backing field: it always reads empty, and writes are dropped.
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


    ''' <summary>
    ''' For example, IDCodeQualifier = NGEPMIDCodeQual1SSNum reads as "34". An unmapped qualifier
    ''' yields Nothing, not String.Empty as the blank elements of this class do.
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
            ' Inverse for "24", "34" and "XX". Any other text, Nothing included, resets the
            ' qualifier to NGEPMIDCodeQual1None rather than keeping the old one. A following read
            ' then returns Nothing.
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
    ''' Shares msIDCode with the public IDCode property, so no conversion or check is applied.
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
    ''' Text output is built by modNM1Segment.SuppressPrintFields from this instance and the
    ''' caller's delimiter.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Goes through the public Required, so writes here also drive the parent's segment count.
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
