Option Strict Off
Option Explicit On
''' <summary>
''' The contract shared by the header and the blank segment: a name, a required flag and six string
''' elements, with BHT01 read-only.
''' </summary>
Public Interface _NGEPMIBHTSegment
    ReadOnly Property SegName() As String
    Property Required() As Boolean
    ReadOnly Property BHT01() As String
    Property BHT02() As String
    Property BHT03() As String
    Property BHT04() As String
    Property BHT05() As String
    Property BHT06() As String

End Interface
