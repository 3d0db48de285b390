''' <summary>
''' Holds LQ segments in a Visual Basic Collection and exposes them by position or key, by count and
''' through For Each. Segments are added through AddLQSegment, and Remove and KillSegments take them
''' out.
''' </summary>
Public Class NGEPMCLQSegments
    Implements System.Collections.IEnumerable

    Private mcolLQSegments As Collection

    Public Enum LQCodeListQualCode
        mmLQCodeListQualFrmTypeCode = 0
        mmLQCodeListQualCmsDmercCmnCode = 1
    End Enum

    ''' <summary>
    ''' Adds a placeholder NGEPMILQSegment, whose members return empty values, and returns it.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMILQSegment

        Dim objSegment As New NGEPMILQSegment

        AddLQSegment(objSegment, sKey)
        Add = objSegment
        objSegment = Nothing

    End Function

    ''' <summary>
    ''' An integer is read as a 1-based position and a string is read as a key.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMILQSegment
        Get
            Item = mcolLQSegments(vIndexKey)
        End Get
    End Property


    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolLQSegments.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolLQSegments.GetEnumerator
    End Function

    Public Sub Remove(ByVal iIndex As Integer)

        ' Positions are 1-based, and the items after the removed one each move down by one.
        mcolLQSegments.Remove(iIndex)

    End Sub

    Public Sub Remove(ByVal sKey As String)

        mcolLQSegments.Remove(sKey)

    End Sub

    Public Sub KillSegments()

        mcolLQSegments.Clear()

    End Sub

    Public Sub AddLQSegment(ByVal objSegment As _NGEPMILQSegment, Optional ByVal sKey As String = "")

        ' An empty key adds the segment without a key, and adding a key that is already present
        ' makes Collection.Add throw.
        If Len(sKey) = 0 Then
            mcolLQSegments.Add(objSegment)
        Else
            mcolLQSegments.Add(objSegment, sKey)
        End If

    End Sub

    Public Sub New()
        mcolLQSegments = New Collection
    End Sub
End Class
