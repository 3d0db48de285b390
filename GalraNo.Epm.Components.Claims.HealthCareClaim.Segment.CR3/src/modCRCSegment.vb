' Builds the printed CR3 line from any _NGEPMICR3Segment by joining CR301 through CR305 with the
' delimiter and dropping trailing empty fields.
Imports GalraNo.Epm.Components.Claims.SegmentParent

Module modCRCSegment

    Function SuppressPrintFields(ByRef objICR3Segment As _NGEPMICR3Segment, ByRef sFieldDelimiter As String) As String

        Dim sPrintLine As String = String.Empty

        With objICR3Segment

            ' Empty middle fields keep their delimiters so the field positions stay fixed, and
            ' only the tail is trimmed.
            sPrintLine = StripTrailingDelimiter(
                .CR301 & sFieldDelimiter &
                .CR302 & sFieldDelimiter &
                .CR303 & sFieldDelimiter &
                .CR304 & sFieldDelimiter &
                .CR305, sFieldDelimiter)
        End With

        SuppressPrintFields = sPrintLine

    End Function

End Module
