''' <summary>
''' A person's id and names, the interface that IPerson implements and MITAREXPatient exposes.
''' </summary>
Public Interface _IPerson
    Property PersonID() As String
    Property Name(ByVal enumFormat As MITAREXBusinessEnums.NameFormatConstants) As String
    Property FirstName() As String
    Property MiddleName() As String
    Property LastName() As String
End Interface
