Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' PS1 segment of a service line (purchased service). The service line links it to itself as SegmentParent.
''' </summary>
Public Interface _NGEPMIPS1Segment
    ReadOnly Property SegName() As String
    Property Required() As Boolean
End Interface

Public Class NGEPMCPS1PurSvc
    Implements _NGEPMIPS1Segment

    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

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
    Public Property Required() As Boolean Implements _NGEPMIPS1Segment.Required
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

    Private ReadOnly Property _NGEPMIPS1Segment_SegName() As String Implements _NGEPMIPS1Segment.SegName
        Get
            Return "PS1"
        End Get
    End Property

End Class
