''' <summary>
''' Holds one person's insurance record as text properties that start as empty strings rather than
''' Nothing, plus one Boolean flag, with no behavior of its own.
''' </summary>
Friend Class InsuranceDetails
    Public Property PersonID As String = String.Empty
    Public Property PayerLastName As String = String.Empty
    Public Property PayerFirstName As String = String.Empty
    Public Property PayerMiddleName As String = String.Empty
    Public Property PayerRelation As String = String.Empty
    Public Property Payer As String = String.Empty
    Public Property PayerName As String = String.Empty
    ''' <summary>
    ''' Dates are kept as plain strings, so no format or validity is checked, and an unset date
    ''' reads as an empty string.
    ''' </summary>
    Public Property ExpirationDate As String = String.Empty
    Public Property EmployerId As String = String.Empty
    Public Property EmployerName As String = String.Empty
    Public Property PersonFlag As String = String.Empty
    Public Property PersonPayerId As String = String.Empty
    Public Property PlanNumber As String = String.Empty
    Public Property PolicyNumber As String = String.Empty
    Public Property GroupName As String = String.Empty
    Public Property GroupNumber As String = String.Empty
    Public Property PolicyEffDate As String = String.Empty
    Public Property Cob As String = String.Empty
    Public Property DeleteInd As String = String.Empty
    ''' <summary>
    ''' Starts False, and setting the other properties never changes it.
    ''' </summary>
    Public Property IsUpdated As Boolean = False
End Class
