' Holds one NM1 organization record with fixed entity identifier "FA" and entity type "2", exposed
' through _NGEPMINM1Segment. OrganizationName feeds NM103, and the qualifier enum and IDCode feed
' NM108 and NM109. NM104 to NM107 are always empty. Apart from the NM101 constant, the element
' mapping matches NGEPMCNM1SubscriberNonPerson. SegmentParent must be assigned before Required is
' set to True.
Option Strict On
Option Explicit On
Imports GalraNo.Epm.Components.Claims.SegmentParent
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.modNM1Segment
Public Class NGEPMCNM1SvcFac
    Implements _NGEPMINM1Segment

    Private msOrganizationName As String
    Private msIDCode As String
    ''' <summary>
    ''' The single stored copy of the qualifier; NM108 converts it to and from "24", "34" and "XX".
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants

    Private mbRequired As Boolean
    ''' <summary>
    ''' Needed by the Required setter to report the segment.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

#Region " NM1 Segment Properties "

    ''' <summary>
    ''' True calls IncrementSegmentCount on every assignment, so setting it twice counts twice.
    ''' False leaves the count alone. If no parent is set, True throws a NullReferenceException.
    ''' </summary>
    Public Property Required() As Boolean
        Set(ByVal Value As Boolean)
            Me.mbRequired = Value

            If Me.mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
        Get
            Return Me.mbRequired
        End Get
    End Property

    Public Property SegmentParent() As NGEPMISegmentParent
        Set(ByVal Value As NGEPMISegmentParent)
            Me.mobjSegParent = Value
        End Set
        Get
            Return Me.mobjSegParent
        End Get
    End Property
    ''' <summary>
    ''' Fixed; for a facility whose entity code must vary, NGEPMCNM1SvcFacLoc holds it as a settable
    ''' enum.
    ''' </summary>
    Public ReadOnly Property EntityIDCode() As String
        Get
            Return "FA"
        End Get
    End Property
    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            Return "2"
        End Get
    End Property
    Public Property OrganizationName() As String
        Get
            Return Me.msOrganizationName
        End Get
        Set(ByVal Value As String)
            Me.msOrganizationName = Value
        End Set
    End Property
    Public Property IDCode() As String
        Get
            Return Me.msIDCode
        End Get
        Set(ByVal Value As String)
            Me.msIDCode = Value
        End Set
    End Property
    Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier1Constants
        Get
            Return (Me.meIDCodeQual)
        End Get
        Set(ByVal Value As NGEPMCNM1Segments.IDCodeQualifier1Constants)
            Me.meIDCodeQual = Value
        End Set
    End Property

#End Region

#Region " _NGEPMINM1Segment Interface Implimentation "

    ''' <summary>
    ''' The interface setter ignores its value, keeping "FA".
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM101() As String Implements _NGEPMINM1Segment.NM101
        Get
            Return EntityIDCode
        End Get
        Set(ByVal Value As String)
            'do nothing because NM101 is readonly
        End Set
    End Property
    Private ReadOnly Property _NGEPMINM1Segment_NM102() As String Implements _NGEPMINM1Segment.NM102
        Get
            Return EntityTypeQualifier
        End Get
    End Property
    ''' <summary>
    ''' NM103 reads and writes the organization name.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
        Get
            Return OrganizationName
        End Get
        Set(ByVal Value As String)
            OrganizationName = Value
        End Set
    End Property
    ''' <summary>
    ''' NM104 to NM107 are placeholders: reads are String.Empty and writes are discarded.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'Do nothing
        End Set
    End Property
    Private Property _NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'Do nothing
        End Set
    End Property
    Private Property _NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'Do nothing
        End Set
    End Property
    Private Property _NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'Do nothing
        End Set
    End Property
    ''' <summary>
    ''' Example: NGEPMIDCodeQual1EmployerIDNum reads "24". NGEPMIDCodeQual1None, or any other value,
    ''' reads Nothing.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM108() As String Implements _NGEPMINM1Segment.NM108
        Get
            Select Case Me.IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                    Return "24"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                    Return "34"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                    Return "XX"
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' Unknown strings, including Nothing, set NGEPMIDCodeQual1None rather than keeping the
            ' previous qualifier.
            Select Case Value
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
    ''' Stored without validation against NM108.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM109() As String Implements _NGEPMINM1Segment.NM109
        Get
            Return Me.IDCode
        End Get
        Set(ByVal Value As String)
            Me.IDCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Hands this instance and the unchanged delimiter to SuppressPrintFields.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_PrintSegment(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Uses Required, so interface callers also increment the parent count.
    ''' </summary>
    Private Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            Return Me.Required
        End Get
        Set(ByVal Value As Boolean)
            Me.Required = Value
        End Set
    End Property
    ''' <summary>
    ''' Constant segment name, shared with the other NM1 classes.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            Return "NM1"
        End Get
    End Property

#End Region


End Class
