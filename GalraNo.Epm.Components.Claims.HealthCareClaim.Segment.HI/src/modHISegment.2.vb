''' <summary>
''' Builds the printable text of an HI segment from any _NGEPMIHISegment by reading its elements
''' HI0101 to HI1205 as twelve composites of five sub-elements each. Composite 1 decides everything:
''' if its second element is empty the result is Nothing and no later composite is read. Each later
''' composite is included only when its own second element has text, and it is prefixed with the
''' field delimiter, while sub-elements inside a composite are joined with the sub-field delimiter.
''' Trailing empty sub-elements three to five are dropped, but an empty one followed by a filled one
''' keeps its position. The result does not contain the segment name or a leading field delimiter.
''' </summary>
Module modHISegment

    ''' <summary>
    ''' Example with field delimiter * and sub-field delimiter :, with HI0101 Q1, HI0102 C1, HI0103
    ''' F1, HI0104 and HI0105 empty, HI0201 Q2 and HI0202 C2: composite 1 becomes Q1:C1:F1,
    ''' composite 2 becomes Q2:C2, and the result is Q1:C1:F1*Q2:C2.
    ''' </summary>
    Function SuppressPrintFields(ByVal objIHISegment As _NGEPMIHISegment, _
                                 ByVal sFieldDelimiter As String, _
                                 ByVal sSubFieldDelimiter As String) As String


        Dim sReturn As String = String.Empty
        ' Accumulates only the optional tail of composite 1, then holds each later composite in
        ' full before it is appended.
        Dim sSubField As String = String.Empty
        ' Overrides the String.Empty start value so that a segment without HI0102 returns Nothing
        ' rather than an empty string, which callers can detect with Is Nothing.
        sReturn = Nothing
        ' Every element read goes through the interface, so an implementation that returns
        ' String.Empty for unused elements makes those composites vanish from the output.
        With objIHISegment
            ' String comparison against Nothing treats Nothing as empty text, so both Nothing and
            ' "" in HI0102 suppress the whole segment.
            If .HI0102 <> Nothing Then

                ' The qualifier HI0101 is not tested; if it is empty the text begins with the
                ' sub-field delimiter, e.g. :C1.
                sReturn = .HI0101 & sSubFieldDelimiter & .HI0102

                ' The cascade chooses how many of sub-elements 3 to 5 to write by finding the last
                ' one with text; the & operator treats Nothing as empty, so Nothing and "" behave
                ' alike in every test.
                If (.HI0103 & .HI0104 & .HI0105) = vbNullString Then
                    'nop
                ElseIf (.HI0104 & .HI0105) = vbNullString Then
                    '    'RELID, QUAL, Y
                    sSubField = sSubField & _
                                sSubFieldDelimiter & _
                                .HI0103
                ' Reached when HI0104 has text and HI0105 is empty, so positions 3 and 4 are both
                ' written even if HI0103 is empty, e.g. Q1:C1::P1.
                ElseIf .HI0105 = vbNullString Then
                    '    'RELID, QUAL, Y, Y
                    sSubField = sSubField & _
                                sSubFieldDelimiter & _
                                .HI0103 & sSubFieldDelimiter & _
                                .HI0104
                Else
                    '    'RELID, QUAL, Y, Y, Y
                    sSubField = sSubField & _
                                sSubFieldDelimiter & _
                                .HI0103 & sSubFieldDelimiter & _
                                .HI0104 & sSubFieldDelimiter & _
                                .HI0105
                End If

                ' In the no-tail case sSubField still holds its empty start value, so nothing is
                ' appended; composite 1 never receives a leading field delimiter.
                If sSubField <> Nothing Then
                    sReturn = sReturn & sSubField
                End If
                ' Cleared before each later composite so that text from one composite cannot carry
                ' into the next.
                sSubField = Nothing
                ' Composites 2 to 12 are tested independently of each other and are reached only
                ' when composite 1 printed; a skipped composite leaves no empty field, so later
                ' ones shift left, e.g. filled composites 1 and 3 give Q1:C1*Q3:C3.
                If .HI0202 <> Nothing Then

                    ' Unlike composite 1, whose pair went straight into sReturn, this pair is
                    ' built in sSubField so it can be appended with a field delimiter in front.
                    sSubField = .HI0201 & sSubFieldDelimiter & .HI0202

                    ' Same trimming cascade as composite 1, applied to HI0203 to HI0205.
                    If (.HI0203 & .HI0204 & .HI0205) = vbNullString Then
                        'nop
                    ElseIf (.HI0204 & .HI0205) = vbNullString Then
                        '    'RELID, QUAL, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0203
                    ElseIf .HI0205 = vbNullString Then
                        '    'RELID, QUAL, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0203 & sSubFieldDelimiter & _
                                    .HI0204
                    Else
                        '    'RELID, QUAL, Y, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0203 & sSubFieldDelimiter & _
                                    .HI0204 & sSubFieldDelimiter & _
                                    .HI0205
                    End If

                    ' At this point sSubField holds at least a sub-field delimiter and the
                    ' non-empty HI0202, so this test always passes and the composite is always
                    ' appended.
                    If sSubField <> Nothing Then
                        sReturn = sReturn & sFieldDelimiter & sSubField
                    End If
                    sSubField = Nothing
                End If
                If .HI0302 <> Nothing Then

                    sSubField = .HI0301 & sSubFieldDelimiter & .HI0302

                    If (.HI0303 & .HI0304 & .HI0305) = vbNullString Then
                        'nop
                    ElseIf (.HI0304 & .HI0305) = vbNullString Then
                        '    'RELID, QUAL, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0303
                    ElseIf .HI0305 = vbNullString Then
                        '    'RELID, QUAL, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0303 & sSubFieldDelimiter & _
                                    .HI0304
                    Else
                        '    'RELID, QUAL, Y, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0303 & sSubFieldDelimiter & _
                                    .HI0304 & sSubFieldDelimiter & _
                                    .HI0305
                    End If

                    If sSubField <> Nothing Then
                        sReturn = sReturn & sFieldDelimiter & sSubField
                    End If
                    sSubField = Nothing
                End If


                ' Each composite contributes at most one field, so with all twelve present and
                ' full the result holds 11 field delimiters and 48 sub-field delimiters.
                If .HI0402 <> Nothing Then

                    sSubField = .HI0401 & sSubFieldDelimiter & .HI0402

                    If (.HI0403 & .HI0404 & .HI0405) = vbNullString Then
                        'nop
                    ElseIf (.HI0404 & .HI0405) = vbNullString Then
                        '    'RELID, QUAL, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0403
                    ElseIf .HI0405 = vbNullString Then
                        '    'RELID, QUAL, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0403 & sSubFieldDelimiter & _
                                    .HI0404
                    Else
                        '    'RELID, QUAL, Y, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0403 & sSubFieldDelimiter & _
                                    .HI0404 & sSubFieldDelimiter & _
                                    .HI0405
                    End If

                    If sSubField <> Nothing Then
                        sReturn = sReturn & sFieldDelimiter & sSubField
                    End If
                    sSubField = Nothing
                End If
                If .HI0502 <> Nothing Then

                    sSubField = .HI0501 & sSubFieldDelimiter & .HI0502

                    If (.HI0503 & .HI0504 & .HI0505) = vbNullString Then
                        'nop
                    ElseIf (.HI0504 & .HI0505) = vbNullString Then
                        '    'RELID, QUAL, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0503
                    ElseIf .HI0505 = vbNullString Then
                        '    'RELID, QUAL, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0503 & sSubFieldDelimiter & _
                                    .HI0504
                    Else
                        '    'RELID, QUAL, Y, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0503 & sSubFieldDelimiter & _
                                    .HI0504 & sSubFieldDelimiter & _
                                    .HI0505
                    End If

                    If sSubField <> Nothing Then
                        sReturn = sReturn & sFieldDelimiter & sSubField
                    End If
                    sSubField = Nothing
                End If
                If .HI0602 <> Nothing Then

                    sSubField = .HI0601 & sSubFieldDelimiter & .HI0602

                    If (.HI0603 & .HI0604 & .HI0605) = vbNullString Then
                        'nop
                    ElseIf (.HI0604 & .HI0605) = vbNullString Then
                        '    'RELID, QUAL, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0603
                    ElseIf .HI0605 = vbNullString Then
                        '    'RELID, QUAL, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0603 & sSubFieldDelimiter & _
                                    .HI0604
                    Else
                        '    'RELID, QUAL, Y, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0603 & sSubFieldDelimiter & _
                                    .HI0604 & sSubFieldDelimiter & _
                                    .HI0605
                    End If

                    If sSubField <> Nothing Then
                        sReturn = sReturn & sFieldDelimiter & sSubField
                    End If
                    sSubField = Nothing
                End If
                If .HI0702 <> Nothing Then

                    sSubField = .HI0701 & sSubFieldDelimiter & .HI0702

                    If (.HI0703 & .HI0704 & .HI0705) = vbNullString Then
                        'nop
                    ElseIf (.HI0704 & .HI0705) = vbNullString Then
                        '    'RELID, QUAL, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0703
                    ElseIf .HI0705 = vbNullString Then
                        '    'RELID, QUAL, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0703 & sSubFieldDelimiter & _
                                    .HI0704
                    Else
                        '    'RELID, QUAL, Y, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0703 & sSubFieldDelimiter & _
                                    .HI0704 & sSubFieldDelimiter & _
                                    .HI0705
                    End If

                    If sSubField <> Nothing Then
                        sReturn = sReturn & sFieldDelimiter & sSubField
                    End If
                    sSubField = Nothing
                End If
                If .HI0802 <> Nothing Then

                    sSubField = .HI0801 & sSubFieldDelimiter & .HI0802

                    If (.HI0803 & .HI0804 & .HI0805) = vbNullString Then
                        'nop
                    ElseIf (.HI0804 & .HI0805) = vbNullString Then
                        '    'RELID, QUAL, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0803
                    ElseIf .HI0805 = vbNullString Then
                        '    'RELID, QUAL, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0803 & sSubFieldDelimiter & _
                                    .HI0804
                    Else
                        '    'RELID, QUAL, Y, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0803 & sSubFieldDelimiter & _
                                    .HI0804 & sSubFieldDelimiter & _
                                    .HI0805
                    End If

                    If sSubField <> Nothing Then
                        sReturn = sReturn & sFieldDelimiter & sSubField
                    End If
                    sSubField = Nothing
                End If
                ' Each block reads only its own five elements, so a filled composite 9 prints even
                ' when composites 2 to 8 are empty.
                If .HI0902 <> Nothing Then

                    sSubField = .HI0901 & sSubFieldDelimiter & .HI0902

                    If (.HI0903 & .HI0904 & .HI0905) = vbNullString Then
                        'nop
                    ElseIf (.HI0904 & .HI0905) = vbNullString Then
                        '    'RELID, QUAL, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0903
                    ElseIf .HI0905 = vbNullString Then
                        '    'RELID, QUAL, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0903 & sSubFieldDelimiter & _
                                    .HI0904
                    Else
                        '    'RELID, QUAL, Y, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI0903 & sSubFieldDelimiter & _
                                    .HI0904 & sSubFieldDelimiter & _
                                    .HI0905
                    End If

                    If sSubField <> Nothing Then
                        sReturn = sReturn & sFieldDelimiter & sSubField
                    End If
                    sSubField = Nothing
                End If
                If .HI1002 <> Nothing Then

                    sSubField = .HI1001 & sSubFieldDelimiter & .HI1002

                    If (.HI1003 & .HI1004 & .HI1005) = vbNullString Then
                        'nop
                    ElseIf (.HI1004 & .HI1005) = vbNullString Then
                        '    'RELID, QUAL, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI1003
                    ElseIf .HI1005 = vbNullString Then
                        '    'RELID, QUAL, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI1003 & sSubFieldDelimiter & _
                                    .HI1004
                    Else
                        '    'RELID, QUAL, Y, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI1003 & sSubFieldDelimiter & _
                                    .HI1004 & sSubFieldDelimiter & _
                                    .HI1005
                    End If

                    If sSubField <> Nothing Then
                        sReturn = sReturn & sFieldDelimiter & sSubField
                    End If
                    sSubField = Nothing
                End If
                ' Composite 11 repeats the pattern with no shared helper, so a change to the
                ' trimming or skipping rule has to be made identically in all twelve blocks.
                If .HI1102 <> Nothing Then

                    sSubField = .HI1101 & sSubFieldDelimiter & .HI1102

                    If (.HI1103 & .HI1104 & .HI1105) = vbNullString Then
                        'nop
                    ElseIf (.HI1104 & .HI1105) = vbNullString Then
                        '    'RELID, QUAL, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI1103
                    ElseIf .HI1105 = vbNullString Then
                        '    'RELID, QUAL, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI1103 & sSubFieldDelimiter & _
                                    .HI1104
                    Else
                        '    'RELID, QUAL, Y, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI1103 & sSubFieldDelimiter & _
                                    .HI1104 & sSubFieldDelimiter & _
                                    .HI1105
                    End If

                    If sSubField <> Nothing Then
                        sReturn = sReturn & sFieldDelimiter & sSubField
                    End If
                    sSubField = Nothing
                End If
                ' Composite 12 is the last one read; no element past HI1205 is consulted, so the
                ' result never holds more than twelve composites.
                If .HI1202 <> Nothing Then

                    sSubField = .HI1201 & sSubFieldDelimiter & .HI1202

                    If (.HI1203 & .HI1204 & .HI1205) = vbNullString Then
                        'nop
                    ElseIf (.HI1204 & .HI1205) = vbNullString Then
                        '    'RELID, QUAL, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI1203
                    ' As in every composite, an empty HI1204 followed by a filled HI1205 still
                    ' writes both positions, e.g. Q12:C12:F::V.
                    ElseIf .HI1205 = vbNullString Then
                        '    'RELID, QUAL, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI1203 & sSubFieldDelimiter & _
                                    .HI1204
                    Else
                        '    'RELID, QUAL, Y, Y, Y
                        sSubField = sSubField & _
                                    sSubFieldDelimiter & _
                                    .HI1203 & sSubFieldDelimiter & _
                                    .HI1204 & sSubFieldDelimiter & _
                                    .HI1205
                    End If

                    ' Appended after composite 11, so the field order in the output always follows
                    ' the composite number.
                    If sSubField <> Nothing Then
                        sReturn = sReturn & sFieldDelimiter & sSubField
                    End If
                    sSubField = Nothing
                End If
            End If
        End With

        ' Returns either Nothing, when HI0102 is empty, or text beginning with the first
        ' composite; no delimiter is ever added at the end, because each branch ends on an element
        ' that has text.
        Return sReturn
    End Function
End Module
