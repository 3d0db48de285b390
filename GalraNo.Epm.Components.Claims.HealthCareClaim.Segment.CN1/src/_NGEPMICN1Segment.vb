''' <summary>
''' Defines the name, the six CN1 elements, the Required flag and a default, delimiter-taking
''' PrintString that both the claim and the service segment classes implement.
''' </summary>
Public Interface _NGEPMICN1Segment
    ReadOnly Property SegName() As String
    '[Claims] 
    Property CN101() As String
    Property CN102() As String

    Property CN103() As String
    Property CN104() As String
    Property CN105() As String
    Property CN106() As String

    Default ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String
    Property Required() As Boolean
End Interface
