''' <summary>
''' Holds the name segment for a non-person entity in the rendering role: an organization name, an
''' identifier and an identifier qualifier. The entity code is fixed at "82" instead of being
''' stored. The NM101 to NM109 members of _NGEPMINM1Segment return these values as text, and NM108
''' converts the qualifier enum to and from its code. Item builds the segment text by passing this
''' instance to SuppressPrintFields. SegmentParent must be set before Required becomes True.
''' </summary>
Public Class NGEPMCNM1RenderingNonPerson
    Implements _NGEPMINM1Segment


    Private msOrganizationName As String
    Private msIDCode As String
    Private meIDCodeQual As GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1Segments.IDCodeQualifier1Constants
    Private mbRequired As Boolean
    Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Setting True increments the parent's segment count each time, including repeats. False
    ''' leaves the count unchanged.
    ''' </summary>
    Public Property Required As Boolean
        Get
            Return mbRequired
        End Get
        Set(value As Boolean)
            mbRequired = value
            If mbRequired = True Then
                ' Throws a NullReferenceException if SegmentParent has not been assigned yet.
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
    ''' A constant, not a stored value, so NM101 is always "82" for this class.
    ''' </summary>
    Public ReadOnly Property EntityIDCode() As String
        Get
            Return "82"
        End Get
    End Property

    Public ReadOnly Property EntityTypeQualifier() As String
        Get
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

    Public Property IDCode() As String
        Get
            Return msIDCode
        End Get
        Set(value As String)
            msIDCode = value
        End Set
    End Property

    Public Property IDCodeQualifier() As GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1Segments.IDCodeQualifier1Constants
        Get
            Return meIDCodeQual
        End Get
        Set(value As GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1Segments.IDCodeQualifier1Constants)
            meIDCodeQual = value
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
            ' Always "2" for this non-person class; the person classes return "1".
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
    ''' NM104 through NM107 do not apply here: each reads as String.Empty and ignores assignment.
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
            ' EmployerIDNum gives "24", SSNum gives "34", HealthCareFANPID gives "XX".
            Select Case IDCodeQualifier
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                    NM108 = "24"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                    NM108 = "34"
                Case NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                    NM108 = "XX"
                ' Unlike the referring classes, None and any unlisted value both return Nothing
                ' here, never String.Empty.
                Case Else
                    NM108 = Nothing
            End Select
        End Get
        Set(value As String)
            Select Case value
                Case "24"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1EmployerIDNum
                Case "34"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1SSNum
                Case "XX"
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1HealthCareFANPID
                ' Any other text, including Nothing, stores None, so NM108 then reads back as
                ' Nothing.
                Case Else
                    IDCodeQualifier = NGEPMCNM1Segments.IDCodeQualifier1Constants.NGEPMIDCodeQual1None
            End Select
        End Set
    End Property

    Property NM109 As String Implements _NGEPMINM1Segment.NM109
        Get
            NM109 = IDCode
        End Get
        Set(value As String)
            IDCode = value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilt on each read from the current fields and the given delimiter.
    ''' </summary>
    Public ReadOnly Property _NGEPMINM1Segment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMINM1Segment.Item
        Get
            _NGEPMINM1Segment_Item = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the public Required property, so the parent's count is also raised through the
    ''' interface.
    ''' </summary>
    Property _NGEPMINM1Segment_Required() As Boolean Implements _NGEPMINM1Segment.Required
        Get
            _NGEPMINM1Segment_Required = Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property

    Public ReadOnly Property _NGEPMINM1Segment_SegName() As String Implements _NGEPMINM1Segment.SegName
        Get
            _NGEPMINM1Segment_SegName = "NM1"
        End Get
    End Property

End Class
