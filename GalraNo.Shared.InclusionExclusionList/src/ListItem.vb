''' <summary>
''' Pairs a Key with a Value string; ToString returns Value, so formatting the item shows Value, not
''' Key.
''' </summary>
Public Class ListItem
    Public Key As String = String.Empty
    Public Value As String = String.Empty

    Public Sub New(sKey As String, sValue As String)
        Key = sKey
        Value = sValue
    End Sub

    Public Overrides Function ToString() As String
        Return Value
    End Function
End Class
