' Keeps an ordered Visual Basic Collection of CTP segments. AddDrugPrice creates drug-price
' segments, and callers read them back by one-based index or string key through the default Item
' property, through Count, or by enumeration.
Option Strict On
Option Explicit On


Public Class NGEPMCCTPSegments
    Implements System.Collections.IEnumerable

    Private mcolCTPSegments As New Collection

    ''' <summary>
    ''' The new segment has no SegmentParent yet, so the caller sets it before marking the segment
    ''' Required.
    ''' </summary>
    Public Function AddDrugPrice(Optional ByVal sKey As String = "") As NGEPMCCTPDrugPrice
        Dim objCTPSegment As New NGEPMCCTPDrugPrice
        Call AddCTPSegment(objCTPSegment, sKey)
        AddDrugPrice = objCTPSegment
        objCTPSegment = Nothing
    End Function

    Default Public Readonly Property Item(ByVal vIndexKey As Object) As _NGEPMICTPSegment
        Get
            Item = CType(mcolCTPSegments.Item(vIndexKey), _NGEPMICTPSegment)
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolCTPSegments.Count
        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolCTPSegments.GetEnumerator
    End Function
    Public Sub Remove(ByVal iIndex As Integer)
        mcolCTPSegments.Remove(iIndex)
    End Sub
    Public Sub Remove(ByVal sKey As String)
        mcolCTPSegments.Remove(sKey)
    End Sub

    Public Sub KillSegments()
        Call mcolCTPSegments.Clear() 'clear
        Dim objCTPSegment As _NGEPMICTPSegment = Nothing
    End Sub

    Private Sub AddCTPSegment(ByVal objSegment As _NGEPMICTPSegment, Optional ByVal sKey As String = "")
        ' An empty key adds the segment unkeyed; a key already in the collection makes
        ' Collection.Add throw, and nothing is added.
        If Len(sKey) = 0 Then
            Call mcolCTPSegments.Add(objSegment)
        Else
            Call mcolCTPSegments.Add(objSegment, sKey)
        End If
    End Sub
End Class
