''' <summary>
''' Defines what every LQ segment provides: a segment name, a delimited print string, a required
''' flag and the two element values LQ01 and LQ02. It also supplies NGEPMILQSegment, an
''' implementation that stores nothing.
''' </summary>
Public Interface _NGEPMILQSegment
    ReadOnly Property SegName() As String
    ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String
    Property Required() As Boolean
    Property LQ01() As String
    Property LQ02() As String
End Interface
''' <summary>
''' Each getter returns an empty string or False, and each setter discards its value.
''' </summary>
Public Class NGEPMILQSegment
    Implements _NGEPMILQSegment

    Public ReadOnly Property SegName() As String Implements _NGEPMILQSegment.SegName
        Get
            SegName = String.Empty
        End Get
    End Property

    Public ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String Implements _NGEPMILQSegment.PrintString
        Get
            PrintString = String.Empty
        End Get
    End Property

    ''' <summary>
    ''' The getter never assigns a result, so it returns Boolean's default, False.
    ''' </summary>
    Public Property Required() As Boolean Implements _NGEPMILQSegment.Required
        Get

        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    Public Property LQ01() As String Implements _NGEPMILQSegment.LQ01
        Get
            LQ01 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Public Property LQ02() As String Implements _NGEPMILQSegment.LQ02
        Get
            LQ02 = String.Empty
        End Get
        Set(ByVal Value As String)

        End Set
    End Property
End Class
