''' <summary>
''' Implements the NTE segment interface with fixed values: SegName, NTE01 and NTE02 always read as
''' an empty string, Required always reads False, and every setter discards its value, so nothing
''' written through the interface is kept and no segment count changes.
''' </summary>
Public Class NGEPMINTESegment
    Implements _NGEPMINTESegment

#Region "Segment Identifier"
    Public ReadOnly Property SegName As String Implements _NGEPMINTESegment.SegName
        Get
            Return String.Empty
        End Get
    End Property
#End Region

#Region "Members and Properties"

    Public Property Required As Boolean Implements _NGEPMINTESegment.Required
        Get
            Return False
        End Get
        Set(value As Boolean)

        End Set
    End Property

    Public Property NTE01 As String Implements _NGEPMINTESegment.NTE01
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

    Public Property NTE02 As String Implements _NGEPMINTESegment.NTE02
        Get
            Return String.Empty
        End Get
        Set(value As String)

        End Set
    End Property

#End Region

End Class
