Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' MEA segment of a service line (test result). The service line links it to itself as SegmentParent.
''' </summary>
Public Interface _NGEPMIMEASegment
    ReadOnly Property SegName() As String
    Property Required() As Boolean
End Interface

Public Class NGEPMCMEATestResult
    Implements _NGEPMIMEASegment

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
    Public Property Required() As Boolean Implements _NGEPMIMEASegment.Required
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

    Private ReadOnly Property _NGEPMIMEASegment_SegName() As String Implements _NGEPMIMEASegment.SegName
        Get
            Return "MEA"
        End Get
    End Property

End Class
