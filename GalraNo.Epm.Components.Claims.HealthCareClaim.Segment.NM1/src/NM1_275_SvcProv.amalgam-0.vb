' Models an NM1 segment for a non-person service provider, identified by one organisation name
' plus an ID code and its qualifier. It exposes these through the _NGEPMINM1Segment element
' accessors NM101 to NM109. NM101 and NM102 are fixed values, NM103 and NM109 pass through to the
' public name and ID properties, and NM108 translates between the qualifier enum and its
' two-character text. SegmentParent must be assigned before Required is set to True, because that
' setter asks the parent to count the segment. PrintString hands the instance and delimiter to
' SuppressPrintFields.
Option Explicit On
Option Strict On

Public Class NGEPMCNM1275SvcProvNonPerson
    Implements _NGEPMINM1Segment

    ''' <summary>
    ''' Backs OrganizationName and therefore NM103. It stays Nothing until something assigns it.
    ''' </summary>
    Private msOrganizationName As String
    ''' <summary>
    ''' Stored as the enum rather than as text. NM108 converts it to and from its two-character code
    ''' on every access.
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants
    Private msIDCode As String
    ''' <summary>
    ''' Backs Required. A new instance starts False and has not been counted by the parent.
    ''' </summary>
    Private mbRequired As Boolean

    ''' <summary>
    ''' Receives IncrementSegmentCount when Required becomes True. It is Nothing until SegmentParent
    ''' is assigned.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value


            ' Every assignment of True adds one to the parent's count, repeats included, so
            ' setting True twice counts twice. Assigning False stores the flag but never
            ' decrements. mobjSegParent must already be set, or this call throws a
            ' NullReferenceException.
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()

            End If
        End Set
    End Property

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Fixed value returned as NM101. It has no setter, so the entity code cannot vary per
    ''' instance.
    ''' </summary>
    Public ReadOnly Property EntityIDCode() As String  '1P

        Get
            EntityIDCode = "1P"
        End Get
    End Property

    ''' <summary>
    ''' Fixed at "2" and returned as NM102. The person classes in this document return "1" here
    ''' instead.
    ''' </summary>
    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            EntityTypeQualifier = "2"
        End Get
    End Property

    Public Property OrganizationName() As String 'R90
        Get
            OrganizationName = msOrganizationName
        End Get
        Set(ByVal Value As String)
            msOrganizationName = Value
        End Set
    End Property

    Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants ' C65
        Get
            IDCodeQualifier = meIDCodeQual
        End Get
        Set(ByVal Value As NGEPMCNM1Segments.IDCodeQualifier1Constants)
            meIDCodeQual = Value
        End Set
    End Property

    Public Property IDCode() As String 'AN 2-80
        Get
            IDCode = msIDCode
        End Get
        Set(ByVal Value As String)
            msIDCode = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter discards Value, so writing NM101 through the interface leaves it equal to
    ''' EntityIDCode.
    ''' </summary>
    Private Property NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
        Get
            NGEPMINM1Segment_NM101 = EntityIDCode
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private ReadOnly Property NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
        Get
            NGEPMINM1Segment_NM102 = EntityTypeQualifier
        End Get
    End Property

    ''' <summary>
    ''' NM103 carries the organisation name. Reads and writes both go through OrganizationName, so
    ''' the two views cannot drift apart.
    ''' </summary>
    Private Property NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
        Get
            NGEPMINM1Segment_NM103 = OrganizationName
        End Get
        Set(ByVal Value As String)
            OrganizationName = Value
        End Set
    End Property

    ''' <summary>
    ''' NM104 to NM107 have no backing data for this entity: reads give String.Empty and writes are
    ''' dropped.
    ''' </summary>
    Private Property NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
        Get
            NGEPMINM1Segment_NM104 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Property NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
        Get
            NGEPMINM1Segment_NM105 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Property NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
        Get
            NGEPMINM1Segment_NM106 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Property NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
        Get
            NGEPMINM1Segment_NM107 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Property NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
        Get
            ' Maps the stored enum to its code: EmployerIDNum gives "24", SSNum "34",
            ' HealthCareFANPID "XX" and SvcProvNbr "SV". None returns vbNullString, while any
            ' other enum value falls to String.Empty.
            Select Case IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                    NGEPMINM1Segment_NM108 = "24"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                    NGEPMINM1Segment_NM108 = "34"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                    NGEPMINM1Segment_NM108 = "XX"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SvcProvNbr
                    NGEPMINM1Segment_NM108 = "SV"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None
                    NGEPMINM1Segment_NM108 = vbNullString
                Case Else
                    NGEPMINM1Segment_NM108 = String.Empty
            End Select
        End Get
        Set(ByVal Value As String)
            ' Reverses the getter's mapping for exactly "24", "34", "XX" and "SV"; any other text,
            ' including an empty string, sets None. For example, writing "XX" then reading returns
            ' "XX", but writing "ZZ" then reading returns vbNullString.
            Select Case Value
                Case "24"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                Case "34"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                Case "XX"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                Case "SV"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SvcProvNbr
                Case Else
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None
            End Select
        End Set
    End Property

    ''' <summary>
    ''' NM109 passes straight through to IDCode in both directions.
    ''' </summary>
    Private Property NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
        Get
            NGEPMINM1Segment_NM109 = IDCode
        End Get
        Set(ByVal Value As String)
            IDCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds nothing itself. The returned text is whatever SuppressPrintFields produces for this
    ''' instance and the given delimiter.
    ''' </summary>
    Private ReadOnly Property NGEPMINM1Segment_PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get

            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Interface access goes through the public Required, so setting True this way also increments
    ''' the parent's count.
    ''' </summary>
    Private Property NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            NGEPMINM1Segment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    ''' <summary>
    ''' The segment name is the constant "NM1" for every instance.
    ''' </summary>
    Private ReadOnly Property NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property

End Class
