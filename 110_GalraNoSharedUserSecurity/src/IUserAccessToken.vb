''' <summary>
''' Permission and licence checks. nPermPos selects a permission position, and sType selects the
''' access kind. Overloads differ only by the third argument: Boolean bPrefLocation or String
''' sLocationId.
''' </summary>
Public Interface IUserAccessToken
    Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    Function GetToken(ByVal sType As String, ByVal nPermPos As Integer) As Short
    Function OperationAllowed(ByVal nPermPos As Integer) As Boolean
    Function PrintAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    Function ValidateLicense(ByVal sEnterpriseID As String, ByVal sPracticeID As String, ByVal lUserID As Integer) As Boolean
    Function ViewAccess(ByVal sType As String, ByVal nPermPos As Integer) As Boolean
    Function IsLicenseKeyValid(ByVal productID As Integer) As Boolean
    Function IsProductLicensed(ByVal iProduct As Integer) As Boolean
    Function IsLimitUnlimited(ByVal iLimit As Integer) As Boolean
    Function IsOperation(ByVal nPermPos As Integer) As Boolean
    ''' <summary>
    ''' With a bare Nothing as the third argument, neither the Boolean nor the String overload is
    ''' more specific, so pass a typed value.
    ''' </summary>
    Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
    Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
    Function IsOperationAllowed(ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
    Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal bPrefLocation As Boolean) As Boolean
    'multiLocation
    Function AddAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
    Function DeleteAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
    Function IsOperationAllowed(ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
    Function UpdateAccess(ByVal sType As String, ByVal nPermPos As Integer, ByVal sLocationId As String) As Boolean
End Interface
    ''' <summary>
    ''' Value type: assigning it, or reading it from a collection, gives a copy. Changing that copy
    ''' leaves the stored element as it was.
    ''' </summary>
    Public Structure NGLocationOverride
        Public defNonPrefLocInd As Boolean
        Public locationId As String
        Public permPos As Integer
        Public itemType As String
        Public operationItem As String
        Public viewAccess As Boolean
        Public addAccess As Boolean
        Public updateAccess As Boolean
        Public deleteAccess As Boolean
        Public printAccess As Boolean
        Public operationAccess As Boolean
    End Structure
