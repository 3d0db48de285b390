' Builds the delimited text of one CN1 segment from its interface values. The output always starts
' with CN101 and drops the empty elements that trail after it, so it ends at the last non-empty
' element.
Imports GalraNo.Epm.Components.Claims.SegmentParent
Module modCN1Segment

    Public Function SuppressPrintFields(ByRef objICN1Segment As _NGEPMICN1Segment,
                                        ByRef sFieldDelimiter As String) _
                                        As String
        Dim sTemp As String
        'objICN1Segment
        With objICN1Segment
            sTemp = .CN101

            'If All are Blank
            If ((.CN102 + .CN103 + .CN104 + .CN105 + .CN106) = Nothing) Then

                'If CN103 -> CN106 are Blank
            ElseIf ((.CN103 + .CN104 + .CN105 + .CN106) = Nothing) Then
                sTemp = sTemp & sFieldDelimiter & .CN102

                'If CN104 -> CN106 are Blank
            ElseIf ((.CN104 + .CN105 + .CN106) = Nothing) Then
                sTemp = sTemp & sFieldDelimiter & .CN102 & sFieldDelimiter & .CN103

                'If CN105 -> CN106 are Blank
            ElseIf ((.CN105 + .CN106) = Nothing) Then
                ' Blanks before the last non-empty element keep their place: CN101 "05", CN102
                ' "100", CN103 empty, CN104 "A1" and delimiter "*" give "05*100**A1".
                sTemp = sTemp & sFieldDelimiter & .CN102 & sFieldDelimiter & .CN103 & _
                        sFieldDelimiter & .CN104

                'If CN106 is Blank
            ElseIf (.CN106 = Nothing) Then
                sTemp = sTemp & sFieldDelimiter & .CN102 & sFieldDelimiter & .CN103 & _
                        sFieldDelimiter & .CN104 & sFieldDelimiter & .CN105
            Else
                sTemp = sTemp & sFieldDelimiter & .CN102 & sFieldDelimiter & .CN103 & _
                        sFieldDelimiter & .CN104 & sFieldDelimiter & .CN105 & _
                        sFieldDelimiter & .CN106
            End If
        End With

        SuppressPrintFields = sTemp
    End Function
End Module
