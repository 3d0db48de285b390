' Defines the contract shared by the QTY segment objects: a segment name, a required flag, a
' qualifier code as QTY01, a quantity as QTY02 and a read-only unit code as QTY0301. The class
' below implements it with fixed results: its string getters return String.Empty and its setters
' keep nothing.
Imports GalraNo.Epm.Components.Claims.SegmentParent

#Region "Generic Interface for Subordinate Claims Segments"
Public Interface _NGEPMIQTYSegment
    ReadOnly Property SegName() As String
    Property Required() As Boolean
    Property QTY01() As String
    Property QTY02() As String
    ReadOnly Property QTY0301() As String
End Interface
#End Region
Public Class NGEPMIQTYSegment
    Implements _NGEPMIQTYSegment

#Region "Local Variables to Hold Property Values"
#End Region

#Region " ACA Object Creation & Destruction Events "
#End Region

#Region "Segment Specific Properties and Methods"

    Public ReadOnly Property SegName() As String Implements _NGEPMIQTYSegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Required is auto-implemented, so unlike the other members it does store what is assigned to
    ''' it.
    ''' </summary>
    Public Property Required() As Boolean Implements _NGEPMIQTYSegment.Required

    Public Property QTY01() As String Implements _NGEPMIQTYSegment.QTY01
        Get
            QTY01 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property QTY02() As String Implements _NGEPMIQTYSegment.QTY02
        Get
            QTY02 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public ReadOnly Property QTY0301() As String Implements _NGEPMIQTYSegment.QTY0301
        Get
            QTY0301 = String.Empty
        End Get
    End Property

#End Region

End Class
