Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' Implementations return every field as text. Setters for HL02 and HL04 may ignore the value, as
''' the provider's and patient's do.
''' </summary>
Public Interface _NGEPMIHLSegment

    ReadOnly Property SegName As String

    ReadOnly Property HL01() As String

    Property HL02() As String

    ReadOnly Property HL03() As String

    Property HL04() As String

    Property Required As Boolean

End Interface


' This is the default implementation of NGEPMIHLSegment. NGEPMCHLSegments uses this
' implementation to add HL segments to the collection. It is expected the accessing
' code will remove and add the proper object to handle this hierarchical structure.
Public Class NGEPMIHLSegment
    Implements _NGEPMIHLSegment

#Region "  _NGEPMIHLSegment Implementation "

    Public ReadOnly Property SegName As String Implements _NGEPMIHLSegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The getter assigns nothing, so Required always reads False, and setting it reports nothing
    ''' to any segment parent.
    ''' </summary>
    Public Property Required As Boolean Implements _NGEPMIHLSegment.Required
        Get
        End Get
        Set(Value As Boolean)
        End Set
    End Property

    Public ReadOnly Property HL01 As String Implements _NGEPMIHLSegment.HL01
        Get
            HL01 = String.Empty
        End Get
    End Property

    Public Property HL02 As String Implements _NGEPMIHLSegment.HL02
        Get
            HL02 = String.Empty
        End Get
        Set(sValue As String)

        End Set
    End Property

    ''' <summary>
    ''' HL03 is empty, so removing this segment from NGEPMCHLSegments changes none of its level
    ''' counters.
    ''' </summary>
    Public ReadOnly Property HL03 As String Implements _NGEPMIHLSegment.HL03
        Get
            HL03 = String.Empty
        End Get
    End Property

    Public Property HL04 As String Implements _NGEPMIHLSegment.HL04
        Get
            HL04 = String.Empty
        End Get
        Set(sValue As String)

        End Set
    End Property
#End Region
End Class
