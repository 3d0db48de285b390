''' <summary>
''' Holds the name segment for a non-person entity in the RespParty role. Only the organization name
''' is stored, and the entity code is fixed at "PR". NM103 is the only writable field that keeps
''' data. The other NM1xx members return constants or String.Empty, and their setters ignore input.
''' Item builds the segment text by passing this instance to SuppressPrintFields. SegmentParent must
''' be set before Required is set to True.
''' </summary>
Public Class NGEPMCNM1RespPartyNonPerson
    Implements _NGEPMINM1Segment

    Private msOrganizationName As String
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Setting True increments the parent's segment count on every assignment, repeats included.
    ''' False does not undo an earlier increment.
    ''' </summary>
    Public Property Required As Boolean
        Get
            Return mbRequired
        End Get
        Set(value As Boolean)
            mbRequired = value
            If mbRequired = True Then
                ' Throws a NullReferenceException if SegmentParent is still Nothing.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    ''' <summary>
    ''' Constant "PR" returned by NM101; the NM101 setter is empty, so it cannot be changed.
    ''' </summary>
    Public ReadOnly Property EntityIDCode() As String
        Get
            Return "PR"
        End Get
    End Property

    Public ReadOnly Property EntityTypeQualifier() As String
        Get
            ' Always "2" for this non-person class; the person classes return "1".
            Return "2"
        End Get
    End Property

    Public Property OrganizationName() As String
        Get
            Return msOrganizationName
        End Get
        Set(value As String)
            msOrganizationName = value
        End Set
    End Property

    Property NM101 As String Implements _NGEPMINM1Segment.NM101
        Get
            NM101 = EntityIDCode

        End Get
        Set(value As String)


        End Set
    End Property

    ReadOnly Property NM102 As String Implements _NGEPMINM1Segment.NM102
        Get
            NM102 = EntityTypeQualifier
        End Get
    End Property

    Property NM103 As String Implements _NGEPMINM1Segment.NM103
        Get
            NM103 = OrganizationName
        End Get
        Set(value As String)
            OrganizationName = value
        End Set
    End Property

    ''' <summary>
    ''' NM104 through NM109 all read as String.Empty and ignore assignment, so this class carries no
    ''' identifier or qualifier.
    ''' </summary>
    Property NM104 As String Implements _NGEPMINM1Segment.NM104
        Get
            NM104 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Property NM105 As String Implements _NGEPMINM1Segment.NM105
        Get
            NM105 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Property NM106 As String Implements _NGEPMINM1Segment.NM106
        Get
            NM106 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Property NM107 As String Implements _NGEPMINM1Segment.NM107
        Get
            NM107 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Property NM108 As String Implements _NGEPMINM1Segment.NM108
        Get
            NM108 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Property NM109 As String Implements _NGEPMINM1Segment.NM109
        Get
            NM109 = String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    ''' <summary>
    ''' Rebuilt on each read from OrganizationName, the fixed codes and the given delimiter.
    ''' </summary>
    Public ReadOnly Property _NGEPMINM1Segment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            _NGEPMINM1Segment_Item = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    Public ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the public Required property, so setting it through the interface also raises
    ''' the parent's count.
    ''' </summary>
    Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
End Class
