Option Strict On
Option Explicit On
''' <summary>
''' Exposes only CompanyName, as a read-write string property.
''' </summary>
Public Interface _IGuarantor

    Property CompanyName() As String
End Interface
