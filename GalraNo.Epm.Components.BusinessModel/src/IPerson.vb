''' <summary>
''' Implements _IPerson with no state at all: every getter, including Name for any format, returns
''' String.Empty, and every setter discards its value. The constructor only calls the base
''' constructor, so a caller that sets a name and reads it back always gets an empty string.
''' </summary>
Public Class IPerson
  Implements _IPerson

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property PersonID() As String Implements _IPerson.PersonID
    Get
      PersonID = String.Empty
    End Get
    Set(ByVal Value As String)
    End Set
  End Property

  Public Property Name(ByVal enumFormat As MITAREXBusinessEnums.NameFormatConstants) As String Implements _IPerson.Name
    Get
      Name = String.Empty
    End Get
    Set(ByVal Value As String)
    End Set
  End Property

  Public Property FirstName() As String Implements _IPerson.FirstName
    Get
      FirstName = String.Empty
    End Get
    Set(ByVal Value As String)
    End Set
  End Property

  Public Property MiddleName() As String Implements _IPerson.MiddleName
    Get
      MiddleName = String.Empty
    End Get
    Set(ByVal Value As String)
    End Set
  End Property

  Public Property LastName() As String Implements _IPerson.LastName
    Get
      LastName = String.Empty
    End Get
    Set(ByVal Value As String)
    End Set
  End Property
End Class
