''' <summary>
''' Contract each NTE note class implements: name, required flag, two elements.
''' </summary>
Public Interface _NGEPMINTESegment

    ReadOnly Property SegName As String
    Property Required As Boolean
    Property NTE01 As String
    Property NTE02 As String

End Interface
