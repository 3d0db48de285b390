' Contract that every FRM segment type implements: a segment name, five FRM field values, a
' required flag, and PrintString as the default property.
Option Strict Off
Option Explicit On

Public Interface _NGEPMIFRMSegment

    ReadOnly Property SegName() As String
    Default ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String

    Property Required() As Boolean

    Property FRM01() As String
    Property FRM02() As String
    Property FRM03() As String
    Property FRM04() As String
    Property FRM05() As String

End Interface
