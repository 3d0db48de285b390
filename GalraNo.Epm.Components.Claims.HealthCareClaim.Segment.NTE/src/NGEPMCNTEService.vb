' Holds an NTE note whose reference code is limited to a four-code enumeration plus None,
' alongside a free-text description. Through the segment interface, NTE01 is converted between
' that enumeration and the texts "ADD", "DCP", "PMT" and "TPO", and NTE02 maps to the description.
' As with the other note classes, SegmentParent must be assigned before Required is set to True,
' because that setter calls the parent.
Imports GalraNo.Epm.Components.Claims.HealthCareClaim
Imports GalraNo.Epm.Components.Claims.SegmentParent
Public Class NGEPMCNTEService
    Implements _NGEPMINTESegment

#Region "Members and Properties"
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent
    Public Property SegmentParent As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set
            mobjSegParent = Value
        End Set
    End Property

    Public Property Required As Boolean
        Get
            'Return the required value
            Required = mbRequired
        End Get
        Set
            ' Assigning True again increments the parent's count once more; assigning False never
            ' decrements it.
            mbRequired = Value
            'if required, then increment count
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

#Region "Element 364 - Note Reference Code"
    ''' <summary>
    ''' Uses the 0 to 4 enumeration, whose numbers differ from the claim enumeration for the same
    ''' code: "DCP" stores Goals as 2 here but as 3 in the claim class, so stored values cannot be
    ''' copied between the two by number.
    ''' </summary>
    Private meNotRefCode As NGEPMCNTESegments.NTENoteReferenceCodeConstants2
    Public Property NoteReferenceCode As NGEPMCNTESegments.NTENoteReferenceCodeConstants2
        Get
            NoteReferenceCode = meNotRefCode
        End Get
        Set(value As NGEPMCNTESegments.NTENoteReferenceCodeConstants2)
            meNotRefCode = value
        End Set
    End Property
    Private Property _NGEPMINTESegment_NTE01 As String Implements _NGEPMINTESegment.NTE01
        Get
            ' A new note starts at None (0), so NTE01 reads Nothing until a code is set; an
            ' integer outside 0 to 4 cast into the property reads as an empty string.
            Select Case NoteReferenceCode
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants2.mmNTENoteReferenceCode2AddtlInfo
                    Return "ADD"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants2.mmNTENoteReferenceCode2Goals
                    Return "DCP"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants2.mmNTENoteReferenceCode2Payment
                    Return "PMT"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants2.mmNTENoteReferenceCode2ThirdParty
                    Return "TPO"
                Case NGEPMCNTESegments.NTENoteReferenceCodeConstants2.mmNTENoteReferenceCode2None
                    Return Nothing
                Case Else
                    Return String.Empty
            End Select
        End Get
        Set(value As String)
            ' A code valid only for claim notes, such as "ALG", matches no case here and leaves
            ' the stored code unchanged.
            Select Case value
                Case "ADD"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants2.mmNTENoteReferenceCode2AddtlInfo
                Case "DCP"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants2.mmNTENoteReferenceCode2Goals
                Case "PMT"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants2.mmNTENoteReferenceCode2Payment
                Case "TPO"
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants2.mmNTENoteReferenceCode2ThirdParty
                ' Both Nothing and "" satisfy this case under Visual Basic string comparison,
                ' resetting the code to None (0), which reads back as Nothing.
                Case Nothing
                    Me.NoteReferenceCode = NGEPMCNTESegments.NTENoteReferenceCodeConstants2.mmNTENoteReferenceCode2None
            End Select
        End Set
    End Property
#End Region

#Region "Element 352 - Description"
    Private msDescription As String
    Public Property Description As String
        Get
            Description = msDescription
        End Get
        Set
            msDescription = Value
        End Set
    End Property
    Private Property _NGEPMINTESegment_NTE02 As String Implements _NGEPMINTESegment.NTE02
        Get
            Return Me.Description
        End Get
        Set(value As String)
            Me.Description = value
        End Set
    End Property
#End Region

#End Region

#Region "Segment Identifier"
    Private ReadOnly Property _NGEPMINTESegment_SegName As String Implements _NGEPMINTESegment.SegName
        Get
            Return "NTE"
        End Get
    End Property

#End Region

    Private Property _NGEPMINTESegment_Required As Boolean Implements _NGEPMINTESegment.Required
        Get
            Return Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
End Class
