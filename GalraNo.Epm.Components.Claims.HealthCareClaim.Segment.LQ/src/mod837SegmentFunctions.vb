Option Explicit On

Friend Module mod837SegmentFunctions

    'Removes the delimiters from the end of the segment string constructed
    Function StripTrailingDelimiter(ByVal sPrint As String, ByVal sDelimiter As String) As String

        Dim i As Integer
        Dim iTemp As Integer

        ' Empty input leaves i at 0, and the result is "".
        iTemp = Len(sPrint)
        For i = iTemp To 1 Step -1
            ' Compares one character at a time, so a delimiter longer than one character never
            ' matches and nothing is stripped.
            If Mid(sPrint, i, 1) <> sDelimiter Then
                Exit For
            End If
        Next i
        ' With "AS**" and "*", i stops at 2 and this returns "AS".
        StripTrailingDelimiter = Left(sPrint, i)

    End Function

End Module
