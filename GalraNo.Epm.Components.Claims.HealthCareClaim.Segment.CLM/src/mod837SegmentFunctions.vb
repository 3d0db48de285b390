Option Strict Off
Option Explicit On
''' <summary>
''' Shared by the 837 segment classes of this part, as in the other segment parts.
''' </summary>
Module mod837SegmentFunctions

    ''' <summary>
    ''' Strips the run of sDelimiter characters at the end of sPrint: "CT**AB***" with "*" becomes
    ''' "CT**AB". Empty fields in the middle keep their delimiters.
    ''' </summary>
    Function StripTrailingDelimiter(ByVal sPrint As String, ByVal sDelimiter As String) As String
        Dim iEndPos As Integer

        iEndPos = Len(sPrint)
        While iEndPos >= 1
            If Mid(sPrint, iEndPos, 1) <> sDelimiter Then Exit While
            iEndPos = iEndPos - 1
        End While
        StripTrailingDelimiter = Left(sPrint, iEndPos)
    End Function
End Module
