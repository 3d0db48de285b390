' Holds a patient's name and identifier for an NM1 segment, with NM101 fixed at "QC" and NM102 at
' "1". The private _NGEPMINM1Segment members route through the public properties. Last, first and
' middle name, suffix and ID fill NM103, NM104, NM105, NM107 and NM109, and NM106 is always empty.
' NM108 converts IDCodeQualifier4Constants to "MI" or "ZZ" and back. Unlike the provider segments,
' its setter rejects any other text with an ArgumentException. Item gives the instance to
' modNM1Segment.SuppressPrintFields. SegmentParent must be assigned before Required is set to
' True.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Public Class NGEPMCNM1Patient
    Implements _NGEPMINM1Segment

    Private msLastName As String
    Private msFirstName As String
    Private msMiddleName As String
    Private msNameSuffix As String
    Private msIDCode As String

    ''' <summary>
    ''' Qualifier from IDCodeQualifier4Constants. Only the member ID and mutually defined members
    ''' produce text in NM108.
    ''' </summary>
    Private meIDCodeQual As NGEPMCNM1Segments.IDCodeQualifier4Constants
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)

            mbRequired = Value
            ' Adds one to the parent's count on each True assignment and none on False.
            ' NullReferenceException if SegmentParent is still Nothing.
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
            ' Constant for NM101. The interface setter for NM101 is empty, so this cannot be
            ' overridden.
            Return "QC"
        End Get
    End Property

    Public ReadOnly Property EntityTypeQualifier As String
        Get
            Return "1"
        End Get
    End Property

    Public Property LastName As String
        Get
            Return msLastName
        End Get
        Set(ByVal value As String)
            msLastName = value
        End Set
    End Property

    Public Property FirstName As String
        Get
            Return msFirstName
        End Get
        Set(ByVal value As String)
            msFirstName = value
        End Set
    End Property

    Public Property MiddleName As String
        Get
            Return msMiddleName
        End Get
        Set(ByVal value As String)
            msMiddleName = value
        End Set
    End Property

    Public Property NameSuffix As String
        Get
            Return msNameSuffix
        End Get
        Set(ByVal value As String)
            msNameSuffix = value
        End Set
    End Property

    Public Property IDCode() As String
        Get
            Return msIDCode
        End Get
        Set(ByVal Value As String)
            msIDCode = Value
        End Set
    End Property

    Public Property IDCodeQualifier() As NGEPMCNM1Segments.IDCodeQualifier4Constants
        Get
            Return meIDCodeQual
        End Get
        Set(ByVal Value As NGEPMCNM1Segments.IDCodeQualifier4Constants)
            meIDCodeQual = Value
        End Set
    End Property


    Private ReadOnly Property _NGEPMINM1Segment_NM202 As String Implements _NGEPMINM1Segment.NM102
        Get
            _NGEPMINM1Segment_NM202 = Me.EntityTypeQualifier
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
    ''' Goes through LastName, so the interface and the public property share msLastName.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM903 As String Implements _NGEPMINM1Segment.NM103
        Get
            _NGEPMINM1Segment_NM903 = Me.LastName
        End Get
        Set(ByVal value As String)
            Me.LastName = value
        End Set
    End Property


    Private Property _NGEPMINM1Segment_NM904 As String Implements _NGEPMINM1Segment.NM104
        Get
            _NGEPMINM1Segment_NM904 = Me.FirstName
        End Get
        Set(ByVal value As String)
            Me.FirstName = value
        End Set
    End Property

    Private Property _NGEPMINM1Segment_NM905 As String Implements _NGEPMINM1Segment.NM105
        Get
            _NGEPMINM1Segment_NM905 = Me.MiddleName
        End Get
        Set(ByVal value As String)
            Me.MiddleName = value
        End Set
    End Property

    ''' <summary>
    ''' NM106 always reads String.Empty, and writes are ignored.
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
            _NGEPMINM1Segment_NM907 = Me.NameSuffix
        End Get
        Set(ByVal value As String)
            Me.NameSuffix = value
        End Set
    End Property


    Private Property _NGEPMINM1Segment_NM908 As String Implements _NGEPMINM1Segment.NM108
        Get
            ' For example, NGEPMIDCodeQual4MemberIDNum reads as "MI" and
            ' NGEPMIDCodeQual4MutuallyDefined as "ZZ". NGEPMIDCodeQual4None and any other value
            ' both return Nothing.
            Select Case Me.IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier4Constants.NGEPMIDCodeQual4MemberIDNum
                    Return "MI"
                Case NGEPMCNM1Segments.IDCodeQualifier4Constants.NGEPMIDCodeQual4MutuallyDefined
                    Return "ZZ"
                Case NGEPMCNM1Segments.IDCodeQualifier4Constants.NGEPMIDCodeQual4None
                    Return Nothing
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal value As String)
            ' Only "MI" and "ZZ" are accepted. Anything else, including empty or Nothing, throws
            ' and leaves the qualifier unchanged. A qualifier of None reads as Nothing in the
            ' getter, so writing that value back through this setter raises instead of restoring
            ' None.
            Select Case value
                Case "MI"
                    Me.IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier4Constants.NGEPMIDCodeQual4MemberIDNum
                Case "ZZ"
                    Me.IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier4Constants.NGEPMIDCodeQual4MutuallyDefined
                Case Else
                    ' The message embeds the rejected text. A Nothing value concatenates as empty,
                    ' giving two adjacent quotes.
                    Throw New System.ArgumentException("Unexpected value of '" + value + "' for NGEPMINM1Segment_NM108")
            End Select
        End Set
    End Property


    ''' <summary>
    ''' Delegates to IDCode in both directions, with no dependency on the qualifier being set.
    ''' </summary>
    Private Property _NGEPMINM1Segment_NM909 As String Implements _NGEPMINM1Segment.NM109
        Get
            _NGEPMINM1Segment_NM909 = Me.IDCode
        End Get
        Set(ByVal value As String)
            Me.IDCode = value
        End Set
    End Property

    ''' <summary>
    ''' Returns what modNM1Segment.SuppressPrintFields produces for this instance and the given
    ''' delimiter.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            Return modNM1Segment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Routes through the public Required, so an interface write of True also increments the
    ''' parent's count.
    ''' </summary>
    Private Property _NGEPMINM1Segment_Required As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Me.Required
        End Get
        Set(ByVal value As Boolean)
            Me.Required = value
        End Set
    End Property

    ''' <summary>
    ''' Always "NM1", independent of the patient data.
    ''' </summary>
    Private ReadOnly Property _NGEPMINM1Segment_SegName As String Implements _NGEPMINM1Segment.SegName
        Get
            Return "NM1"
        End Get
    End Property
End Class
