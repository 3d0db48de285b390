' Models an NM1 segment for an attending entity that is not a person, holding an organisation
' name, an ID code and its qualifier. The _NGEPMINM1Segment accessors expose these: fixed NM101
' and NM102, NM103 from the name, NM108 translated from the qualifier, and NM109 from the ID code.
' Unlike the service provider classes, NM108 here recognises only three qualifier codes.
' SegmentParent must be set before Required becomes True, since that setter calls into the parent.
Option Explicit On
Option Strict On
Public Class NGEPMCNM1AttendingNonPerson
    Implements _NGEPMINM1Segment


    Private msOrganizationName As String ' NM1 03 AN 1-60
    Private msIDCode As String ' NM1 09 AN 2-80
    ''' <summary>
    ''' NM108 turns this enum into text on read and parses text back into it on write.
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants ' NM1 08 N C65
    ''' <summary>
    ''' Backs Required and starts False, meaning the parent has not counted this segment yet.
    ''' </summary>
    Private mbRequired As Boolean

    ''' <summary>
    ''' It is Nothing until SegmentParent is assigned, and Required needs it when set True.
    ''' </summary>
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value


            ' Assigning True increments the parent's count every time, so two True assignments
            ' count twice. False leaves the count unchanged. Without a parent this line throws a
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
    ''' Fixed code "71" returned as NM101. It differs from the "1P" used by the service provider
    ''' classes.
    ''' </summary>
    Public ReadOnly Property EntityIDCode() As String  'R1
        Get
            EntityIDCode = "71"
        End Get
    End Property

    ''' <summary>
    ''' "2" is the non-person value, and the matching person class returns "1".
    ''' </summary>
    Public ReadOnly Property EntityTypeQualifier() As String 'R1
        Get
            EntityTypeQualifier = "2"
        End Get
    End Property

    Public Property OrganizationName() As String 'R60
        Get
            OrganizationName = msOrganizationName
        End Get

        Set(ByVal Value As String)
            msOrganizationName = Value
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

    Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants ' N C65
        Get
            IDCodeQualifier = meIDCodeQual
        End Get
        Set(ByVal Value As NGEPMCNM1Segments.IDCodeQualifier1Constants)
            meIDCodeQual = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter discards Value, so NM101 always reads EntityIDCode.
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
    ''' NM103 carries the organisation name and delegates both ways to OrganizationName.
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
    ''' NM104 through NM107 hold nothing for a non-person entity: reads give String.Empty and writes
    ''' are dropped.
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

            ' Only three enum values produce a code: EmployerIDNum gives "24", SSNum "34" and
            ' HealthCareFANPID "XX". Every other value, None and SvcProvNbr included, reaches Case
            ' Else and returns vbNullString. So assigning SvcProvNbr through IDCodeQualifier gives
            ' no NM108 text here.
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

            ' Text other than "24", "34" or "XX" sets None. Because "SV" is not among them,
            ' writing "SV" then reading back gives vbNullString.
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
    ''' NM109 reads and writes IDCode directly.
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
    ''' The output is whatever SuppressPrintFields returns for this instance and delimiter. This
    ''' class contributes only its accessor values.
    ''' </summary>
    Private ReadOnly Property NGEPMINM1Segment_PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get

            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Goes through the public Required, so interface callers trigger the same parent increment.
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
    ''' Constant "NM1" regardless of the data held.
    ''' </summary>
    Private ReadOnly Property NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property

End Class
