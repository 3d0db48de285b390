''' <summary>
''' Drops the run of trailing delimiter characters, so "R*MO**" with "*" gives "R*MO" and an
''' all-delimiter string becomes empty.
''' </summary>
Friend Module mod837SegmentFunctions
    Public Function StripTrailingDelimiter(ByVal sPrint As String, ByVal sDelimiter As String) As String

        Dim iLen As Integer

        iLen = Len(sPrint)

        While iLen >= 1
            If Mid(sPrint, iLen, 1) <> sDelimiter Then
                Exit While
            End If

            iLen -= 1

        End While

        StripTrailingDelimiter = Left(sPrint, iLen)

    End Function

End Module
