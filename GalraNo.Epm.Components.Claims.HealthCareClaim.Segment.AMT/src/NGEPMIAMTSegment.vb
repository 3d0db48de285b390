' Defines what each AMT segment exposes: a name, a read-only qualifier in AMT01, settable AMT02
' and AMT03 elements, and a Required flag; NGEPMIAMTSegment implements it while holding no state.
Imports GalraNo.Epm.Components.Claims.SegmentParent
Public Interface _NGEPMIAMTSegment
    ReadOnly Property SegName() As String
    ReadOnly Property AMT01() As String
    Property AMT02 As String
    Property AMT03 As String
    Property Required As Boolean

End Interface

Public Class NGEPMIAMTSegment
    Implements _NGEPMIAMTSegment

    Public ReadOnly Property SegName As String Implements _NGEPMIAMTSegment.SegName
        Get
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The empty getter returns False, the Boolean default, and the setter ignores its value, so no
    ''' segment count is raised.
    ''' </summary>
    Public Property Required As Boolean Implements _NGEPMIAMTSegment.Required
        Get

        End Get
        Set(Value As Boolean)

        End Set
    End Property

    Public ReadOnly Property AMT01() As String Implements _NGEPMIAMTSegment.AMT01
        Get
            Return String.Empty
        End Get
    End Property
    ''' <summary>
    ''' Writes are discarded; reads always return an empty string.
    ''' </summary>
    Public Property AMT02() As String Implements _NGEPMIAMTSegment.AMT02
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public Property AMT03() As String Implements _NGEPMIAMTSegment.AMT03
        Get
            Return String.Empty
        End Get
        Set(ByVal value As String)

        End Set
    End Property

End Class
