' Joins the five FRM fields with the delimiter and drops the delimiters left behind by empty
' trailing fields.
Option Strict On
Option Explicit On

Module modFRMSegment

    Function SuppressPrintFields(ByRef objIFRMSegment As _NGEPMIFRMSegment, ByRef sFieldDelimiter As String) As String

        ' Suppress trailing delimiters

        Dim sTemp As String

        sTemp = String.Empty

        With objIFRMSegment
            sTemp = .FRM01 & sFieldDelimiter & .FRM02 & sFieldDelimiter & .FRM03 & _
                    sFieldDelimiter & .FRM04 & sFieldDelimiter & .FRM05
            ' With delimiter * and fields A, empty, B, empty, empty, the joined text A**B** is
            ' trimmed to A**B.
            sTemp = StripTrailingDelimiter(sTemp, sFieldDelimiter)
        End With

        SuppressPrintFields = sTemp

    End Function

End Module
