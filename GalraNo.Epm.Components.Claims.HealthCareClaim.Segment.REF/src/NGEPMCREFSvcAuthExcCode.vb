Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF.NGEPMCREFSegments
Imports GalraNo.Epm.Components.Claims.SegmentParent
''' <summary>
''' Holds the service authorization exception REF. The qualifier is fixed at "4N", and the value is
''' one of three enum members rather than free text.
''' </summary>
Public Class NGEPMCREFSvcAuthExcCode
    Implements _NGEPMIREFSegment
#Region "Class Level Variables"
    Private meRefId As NGEPMCREFSegments.REFSvcAuthExcCodeRefID
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent
#End Region
#Region "Public Properties/Methods"
    Public Property Required() As Boolean 
        Get
            Return mbRequired
        End Get 'Get
        Set 
            mbRequired = Value
            ' Requires SegmentParent to be set first. Repeated True assignments increment the
            ' count each time.
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set 'Set
    End Property
    Public Property SegmentParent() As NGEPMISegmentParent 
        Get
            Return mobjSegParent
        End Get
        Set
            mobjSegParent = Value
        End Set
    End Property

#Region "Segment Specific Properties"
    ''' <summary>
    ''' Read-only, so REF01 can only ever be "4N".
    ''' </summary>
    Public ReadOnly Property IDQual() As String 
        Get
            Return "4N"
        End Get 'Get
    End Property

    Public Property ReferenceID() As REFSvcAuthExcCodeRefID 
        Get
            Return meRefId
        End Get
        Set
            meRefId = Value
        End Set
    End Property
#End Region
    
#Region "Interface Properties"
    ''' <summary>
    ''' The setter body is empty, so any code written to REF01 is ignored.
    ''' </summary>
    Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            Return IDQual
        End Get 'Get
        Set
        End Set 'Set
    End Property

    Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            ' With Option Strict Off, the enum converts to its number as text: ImmedCare gives
            ' "1" and SpecialHandling gives "7".
            Return Me.ReferenceID
        End Get 'Get
        Set
            ' Text is converted back through its number, so "1" selects ImmedCare.
            ' Non-numeric text throws InvalidCastException. A digit past the last member is stored
            ' without complaint.
            Me.ReferenceID = Value
        End Set 'Set
    End Property

    Private Property NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get
            Return Me.Required
        End Get 'Get
        Set
            Me.Required = Value
        End Set 'Set
    End Property

    Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            Return "REF"
        End Get 'Get
    End Property
#End Region
#End Region
End Class
