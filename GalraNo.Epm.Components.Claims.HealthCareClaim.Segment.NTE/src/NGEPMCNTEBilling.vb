' Holds an NTE note segment whose reference code is fixed and whose only editable text is the
' description. Code reading it through the segment interface gets "NTE" as the name, "ADD" as
' NTE01 and the description as NTE02. SegmentParent must be assigned before Required is set to
' True, because that setter calls the parent to count the segment; with no parent assigned it
' throws a NullReferenceException.
Imports GalraNo.Epm.Components.Claims.HealthCareClaim
Imports GalraNo.Epm.Components.Claims.SegmentParent
Public Class NGEPMCNTEBilling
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
            ' Each assignment of True increments the parent's count again, even when the flag is
            ' already True; assigning False leaves the count as it is.
            mbRequired = Value
            'if required, then increment count
            If mbRequired Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

#Region "Element 364 - Note Reference Code"
    Public ReadOnly Property NoteReferenceCode As String
        Get
            NoteReferenceCode = "ADD"
        End Get
    End Property
    ''' <summary>
    ''' Writes through the interface are discarded, so NTE01 stays "ADD" whatever is assigned.
    ''' </summary>
    Private Property _NGEPMINTESegment_NTE01 As String Implements _NGEPMINTESegment.NTE01
        Get
            Return NoteReferenceCode
        End Get
        Set(value As String)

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

    ''' <summary>
    ''' Delegates to the public Required, so setting True through the interface also increments the
    ''' parent's count.
    ''' </summary>
    Private Property _NGEPMINTESegment_Required As Boolean Implements _NGEPMINTESegment.Required
        Get
            Return Required
        End Get
        Set(value As Boolean)
            Required = value
        End Set
    End Property
End Class
