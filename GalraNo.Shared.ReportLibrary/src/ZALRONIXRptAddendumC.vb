' Keeps report addendum entries in a 1-based VB Collection, with add, count, delete, lookup and
' For Each support; Item returns Object, so callers must cast.
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Components.Reports.Addendum

<Serializable(), ProgId("ZALRONIXRptAddendumC_NET.ZALRONIXRptAddendumC")> _
Public Class ZALRONIXRptAddendumC : Implements System.Collections.IEnumerable

    Private mcolAddendum As New Collection

    Public Sub Add(ByVal Addendum As MITAREXRptAddendum)

        mcolAddendum.Add(Addendum)

    End Sub

    Public Function Count() As Integer

        Count = mcolAddendum.Count

    End Function

    Sub Delete(ByVal Index As Object)

        mcolAddendum.Remove(Index)

    End Sub

    Public Function Item(ByVal Index As Object) As Object
        Return mcolAddendum.Item(Index)

    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return mcolAddendum.GetEnumerator
    End Function

    Public Sub Clear()
        Dim row As Short

        ' Deleting from the last position down keeps earlier indexes valid while items are
        ' removed.
        For row = CShort(Count) To 1 Step -1

            Delete(row)

        Next row

    End Sub

End Class
