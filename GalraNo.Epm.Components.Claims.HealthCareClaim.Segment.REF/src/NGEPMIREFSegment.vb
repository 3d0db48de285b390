''' <summary>
''' Implements _NGEPMIREFSegment with no state. All three string properties read as String.Empty,
''' every setter discards its value, and Required reads as False.
''' </summary>
Public Class NGEPMIREFSegment
    Implements _NGEPMIREFSegment

    ''' <summary>
    ''' The getter never assigns a result, so it returns the Boolean default of False.
    ''' </summary>
    Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
        Get

        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property
    Public ReadOnly Property SegName() As String Implements _NGEPMIREFSegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property
    Public Property REF02() As String Implements _NGEPMIREFSegment.REF02
        Get
            REF02 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property
    Public Property REF01() As String Implements _NGEPMIREFSegment.REF01
        Get
            REF01 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property


End Class
