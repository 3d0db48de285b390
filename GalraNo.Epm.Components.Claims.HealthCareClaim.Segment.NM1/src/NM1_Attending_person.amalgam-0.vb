' Models an NM1 segment for an attending entity that is a person, storing last, first and middle
' names, a suffix, an ID code and its qualifier. The _NGEPMINM1Segment accessors map NM103 to
' NM105 onto last, first and middle name, NM108 onto the qualifier text, and NM109 onto the ID
' code. NM101 and NM102 are fixed. Required calls into the parent when set True, so SegmentParent
' must be assigned first. SuppressPrintFields produces the printed form from this instance.
Option Explicit On
Option Strict On
Public Class NGEPMCNM1AttendingPerson
    Implements _NGEPMINM1Segment

    Private msFirstName As String '  O35
    Private msMiddleName As String ' O25
    Private msLastName As String ' R60
    Private msNameSuffix As String 'O10
    Private msIDCode As String ' R80
    ''' <summary>
    ''' Kept as the enum. NM108 converts it to one of "24", "34" or "XX", or to vbNullString.
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants   'C65
    ''' <summary>
    ''' Starts False, so the segment is uncounted until Required is set True.
    ''' </summary>
    Private mbRequired As Boolean

    ''' <summary>
    ''' Must be assigned through SegmentParent before Required is set True.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value


            ' Each True assignment, including a repeat, adds one to the parent's count, and False
            ' does not subtract. A missing parent makes this line throw a NullReferenceException.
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
    ''' Constant "71", shared with the non-person attending class and returned as NM101.
    ''' </summary>
    Public ReadOnly Property EntityIDCode() As String  'R1
        Get
            EntityIDCode = "71"
        End Get
    End Property

    ''' <summary>
    ''' "1" marks the person variant, and it is returned unchanged as NM102.
    ''' </summary>
    Public ReadOnly Property EntityTypeQualifier() As String 'R1
        Get
            EntityTypeQualifier = "1"
        End Get
    End Property

    Public Property FirstName() As String 'O35
        Get
            FirstName = msFirstName
        End Get
        Set(ByVal Value As String)
            msFirstName = Value
        End Set
    End Property

    Public Property IDCode() As String 'R80
        Get
            IDCode = msIDCode
        End Get
        Set(ByVal Value As String)
            msIDCode = Value
        End Set
    End Property

    Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants  'C65
        Get
            IDCodeQualifier = meIDCodeQual
        End Get
        Set(ByVal Value As NGEPMCNM1Segments.IDCodeQualifier1Constants)
            meIDCodeQual = Value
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

    Public Property NameSuffix() As String 'O25
        Get
            NameSuffix = msNameSuffix
        End Get
        Set(ByVal Value As String)
            msNameSuffix = Value
        End Set
    End Property

    ''' <summary>
    ''' Writing NM101 has no effect; it always reads EntityIDCode.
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
    ''' NM103 is the last name, while the first and middle names follow in NM104 and NM105.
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
    ''' Delegates to FirstName in both directions, so the two always agree.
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
    ''' Returns Nothing if MiddleName was never assigned.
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
    ''' NM106 and NM107 always read String.Empty, and writes to them are dropped.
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
            ' EmployerIDNum yields "24", SSNum "34" and HealthCareFANPID "XX". All other enum
            ' values, including None and SvcProvNbr, yield vbNullString.
            Select Case IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                    NGEPMINM1Segment_NM108 = "24"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                    NGEPMINM1Segment_NM108 = "34"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                    NGEPMINM1Segment_NM108 = "XX"
                Case Else
                    NGEPMINM1Segment_NM108 = vbNullString
            End Select


        End Get
        Set(ByVal Value As String)
            ' Only "24", "34" and "XX" set a specific qualifier; anything else, "SV" included,
            ' sets None. For example, writing "34" reads back "34", but writing "SV" reads back
            ' vbNullString.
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
    ''' NM109 is a direct pass-through to IDCode.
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
    ''' The result is what SuppressPrintFields returns when given this instance and the delimiter.
    ''' </summary>
    Private ReadOnly Property NGEPMINM1Segment_PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get

            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Uses the public Required, so the parent increment also happens for interface writes.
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
    ''' Always "NM1" for this class.
    ''' </summary>
    Private ReadOnly Property NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property

End Class
