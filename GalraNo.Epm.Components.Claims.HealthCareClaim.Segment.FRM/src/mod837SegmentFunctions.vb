Option Strict On
Option Explicit On

Module mod837SegmentFunctions

    ''' <summary>
    ''' Drops the run of trailing delimiters: "A*B**" with "*" gives "A*B", and a string of only
    ''' delimiters gives empty.
    ''' </summary>
    Function StripTrailingDelimiter(sPrint As String, sDelimiter As String) As String

        'Purpose: Remove any unwanted delimiters at end
        'Accepts: String to check
        'Returns: Replacement string

        Dim lPos As Integer

        lPos = Len(sPrint)

        Do While lPos >= 1
            ' Compares one character, so a longer delimiter never matches and nothing is
            ' stripped.
            If Mid(sPrint, lPos, 1) = sDelimiter Then
                lPos = lPos - 1
            Else
                Exit Do
            End If
        Loop

        StripTrailingDelimiter = Left(sPrint, lPos)

    End Function

End Module
