' Models an NM1 segment for a service provider who is a person, keeping last, first and middle
' names plus an ID code and its qualifier. It exposes these through the _NGEPMINM1Segment element
' accessors. NM101 and NM102 are fixed, NM103 to NM105 map onto the three name properties, NM108
' translates the qualifier enum to and from text, and NM109 passes through to IDCode. Required
' depends on SegmentParent having been assigned first, because setting it True calls into the
' parent. Output text comes from SuppressPrintFields applied to this instance.
Option Explicit On
Option Strict On
Public Class NGEPMCNM1275SvcProvPerson
    Implements _NGEPMINM1Segment


    ''' <summary>
    ''' These three fields back FirstName, MiddleName and LastName, which surface as NM104, NM105
    ''' and NM103 respectively. None is validated or trimmed on assignment.
    ''' </summary>
    Private msFirstName As String
    Private msMiddleName As String
    Private msLastName As String
    ''' <summary>
    ''' Kept as the enum. NM108 derives its text from this value on each read and rewrites it on
    ''' each write.
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants ' C65
    Private msIDCode As String
    ''' <summary>
    ''' Backs Required and starts False, so an instance is not counted until Required is set True.
    ''' </summary>
    Private mbRequired As Boolean

    ''' <summary>
    ''' Parent that counts this segment. It must be assigned through SegmentParent before Required
    ''' is set True.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value


            ' Each True assignment, repeated or not, calls IncrementSegmentCount once, while False
            ' never undoes an earlier count. A Nothing parent here raises a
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
    ''' Constant returned as NM101. It is the same value as in the non-person service provider
    ''' class.
    ''' </summary>
    Public ReadOnly Property EntityIDCode() As String  'R3 1P
        Get
            EntityIDCode = "1P"
        End Get
    End Property

    ''' <summary>
    ''' Returns "1" where the non-person classes return "2". It is surfaced unchanged as NM102.
    ''' </summary>
    Public ReadOnly Property EntityTypeQualifier() As String '(C68)
        Get
            EntityTypeQualifier = "1"
        End Get
    End Property

    Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants ' C65
        Get
            IDCodeQualifier = meIDCodeQual
        End Get
        Set(ByVal Value As NGEPMCNM1Segments.IDCodeQualifier1Constants)
            meIDCodeQual = Value
        End Set
    End Property

    Public Property IDCode() As String  'R80 AN 2-80
        Get
            IDCode = msIDCode
        End Get
        Set(ByVal Value As String)
            msIDCode = Value
        End Set
    End Property

    Public Property FirstName() As String 'O35
        Get
            FirstName = msFirstName
        End Get
        Set(ByVal Value As String)
            msFirstName = Value
        End Set
    End Property

    Public Property LastName() As String 'R60
        Get
            LastName = msLastName
        End Get
        Set(ByVal Value As String)
            msLastName = Value
        End Set
    End Property

    Public Property MiddleName() As String 'O25
        Get
            MiddleName = msMiddleName
        End Get
        Set(ByVal Value As String)
            msMiddleName = Value
        End Set
    End Property


    ''' <summary>
    ''' Writes through the interface are ignored, so NM101 always reads back EntityIDCode.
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
    ''' The last name comes first: NM103 is LastName, NM104 FirstName, NM105 MiddleName. Swapping
    ''' these would reorder the printed name parts.
    ''' </summary>
    Private Property NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
        Get
            NGEPMINM1Segment_NM103 = LastName
        End Get
        Set(ByVal Value As String)
            LastName = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes delegate to FirstName, so setting NM104 and reading FirstName give the same
    ''' string.
    ''' </summary>
    Private Property NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
        Get
            NGEPMINM1Segment_NM104 = FirstName
        End Get
        Set(ByVal Value As String)
            FirstName = Value
        End Set
    End Property

    ''' <summary>
    ''' MiddleName may stay Nothing if never assigned, and NM105 then reads Nothing.
    ''' </summary>
    Private Property NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
        Get
            NGEPMINM1Segment_NM105 = MiddleName
        End Get
        Set(ByVal Value As String)
            MiddleName = Value
        End Set
    End Property

    ''' <summary>
    ''' NM106 and NM107 are unused slots for this class: they always read String.Empty and ignore
    ''' writes.
    ''' </summary>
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
            ' EmployerIDNum yields "24", SSNum "34", HealthCareFANPID "XX" and SvcProvNbr "SV".
            ' None yields vbNullString, and any enum value outside these five yields String.Empty.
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
            ' Only "24", "34", "XX" and "SV" set a specific qualifier; everything else becomes
            ' None. For example, writing "SV" stores SvcProvNbr and reads back "SV", while writing
            ' "" stores None and reads back vbNullString.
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
    ''' NM109 is a direct alias for IDCode, with no length or format check.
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
    ''' Returns whatever SuppressPrintFields builds from this instance and sFieldDelimiter. No text
    ''' is assembled in this class.
    ''' </summary>
    Private ReadOnly Property NGEPMINM1Segment_PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get

            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Routes through the public Required, so the parent count rule applies to interface callers
    ''' too.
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
    ''' Always "NM1", independent of the entity or name data.
    ''' </summary>
    Private ReadOnly Property NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property

End Class
