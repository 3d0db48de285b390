Imports GalraNo.Epm.Components.Claims.SegmentParent


Public Class NGEPMCHLProvider
    Implements _NGEPMIHLSegment

    Private mlIDNumber As Integer
    Private mbRequired As Boolean
    Private mobjSegParent As NGEPMISegmentParent

    Public Property SegmentParent As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(value As NGEPMISegmentParent)
            mobjSegParent = value
        End Set
    End Property

    Public Property Required As Boolean
        Get
            Required = mbRequired
        End Get
        Set(sValue As Boolean)
            mbRequired = sValue
            If mbRequired = True Then
                ' Each assignment of True adds one to the parent's count, and False takes nothing
                ' back. SegmentParent must be set before this property, or the call raises a
                ' NullReferenceException.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    Public Property IDNumber As Integer
        Get
            IDNumber = mlIDNumber
        End Get
        Set(iIDNumber As Integer)
            mlIDNumber = iIDNumber
        End Set
    End Property

    ' The Hierarchical Level Code defines the web of the relationship of each
    ' dependent occurrance to its parent data. A Provider is always the first segment.
    Public ReadOnly Property LevelCode As String
        Get
            LevelCode = mmHLLevelCodeProvider
        End Get
    End Property

    Public ReadOnly Property ChildCode As String
        Get
            ' All occurrences contain a Subscriber and may contain patient information.
            ' Defined values are 0 = No subordinate HL segment in hierarchical structure.
            ' or 1 = Additional subordinate HL segment in hierarchical structure 
            ChildCode = "1"
        End Get
    End Property

#Region "  _NGEPMIHLSegment Implementation "

    Private ReadOnly Property _NGEPMIHLSegment_HL01 As String Implements _NGEPMIHLSegment.HL01
        Get
            ' The Integer ID becomes its decimal text, for example 2 gives "2".
            _NGEPMIHLSegment_HL01 = IDNumber
        End Get
    End Property

    Private Property _NGEPMIHLSegment_HL02 As String Implements _NGEPMIHLSegment.HL02
        Get
            ' A provider has no parent level, so HL02 is always empty and any value assigned to it
            ' is discarded.
            _NGEPMIHLSegment_HL02 = String.Empty
        End Get
        Set(sValue As String)

        End Set
    End Property

    Private ReadOnly Property _NGEPMIHLSegment_HL03 As String Implements _NGEPMIHLSegment.HL03
        Get
            _NGEPMIHLSegment_HL03 = LevelCode
        End Get
    End Property

    Private Property _NGEPMIHLSegment_HL04 As String Implements _NGEPMIHLSegment.HL04
        Get
            ' HL04 reads "1" whatever is assigned, because the setter below ignores its value.
            _NGEPMIHLSegment_HL04 = ChildCode
        End Get
        Set(sValue As String)
            'Not required for on this segment.  There is a provider claim segment but this HL is for the provider character.
        End Set
    End Property

    Private Property _NGEPMIHLSegment_Required As Boolean Implements _NGEPMIHLSegment.Required
        Get
            _NGEPMIHLSegment_Required = Required
        End Get
        Set(bValue As Boolean)
            Required = bValue
        End Set
    End Property

    Private ReadOnly Property _NGEPMIHLSegment_SegName As String Implements _NGEPMIHLSegment.SegName
        Get
            _NGEPMIHLSegment_SegName = "HL"
        End Get
    End Property

#End Region

End Class
