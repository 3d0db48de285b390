Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' LX service line number segment. LX01 is the line's assigned number, which the claim's
''' service-line collection sets from the line's position when the line is added.
''' </summary>
Public Interface _NGEPMILXSegment
    ReadOnly Property SegName() As String
    Property Required() As Boolean
    Property LX01() As String
End Interface

''' <summary>
''' The LX segment that opens each service line of a claim.
''' </summary>
Public Class NGEPMCLXService
    Implements _NGEPMILXSegment

    Private msAssignedNumber As String
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Public Property AssignedNumber() As String
        Get
            AssignedNumber = msAssignedNumber
        End Get
        Set(ByVal Value As String)
            msAssignedNumber = Value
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

    ''' <summary>
    ''' Turning Required on adds the segment to its parent's segment count.
    ''' </summary>
    Public Property Required() As Boolean Implements _NGEPMILXSegment.Required
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            If Not mbRequired And Value Then
                mobjSegParent.IncrementSegmentCount()
            End If
            mbRequired = Value
        End Set
    End Property

    Private ReadOnly Property _NGEPMILXSegment_SegName() As String Implements _NGEPMILXSegment.SegName
        Get
            Return "LX"
        End Get
    End Property

    Private Property _NGEPMILXSegment_LX01() As String Implements _NGEPMILXSegment.LX01
        Get
            Return AssignedNumber
        End Get
        Set(ByVal Value As String)
            AssignedNumber = Value
        End Set
    End Property

End Class
