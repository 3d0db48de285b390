''' <summary>
''' SegName and PER01 have no setter, so each implementer fixes them itself. PER03/PER04,
''' PER05/PER06 and PER07/PER08 each pair a qualifier with the number it describes.
''' </summary>
Public Interface _NGEPMIPERSegment
    '*********************************************************************
    '  Element: ADMINISTRATIVE_COMMUNICATIONS_CONTACT
    '  Segment: PER Administrative Communications Contact
    '*********************************************************************
    ' PER*AL*_NOA INCLUDED LE**TE*XXXXXXXXXX~
    ReadOnly Property SegName() As String  ' NO SET

    ' M 1/2 ID Code of the communication number qualifier 
    ReadOnly Property PER01() As String

    ' M 1/1 Name of the communication number 
    Property PER02() As String

    ' O 1/1 ID Code Qualifier 
    Property PER03() As String

    ' O 1/1 Phone Number 
    Property PER04() As String

    ' O 1/1 ID Code Qualifier 
    Property PER05() As String

    ' O 1/1 Phone Number 
    Property PER06() As String

    ' O 1/1 ID Code Qualifier 
    Property PER07() As String

    ' O 1/1 Phone Number 
    Property PER08() As String

    Default ReadOnly Property PrintString(ByVal sFieldDelimiter As String) As String
    Property Required() As Boolean


End Interface
