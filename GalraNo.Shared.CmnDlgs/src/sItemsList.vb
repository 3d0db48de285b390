Option Strict Off
Option Explicit On

''' <summary>
''' A list of strings gathered one by one and handed back as one comma-separated string, as the
''' provider and user dialogs build the quoted ids of an IN (...) filter. Init sets whether the items
''' come back sorted and whether a repeated item is kept once only.
''' </summary>
Friend Class sItemsList
    Private mcolItems As New List(Of String)
    Private mbSorted As Boolean
    Private mbUnique As Boolean

    Public Sub Init(ByVal bSorted As Boolean, ByVal bUnique As Boolean)
        mcolItems.Clear()
        mbSorted = bSorted
        mbUnique = bUnique
    End Sub

    Public Sub Add(ByVal sItem As String)
        If mbUnique AndAlso mcolItems.Contains(sItem) Then Exit Sub
        mcolItems.Add(sItem)
    End Sub

    Public Function GetString() As String
        Dim asItems As New List(Of String)(mcolItems)
        If mbSorted Then asItems.Sort(StringComparer.Ordinal)
        Return String.Join(",", asItems.ToArray())
    End Function
End Class
