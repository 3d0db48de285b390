' Trims trailing field delimiters from a built segment string.
Option Strict Off
Option Explicit On
Module mod837SegmentFunctions
    Public Function StripTrailingDelimiter(ByVal sPrint As String, ByVal sDelimiter As String) As String
        Dim iIndex As Integer

        ' Compares one character at a time, so only single-character delimiters are removed; an
        ' all-delimiter or empty input leaves iIndex at 0 and returns an empty string.
        For iIndex = (Len(sPrint)) To 1 Step -1
            If Mid(sPrint, iIndex, 1) <> sDelimiter Then
                Exit For
            End If
        Next iIndex

        StripTrailingDelimiter = Left(sPrint, iIndex)
    End Function
End Module
