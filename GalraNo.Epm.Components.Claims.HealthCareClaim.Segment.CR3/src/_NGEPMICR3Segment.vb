''' <summary>
''' Contract for CR3 segments: a name, a delimiter-joined print string, a required flag and fields
''' CR301 to CR305.
''' </summary>
Public Interface _NGEPMICR3Segment

    ReadOnly Property SegName() As String

    Default ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String

    Property Required() As Boolean

    Property CR301() As String

    Property CR302() As String

    Property CR303() As String

    Property CR304() As String

    Property CR305() As String

End Interface
