''' <summary>
''' Keeps MITAREXLineAdjudication objects in a Visual Basic Collection that the constructor creates.
''' Add builds a new adjudication, stores it with or without a string key, and returns it so the
''' caller can fill in its segments. Item takes a 1-based index or a key. Count, enumeration and
''' Remove pass straight to the Collection. Adding a key that is already present raises an error
''' from the Collection.
''' </summary>
Public Class MITAREXLineAdjudications
    Implements System.Collections.IEnumerable
    Private mcolLineAdjudications As Collection

    Public Function Add(Optional ByVal sKey As String = "") As MITAREXLineAdjudication
        Dim objLineAdj As New MITAREXLineAdjudication

        If Len(sKey) = 0 Then
            mcolLineAdjudications.Add(objLineAdj)
        Else
            mcolLineAdjudications.Add(objLineAdj, sKey)
        End If
        Add = objLineAdj
        objLineAdj = Nothing
    End Function

    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As MITAREXLineAdjudication
        Get
            Item = mcolLineAdjudications(vIndexKey)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolLineAdjudications.Count()
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolLineAdjudications.GetEnumerator
    End Function

    Public Sub Remove(ByVal iIndex As Integer)
        mcolLineAdjudications.Remove(iIndex)
    End Sub

    Public Sub Remove(ByVal sKey As String)
        mcolLineAdjudications.Remove(sKey)
    End Sub

    Public Sub New()
        mcolLineAdjudications = New Collection
    End Sub


End Class
