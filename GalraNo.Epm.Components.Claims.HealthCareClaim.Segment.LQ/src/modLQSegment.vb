' Builds the printed text of an LQ segment by joining LQ01 and LQ02 with the field delimiter and
' trimming any delimiters left at the end.
Option Explicit On

Friend Module modLQSegment

    Public Function SuppressPrintFields(ByRef objILQSegment As _NGEPMILQSegment, _
                                        ByRef sFieldDelimiter As String) As String

        SuppressPrintFields = String.Empty

        With objILQSegment

            ' With LQ01 "AS", an empty LQ02 and delimiter "*", the join gives "AS*" and the trim
            ' cuts it to "AS". If both fields are empty, the result is an empty string.
            SuppressPrintFields = StripTrailingDelimiter(.LQ01 & sFieldDelimiter & _
                                                         .LQ02, sFieldDelimiter)
        End With

    End Function
End Module
