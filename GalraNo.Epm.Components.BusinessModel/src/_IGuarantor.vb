Option Strict On
Option Explicit On
''' <summary>
''' A guarantor's id and names (person or company), as read-write string properties.
''' </summary>
Public Interface _IGuarantor

    Property CompanyName() As String
    Property FirstName() As String
    Property Id() As String
    Property LastName() As String
    Property MiddleName() As String
End Interface
