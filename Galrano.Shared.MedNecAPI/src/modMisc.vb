Imports Microsoft.VisualBasic.Compatibility

Module modMisc

    'Purpose : Convenience functions
    'Inputs  : Assorted
    'Outputs : Assorted

    Public Const sDQ = """"
    Public Const sSC = ";"
    'breaks a string at the next found occurence of a member of sSeps (a string of single-character delimiters)
    Public Function StrBreak(ByRef sTarget As String, ByVal iStart As Integer, ByRef sSeps As String) As Integer
        Dim iLenTarget As Integer

        iLenTarget = Len(sTarget)

        'find first sep char
        While InStr(sSeps, Mid(sTarget, iStart, 1)) = 0
            If iStart > iLenTarget Then StrBreak = 0 : Exit Function
            iStart = iStart + 1
        End While

        StrBreak = iStart

    End Function


    'spans the string using members of sSeps as spanning characters
    Public Function StrSpan(ByRef sTarget As String, ByVal iStart As Integer, ByRef sSeps As String) As Integer

        Dim iLenTarget As Integer

        iLenTarget = Len(sTarget)

        'find first sep char
        While InStr(sSeps, Mid(sTarget, iStart, 1))
            If iStart > iLenTarget Then StrSpan = 0 : Exit Function
            iStart = iStart + 1
        End While

        StrSpan = iStart

    End Function
    ' returns the next token in string sTarget using delimiters
    ' present in string sSeps, calling with sTarget = vbNullString 
    ' will cause the next token to be returned from sTarget
    Public Function GetToken(ByRef sTarget As String, ByRef sSeps As String) As String

        Dim iStart As Integer
        Dim iEnd As Integer
        ' These statics are shared by all callers, so starting a new string resets the position of
        ' any stream still being read. An empty string compares equal to vbNullString, so passing
        ' "" continues the previous stream.
        Static sInStr As String
        Static iPos As Integer
        Static iInLen As Integer


        GetToken = vbNullString

        'if a call is made with a non-null string or the first time
        'through initialize iPos and sInStr to the current value
        If sTarget <> vbNullString Then iPos = 1 : sInStr = sTarget : iInLen = Len(sInStr)

        'we're at the end of the current token stream or
        'sTarget was vbNullString and an instance never existed
        If sInStr = vbNullString Then Exit Function


        ' StrSpan returns 0 when only separators remain, which ends the stream with vbNullString.
        iStart = StrSpan(sInStr, iPos, sSeps)
        'find first sep char
        If iStart = 0 Then Exit Function

        'This finds the next sep char based on the start
        iEnd = StrBreak(sInStr, iStart, sSeps)
        If iEnd = 0 Then iEnd = iInLen + 1
        GetToken = Mid(sInStr, iStart, iEnd - iStart)

        'from here on, iEnd is set to the next start point
        iPos = iEnd

    End Function

    Public Function DBGetKey2(ByRef sKeyID As String) As String
        Dim sTmp2 As String
        Dim iOne As Short
        Dim iTwo As Short
        Dim sTmp As String
        Dim iIter As Short
        ' Timer counts seconds since midnight. Times 100, the rightmost three characters are the
        ' low digits of the hundredths.
        sTmp2 = VB6.Format(Now, "yyyy-mm-dd hh:mm:ss") & "." & Right(Timer * 100, 3)
        ' This gives yymmddhhmmss plus three timer digits, fifteen digits split into five groups
        ' of three in the same way as DBGetKey3.
        sTmp = Mid(sTmp2, 3, 2) & Mid(sTmp2, 6, 2) & Mid(sTmp2, 9, 2) & Mid(sTmp2, 12, 2) & Mid(sTmp2, 15, 2) & Mid(sTmp2, 18, 2) & Mid(sTmp2, 21, 3)
        DBGetKey2 = ""
        For iIter = 0 To 3
            iOne = Val(Mid(sTmp, 1 + (iIter * 3), 3)) \ 36
            If iOne <= 9 Then
                iOne = iOne + Asc("0")
            Else
                iOne = iOne + Asc("A") - 10
            End If
            iTwo = Val(Mid(sTmp, 1 + (iIter * 3), 3)) Mod 36
            If iTwo <= 9 Then
                iTwo = iTwo + Asc("0")
            Else
                iTwo = iTwo + Asc("A") - 10
            End If
            DBGetKey2 = DBGetKey2 & Chr(iOne) & Chr(iTwo)
        Next iIter
        iOne = Val(Mid(sTmp, 1 + (iIter * 3), 3)) \ 36
        If iOne <= 9 Then
            iOne = iOne + Asc("0")
        Else
            iOne = iOne + Asc("A") - 10
        End If
        ' Only the last character gets a random offset of up to 20 before Mod 36.
        iTwo = (Rnd * 20 + Val(Mid(sTmp, 1 + (iIter * 3), 3))) Mod 36
        If iTwo <= 9 Then
            iTwo = iTwo + Asc("0")
        Else
            iTwo = iTwo + Asc("A") - 10
        End If
        DBGetKey2 = DBGetKey2 & Chr(iOne) & Chr(iTwo)

        DBGetKey2 = sKeyID & DBGetKey2
    End Function
    'DBGetKey3 should return a new number every time.  The old DBGetKey2 returned the same
    'number very fast after conversion to .net (either with run from vb or from .exe)
    Public Function DBGetKey3(ByRef sKeyID As String) As String

        'Purpose : Generates a key based on a running counter and Date() 
        '          for the purpose of inserting into a recordset that has no
        '          unique numeric identifier (such as Medicare allowable data)
        '          and will be empty, then reretrieved
        'Inputs  : Caller calls with the handbill id of the item
        'Outputs : A key based on the date and a running counter,
        '          different from the previously returned key.
        '
        Dim sTmp As String
        Dim sTmp2 As String
        Dim iOne As Short
        Dim iTwo As Short
        Dim iIter As Short
        Dim iErrCount As Short
        Static LastResID As String
        ' These are static, so the counter and the last key are shared by every caller in the
        ' process and start over when the process starts.
        Static iCount As Integer

        ' sKeyID is ByRef, so the caller's variable is also cut to its first two characters. The
        ' returned key is those two characters followed by ten base-36 characters.
        sKeyID = Left(sKeyID, 2)


        Do
            iCount = iCount + 1

            ' Wrapping keeps the counter at nine digits. A tenth digit would shift the three-digit
            ' groups.
            If iCount > 999999999 Then
                iCount = 0
            End If

            ' Six date digits and the nine-digit counter make fifteen digits, which are read below
            ' as five groups of three. Each group (0-999) becomes two base-36 characters, value \
            ' 36 then value Mod 36, so 251 gives "6Z".
            sTmp2 = VB6.Format(Now(), "yymmdd")
            sTmp2 = sTmp2 + VB6.Format(iCount, "000000000")
            sTmp = ""
            For iIter = 0 To 3
                iOne = Val(Mid(sTmp2, 1 + (iIter * 3), 3)) \ 36
                If iOne <= 9 Then
                    iOne = iOne + Asc("0")
                Else
                    iOne = iOne + Asc("A") - 10
                End If
                iTwo = Val(Mid(sTmp2, 1 + (iIter * 3), 3)) Mod 36
                If iTwo <= 9 Then
                    iTwo = iTwo + Asc("0")
                Else
                    iTwo = iTwo + Asc("A") - 10
                End If
                sTmp = sTmp & Chr(iOne) & Chr(iTwo)
            Next iIter

            iOne = Val(Mid(sTmp2, 1 + (iIter * 3), 3)) \ 36
            If iOne <= 9 Then
                iOne = iOne + Asc("0")
            Else
                iOne = iOne + Asc("A") - 10
            End If

            iTwo = (Val(Mid(sTmp2, 1 + (iIter * 3), 3))) Mod 36
            If iTwo <= 9 Then
                iTwo = iTwo + Asc("0")
            Else
                iTwo = iTwo + Asc("A") - 10
            End If

            sTmp = sTmp & Chr(iOne) & Chr(iTwo)

            sTmp2 = sKeyID & sTmp ' at this point sTmp2 gets returned from the function if it is not LastResID

            ' The counter changes on every pass, so a repeat of the last key is retried. After
            ' three repeats the caller gets "ERROR" instead of a key, and LastResID is left
            ' unchanged.
            If LastResID <> sTmp2 Then
                Exit Do
            Else
                iErrCount += 1
                If iErrCount = 3 Then
                    DBGetKey3 = "ERROR"
                    Exit Function
                End If
            End If
        Loop

        LastResID = sTmp2
        Return sTmp2
    End Function

    Public Function RemoveChar(ByRef sVal As Object, ByRef sChar As String)

        Dim i As Short
        Dim iPt As Short
        Dim sTmpVal As String
        sTmpVal = String.Empty
        RemoveChar = System.DBNull.Value
        ' DBNull in gives DBNull out.
        If IsDBNull(sVal) Then Exit Function

        i = 1

        'find position of search char.  If it exists, get item up to
        'that char and concat with current string
        'cycle thru to get next char
        iPt = InStr(1, sVal, sChar)
        ' Only one character is skipped per match, so sChar is treated as a single character. The
        ' text between matches is kept.
        While iPt > 0
            sTmpVal = sTmpVal & Mid(sVal, i, iPt - i)
            iPt = iPt + 1
            i = iPt
            iPt = InStr(iPt, sVal, sChar)
        End While

        If i <= Len(sVal) Then sTmpVal = sTmpVal & Right(sVal, Len(sVal) - i + 1)

        RemoveChar = sTmpVal

    End Function


    Private Sub StrReplace(ByRef sString As String, ByVal sFind As String, ByVal sReplace As String)

        Dim iPos As Short
        Dim sPart1 As String
        Dim sPart2 As String
        ' Only the first occurrence is replaced.
        iPos = InStr(sString, sFind)
        If iPos > 0 Then
            sPart1 = Left(sString, iPos - 1)
            sPart2 = Mid(sString, iPos + Len(sFind))
            sString = sPart1 & sReplace & sPart2
        End If

    End Sub
    Public Function ProperName(ByVal sTmp) As Object
        If IsDBNull(sTmp) Then
            ProperName = System.DBNull.Value
        Else
            ProperName = StrConv(LCase(Trim(CStr(sTmp))), VbStrConv.ProperCase)
        End If
    End Function

    Public Function String_parse(ByVal Text As String, ByVal separator As String, ByVal From As Short, ByVal thru As Short) As String
        'Purpose: Returns a subset of a string based on a separator.  This would
        'be the equivilant of a function in MS Access.  It's sort of a combination
        'of Left$, instr, & seg.

        'Inputs:

        'Text - The text to be parsed

        'separator - The separator used in the string.  Currently, this function
        'expects one character however the necessary changes to use a string
        'separator would be minor.  This statement excludes Chr(34).  This should
        'be used as a separator.  This would be understood as "	" or Chr(9)

        'From - The number of the segment where parsing will start

        'thru - The number of the segment where parsing shall end.

        'Outputs:

        'The parsed text based on the inputs above

        'Assumptions

        'From contains an integer value between 1 and 255.

        'Thru contains an integer value between 1 and 255.  If less than
        'from, thru=from

        'If text does not have segment 'from' or 'thru' entire value of start
        'and/or end of text is chosen.

        'If text is less than from and/or thru, null is returned.

        Dim Seg As Short
        Dim PointA As Short
        Dim PointB As Short
        Dim firststring As String
        String_parse = Nothing
        ' In VB an empty string equals Nothing, so "" also returns Nothing.
        If Text = Nothing Then
            Exit Function
        End If

        If separator = Nothing Then
            Exit Function
        End If

        If From <= 0 Then
            From = 1
        End If

        If thru < From Then
            thru = From
        End If

        'Start Program

        'Steps required in getting data

        'Step 1. Look for the startpoint.

        'Step 2. Look for the end point.

        'step 3. Create the first string using values from start to endpoint

        'step 4. Return the string.

        '            Step 1. Look for the first point

        If From >= 2 Then
            'Look for startpoint/segment if seg is greater than 1

            PointA = 1 'FIRST position
            ' This walks past From - 1 separators. If there are fewer than that, segment From does
            ' not exist and Nothing is returned.
            For Seg = 1 To (From - 1)
                PointB = InStr(PointA, Text, separator)
                If PointB = 0 Then
                    Exit For
                Else
                    PointA = PointB + 1
                End If
            Next Seg

            'Check to see if start < str
            If PointB = 0 Then
                String_parse = Nothing
                Exit Function
            End If

        End If

        'The begining point has been set.

        'Step 2.

        PointB = InStr(1, Text, separator)

        ' Only From = 1 can reach here with no separator, since a larger From has already returned
        ' Nothing.
        If PointB = 0 Then
            String_parse = Text
        Else
            If From = 1 And From = thru Then
                'return first segment
                If PointB = 1 Then
                    String_parse = Nothing
                Else
                    String_parse = Left(Text, PointB - 1)
                End If
            Else
                PointA = 1 'FIRST position
                For Seg = 1 To (From - 1)
                    PointB = InStr(PointA, Text, separator)
                    If PointB = 0 Then
                        Exit For
                    Else
                        PointA = PointB + 1
                    End If
                Next Seg
                'Check to see if thru < str
                If PointB = 0 Then
                    Exit Function
                End If

                'The first point has been set.
                'Now look for the thru point

                If From = thru Then
                    PointB = InStr(PointA, Text, separator)
                    If PointB = 0 Then
                        PointB = Len(Text) + 1
                    End If

                    firststring = Left(Text, PointB - 1)
                    String_parse = Right(firststring, PointB - PointA)
                Else
                    Dim leftpoint As Short
                    ' Each pass finds the end of one segment, from segment From through segment
                    ' thru. Running out of separators takes the rest of the text. For "a;b;c" with
                    ' ";", segments 2 to 3 give "b;c" and segments 1 to 2 give "a;b".
                    leftpoint = PointB + 1

                    If From = 1 Then From = 2
                    For Seg = From To thru
                        PointB = InStr(leftpoint, Text, separator)

                        If PointB = 0 Then
                            PointB = Len(Text) + 1
                            Exit For
                        Else
                            leftpoint = PointB + 1
                        End If
                    Next Seg

                    If PointB = 0 Then
                        PointB = Len(Text) + 1
                    End If

                    firststring = Left(Text, PointB - 1)
                    String_parse = Right(firststring, PointB - PointA)
                End If
            End If
        End If

    End Function
    Public Function NullToBlank(ByVal sVar) As String
        ' helper function for string concatenations - handles DBNull and empty string.
        If IsDBNull(sVar) Then
            ' Nothing concatenates as an empty string.
            NullToBlank = Nothing
        Else
            NullToBlank = sVar.ToString
        End If
    End Function
    Public Function NullToChar(ByVal sVar As Object, ByRef sChar As String) As String
        ' helper function for string concatenations - handles DBNull and empty string.
        If IsDBNull(sVar) Then
            NullToChar = sChar
        Else
            NullToChar = sVar.ToString
        End If
    End Function
    Public Function NullToZero(ByVal sVar) As Double
        ' helper function for numeric concatenations - handles DBNull and empty string.
        If IsDBNull(sVar) OrElse sVar.ToString = "" Then
            NullToZero = 0
        Else
            NullToZero = CDbl(sVar.ToString)
        End If
    End Function
    Public Function ReplaceString(ByVal sTmp As String, ByVal sWhat As String, ByVal sWith As String, Optional ByVal bCaseInsensitive As Object = Nothing) As String
        Dim l As Short 'current location in string
        Dim m As Short 'previous location in string
        Dim sNewStr As String
        ' Exit Function leaves the result at Nothing, so empty or Nothing input returns Nothing
        ' rather than sTmp.
        If sTmp = Nothing Then Exit Function
        If sWhat = Nothing Then Exit Function

        If IsNothing(bCaseInsensitive) Then bCaseInsensitive = False
        Dim CompareMode As Byte
        If bCaseInsensitive Then
            CompareMode = CompareMethod.Text
        Else
            CompareMode = CompareMethod.Binary
        End If
        l = InStr(1, sTmp, sWhat, CompareMode)
        If l = 0 Then ReplaceString = sTmp : Exit Function
        sNewStr = Left(sTmp, l - 1)
        sNewStr = sNewStr & sWith
        l = l + Len(sWhat)
        m = l
        Do
            l = InStr(l, sTmp, sWhat, CompareMode)

            If l = 0 Then Exit Do

            sNewStr = sNewStr & Mid(sTmp, m, l - m)
            sNewStr = sNewStr & sWith
            ' Searching resumes after the match, so matches never overlap and sWith is never
            ' rescanned. For example, "aaa" with "aa" replaced by "b" gives "ba".
            l = l + Len(sWhat)
            m = l
        Loop
        sNewStr = sNewStr & Mid(sTmp, m)
        ReplaceString = sNewStr

    End Function

    Public Function MCSDBRecordsetToString(ByVal rstTmp As DataSet, Optional ByRef sFDelim As String = "", Optional ByRef sRDelim As String = "") As String
        'convert recordset to a data string

        ' Declare local variables.
        Dim rdrTmp As DataTableReader
        Dim sAns As String
        sAns = System.String.Empty
        Dim i As Short

        If rstTmp Is Nothing Then
            MCSDBRecordsetToString = Nothing

        Else
            ' IsNothing("") is False, so tab and CR/LF are used only when Nothing is passed.
            ' Leaving the arguments out gives empty delimiters.
            If IsNothing(sFDelim) Then sFDelim = vbTab 'tab
            If IsNothing(sRDelim) Then sRDelim = vbCrLf 'CR/LF
            ' Only the table named "table1" is read.
            rdrTmp = rstTmp.CreateDataReader(rstTmp.Tables("table1"))
            With rdrTmp
                If .HasRows Then
                    While .Read
                        For i = 0 To rdrTmp.FieldCount - 1
                            If Not IsDBNull(rdrTmp.Item(i).ToString) Then
                                sAns = sAns & Trim(rdrTmp.Item(i).ToString)
                            End If
                            ' Every field, the last one included, is followed by sFDelim. With tab
                            ' and CR/LF, rows (a,b) and (c,d) give "a", tab, "b", tab, CR/LF, "c",
                            ' tab, "d", tab, and the final CR/LF is removed.
                            sAns = sAns & sFDelim
                        Next

                        sAns = sAns & sRDelim
                    End While
                    ' This is true only for a non-empty string, so a table with no rows returns
                    ' "".
                    If sAns > Nothing Then
                        sAns = Left(sAns, Len(sAns) - Len(sRDelim))

                    End If
                End If
            End With
            MCSDBRecordsetToString = sAns
        End If
    End Function
    Public Sub MCSComboFindString(ByRef cCtrl As Object, ByRef sMatch As String, Optional ByRef vSearchCol As Object = Nothing)
        Dim i As Short
        Dim lListcount As Short
        Dim iSearchCol As Short
        If Not IsNothing(vSearchCol) Then
            iSearchCol = CShort(vSearchCol)
        Else
            iSearchCol = 1
        End If
        With cCtrl
            lListcount = .ListCount
            ' Column iSearchCol of the tab-separated TagVariant is compared first, then the
            ' trimmed visible text. Both comparisons ignore case, and the text match needs a
            ' non-blank sMatch.
            For i = 0 To lListcount - 1
                'get the entire tag so that we can search for the matching column when more than two are
                ' used. second condition is to find the first element in case 
                If UCase(String_parse(.ListItems.Item(i).TagVariant, vbTab, iSearchCol, iSearchCol)) = UCase(sMatch) Then
                    .ListIndex = i
                    Exit For
                ElseIf UCase(Trim(.ListItems.Item(i).Text)) = UCase(sMatch) And Trim(sMatch) <> Nothing Then
                    .ListIndex = i
                    Exit For
                End If

            Next i
            ' When nothing matched, the selection is cleared unless Style is 0.
            If i = lListcount Then
                If .Style <> 0 Then
                    .ListIndex = -1
                End If
            End If
        End With

    End Sub

    Public Function MCSGetCurrentComboValue(ByRef oCtrl As Object, ByRef iColumn As Short, ByRef iRow As Short) As Object

        ' A row of -1 means no row is selected.
        If iRow <> -1 Then
            ' String_parse raises thru = 1 to iColumn, so only that tab-separated column is
            ' returned.
            MCSGetCurrentComboValue = String_parse(oCtrl.ListItems.Item(iRow).TagVariant, vbTab, iColumn, 1)
        Else
            MCSGetCurrentComboValue = Nothing
        End If

    End Function

    Public Sub SetFormDefaults(ByRef cFrm As Object)

    End Sub

End Module
