' Keeps a report's saved temp-table filters in step with the temp tables the form currently
' defines, and also supplies column helpers for the report list form. ConvertTempTables takes one
' report's saved temp-table rows and does four things: it rewrites older type 37 data rows so they
' start with the practice ID, copies the saved flags onto matching entries of macTempTbls, and
' deletes saved tables that macTempTbls no longer defines. While doing so it collects readable
' lines in msTempTableModification and msTempTableChanges, and sets mbTempTableChanges when a
' defined table is missing from the report. Every database call goes to mcODBCRS when running as
' the report server executable and to mcODBC otherwise, and all calls share mcTrans as the request
' builder. Quicksort orders macColumns by SequenceNumber in place, and FoundDupeColumn checks one
' entry of a column-name array against the others.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables

Partial Friend Class frmRptList
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    ''' <summary>
    ''' Reconciles the saved temp tables of report sReportID. asTempTbls is read from index 1 in its
    ''' second dimension, with one saved table per column: row 1 is the type code as text, row 2 the
    ''' All flag and row 4 the filter-not-exist flag. Data updates are sent one at a time as they
    ''' are found. Each delete is sent through DBTransSingle, and its Sql text is also kept in TSS
    ''' so all of them are passed together to DBExecManyTS at the end.
    ''' </summary>
    Private Sub ConvertTempTables(ByVal asTempTbls(,) As String, ByVal sReportID As String)

        Dim l As Int32
        Dim lRowCnt As Long
        Dim p As Int32
        Dim b As Boolean
        Dim aTemp(,) As String
        Dim x As Int16
        Dim y As Int16
        Dim z As Int16
        Dim TSS() As MITAREXTransTSType
        Dim iOddCnt As Int16
        Dim iTempCnt As Int16
        Dim lRetVal As Int16

        On Error GoTo ErrHandler

        ReDim aTemp(0, 0)
        TSS = Nothing

        ' Both message strings start empty on each call, so they only hold lines produced for this
        ' report. mbTempTableChanges is not reset here; this method only ever sets it to True.
        msTempTableChanges = Nothing
        msTempTableModification = Nothing
        iOddCnt = 0
        iTempCnt = 0
        lRetVal = 0
        ' First pass: only saved tables of type 37 are examined. Their data rows are loaded into
        ' aTemp with the row count in lRowCnt, and rows are read from index 1.
        For z = 1 To UBound(asTempTbls, 2)
            If asTempTbls(1, z) = CStr(37) Then
                With mcTrans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "report_temp_tables_data"
                    .Columns = "temp_table_data"
                    ' Practice and report IDs have single quotes doubled so they stay inside the
                    ' SQL literals. The type code goes in unquoted here, while the deletes further
                    ' down quote it.
                    .Where = "WHERE practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND report_id = '" & Replace(sReportID, "'", "''") & "' AND temp_table_type = " & asTempTbls(1, z)
                End With
                ' Both flags must be True to use mcODBCRS; the same test picks the connection for
                ' every call in this method.
                If mcMisc.IsReportServer And mbReportServerEXE Then
                    lRetVal = mcMisc.Process(mcODBCRS.DBLoadArray(mcTrans, aTemp, l, lRowCnt, Nothing))
                Else
                    lRetVal = mcMisc.Process(mcODBC.DBLoadArray(mcTrans, aTemp, l, lRowCnt, Nothing))
                End If

                For y = 1 To lRowCnt
                    ' Only rows whose last character is R are candidates, so a row "5" & vbTab &
                    ' "R" is checked while "5" & vbTab & "X" is skipped.
                    If Mid(aTemp(1, y), Len(aTemp(1, y)), 1) = "R" Then
                        ' The two passes look for a first tab and then a second one. A row with a
                        ' second tab is taken as already converted and left alone, and a row with
                        ' zero or one tab is rewritten. With no tab at all p is -1, so the second
                        ' search starts at index 0 and also finds nothing.
                        For x = 1 To 2
                            If x = 1 Then
                                p = aTemp(1, y).IndexOf(vbTab)
                            Else
                                p = aTemp(1, y).IndexOf(vbTab, p + 1)
                                If p > -1 Then
                                    Exit For
                                End If
                                ' One line is appended per converted row, so three converted rows
                                ' add this message three times.
                                msTempTableModification = msTempTableModification & "    Task assigned to workgroup can now be filtered by practice." & vbCrLf
                                'change the temp table data to include the practice.
                                With mcTrans
                                    .Init()
                                    .Trans = "UPDATE"
                                    .Table = "report_temp_tables_data"
                                    .VarColumns = "temp_table_data"
                                    ' The WHERE matches the row's old full text, and the new value
                                    ' puts the practice ID and a tab in front of it. For example,
                                    ' "5" & vbTab & "R" with practice ID 7 becomes "7" & vbTab &
                                    ' "5" & vbTab & "R", which now has two tabs and is skipped on
                                    ' a later run.
                                    .Where = "WHERE practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND report_id = '" & Replace(sReportID, "'", "''") & "' AND temp_table_type = " & asTempTbls(1, z) & " and temp_table_data = '" & Replace(aTemp(1, y), "'", "''") & "'"
                                    .Vars(1) = mcMisc.PracticeID & vbTab & aTemp(1, y)
                                End With
                                If mcMisc.IsReportServer And mbReportServerEXE Then
                                    ' This update is sent at once with moTrans and is not added to
                                    ' TSS.
                                    lRetVal = mcMisc.Process(mcODBCRS.DBTransSingle(moTrans, mcTrans, Nothing))
                                Else
                                    lRetVal = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                                End If
                            End If
                        Next x
                    End If
                Next y
            End If
        Next z

        ' Second pass: each saved table is matched against macTempTbls by numeric type. Type "1"
        ' entries are only counted in iOddCnt; they are never matched or deleted.
        For z = 1 To UBound(asTempTbls, 2)

            b = False

            If asTempTbls(1, z) = CStr(1) Then
                iOddCnt = iOddCnt + CShort(1)
            End If
            'Remove any temp tables that the user removed
            For y = 1 To UBound(macTempTbls)
                ' CDbl on the text code lets "05" or " 5" match type 5, while a code that is not
                ' numeric raises an error and jumps to ErrHandler.
                If macTempTbls(y).TempTblType = CDbl(asTempTbls(1, z)) And
                    macTempTbls(y).TempTblType <> 1 Then
                    With macTempTbls(y)
                        ' A match copies the saved flags onto the current definition; only the
                        ' exact text "Y" gives True.
                        .TempTblAll = IIf(asTempTbls(2, z) = "Y", True, False)
                        .TempTblFilterNotExist = IIf(asTempTbls(4, z) = "Y", True, False)
                    End With
                    b = True
                    Exit For
                End If
            Next y

            ' No match means the saved table is no longer defined for this report, so it is
            ' described and then deleted.
            If b = False Then

                '7808:  Error in revision
                'This temp table does not belong to this report, therefore, there will be a change made to this report
                If asTempTbls(1, z) <> CStr(1) Then

                    ' Picks the label written to msTempTableChanges. A code that is not listed,
                    ' for example 9, adds no label but is still deleted below. Some codes share a
                    ' label, such as 20 and 33.
                    Select Case asTempTbls(1, z)

                        Case CStr(2)
                            msTempTableChanges = msTempTableChanges & "    Rendering Physician" & vbCrLf
                        Case CStr(3)
                            msTempTableChanges = msTempTableChanges & "    Resources" & vbCrLf
                        Case CStr(4)
                            msTempTableChanges = msTempTableChanges & "    Events" & vbCrLf
                        Case CStr(5)
                            msTempTableChanges = msTempTableChanges & "    Category" & vbCrLf
                        Case CStr(6)
                            msTempTableChanges = msTempTableChanges & "    Practice" & vbCrLf
                        Case CStr(7)
                            msTempTableChanges = msTempTableChanges & "    Financial Class" & vbCrLf
                        Case CStr(8)
                            msTempTableChanges = msTempTableChanges & "    Patient Type" & vbCrLf
                        Case CStr(10)
                            msTempTableChanges = msTempTableChanges & "    CPT4 Codes" & vbCrLf
                        Case CStr(11)
                            msTempTableChanges = msTempTableChanges & "    Transaction Code" & vbCrLf
                        Case CStr(12)
                            msTempTableChanges = msTempTableChanges & "    Location" & vbCrLf
                        Case CStr(13)
                            msTempTableChanges = msTempTableChanges & "    Payer" & vbCrLf
                        Case CStr(14)
                            msTempTableChanges = msTempTableChanges & "    Service Item Library" & vbCrLf
                        Case CStr(15)
                            msTempTableChanges = msTempTableChanges & "    Adjustment Transaction Codes" & vbCrLf
                        Case CStr(16)
                            msTempTableChanges = msTempTableChanges & "    Payment Transaction Codes" & vbCrLf
                        Case CStr(17)
                            msTempTableChanges = msTempTableChanges & "    Refund Transaction Codes" & vbCrLf
                        Case CStr(18)
                            msTempTableChanges = msTempTableChanges & "    Referring Physician" & vbCrLf
                        Case CStr(98)
                            msTempTableChanges = msTempTableChanges & "    Supervising Physician" & vbCrLf
                        Case CStr(19)
                            msTempTableChanges = msTempTableChanges & "    Diagnosis Code Library" & vbCrLf
                        Case CStr(20), CStr(33)
                            msTempTableChanges = msTempTableChanges & "    Contract Library" & vbCrLf
                        Case CStr(21)
                            msTempTableChanges = msTempTableChanges & "    Primary Care Physician" & vbCrLf
                        Case CStr(22)
                            msTempTableChanges = msTempTableChanges & "    Patient Recall Plan" & vbCrLf
                        Case CStr(23)
                            msTempTableChanges = msTempTableChanges & "    Service Items" & vbCrLf
                        Case CStr(24)
                            msTempTableChanges = msTempTableChanges & "    Patient Name" & vbCrLf
                        Case CStr(48)
                            msTempTableChanges = msTempTableChanges & Space(4) & "Patient Status" & vbCrLf
                        Case CStr(25)
                            msTempTableChanges = msTempTableChanges & "        Guarantor Name" & vbCrLf
                        Case CStr(26)
                            msTempTableChanges = msTempTableChanges & "    User Name" & vbCrLf
                        Case CStr(27)
                            msTempTableChanges = msTempTableChanges & "    Significant Event Message" & vbCrLf
                        Case CStr(28)
                            msTempTableChanges = msTempTableChanges & "    Responsible Payer" & vbCrLf
                        Case CStr(29)
                            msTempTableChanges = msTempTableChanges & "    Role" & vbCrLf
                        Case CStr(30)
                            msTempTableChanges = msTempTableChanges & "    Payer Name" & vbCrLf
                        Case CStr(92)
                            msTempTableChanges = msTempTableChanges & "    Secondary Payer Name" & vbCrLf
                        Case CStr(93)
                            msTempTableChanges = msTempTableChanges & "    Tertiary Payer Name" & vbCrLf
                        Case CStr(31)
                            msTempTableChanges = msTempTableChanges & "    SIM Exceptions" & vbCrLf
                        Case CStr(32)
                            msTempTableChanges = msTempTableChanges & "    Contract Exceptions" & vbCrLf
                        Case CStr(41)
                            ' Codes 41 to 44 use the enterprise preference text as the label when
                            ' it is not Nothing, and the fixed name otherwise.
                            msTempTableChanges = msTempTableChanges & Space(4) & IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Location_SubGroup1, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Location_SubGroup1, False), "Location SubGrp 1") & vbCrLf
                        Case CStr(42)
                            msTempTableChanges = msTempTableChanges & Space(4) & IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Location_SubGroup2, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Location_SubGroup2, False), "Location SubGrp 2") & vbCrLf
                        Case CStr(43)
                            msTempTableChanges = msTempTableChanges & Space(4) & IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Provider_SubGroup1, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Provider_SubGroup1, False), "Provider SubGrp 1") & vbCrLf
                        Case CStr(44)
                            msTempTableChanges = msTempTableChanges & Space(4) & IIf(mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Provider_SubGroup2, False) <> Nothing, mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.Provider_SubGroup2, False), "Provider SubGrp 2") & vbCrLf
                        Case CStr(45), CStr(49)
                            msTempTableChanges = msTempTableChanges & Space(4) & "Reason Codes" & vbCrLf
                        Case CStr(46)
                            msTempTableChanges = msTempTableChanges & Space(4) & "Reason Code Library" & vbCrLf
                        Case CStr(47)
                            msTempTableChanges = msTempTableChanges & Space(4) & "Place of Service Library" & vbCrLf
                        Case CStr(51)
                            msTempTableChanges = msTempTableChanges & Space(4) & "Type of Service Library" & vbCrLf
                        Case CStr(50)
                            msTempTableChanges = msTempTableChanges & Space(4) & "Sliding Fee Schedules" & vbCrLf
                    End Select

                    ' Each removed table takes two TSS slots. After the first removal iTempCnt is
                    ' 2 and TSS has indexes 0 to 2, filled at 1 and 2; the second removal fills 3
                    ' and 4, so index 0 is never assigned.
                    iTempCnt = iTempCnt + CShort(2)

                    ReDim Preserve TSS(iTempCnt)

                    'Obviously we want to delete the temp table from the report_temp_tables datbase table
                    With mcTrans
                        .Init()
                        .Trans = "DELETE"
                        .Table = "report_temp_tables"
                        ' The delete is keyed on practice, report and the type code quoted as
                        ' text.
                        .Where = "WHERE practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND report_id = '" & Replace(sReportID, "'", "''") & "' AND temp_table_type = '" & Replace(asTempTbls(1, z), "'", "''") & "' "
                        .GenSQL = True
                    End With
                    If mcMisc.IsReportServer And mbReportServerEXE Then
                        lRetVal = mcMisc.Process(mcODBCRS.DBTransSingle(moTrans, mcTrans, Nothing))
                    Else
                        lRetVal = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                    End If
                    ' This stores the Sql text left in mcTrans by the call above. mcTrans must not
                    ' be re-initialised before this line, or the wrong text would be kept.
                    TSS(iTempCnt - 1) = New MITAREXTransTSType
                    TSS(iTempCnt - 1).Sql = mcTrans.Sql

                    'Remove all the fields for the deleted temp table.
                    With mcTrans
                        .Init()
                        .Trans = "DELETE"
                        .Table = "report_temp_tables_data"
                        .Where = "WHERE practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' AND report_id = '" & Replace(sReportID, "'", "''") & "' AND temp_table_type = '" & Replace(asTempTbls(1, z), "'", "''") & "' "
                        .GenSQL = True
                    End With
                    If mcMisc.IsReportServer And mbReportServerEXE Then
                        lRetVal = mcMisc.Process(mcODBCRS.DBTransSingle(moTrans, mcTrans, Nothing))
                    Else
                        lRetVal = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
                    End If
                    ' The second slot of the pair takes the data-table delete, so the pair runs
                    ' header delete first, then data delete.
                    TSS(iTempCnt) = New MITAREXTransTSType
                    TSS(iTempCnt).Sql = mcTrans.Sql
                End If
            End If
        Next z

        'Check to see if there are new temp tables default filters that were not included in the report. i.e. tempt table was added.
        For y = 1 To UBound(macTempTbls)

            'only check the permanent temp tables. The temp report tables do not default in.
            If macTempTbls(y).TempTblType <> 1 And macTempTbls(y).TempTblType <> 102 Then

                ' Third pass, over each defined table other than types 1 and 102: b is a Boolean,
                ' so 0 sets it to False before searching the saved codes.
                b = 0
                For z = 1 To UBound(asTempTbls, 2)
                    If macTempTbls(y).TempTblType = CDbl(asTempTbls(1, z)) Then
                        b = True
                        Exit For
                    End If
                Next z

                'Time to tell the user we need to update the report
                '7808:  Error in revision
                'This temp table does not belong to this report, therefore, there will be a change made to this report
                If b = False Then
                    ' One missing table is enough to flag the report, so the search stops at the
                    ' first one. Nothing is written to the database for it here.
                    mbTempTableChanges = True
                    Exit For
                End If
            End If

        Next y

        'Execute the changes.

        If iTempCnt > 0 Then
            ' The collected statements run only when at least one table was removed. iTempCnt is
            ' always even here, because each table adds two statements.
            If mcMisc.IsReportServer And mbReportServerEXE Then
                lRetVal = mcMisc.Process(mcODBCRS.DBExecManyTS(TSS, False, False))
            Else
                lRetVal = mcMisc.Process(mcODBC.DBExecManyTS(TSS, False, False))
            End If
        End If

' Both the normal path and ErrHandler end here, so TSS is released and ReRaiseError is called
' either way.
SkipErr:
        'Reclaim resources before leaving
        TSS = Nothing
        mcMisc.ReRaiseError()
        Exit Sub

ErrHandler:
        ' After MMErrorMsg reports the error, control returns to SkipErr instead of exiting, so
        ' the cleanup there still runs.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "ConvertTempTables")
        GoTo SkipErr

    End Sub

    ''' <summary>
    ''' The pivot is kept out of the array while a hole moves between the two ends. Take
    ''' SequenceNumbers 3,1,2 at indexes 1 to 3 with the pivot 3 picked from index 1. j stops at 3
    ''' because 2 is below 3, 2 moves into slot 1, i climbs to 3 and meets j, and the pivot goes
    ''' into slot 3, giving 2,1,3. Then the range (1,2) is sorted, and (4,3) returns at once.
    ''' </summary>
    Private Sub Quicksort(ByVal iMin As Short, ByVal iMax As Short)
        'PURPOSE: To sort the Columns from iMin TO iMax.
        'PARAMETERS: iMin - first index to start sort
        '            iMax - last index to end sort
        'NOTES: Calls itself recursively to sort left and right halves
        '       of array.
        Dim oTVal() As MITAREXReportColumns
        ' Only oTVal(1) is used; it holds the pivot for the whole partition.
        ReDim oTVal(1)
        Dim vMiddt As Short
        Dim i As Short
        Dim j As Short

        ' An upper bound of 0 means there are no columns at index 1 or above, so there is nothing
        ' to sort.
        If UBound(macColumns) = 0 Then Exit Sub

        ' A range of one element, or an empty range, ends the recursion. Because the pivot comes
        ' from Rnd, entries with equal SequenceNumber may end up in any order from run to run.
        If iMax > iMin Then

            'PICK RANDOM PIVOT BETWEEN iMin AND iMax BY SELECTING AN ELEMENT
            vMiddt = Int((iMax - iMin + 1) * Rnd + iMin)

            'PUT PIVOT AT THE BEGINNING OF THE RANGE TO SORT
            oTVal(1) = macColumns(vMiddt)
            ' From here the pivot exists only in oTVal(1), and slot iMin is a hole waiting to be
            ' filled.
            macColumns(vMiddt) = macColumns(iMin)

            'SET UP POINTERS FOR INDEXING TO THE PARTITIONS THAT WILL
            'GROW FROM EACH END TOWARD THE MIDDLE UNTIL INCREMENTED
            'TO THE SAME VALUE
            i = iMin
            j = iMax

            ' Each round keeps this rule: everything left of i is below the pivot, everything
            ' right of j is at or above it, and one of slots i or j is the hole.
            While True
                'COMPARE VALUES TO PIVOT AT EACH END, GOING TOWARD MIDDLE UNTIL
                'BEGIN IS >= PIVOT OR UNTIL END IS <= PIVOT
                Do While macColumns(j).SequenceNumber >= oTVal(1).SequenceNumber
                    j = j - 1
                    ' The check comes after the decrement, so the scan never compares the hole at
                    ' i as if it were data.
                    If j <= i Then Exit Do
                Loop

                'IF POINTERS ARE EQUAL THEN ALL VALUES HAVE BEEN EVALUATED
                'AND THE SORTING MOVE TO COMPLETION
                If j <= i Then
                    ' The pointers met at the hole, which is the pivot's final place.
                    macColumns(i) = oTVal(1)
                    Exit While
                End If

                'COMPARISON OF BEGIN FAILED SO SWAP VALUES IN PLACE AND PREPARE
                'FOR NEXT COMPARISONS
                macColumns(i) = macColumns(j)
                ' Slot j is now the hole, since its value has moved left.
                i = i + 1

                ' Stops at the first value not below the pivot, or when i reaches j.
                While macColumns(i).SequenceNumber < oTVal(1).SequenceNumber
                    i += 1
                    If i >= j Then Exit While
                End While

                If i >= j Then
                    i = j
                    ' i is set to j so the recursion below splits around the slot that now holds
                    ' the pivot.
                    macColumns(j) = oTVal(1)
                    Exit While
                End If
                ' The found value moves into the hole at j, and slot i becomes the hole for the
                ' next round.
                macColumns(j) = macColumns(i)
            End While

            'RECURSIVELY CALL THIS SUBROUTINE WITH THE LEFT PART OF THE CURRENT SORT
            Quicksort(iMin, i - 1)
            'RECURSIVELY CALL THIS SUBROUTINE WITH THE RIGHT PART OF THE CURRENT SORT
            Quicksort(i + 1, iMax)

        End If
    End Sub

    ''' <summary>
    ''' Returns True when the name in row 1 of column iCurColumn is empty, or when any other column
    ''' from index 1 up has the same name after trimming. Only row 1 of asColumns is read.
    ''' </summary>
    Private Function FoundDupeColumn(ByVal asColumns(,) As String, ByVal iCurColumn As Short) As Boolean
        On Error GoTo ErrHandler
        Dim i As Short
        Dim a As Boolean
        Dim y As Short
        Dim sCol As String

        a = False
        y = UBound(asColumns, 2)
        ' An iCurColumn outside the array bounds raises an error here, before any value is set, so
        ' ErrHandler reports it and the function returns False.
        sCol = asColumns(1, iCurColumn)

        FoundDupeColumn = False
        ' A name made only of spaces passes this test; it counts as a duplicate only when another
        ' column also trims to an empty name.
        If sCol = vbNullString Then
            '6111: It is illegal to have an empty filed
            FoundDupeColumn = True
        Else
            For i = 1 To y
                ' The column is never compared with itself, so a name that appears only once gives
                ' False.
                If i <> iCurColumn Then
                    ' Both names are trimmed before they are compared.
                    ' "Amt" matches " Amt ", and " Amt" matches both.
                    If Trim(sCol) = Trim(asColumns(1, i)) Then
                        FoundDupeColumn = True
                        Exit For
                    End If
                End If
            Next i
        End If
        ' Exit Function keeps the normal path from falling into ErrHandler.
        Exit Function

ErrHandler:
        ' No value is set here, so after an error the function returns whatever FoundDupeColumn
        ' held at that moment.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "FoundDupeColumn")
    End Function

End Class
