' Keeps an ordered list of CR3 segments in a VB Collection that callers fill through
' AddCR3Segment, read by position or key through Item, and walk with For Each. Positions are
' 1-based, as in any VB Collection.
Imports GalraNo.Epm.Components.Claims.SegmentParent


Public Class NGEPMCCR3Segments
    Implements System.Collections.IEnumerable

    Private mcolCR3Segments As New Collection

    ''' <summary>
    ''' Creates an NGEPMICR3Segment placeholder, whose fields all read as empty, and stores it under
    ''' the optional key.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMICR3Segment

        Dim NCR3Segment As New NGEPMICR3Segment

        AddCR3Segment(NCR3Segment, sKey)
        Add = NCR3Segment
        NCR3Segment = Nothing

    End Function

    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMICR3Segment

        Get
            Item = mcolCR3Segments.Item(vIndexKey)

        End Get

    End Property

    Public ReadOnly Property Count() As Integer

        Get
            Count = mcolCR3Segments.Count

        End Get

    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolCR3Segments.GetEnumerator

    End Function

    Public Sub Remove(ByVal iIndex As Integer)

        mcolCR3Segments.Remove(iIndex)

    End Sub

    Public Sub Remove(ByVal sKey As String)

        mcolCR3Segments.Remove(sKey)

    End Sub
    Public Sub KillSegments()

        Dim NCR3Segment As _NGEPMICR3Segment

        ' Clear empties the list in place, and references already handed out still point to their
        ' segments.
        mcolCR3Segments.Clear()
        NCR3Segment = Nothing


    End Sub

    Public Sub AddCR3Segment(ByVal objSegment As _NGEPMICR3Segment, Optional ByVal sKey As String = "")

        ' With an empty key the segment is added without a key and can be reached only by
        ' position; a repeated non-empty key makes Collection.Add throw.
        If Len(sKey) = 0 Then
            mcolCR3Segments.Add(objSegment)

        Else
            mcolCR3Segments.Add(objSegment, sKey)

        End If

    End Sub

    Public Enum CR3ResponseCodeConstants
        mmCR3ResponseCodeYes
        mmCR3ResponseCodeNo
    End Enum

    Public Enum CR3CertificationTypeCodeConstants
        mmCR3CertificationTypeCodeInitial
        mmCR3CertificationTypeCodeRenewal
        mmCR3CertificationTypeCodeRevised
    End Enum

End Class
