' Holds one NM1 name record for a person, with fixed entity identifier "DQ" and entity type "1".
' It combines the person name layout (NM103 last, NM104 first, NM105 middle, NM107 suffix, NM106
' empty) with the organization-style qualifier enum IDCodeQualifier1Constants and its codes "24",
' "34" and "XX". Callers fill the public properties and read element strings through
' _NGEPMINM1Segment. The interface setters write back into the same fields, so both views share
' one state. SegmentParent has to be assigned before Required is set to True.
Option Strict On
Option Explicit On
Imports GalraNo.Epm.Components.Claims.SegmentParent
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.modNM1Segment
Public Class NGEPMCNM1Supervising
    Implements _NGEPMINM1Segment

    Private msFirstName As String
    Private msMiddleName As String
    Private msLastName As String
    Private msNameSuffix As String
    Private msIDCode As String
    ''' <summary>
    ''' This is a person class, but it uses the first qualifier enum, so "MI" and "ZZ" are not
    ''' recognised here, unlike in NGEPMCNM1SubscriberPerson.
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier1Constants

    Private mbRequired As Boolean
    ''' <summary>
    ''' Owner of the segment count; the Required setter dereferences it.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

#Region " NM1 Segment Properties "

    ''' <summary>
    ''' Each True assignment increments the parent's count again, even when the flag was already
    ''' True, and False never decrements it. Assigning True before SegmentParent is set throws a
    ''' NullReferenceException.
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
    ''' Constant "DQ"; NM101 returns it and ignores writes.
    ''' </summary>
    Public ReadOnly Property EntityIDCode() As String
        Get
            Return "DQ"
        End Get
    End Property
    ''' <summary>
    ''' Same type value "1" as NGEPMCNM1SubscriberPerson, matching the name-part layout of NM103 to
    ''' NM107.
    ''' </summary>
    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            Return "1"
        End Get
    End Property
    Public Property FirstName() As String
        Get
            Return Me.msFirstName
        End Get
        Set(ByVal Value As String)
            Me.msFirstName = Value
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
    Public Property LastName() As String
        Get
            Return Me.msLastName
        End Get
        Set(ByVal Value As String)
            Me.msLastName = Value
        End Set
    End Property
    Public Property MiddleName() As String
        Get
            Return Me.msMiddleName
        End Get
        Set(ByVal Value As String)
            Me.msMiddleName = Value
        End Set
    End Property
    Public Property NameSuffix() As String
        Get
            Return Me.msNameSuffix
        End Get
        Set(ByVal Value As String)
            Me.msNameSuffix = Value
        End Set
    End Property

#End Region

#Region " _NGEPMINM1Segment Interface Implimentation "

    ''' <summary>
    ''' Writes are dropped so the constant cannot be replaced.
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
    ''' NM103 takes the last name; the first name follows in NM104.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM103() As String Implements _NGEPMINM1Segment.NM103
        Get
            Return LastName
        End Get
        Set(ByVal Value As String)
            LastName = Value
        End Set
    End Property
    Private Property _NGEPMINM1Segment_NM104() As String Implements _NGEPMINM1Segment.NM104
        Get
            Return FirstName
        End Get
        Set(ByVal Value As String)
            FirstName = Value
        End Set
    End Property
    Private Property _NGEPMINM1Segment_NM105() As String Implements _NGEPMINM1Segment.NM105
        Get
            Return MiddleName
        End Get
        Set(ByVal Value As String)
            MiddleName = Value
        End Set
    End Property
    ''' <summary>
    ''' NM106 has no backing field: reads are String.Empty and writes are ignored.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM106() As String Implements _NGEPMINM1Segment.NM106
        Get
            Return String.Empty
        End Get
        Set(ByVal Value As String)
            'Do nothing
        End Set
    End Property
    ''' <summary>
    ''' The suffix skips NM106 and lands in NM107.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM107() As String Implements _NGEPMINM1Segment.NM107
        Get
            Return NameSuffix
        End Get
        Set(ByVal Value As String)
            NameSuffix = Value
        End Set
    End Property
    ''' <summary>
    ''' Example: NGEPMIDCodeQual1HealthCareFANPID reads "XX". NGEPMIDCodeQual1None, or any unlisted
    ''' value, reads Nothing.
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
            ' "24", "34" and "XX" round-trip through the enum. Anything else, including Nothing,
            ' becomes NGEPMIDCodeQual1None and then reads back as Nothing.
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
    ''' Kept as given; nothing ties it to the qualifier.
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
    ''' The delimiter is passed unchanged to SuppressPrintFields with this instance.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_PrintSegment(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            Return SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Delegates to Required, so the parent count also moves when the interface is used.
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
    ''' The segment name is fixed; the entity code in NM101 is what sets this class apart.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            Return "NM1"
        End Get
    End Property

#End Region


End Class
