' Rebuilds the report's filter temp tables from the selections on this form and builds the
' report-header filter text in msReportFilters. MMUpdateFilterTables walks macTempTbls several
' times in a fixed order. The first pass handles the type-6 entry and the second handles the
' generic filter types. Then come the location, provider, payer and reason-code tables, each after
' an UpdateSubGroupingFilterTables call whose value, text and not-exist variables feed that
' table's load. Each table write clears the table, inserts one row per list value and runs the
' batch on mcODBC, and also on mcODBCRS when that connection is on another server and has a
' database name. As it goes it updates each entry's TempTblAll and TempTblFilterNotExist flags,
' plus mbMultiPrac, mbSelfPay and mbAssignedTo.
Imports GalraNo.Epm.Components.Odbc

Partial Friend Class frmReportFilter
    Inherits Base.NGEPMBaseForm
    ''' <summary>
    ''' List and checkbox lookups use the zero-based index TempTblFilterIndex - 1, so
    ''' TempTblFilterIndex is one-based. An entry with index 1 reads list 0 and chkNotExist(0).
    ''' </summary>
    Private Sub MMUpdateFilterTables()
        ' Statement batch handed to DBExecManyTS. Slot 1 always carries the first statement built,
        ' and slot 0 is never given SQL here.
        Dim laODBCTS() As MITAREXTransTSType

        ' Set through the UpdateSubGroupingFilterTables calls and ORed into TempTblFilterNotExist
        ' when a sub-grouping table is loaded.
        Dim lbLocationNotExist As Boolean
        Dim liErrorNo As Short
        ' Reused for the location, provider, payer and reason-code sub-groupings. It is cleared to
        ' vbNullString before each call after the first.
        Dim lsLocationValue As String = vbNullString
        Dim lsLocationValueText As String = vbNullString

        Dim lsTempTbl As String
        Dim liNumVals As Short = 0
        Dim liTemp As Short
        Dim liTempCols As Short
        Dim lsSQL As String
        Dim lsTempVal As String = vbNullString

        Dim liIndex As Short
        Dim lsLocationFilters As String = vbNullString

        Dim laType As Short

        ' Every loop below starts at index 1, so an array whose upper bound is 0 has nothing to
        ' process.
        If UBound(macTempTbls) < 1 Then Exit Sub

        Dim lsMonthTable As String = vbNullString

        Dim liWhichMonth As Short

        ' Run through all temp tables (loop though array and check count for temp table
        '            and get filter) to see if we need to update filter table.
        For liTemp = 1 To UBound(macTempTbls)
            ' Only the first type-6 entry that has Filter or All set is handled; the Exit For at
            ' the end of this block stops the pass there.
            If macTempTbls(liTemp).TempTblType = 6 Then
                If macTempTbls(liTemp).TempTblFilter Or macTempTbls(liTemp).TempTblAll Then
                    lsTempTbl = macTempTbls(liTemp).TempTblName
                    liIndex = macTempTbls(liTemp).TempTblFilterIndex
                    If macTempTbls(liTemp).TempTblFilter Then
                        ' IIf returns an Object, and the assignment converts it back to Boolean;
                        ' the flag simply mirrors the checkbox state.
                        macTempTbls(liTemp).TempTblFilterNotExist = IIf(chkNotExist(liIndex - 1).CheckState = CheckState.Checked, True, False)
                    End If

                    lsMonthTable = lsTempTbl
                    ' The count decides between writing explicit rows and falling back to the
                    ' all-values table built by InsertRptTempTable.
                    liNumVals = MMGetListCount(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1))

                    If liNumVals > 0 Then
                        ' Set when more than one value is chosen or the NOT EXIST box is ticked.
                        ' For example, one value with NOT EXIST ticked still gives True.
                        mbMultiPrac = (liNumVals > 1) Or IIf(macTempTbls(liTemp).TempTblFilterNotExist, True, False)
                        ' Create temp table if it is all and delete records in filter table
                        If macTempTbls(liTemp).TempTblAll Then
                            ' TempTblAll marks an entry whose table was last handled by a
                            ' zero-value branch, so it is created again before being cleared and
                            ' refilled.
                            mcReportMisc.CreateRptTempTable(macTempTbls(liTemp).TempTblType, lsTempTbl)
                        End If
                        ' Sized for the delete plus one insert per value. With 3 values the array
                        ' spans 0..5: slot 1 holds the delete and slots 2, 3 and 4 hold the
                        ' inserts. Slots 0 and 5 keep what InitArray gave them.
                        ReDim laODBCTS(liNumVals + 2)    'qad
                        InitArray(laODBCTS)
                        laODBCTS(1).Sql = "Delete from " & lsTempTbl

                        ' Create SQL statement from filters in list box
                        msReportFilters = "[" & MMGetFilterType(macTempTbls(liTemp).TempTblType) & "]: "

                        ' The assignment just above restarts msReportFilters, so header text from
                        ' any earlier run is replaced once a type-6 selection exists. Every later
                        ' section appends to it.
                        For liTempCols = 0 To liNumVals - 1
                            ' Column 1 of each list row is quoted directly, and embedded single
                            ' quotes are doubled so the literal stays valid. For example O'Neil
                            ' becomes 'O''Neil'.
                            lsSQL = "Insert into " & lsTempTbl & " values " & "('" & Replace(MMGetListValue(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 1), "'", "''") & "')"
                            ' Each header value is followed by ", ", so the section text ends with
                            ' a trailing comma and space.
                            msReportFilters = msReportFilters & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 3) & ", "
                            laODBCTS(liTempCols + 2).Sql = lsSQL
                        Next

                        ' The delete and all inserts go as one batch, so the table is cleared
                        ' before being refilled. The returned code is passed through
                        ' mcMisc.Process.
                        liErrorNo = mcMisc.Process(mcODBC.DBExecManyTS(laODBCTS, False, False))
                        ' The same batch is replayed on the report connection only when it exists,
                        ' points at a different server and names a database. With a shared server,
                        ' one execution covers both.
                        If Not mcODBCRS Is Nothing Then
                            If Not (mcODBC.DBServer = mcODBCRS.DBServer) Then
                                If mcODBCRS.DBName <> vbNullString Then
                                    liErrorNo = mcMisc.Process(mcODBCRS.DBExecManyTS(laODBCTS, False, False))
                                End If
                            End If
                        End If

                        ' Clearing TempTblAll tells the next run that the table now holds explicit
                        ' rows rather than needing to be recreated.
                        macTempTbls(liTemp).TempTblAll = False
                    Else
                        ' With no values, the table is filled through InsertRptTempTable instead
                        ' of dropped, and the NOT EXIST state is cleared because there is nothing
                        ' to negate.
                        macTempTbls(liTemp).TempTblAll = True
                        macTempTbls(liTemp).TempTblFilterNotExist = False
                        ' Create temp table if no filters
                        mcReportMisc.InsertRptTempTable(macTempTbls(liTemp).TempTblType, lsTempTbl, mcReportProperties.ReportType, lsMonthTable, "")
                    End If
                    Exit For
                End If
            ElseIf macTempTbls(liTemp).TempTblFilter And macTempTbls(liTemp).TempTblType <> 101 Then
                lsTempTbl = macTempTbls(liTemp).TempTblName
                liIndex = macTempTbls(liTemp).TempTblFilterIndex
                macTempTbls(liTemp).TempTblFilterNotExist = IIf(chkNotExist(liIndex - 1).CheckState = CheckState.Checked, True, False)
            End If
        Next liTemp

        ' SELF PAY is parent filter to category filters and charge filters tbl

        '11/1/12 - Adding Assigned To filter that is a parent to all other filters.
        mbSelfPay = False
        ' Both header flags start False on every run. The second pass may set them, and the checks
        ' after the payer pass may clear them again.
        mbAssignedTo = False

        'Rerun through filters for charge and category filters
        For liTemp = 1 To UBound(macTempTbls)
            ' Type 102 is never touched by this pass. The guard on chkNotExist.Count() keeps an
            ' entry whose index has no checkbox from raising an out-of-range error, leaving its
            ' previous flag in place.
            If macTempTbls(liTemp).TempTblFilter And macTempTbls(liTemp).TempTblType <> 102 Then
                liIndex = macTempTbls(liTemp).TempTblFilterIndex
                If liIndex - 1 < chkNotExist.Count() Then
                    macTempTbls(liTemp).TempTblFilterNotExist = IIf(chkNotExist(liIndex - 1).CheckState = CheckState.Checked, True, False)
                End If

                ' Excludes type 6 (handled above) and the types that have their own pass further
                ' down (12, 2, 13, 28, 30, 92, 93, 45, 49). It also excludes 29, 41, 42, 43, 44,
                ' 62, 63, 74 and 75, which this method never writes.
                If macTempTbls(liTemp).TempTblType <> 6 And macTempTbls(liTemp).TempTblType <> 29 And _
                    macTempTbls(liTemp).TempTblType <> 12 And macTempTbls(liTemp).TempTblType <> 41 And _
                    macTempTbls(liTemp).TempTblType <> 42 And macTempTbls(liTemp).TempTblType <> 2 And _
                    macTempTbls(liTemp).TempTblType <> 43 And macTempTbls(liTemp).TempTblType <> 44 And _
                    macTempTbls(liTemp).TempTblType <> 13 And macTempTbls(liTemp).TempTblType <> 28 And _
                    macTempTbls(liTemp).TempTblType <> 30 And macTempTbls(liTemp).TempTblType <> 92 And _
                    macTempTbls(liTemp).TempTblType <> 93 And macTempTbls(liTemp).TempTblType <> 62 And _
                    macTempTbls(liTemp).TempTblType <> 63 And macTempTbls(liTemp).TempTblType <> 45 And _
                                      macTempTbls(liTemp).TempTblType <> 49 And macTempTbls(liTemp).TempTblType <> 74 And _
                     macTempTbls(liTemp).TempTblType <> 75 Then

                    lsTempTbl = macTempTbls(liTemp).TempTblName

                    ' Get count and if the count is zero then create temp table with all
                    ' otherwise insert filters into filter table.
                    If chkNotExist.Count() > liIndex - 1 Then
                        ' An entry whose index has no checkbox is treated as having zero values,
                        ' so it takes the drop-and-mark-all branch below.
                        liNumVals = MMGetListCount(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1))
                    Else
                        liNumVals = 0
                    End If

                    If liNumVals > 0 Then

                        ' Same recreate rule as in the type-6 pass: a table last dropped by the
                        ' zero-value branch must exist again before the batch deletes from it.
                        If macTempTbls(liTemp).TempTblAll Then
                            mcReportMisc.CreateRptTempTable(macTempTbls(liTemp).TempTblType, lsTempTbl)
                        End If

                        If macTempTbls(liTemp).TempTblType = 7 Then 'SCR 44403-This flag decides whether to put self pay filter in the report header.
                            For liTempCols = 0 To liNumVals - 1
                                ' The first list value equal to this literal decides the flag:
                                ' True unless NOT EXIST is ticked. If no value matches, mbSelfPay
                                ' keeps its current value.
                                If MMGetListValue(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 1) = "00000000-0000-0000-0000-000000000000" Then
                                    If (macTempTbls(liTemp).TempTblFilterNotExist) Then
                                        mbSelfPay = False
                                    Else
                                        mbSelfPay = True
                                    End If
                                    Exit For
                                End If
                            Next
                        End If

                        If macTempTbls(liTemp).TempTblType = 37 Then 'SCR 46693
                            ' Because of the Exit For, only the first value is visited. With at
                            ' least one value, the flag is just the negation of the NOT EXIST
                            ' state.
                            For liTempCols = 0 To liNumVals - 1
                                If (macTempTbls(liTemp).TempTblFilterNotExist) Then
                                    mbAssignedTo = False
                                Else
                                    mbAssignedTo = True
                                End If
                                Exit For
                            Next
                        End If

                        ' Same layout as the type-6 batch: slot 1 deletes, and slots 2 to
                        ' liNumVals + 1 insert, one per list row.
                        ReDim laODBCTS(liNumVals + 2) 'qad
                        InitArray(laODBCTS)
                        laODBCTS(1).Sql = "Delete from " & lsTempTbl
                        ' The chosen number is both the list column read for the stored value and
                        ' the mode passed to MMGetTempTableValues. Types 72 and 100 use 2, type 37
                        ' uses 3, and the rest use 1.
                        If macTempTbls(liTemp).TempTblType = 72 Or macTempTbls(liTemp).TempTblType = 72  Or macTempTbls(liTemp).TempTblType = 100 Then
                            liWhichMonth = 2    'Short Date
                        ElseIf macTempTbls(liTemp).TempTblType = 37 Then
                            LiWhichMonth = 3    'user in ()
                        Else
                            liWhichMonth = 1
                        End If

                        msReportFilters = msReportFilters & "[" & MMGetFilterType(macTempTbls(liTemp).TempTblType) & "]: "
                        For liTempCols = 0 To liNumVals - 1

                            lsSQL = "Insert into " & lsTempTbl & " values "

                            ' Read raw here; MMGetTempTableValues formats it for the values clause
                            ' below.
                            lsTempVal = MMGetListValue(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), liWhichMonth)

                            If macTempTbls(liTemp).TempTblType = 37 Then 'Assigned to
                                ' Mid with a start of Len(s) returns the last character. A value
                                ' ending in U gets a leading tab before formatting, so those rows
                                ' reach MMGetTempTableValues in a different form from the others.
                                If Mid(lsTempVal, Len(lsTempVal)) = "U" Then


                                    lsTempVal = vbTab & lsTempVal
                                End If

                            End If

                            ' The formatted result goes inside parentheses as written, so
                            ' MMGetTempTableValues must return a complete values list, including
                            ' any quoting.
                            lsTempVal = mcReportFunctions.MMGetTempTableValues(lsTempVal, liWhichMonth)
                            lsSQL = lsSQL & "(" & lsTempVal & ")"

                            laODBCTS(liTempCols + 2).Sql = lsSQL

                            ' Picks which list columns make up the header text for this type. The
                            ' SQL value is already fixed, so this only affects what
                            ' msReportFilters shows.
                            Select Case macTempTbls(liTemp).TempTblType
                                Case 7, 8, 11, 14, 15, 16, 17, 19, 20, 21, 22, 33, 46, 47, 48, 51, 52, 53, 54, 67, 73, 76, 96, 113
                                    ' Assignments, Batch Codes, Insurance Codes, Resp Party Interns, Physicians,
                                    ' Log Descriptions, UserID, User Assignment GrpID, Hospital ID, ChargeGrpHospID
                                    ' Invoice ID, User ProvGrpID, User Facility
                                    msReportFilters = msReportFilters & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 3) & ", "
                                ' These types show column 1, the same column the insert uses in
                                ' the default mode.
                                Case 40, 104, 105, 106, 110, 111, 112
                                    msReportFilters = msReportFilters & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 1) & ", "
                                ' Two columns joined by a space, column 3 then column 2. For
                                ' example, with "Greater than" in column 3 and "100" in column 2
                                ' the header reads "Greater than 100, ".
                                Case 24, 25, 26, 37, 39, 68, 69, 70, 71, 100
                                    ' For alphas and numerics
                                    msReportFilters = msReportFilters & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 3) & " " & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 2) & ", "
                                ' Ranges print column 4 before column 3, separated by a space.
                                Case 65, 114
                                    ' for ranges
                                    msReportFilters = msReportFilters & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 4) & " " & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 3) & ", "
                                Case 66
                                    ' for date ranges
                                    msReportFilters = msReportFilters & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 4) & " " & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 3) & ", "
                                Case Else

                                    ' Any type not listed above falls back to column 2 alone.
                                    msReportFilters = msReportFilters & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 2) & ", "
                            End Select
                        Next

                        ' Executed once per entry after all inserts are queued, then mirrored to
                        ' the report connection under the same three conditions as before.
                        liErrorNo = mcMisc.Process(mcODBC.DBExecManyTS(laODBCTS, False, False))
                        If Not mcODBCRS Is Nothing Then
                            If Not (mcODBC.DBServer = mcODBCRS.DBServer) Then
                                If mcODBCRS.DBName <> vbNullString Then
                                    liErrorNo = mcMisc.Process(mcODBCRS.DBExecManyTS(laODBCTS, False, False))
                                End If
                            End If
                        End If
                        ' Marks the table as holding explicit rows so the next run clears it
                        ' rather than recreating it.
                        macTempTbls(liTemp).TempTblAll = False
                    Else
                        ' An empty type-7 or type-37 selection sets its header flag True here.
                        If macTempTbls(liTemp).TempTblType = 7 Then ' SCR 44403
                            mbSelfPay = True
                        End If
                        If macTempTbls(liTemp).TempTblType = 37 Then ' SCR 46693
                            mbAssignedTo = True
                        End If
                        ' Drop table if no filters
                        If macTempTbls(liTemp).TempTblType <> 101 Then
                            DropTempTable(lsTempTbl)
                        End If
                        macTempTbls(liTemp).TempTblAll = True
                        ' NOT EXIST is cleared whenever there are no values, whatever the checkbox
                        ' shows.
                        macTempTbls(liTemp).TempTblFilterNotExist = False
                    End If
                End If
            End If
        Next

        ' Update subordinate filter tables Location filter table
        UpdateSubGroupingFilterTables("LOCATION", lsLocationValue, lsLocationValueText, lbLocationNotExist)

        ' Type 12 is the table loaded through MMLoadLocationTempTbl. Its header text collects in
        ' lsLocationFilters and is appended to msReportFilters at the end of each entry.
        For liTemp = 1 To UBound(macTempTbls)
            ' if the user is using all active locations parse preferences using the location code
            '4/18/11 locat code wasn't setting correclty on preference
            If macTempTbls(liTemp).TempTblFilter And macTempTbls(liTemp).TempTblType = 12 Then
                lsTempTbl = macTempTbls(liTemp).TempTblName
                If macTempTbls(liTemp).TempTblAll Then
                    mcReportMisc.CreateRptTempTable(macTempTbls(liTemp).TempTblType, lsTempTbl)
                End If

                ' The delete is run on its own first. The insert loop below then grows this same
                ' array with ReDim Preserve, so the insert batch never repeats the delete.
                ReDim laODBCTS(1)
                InitArray(laODBCTS)
                laODBCTS(1).Sql = "Delete from " & lsTempTbl

                liErrorNo = mcMisc.Process(mcODBC.DBExecManyTS(laODBCTS, False, False))
                If Not mcODBCRS Is Nothing Then
                    If Not (mcODBC.DBServer = mcODBCRS.DBServer) Then
                        If mcODBCRS.DBName <> vbNullString Then
                            liErrorNo = mcMisc.Process(mcODBCRS.DBExecManyTS(laODBCTS, False, False))
                        End If
                    End If
                End If
                ' The count is read after the delete, so a zero count still leaves the table empty
                ' before the drop-or-load decision below.
                liNumVals = MMGetListCount(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1))
                If liNumVals > 0 Then
                    '***SCR69133 Fix the [Location] issue on report header###
                    lsLocationFilters = lsLocationFilters & "[" & MMGetFilterType(macTempTbls(liTemp).TempTblType) & "]: "
                    ' Column and mode 1 are used for both the list read and MMGetTempTableValues
                    ' in this pass.
                    laType = 1 'Code

                    For liTempCols = 0 To liNumVals - 1
                        lsSQL = "Insert into " & lsTempTbl & " values "
                        lsTempVal = MMGetListValue(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), laType)
                        lsTempVal = mcReportFunctions.MMGetTempTableValues(lsTempVal, laType)

                        ' A second column is always written as 'N' after the formatted value.
                        lsSQL = lsSQL & "(" & lsTempVal & ", 'N')"

                        ' On the first value this replaces slot 1 (the delete) with a new insert
                        ' object. With 2 values the batch becomes slot 1 = first insert, slot 2 =
                        ' second insert.
                        ReDim Preserve laODBCTS(liTempCols + 1)
                        laODBCTS(liTempCols + 1) = New MITAREXTransTSType
                        laODBCTS(liTempCols + 1).Sql = lsSQL
                        lsLocationFilters = lsLocationFilters & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 3) & ", "
                    Next
                    liErrorNo = mcMisc.Process(mcODBC.DBExecManyTS(laODBCTS, False, False))

                    If Not mcODBCRS Is Nothing Then
                        If Not (mcODBC.DBServer = mcODBCRS.DBServer) Then
                            If mcODBCRS.DBName <> vbNullString Then
                                liErrorNo = mcMisc.Process(mcODBCRS.DBExecManyTS(laODBCTS, False, False))
                            End If
                        End If
                    End If
                    macTempTbls(liTemp).TempTblAll = False
                End If

                ' The table is dropped only when the sub-grouping returned neither value nor text
                ' and no list values exist. Any one of the three keeps it and loads it through
                ' MMLoadLocationTempTbl.
                If lsLocationValue = vbNullString And lsLocationValueText = vbNullString And liNumVals = 0 Then
                    DropTempTable(lsTempTbl)
                    macTempTbls(liTemp).TempTblAll = True
                    macTempTbls(liTemp).TempTblFilterNotExist = False
                Else
                    'INSERT location and text into new temp table. Join on other filter tables.
                    MMLoadLocationTempTbl(lsTempTbl, lsLocationValue, lsLocationValueText)
                    '***SCR75708 Report header backend work
                    macTempTbls(liTemp).TempTblAll = False
                    liIndex = macTempTbls(liTemp).TempTblFilterIndex
                    ' NOT EXIST holds if either the form checkbox is ticked or the sub-grouping
                    ' call reported it.
                    macTempTbls(liTemp).TempTblFilterNotExist = IIf(chkNotExist(liIndex - 1).CheckState = CheckState.Checked, True, False) Or lbLocationNotExist
  

                End If

                'This will only add once even if they have two preference filters
                'Add preference location filters.  Paramater is based on header changes.
                If gcSecurity.LimitEPMReportLocations And Not (mcReportProperties.ReportOrigName = "Task Approval" Or mcReportProperties.ReportOrigName = "Task Details") Then
                    ' When the security setting limits locations and the report is neither of the
                    ' two named ones, the header text built above is replaced by what
                    ' MMUpdatePrefLocationsFilterTable returns.
                    lsLocationFilters = MMUpdatePrefLocationsFilterTable(liTemp)
                    'end SCR 75708 header changes
                End If
                ' lsLocationFilters is emptied after each type-12 entry so its text is appended
                ' only once per entry.
                msReportFilters = msReportFilters & lsLocationFilters
                lsLocationFilters = vbNullString

            End If
        Next liTemp

        ' Update subordinate filter tables Provider filter table
        lsLocationValue = vbNullString
        lsLocationValueText = vbNullString
        ' The location results were consumed above, so the shared variables are cleared before
        ' they are reused for providers.
        UpdateSubGroupingFilterTables("PROVIDER", lsLocationValue, lsLocationValueText, lbLocationNotExist)

        For liTemp = 1 To UBound(macTempTbls)
            ' Type 2 follows the same delete, insert and drop-or-load pattern as the location
            ' pass, but loads through MMLoadPhysTempTbl.
            If macTempTbls(liTemp).TempTblFilter And macTempTbls(liTemp).TempTblType = 2 Then
                lsTempTbl = macTempTbls(liTemp).TempTblName
                If macTempTbls(liTemp).TempTblAll Then
                    mcReportMisc.CreateRptTempTable(macTempTbls(liTemp).TempTblType, lsTempTbl)
                End If

                ReDim laODBCTS(1)
                InitArray(laODBCTS)
                laODBCTS(1).Sql = "Delete from " & lsTempTbl

                liErrorNo = mcMisc.Process(mcODBC.DBExecManyTS(laODBCTS, False, False))
                If Not mcODBCRS Is Nothing Then
                    If Not (mcODBC.DBServer = mcODBCRS.DBServer) Then
                        If mcODBCRS.DBName <> vbNullString Then
                            liErrorNo = mcMisc.Process(mcODBCRS.DBExecManyTS(laODBCTS, False, False))
                        End If
                    End If
                End If
                liNumVals = MMGetListCount(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1))
                If liNumVals > 0 Then

                    msReportFilters = msReportFilters & "[" & MMGetFilterType(macTempTbls(liTemp).TempTblType) & "]: "
                    laType = 1 'Code
                    'SCR11043 - 51245 Changed the insert statement.
                    For liTempCols = 0 To liNumVals - 1
                        lsSQL = "Insert into " & lsTempTbl & " values "
                        lsTempVal = MMGetListValue(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), laType)
                        lsTempVal = mcReportFunctions.MMGetTempTableValues(lsTempVal, laType)

                        lsSQL = lsSQL & "(" & lsTempVal & ", 'N')"

                        ReDim Preserve laODBCTS(liTempCols + 1)
                        laODBCTS(liTempCols + 1) = New MITAREXTransTSType
                        laODBCTS(liTempCols + 1).Sql = lsSQL
                        ' The provider header shows column 4 then column 3 for each value.
                        msReportFilters = msReportFilters & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 4) & " " & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 3) & ", "
                    Next
                    liErrorNo = mcMisc.Process(mcODBC.DBExecManyTS(laODBCTS, False, False))
                    If Not mcODBCRS Is Nothing Then
                        If Not (mcODBC.DBServer = mcODBCRS.DBServer) Then
                            If mcODBCRS.DBName <> vbNullString Then
                                liErrorNo = mcMisc.Process(mcODBCRS.DBExecManyTS(laODBCTS, False, False))
                            End If
                        End If
                    End If
                    macTempTbls(liTemp).TempTblAll = False
                End If

                ' Dropped only when both sub-grouping outputs are empty and there are no list
                ' values. Otherwise MMLoadPhysTempTbl adds the sub-grouping rows.
                If lsLocationValue = vbNullString And lsLocationValueText = vbNullString And liNumVals = 0 Then
                    DropTempTable(lsTempTbl)
                    macTempTbls(liTemp).TempTblAll = True
                    macTempTbls(liTemp).TempTblFilterNotExist = False
                Else
                    'INSERT location and text into new temp table. Join on other filter tables.
                    MMLoadPhysTempTbl(lsTempTbl, lsLocationValue, lsLocationValueText)
                    '***SCR75708 Report header backend work
                    macTempTbls(liTemp).TempTblAll = False
                    liIndex = macTempTbls(liTemp).TempTblFilterIndex
                    macTempTbls(liTemp).TempTblFilterNotExist = IIf(chkNotExist(liIndex - 1).CheckState = CheckState.Checked, True, False) Or lbLocationNotExist

                End If
            End If
        Next liTemp

        ' Update subordinate filter tables Payer filter table
        lsLocationValue = vbNullString
        lsLocationValueText = vbNullString
        ' Payer types 13, 28, 30, 92 and 93 share the PAYER sub-grouping result.
        UpdateSubGroupingFilterTables("PAYER", lsLocationValue, lsLocationValueText, lbLocationNotExist)

        For liTemp = 1 To UBound(macTempTbls)

            If macTempTbls(liTemp).TempTblFilter And (macTempTbls(liTemp).TempTblType = 13 Or macTempTbls(liTemp).TempTblType = 28 Or macTempTbls(liTemp).TempTblType = 30 Or macTempTbls(liTemp).TempTblType = 92 Or macTempTbls(liTemp).TempTblType = 93) Then
                lsTempTbl = macTempTbls(liTemp).TempTblName
                If macTempTbls(liTemp).TempTblAll Then
                    mcReportMisc.CreateRptTempTable(macTempTbls(liTemp).TempTblType, lsTempTbl)
                End If

                ReDim laODBCTS(1)
                InitArray(laODBCTS)
                laODBCTS(1).Sql = "Delete from " & lsTempTbl
                liErrorNo = mcMisc.Process(mcODBC.DBExecManyTS(laODBCTS, False, False))
                If Not mcODBCRS Is Nothing Then
                    If Not (mcODBC.DBServer = mcODBCRS.DBServer) Then
                        If mcODBCRS.DBName <> vbNullString Then
                            liErrorNo = mcMisc.Process(mcODBCRS.DBExecManyTS(laODBCTS, False, False))
                        End If
                    End If
                End If
                liNumVals = MMGetListCount(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1))
                If liNumVals > 0 Then

                    msReportFilters = msReportFilters & "[" & MMGetFilterType(macTempTbls(liTemp).TempTblType) & "]: "
                    laType = 1 'Code

                    For liTempCols = 0 To liNumVals - 1
                        lsSQL = "Insert into " & lsTempTbl & " values "
                        lsTempVal = MMGetListValue(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), laType)
                        lsTempVal = mcReportFunctions.MMGetTempTableValues(lsTempVal, laType)

                        ' Same two-column insert as the location and provider passes, with 'N' as
                        ' the second value.
                        lsSQL = lsSQL & "(" & lsTempVal & ", 'N')"
                        ReDim Preserve laODBCTS(liTempCols + 1)
                        laODBCTS(liTempCols + 1) = New MITAREXTransTSType
                        laODBCTS(liTempCols + 1).Sql = lsSQL
                        msReportFilters = msReportFilters & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 3) & ", "
                    Next
                    liErrorNo = mcMisc.Process(mcODBC.DBExecManyTS(laODBCTS, False, False))
                    If Not mcODBCRS Is Nothing Then
                        If Not (mcODBC.DBServer = mcODBCRS.DBServer) Then
                            If mcODBCRS.DBName <> vbNullString Then
                                liErrorNo = mcMisc.Process(mcODBCRS.DBExecManyTS(laODBCTS, False, False))
                            End If
                        End If
                    End If
                    macTempTbls(liTemp).TempTblAll = False
                End If

                ' The general drop rule comes first. The extra rule below drops types 92 and 93 on
                ' zero list values even when the sub-grouping returned data.
                If lsLocationValue = vbNullString And lsLocationValueText = vbNullString And liNumVals = 0 Then
                    DropTempTable(lsTempTbl)
                    macTempTbls(liTemp).TempTblAll = True
                    macTempTbls(liTemp).TempTblFilterNotExist = False

                ElseIf liNumVals = 0 And (macTempTbls(liTemp).TempTblType = 92 Or macTempTbls(liTemp).TempTblType = 93) Then
                    ' For example, if the PAYER sub-grouping returns a value and the type-92 list
                    ' is empty, type 92 is dropped while an empty type-13 entry is loaded through
                    ' MMLoadPayerTempTbl.
                    DropTempTable(lsTempTbl)
                    macTempTbls(liTemp).TempTblAll = True
                    macTempTbls(liTemp).TempTblFilterNotExist = False

                Else
                    MMLoadPayerTempTbl(lsTempTbl, lsLocationValue, lsLocationValueText)
                    '***SCR75708 Report header backend work
                    macTempTbls(liTemp).TempTblAll = False
                    liIndex = macTempTbls(liTemp).TempTblFilterIndex
                    ' NOT EXIST again combines the checkbox with the sub-grouping flag.
                    macTempTbls(liTemp).TempTblFilterNotExist = IIf(chkNotExist(liIndex - 1).CheckState = CheckState.Checked, True, False) Or lbLocationNotExist

                End If
            End If
        Next liTemp

        '1/20/15 - We need to check the self pay bool (set in filters tables) to ensure that
        'we aren't populating the report header with a self pay filter on reports that still
        'have additional payer types in the filters.
        If (mbSelfPay = True) Then
            For liTemp = 1 To UBound(macTempTbls)
                ' Any filtered payer-type entry with list values, including 62 and 63 which are
                ' not written in this method, clears mbSelfPay. After this loop, mbSelfPay is True
                ' only if none of those lists has values.
                If (macTempTbls(liTemp).TempTblType = 13 Or macTempTbls(liTemp).TempTblType = 28 Or macTempTbls(liTemp).TempTblType = 30 Or macTempTbls(liTemp).TempTblType = 62 Or macTempTbls(liTemp).TempTblType = 63 Or macTempTbls(liTemp).TempTblType = 92 Or macTempTbls(liTemp).TempTblType = 93) And macTempTbls(liTemp).TempTblFilter Then
                    liNumVals = MMGetListCount(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1))
                    If liNumVals > 0 Then
                        mbSelfPay = False
                        Exit For
                    End If
                End If
            Next liTemp
        End If

        '1/20/15 - We need to check the assigned to bool (set in filters tables) to ensure that
        'we aren't populating the report header with a assigned to filter on reports that still
        'have additional filter types in the filters.
        If (mbAssignedTo = True) Then
            For liTemp = 1 To UBound(macTempTbls)
                If (macTempTbls(liTemp).TempTblType = 37) Then
                    ' This check does not test TempTblFilter. Any type-37 entry with list values
                    ' clears the flag, so mbAssignedTo ends True only when no type-37 list has
                    ' values.
                    liNumVals = MMGetListCount(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1))
                    If liNumVals > 0 Then
                        mbAssignedTo = False
                        Exit For
                    End If
                End If
            Next liTemp
        End If

        ' Update subordinate filter tables Rreason Code filter table
        lsLocationValue = vbNullString
        lsLocationValueText = vbNullString
        ' Reason-code tables (types 45 and 49) use the REASONCODE sub-grouping result.
        UpdateSubGroupingFilterTables("REASONCODE", lsLocationValue, lsLocationValueText, lbLocationNotExist)

        For liTemp = 1 To UBound(macTempTbls)
            If macTempTbls(liTemp).TempTblFilter And (macTempTbls(liTemp).TempTblType = 45 Or macTempTbls(liTemp).TempTblType = 49) Then
                lsTempTbl = macTempTbls(liTemp).TempTblName
                If macTempTbls(liTemp).TempTblAll Then
                    mcReportMisc.CreateRptTempTable(macTempTbls(liTemp).TempTblType, lsTempTbl)
                End If
                ReDim laODBCTS(1)
                InitArray(laODBCTS)
                laODBCTS(1).Sql = "Delete from " & lsTempTbl
                liErrorNo = mcMisc.Process(mcODBC.DBExecManyTS(laODBCTS, False, False))
                If Not mcODBCRS Is Nothing Then
                    If Not (mcODBC.DBServer = mcODBCRS.DBServer) Then
                        If mcODBCRS.DBName <> vbNullString Then
                            liErrorNo = mcMisc.Process(mcODBCRS.DBExecManyTS(laODBCTS, False, False))
                        End If
                    End If
                End If
                liNumVals = MMGetListCount(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1))

                If liNumVals > 0 Then
                    msReportFilters = msReportFilters & "[" & MMGetFilterType(macTempTbls(liTemp).TempTblType) & "]: "
                    laType = 1 'Code

                    For liTempCols = 0 To liNumVals - 1
                        lsSQL = "Insert into " & lsTempTbl & " values "
                        lsTempVal = MMGetListValue(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), laType)
                        lsTempVal = mcReportFunctions.MMGetTempTableValues(lsTempVal, laType)

                        ' A third column carries list column 2, with single quotes doubled, after
                        ' the 'N' value.
                        lsSQL = lsSQL & "(" & lsTempVal & ", 'N', '" & Replace(MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 2), "'", "''") & "')"
                        ReDim Preserve laODBCTS(liTempCols + 1)
                        laODBCTS(liTempCols + 1) = New MITAREXTransTSType
                        laODBCTS(liTempCols + 1).Sql = lsSQL
                        ' The header uses column 4, not the column written to the table.
                        msReportFilters = msReportFilters & MMGetListValueText(CShort(macTempTbls(liTemp).TempTblFilterIndex - 1), CShort(liTempCols), 4) & ", "
                    Next
                    liErrorNo = mcMisc.Process(mcODBC.DBExecManyTS(laODBCTS, False, False))
                    If Not mcODBCRS Is Nothing Then
                        If Not (mcODBC.DBServer = mcODBCRS.DBServer) Then
                            If mcODBCRS.DBName <> vbNullString Then
                                liErrorNo = mcMisc.Process(mcODBCRS.DBExecManyTS(laODBCTS, False, False))
                            End If
                        End If
                    End If
                    macTempTbls(liTemp).TempTblAll = False
                End If
                If lsLocationValue = vbNullString And lsLocationValueText = vbNullString And liNumVals = 0 Then
                    DropTempTable(lsTempTbl)
                    macTempTbls(liTemp).TempTblAll = True
                    macTempTbls(liTemp).TempTblFilterNotExist = False
                Else
                    ' Loads the sub-grouping rows into the reason-code table whenever it was not
                    ' dropped.
                    MMLoadReasonCodeTempTbl(lsTempTbl, lsLocationValue, lsLocationValueText)
                    '***SCR75708 Report header backend work
                    macTempTbls(liTemp).TempTblAll = False
                    liIndex = macTempTbls(liTemp).TempTblFilterIndex
                    macTempTbls(liTemp).TempTblFilterNotExist = IIf(chkNotExist(liIndex - 1).CheckState = CheckState.Checked, True, False) Or lbLocationNotExist

                End If
            End If
        Next liTemp
        ' Drops the reference to the batch array once all passes have run.
        laODBCTS = Nothing

    End Sub
End Class
