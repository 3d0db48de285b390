' Builds the report filter form's sort-order list from the column definitions and writes the
' user's choices back into them. It also passes header, footer, addendum and option settings to
' and from a report dialog object, and reads rows from thirty-eight temp-table list boxes.
' MMSetupSortOrderList fills mclstSort from macColumns, storing each column's macColumns index in
' a hidden first list column. MMUpdateFilterSort reads that index back to rewrite SortOrder,
' SortAsc, ColumnGroupBy and PageBreak, so it relies on the list that setup built. Both dialog
' methods load mcReportMisc, call Go, then copy the returned values into the form's own fields.
#Region "Imports"

Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Security

#End Region

Partial Friend Class frmReportFilter
    Inherits NGEPMBaseForm

#Region "Functions - Reports - Misc"

#Region "Filter"

    ''' <summary>
    ''' Rebuilds mclstSort from macColumns in three passes. First, sorted columns are added and
    ''' moved toward their SortOrder position with their check marks. Second, non-group-by rows are
    ''' re-placed by their stored index, because later moves can shift rows placed earlier. Third,
    ''' eligible unsorted columns are appended at the end. Any error goes to the handler at the
    ''' bottom, so a failure part way leaves the list partly filled.
    ''' </summary>
    Private Sub MMSetupSortOrderList()
        'ERROR HANDLER
        On Error GoTo ERROR_HANDLER

        Dim lListRow As Short
        ' Row index of the row just added; after a successful move it is repointed to the row's
        ' new position, so the check marks below land on the moved row.
        Dim lNextEmptyRow As Short
        ' True only when the first pass actually moved the row to SortOrder - 1, which tells the
        ' group-by fallback below which row to inspect.
        Dim bSortOrderSet As Boolean

        '   STORE REFERENCE TO 'mclstSort' LISTVIEW OBJECT
        mclstSort = lstSort

        ' Fixed layout: column 0 holds the macColumns index, 1 the name, 2 ascending, 3
        ' descending, 4 group by, 5 page break. Later code addresses cells by these numbers.
        With mclstSort
            '   STORE MISC AND ODBC OBJECTS
            .MMMisc = mcMisc
            .MMODBC = mcODBC

            '   CLEAR LISTVIEW
            .Clear()

            '   SET COLUMNS
            .Columns = 6

            '   SET COLUMN WIDTHS
            .ColumnWidth(0) = 0
            ' Width 0 hides column 0, but its text is still read back as the macColumns index here
            ' and in MMUpdateFilterSort.
            .ColumnWidth(1) = 115
            .ColumnWidth(2) = 67
            .ColumnWidth(3) = 73
            .ColumnWidth(4) = 60
            .ColumnWidth(5) = 7

            '   SET COLUMN TEXT
            .ColumnText(0) = Nothing
            .ColumnText(1) = "Column"
            .ColumnText(2) = "Ascending"
            .ColumnText(3) = "Descending"
            .ColumnText(4) = "Group By"
            .ColumnText(5) = "Page Break"

            '   SET ALIGNMENT
            .ColumnStyle(4) = 32768
            .ColumnStyle(5) = 32768

            '   SET HEADER VISIBLE
            .SetHeader()

            '   RECALCULATE LISTVIEW HORIZONTAL EXTENT
            .RecalcHorizontalExtent()

            '   DISABLE AUTO-RESPOND
            .AutoRespond = False

            '   SET SELECT STYLE TO REGION (CAN HAVE MULTIPLE FULL ROWS SELECTED)
            .SelectStyle = ListboxSelectStyle.Region
        End With

        '   STEP THROUGH COLUMNS
        For lListRow = 1 To miColumns

            '   ONLY ADD COLUMN TO LIST IF:
            '   1.) IT IS VISIBLE (WIDTH != -1)
            '   2.) IS ASSIGNED TO A FILTER COLUMN
            '   3.) SORT ORDER > 0
            If macColumns(lListRow).ColumnWidth >= 0 And
                macColumns(lListRow).ColumnName <> Nothing And
                macColumns(lListRow).FilterColumn <> Nothing And
                macColumns(lListRow).SortOrder > 0 Then
                ' The row text is tab separated: the index, the name, then four empty cells that
                ' the check pictures fill.
                With mclstSort
                    '   ADD COLUMN TO 'mclstSort' LISTVIEW
                    .AddItem(lListRow & vbTab & macColumns(lListRow).ColumnName & vbTab & vbTab & vbTab & vbTab, -333)
                    ' The new row is always the last one, so its index is ListCount - 1 until it
                    ' is moved.
                    lNextEmptyRow = .ListCount - 1
                    '   CLEAR OUT CHECKMARKS
                    .CellPicture(lNextEmptyRow, 2, Nothing) = Nothing
                    .CellPicture((lNextEmptyRow), 3, Nothing) = Nothing
                    .CellPicture((lNextEmptyRow), 4, Nothing) = Nothing
                    .CellPicture((lNextEmptyRow), 5, Nothing) = Nothing
                    '   MOVE COLUMN TO ITS SORT ORDER POSITION
                    bSortOrderSet = False
                    If macColumns(lListRow).SortOrder > 0 Then
                        ' The move happens only when the target slot already exists. For example,
                        ' SortOrder 1 moves the row to position 0, but SortOrder 5 with only two
                        ' rows listed leaves it at the end for the second pass to fix.
                        If macColumns(lListRow).SortOrder - 1 < (.ListCount) Then
                            .MoveItem(lNextEmptyRow, macColumns(lListRow).SortOrder - 1, False)
                            lNextEmptyRow = macColumns(lListRow).SortOrder - 1
                            bSortOrderSet = True
                        End If
                        ' Exactly one of the ascending or descending cells gets a check, chosen by
                        ' SortAsc.
                        If macColumns(lListRow).SortAsc Then
                            .CellPicture(lNextEmptyRow, 2, Nothing) = pCheck
                            .CellPictureAlign(lNextEmptyRow, 2, Nothing) = PictureHAlignments.Center
                        Else
                            .CellPicture(lNextEmptyRow, 3, Nothing) = pCheck
                            .CellPictureAlign(lNextEmptyRow, 3, Nothing) = PictureHAlignments.Center
                        End If
                    End If
                    '   CHECK IF COLUMN IS GROUP BY
                    If (macColumns(lListRow).ColumnGroupBy) Then
                        .CellPicture(lNextEmptyRow, 4, Nothing) = pCheck
                        .CellPictureAlign(lNextEmptyRow, 4, Nothing) = PictureHAlignments.Center
                    End If
                    '   CHECK IF COLUMN IS PAGE BREAK
                    If (macColumns(lListRow).PageBreak) Then
                        .CellPicture(lNextEmptyRow, 5, Nothing) = pCheck
                        .CellPictureAlign(lNextEmptyRow, 5, Nothing) = PictureHAlignments.Center
                    End If
                    '   DO NOT ALLOW TOTALS TO BE GROUPED FOR NON-NUMERIC COLUMNS
                    If (macColumns(lListRow).FilterType <> FilterTypes.eNumericSimpleFilter) And
                        (macColumns(lListRow).FilterType <> FilterTypes.eNumericRangeFilter) And
                        (macColumns(lListRow).FilterType <> FilterTypes.eNumericSpecificFilter) And
                        (macColumns(lListRow).FilterType <> FilterTypes.eBooleanNOTFilter) And
                        (macColumns(lListRow).FilterType <> FilterTypes.eUserFilter) Then
                        ' Group-by and page-break cells of columns without a numeric, boolean NOT
                        ' or user filter type get the mmNoTotal text in place of a check.
                        .CellText(lNextEmptyRow, 4) = mmNoTotal
                        .CellText(lNextEmptyRow, 5) = mmNoTotal
                    End If
                End With

                ' A group-by row must show a sort direction. If neither the ascending nor the
                ' descending cell has a picture, ascending is checked by default. The row is found
                ' at SortOrder - 1 when it was moved and at lNextEmptyRow when it was not.
                If (macColumns(lListRow).ColumnGroupBy) Then
                    If bSortOrderSet = True Then
                        If TypeOf mclstSort.CellPicture((macColumns(lListRow).SortOrder - 1), 2, Nothing) Is MITAREXListBox.MITAREXNullImage And
                            TypeOf mclstSort.CellPicture((macColumns(lListRow).SortOrder - 1), 3, Nothing) Is MITAREXListBox.MITAREXNullImage Then
                            mclstSort.CellPicture((macColumns(lListRow).SortOrder - 1), 2, Nothing) = pCheck
                            mclstSort.CellPictureAlign((macColumns(lListRow).SortOrder - 1), 2, Nothing) = PictureHAlignments.Center
                        End If
                    Else
                        If TypeOf mclstSort.CellPicture(lNextEmptyRow, 2, Nothing) Is MITAREXListBox.MITAREXNullImage And
                            TypeOf mclstSort.CellPicture(lNextEmptyRow, 3, Nothing) Is MITAREXListBox.MITAREXNullImage Then

                            mclstSort.CellPicture(lNextEmptyRow, 2, Nothing) = pCheck
                            mclstSort.CellPictureAlign(lNextEmptyRow, 2, Nothing) = PictureHAlignments.Center
                        End If
                    End If
                End If
            End If
        Next lListRow

        '    STEP THROUGH COLUMNS
        For lListRow = 1 To miColumns

            '   ONLY MOVE COLUMN IF:
            '   1.) IT IS VISIBLE (WIDTH != -1)
            '   2.) IS ASSIGNED TO A FILTER COLUMN
            '   3.) SORT ORDER > 0
            If macColumns(lListRow).ColumnWidth >= 0 And
                macColumns(lListRow).ColumnName <> Nothing And
                macColumns(lListRow).FilterColumn <> Nothing And
                macColumns(lListRow).SortOrder > 0 Then
                ' Group-by rows are skipped here and keep the position the first pass gave them.
                If Not macColumns(lListRow).ColumnGroupBy Then
                    '   PLACE COLUMNS TO THEIR ORDER OF SORT
                    For i = 0 To (mclstSort.ListCount - 1)
                        ' Rows are matched by the index stored in hidden column 0, not by their
                        ' position, because earlier moves may have shifted them.
                        If (lListRow = CDbl(mclstSort.TextMatrix(i, 0, Nothing))) Then
                            If (macColumns(lListRow).SortOrder - 1) <> i Then
                                ' A SortOrder beyond the list is clamped to the last row. For
                                ' example, SortOrder 6 with four rows listed moves the row to
                                ' position 3.
                                If (macColumns(lListRow).SortOrder - 1) >= Me.mclstSort.ListCount Then
                                    mclstSort.MoveItem(i, mclstSort.ListCount - 1, False)
                                Else
                                    mclstSort.MoveItem(i, macColumns(lListRow).SortOrder - 1, False)
                                End If
                            End If
                        End If
                    Next i
                End If
            End If
        Next lListRow

        '    STEP THROUGH COLUMNS
        For lListRow = 1 To miColumns

            '   ONLY ADD COLUMN TO LIST IF:
            '   1.) IT IS VISIBLE (WIDTH != -1)
            '   2.) IS ASSIGNED TO A FILTER COLUMN
            '   3.) SORT ORDER (INVISIBLE, AND UNUSED IN SORT) NOT SET
            If macColumns(lListRow).ColumnWidth >= 0 And
                macColumns(lListRow).ColumnName <> Nothing And
                macColumns(lListRow).FilterColumn <> Nothing And
                macColumns(lListRow).SortOrder <= 0 Then
                ' Columns with SortOrder of 0 or less are appended after all sorted rows and get
                ' no direction check, which MMUpdateFilterSort later reads as unsorted.
                With mclstSort
                    '   ADD COLUMN TO 'mclstSort' LISTVIEW
                    .AddItem(lListRow & vbTab & macColumns(lListRow).ColumnName & vbTab & vbTab & vbTab & vbTab, -333)
                    lNextEmptyRow = .ListCount - 1
                    '   CLEAR OUT CHECKMARKS
                    .CellPicture(lNextEmptyRow, 2, Nothing) = Nothing
                    .CellPicture(lNextEmptyRow, 3, Nothing) = Nothing
                    .CellPicture(lNextEmptyRow, 4, Nothing) = Nothing
                    .CellPicture(lNextEmptyRow, 5, Nothing) = Nothing
                    '   CHECK IF COLUMN IS GROUP BY
                    If (macColumns(lListRow).ColumnGroupBy) Then
                        .CellPicture(lNextEmptyRow, 4, Nothing) = pCheck
                        .CellPictureAlign(lNextEmptyRow, 4, Nothing) = PictureHAlignments.Center
                    End If

                    '   CHECK IF COLUMN IS PAGE BREAK
                    If (macColumns(lListRow).PageBreak) Then
                        .CellPicture(lNextEmptyRow, 5, Nothing) = pCheck
                        .CellPictureAlign(lNextEmptyRow, 5, Nothing) = PictureHAlignments.Center
                    End If

                    '   DO NOT ALLOW TOTALS TO BE GROUPED FOR NON-NUMERIC COLUMNS
                    If (macColumns(lListRow).FilterType <> FilterTypes.eNumericSimpleFilter) And
                        (macColumns(lListRow).FilterType <> FilterTypes.eNumericRangeFilter) And
                        (macColumns(lListRow).FilterType <> FilterTypes.eNumericSpecificFilter) And
                        (macColumns(lListRow).FilterType <> FilterTypes.eBooleanNOTFilter) And
                        (macColumns(lListRow).FilterType <> FilterTypes.eUserFilter) Then
                        .CellText(lNextEmptyRow, 4) = mmNoTotal
                        .CellText(lNextEmptyRow, 5) = mmNoTotal
                    End If
                End With
            End If
        Next lListRow

        '   CHECK IF NO COLUMNS SELECTED
        If mclstSort.ListCount = 0 Then
            ' With no eligible columns the list is empty, and the tab page at index 3 is disabled.
            tabFilter.TabPages.Item(3).Enabled = False
        End If

        '   EXIT SUBROUTINE
        Exit Sub

' Reports the error with the form's type name and this procedure's name, then leaves the sub.
ERROR_HANDLER:

        '   DISPLAY ERROR MESSAGE
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMSetupSortOrderList")
    End Sub

    ''' <summary>
    ''' Writes the list back into macColumns. Group-by rows are first moved to the top in their
    ''' current order. Then every listed column is reset, and sort numbers 1..n are given in list
    ''' order only to rows that have a direction check. This sub has no error handler, so a failure
    ''' inside it reaches the caller.
    ''' </summary>
    Private Sub MMUpdateFilterSort()

        Dim i As Short
        ' ListCount is captured once. Moves do not change the row count, so the bound stays valid.
        Dim maxtop As Object
        Dim lCountPos As Short
        Dim lTempPos As Short

        '   NUMBER VALID SORT COLUMNS FROM 1..n
        lCountPos = 0
        With mclstSort
            maxtop = .ListCount
            ' Each group-by row is moved to the next top slot. For example, [A, B(grp), C(grp)]
            ' becomes [B, A, C] and then [B, C, A].
            For i = 0 To maxtop - 1
                '   IF COLUMN IS GROUP BY THEN MOVE COLUMN TO TOP
                If (Not TypeOf .CellPicture(i, 4, Nothing) Is MITAREXListBox.MITAREXNullImage) Then
                    .MoveItem(i, lCountPos, False)
                    lCountPos = lCountPos + 1
                End If
            Next i
        End With

        lCountPos = 0
        With mclstSort
            '   CLEAR SORT ORDER
            maxtop = .ListCount
            For i = 0 To maxtop - 1
                ' The hidden index is converted with CShort, so non-numeric text in column 0
                ' raises an error to the caller.
                lTempPos = CShort(.TextMatrix(CShort(i), 0, Nothing))
                ' Every listed column starts as unsorted, ascending, not grouped and without a
                ' page break, so any cell left unchecked clears the earlier setting.
                macColumns(lTempPos).SortOrder = -1
                macColumns(lTempPos).SortAsc = True
                macColumns(lTempPos).ColumnGroupBy = False
                macColumns(lTempPos).PageBreak = False
                '   LOAD SORT ORDER VALUE IF ASCENDING SET
                If TypeOf .CellPicture(i, 2, Nothing) IsNot MITAREXListBox.MITAREXNullImage Then
                    lCountPos = lCountPos + 1
                    macColumns(lTempPos).SortOrder = lCountPos
                    '   LOAD SORT ORDER VALUE IF DESCENDING SET
                ElseIf TypeOf .CellPicture(i, 3, Nothing) IsNot MITAREXListBox.MITAREXNullImage Then
                    lCountPos = lCountPos + 1
                    macColumns(lTempPos).SortOrder = lCountPos
                    macColumns(lTempPos).SortAsc = False
                End If
                ' A page break is recorded only when group by is also checked for that row. A
                ' page-break check on its own is ignored.
                If TypeOf .CellPicture(i, 4, Nothing) IsNot MITAREXListBox.MITAREXNullImage Then
                    macColumns(lTempPos).ColumnGroupBy = True
                    If TypeOf .CellPicture(i, 5, Nothing) IsNot MITAREXListBox.MITAREXNullImage Then
                        macColumns(lTempPos).PageBreak = True
                    End If
                End If
            Next i
        End With

    End Sub

    ''' <summary>
    ''' Resizes the caller's array to the same upper bound as macAddendum and fills elements 1 to
    ''' the upper bound. Element 0 is left Nothing.
    ''' </summary>
    Sub GetAddendum(ByRef acAddendum() As MITAREXRptAddendum)
        '   PURPOSE: GETS THE ADDENDUMS FROM THE DEFAULT CLASS SO
        '               THAT THEY CAN BE RESET TO THEIR ORIGINAL
        '               VALUES.

        Dim j As Short

        'SET ADDENDUM SIZE TO 0
        Erase acAddendum

        '   SIZE ADDENDUM
        ReDim acAddendum(UBound(macAddendum))

        '   LOAD ADDENDUM LINES
        For j = 1 To UBound(macAddendum)
            '    CREATE ADDENDUM OBJECT
            acAddendum(j) = New MITAREXRptAddendum
            ' This assignment replaces the instance created on the line above.
            acAddendum(j) = macAddendum(j)
        Next j

    End Sub

    ''' <summary>
    ''' Opposite direction to GetAddendum: macAddendum is rebuilt to the caller's upper bound from
    ''' elements 1 onward, and element 0 stays Nothing.
    ''' </summary>
    Sub ReportAddendum(ByRef acAddendum() As MITAREXRptAddendum)
        '   PURPOSE: SETS THE ADDENDUMS WITH THE ORIGINAL ADDENDUMS

        Dim j As Short

        'SET ADDENDUM SIZE TO 0
        Erase macAddendum

        '   SIZE ADDENDUM
        ReDim macAddendum(UBound(acAddendum))

        '   LOAD ADDENDUM LINES
        For j = 1 To UBound(acAddendum)
            '    CREATE ADDENDUM OBJECT
            macAddendum(j) = New MITAREXRptAddendum
            macAddendum(j) = acAddendum(j)
        Next j
    End Sub

    ''' <summary>
    ''' Loads mcReportMisc in header/footer mode with this form's window handle, header, footer,
    ''' addendum and print flags, then shows it with Go. Results are copied back only if the dialog
    ''' was not cancelled, so a cancel leaves the form's values unchanged.
    ''' </summary>
    Private Sub MMLoadHeadFootDialog()
        With mcReportMisc

            '   SET VARIABLES TO DEFAULT VALUES
            .CallerhWnd = CInt(Me.Handle.ToInt32())
            .DisplayForm = .ModeReportHeadFoot
            .ReportHeader = mcHeader
            .ReportFooter = mcFooter
            .ReportAddendum(macAddendum)
            .ReportAlwaysPrintHeader = mcReportProperties.ReportAlwaysPrintHeader
            .ReportAlwaysPrintFooter = mcReportProperties.ReportAlwaysPrintFooter
            .ReportDefinitions = mbReportDefinitions
            '   DISPLAY FORM AND PROCESS
            .Go()

            '   CHECK IF HEADER CANCELLED
            If .HeaderCancelled Then
            Else
                '   GET UPDATED VALUES FROM REPORT HEADER FOOTER OBJECT
                .GetAddendum(macAddendum)
                ' The print-header and print-footer flags were read from mcReportProperties, but
                ' their results go to mbAlwaysPrintHdr and mbAlwaysPrintFoot rather than back into
                ' mcReportProperties.
                mbReportDefinitions = .ReportDefinitions
                mbAlwaysPrintHdr = .ReportAlwaysPrintHeader
                mbAlwaysPrintFoot = .ReportAlwaysPrintFooter
            End If

        End With
    End Sub

    ''' <summary>
    ''' Loads mcReportMisc in options mode from mcReportProperties, shows it with Go, then copies
    ''' the layout and number-format settings into form fields.
    ''' </summary>
    Private Sub MMLoadOptionsDialog()
        With mcReportMisc

            '   SET VARIABLES
            .DisplayForm = .ModeReportOptions
            .CallerhWnd = CInt(Me.Handle.ToInt32())
            .ReportName = mcReportProperties.ReportName
            .ReportPrintLandscape = mcReportProperties.ReportPrintLandscape
            .ReportPrintAlignment = mcReportProperties.ReportPrintAlignment
            .ReportNegNumbersFormat = mcReportProperties.ReportNegNumbersFormat
            .ReportNumbersNoCents = mcReportProperties.ReportNumbersNoCents
            .ReportNumbersNoZeros = mcReportProperties.ReportNumbersNoZeros
            .ReportTextWrapping = mcReportProperties.ReportTextWrapping
            .ReportDoubleSpace = mcReportProperties.ReportDoubleSpace
            .ReportUpdateKBMReminders = mcReportProperties.ReportUpdateKBMReminders
            .ReportOrigName = mcReportProperties.ReportOrigName
            '   DISPLAY FORM AND PROCESS
            .Go()

            '   GET RETURNED VALUES
            mbLandscape = .ReportPrintLandscape
            ' Values are copied back with no cancel check. ReportName and ReportOrigName are
            ' passed in but not read back.
            miReportAlign = .ReportPrintAlignment
            miNegNumbers = .ReportNegNumbersFormat
            mbNumbersNoCents = .ReportNumbersNoCents
            mbNumbersNoZeros = .ReportNumbersNoZeros
            mbTextWrapping = .ReportTextWrapping
            mbDoubleSpace = .ReportDoubleSpace
            mbUpdateKBMReminders = .ReportUpdateKBMReminders

        End With
    End Sub

    ''' <summary>
    ''' Returns the row count of the temp-table list chosen by iIndex (0 to 37). Any other index
    ''' returns 0. CShort raises an overflow error if a count exceeds the Short range.
    ''' </summary>
    Private Function MMGetListCount(ByRef iIndex As Short) As Short
        MMGetListCount = 0
        Select Case iIndex
            Case 0
                MMGetListCount = CShort(mclstTempTable0.ListCount)
            Case 1
                MMGetListCount = CShort(mclstTempTable1.ListCount)
            Case 2
                MMGetListCount = CShort(mclstTempTable2.ListCount)
            Case 3
                MMGetListCount = CShort(mclstTempTable3.ListCount)
            Case 4
                MMGetListCount = CShort(mclstTempTable4.ListCount)
            Case 5
                MMGetListCount = CShort(mclstTempTable5.ListCount)
            Case 6
                MMGetListCount = CShort(mclstTempTable6.ListCount)
            Case 7
                MMGetListCount = CShort(mclstTempTable7.ListCount)
            Case 8
                MMGetListCount = CShort(mclstTempTable8.ListCount)
            Case 9
                MMGetListCount = CShort(mclstTempTable9.ListCount)
            Case 10
                MMGetListCount = CShort(mclstTempTable10.ListCount)
            Case 11
                MMGetListCount = CShort(mclstTempTable11.ListCount)
            Case 12
                MMGetListCount = CShort(mclstTempTable12.ListCount)
            Case 13
                MMGetListCount = CShort(mclstTempTable13.ListCount)
            Case 14
                MMGetListCount = CShort(mclstTempTable14.ListCount)
            Case 15
                MMGetListCount = CShort(mclstTempTable15.ListCount)
            Case 16
                MMGetListCount = CShort(mclstTempTable16.ListCount)
            Case 17
                MMGetListCount = CShort(mclstTempTable17.ListCount)
            Case 18
                MMGetListCount = CShort(mclstTempTable18.ListCount)
            Case 19
                MMGetListCount = CShort(mclstTempTable19.ListCount)
            Case 20
                MMGetListCount = CShort(mclstTempTable20.ListCount)
            Case 21
                MMGetListCount = CShort(mclstTempTable21.ListCount)
            Case 22
                MMGetListCount = CShort(mclstTempTable22.ListCount)
            Case 23
                MMGetListCount = CShort(mclstTempTable23.ListCount)
            Case 24
                MMGetListCount = CShort(mclstTempTable24.ListCount)
            Case 25
                MMGetListCount = CShort(mclstTempTable25.ListCount)
            Case 26
                MMGetListCount = CShort(mclstTempTable26.ListCount)
            Case 27
                MMGetListCount = CShort(mclstTempTable27.ListCount)
            Case 28
                MMGetListCount = CShort(mclstTempTable28.ListCount)
            Case 29
                MMGetListCount = CShort(mclstTempTable29.ListCount)
            Case 30
                MMGetListCount = CShort(mclstTempTable30.ListCount)
            Case 31
                MMGetListCount = CShort(mclstTempTable31.ListCount)
            Case 32
                MMGetListCount = CShort(mclstTempTable32.ListCount)
            Case 33
                MMGetListCount = CShort(mclstTempTable33.ListCount)
            Case 34
                MMGetListCount = CShort(mclstTempTable34.ListCount)
            Case 35
                MMGetListCount = CShort(mclstTempTable35.ListCount)
            Case 36
                MMGetListCount = CShort(mclstTempTable36.ListCount)
            Case 37
                MMGetListCount = CShort(mclstTempTable37.ListCount)
        End Select

    End Function
    ''' <summary>
    ''' Joins the text of columns 0 to iKey - 1 of row iRow in the chosen temp-table list, separated
    ''' by tabs. For example, iKey 3 with cells "10", "A", "B" gives "10" &amp; vbTab &amp; "A"
    ''' &amp; vbTab &amp; "B". An iKey of 0 or less returns Nothing.
    ''' </summary>
    Private Function MMGetListValue(ByRef iIndex As Short, ByRef iRow As Short, ByRef iKey As Short) As String
        Dim i As Short
        Dim sListEntry As String
        Dim sTabEntry As String
        MMGetListValue = Nothing
        sListEntry = Nothing
        sTabEntry = Nothing

        ' For an iIndex outside 0 to 37 no case matches, sTabEntry stays Nothing, and the result
        ' is built from empty entries.
        For i = 0 To iKey - 1
            Select Case iIndex
                Case 0
                    sTabEntry = mclstTempTable0.TextMatrix(iRow, i, Nothing)
                Case 1
                    sTabEntry = mclstTempTable1.TextMatrix(iRow, i, Nothing)
                Case 2
                    sTabEntry = mclstTempTable2.TextMatrix(iRow, i, Nothing)
                Case 3
                    sTabEntry = mclstTempTable3.TextMatrix(iRow, i, Nothing)
                Case 4
                    sTabEntry = mclstTempTable4.TextMatrix(iRow, i, Nothing)
                Case 5
                    sTabEntry = mclstTempTable5.TextMatrix(iRow, i, Nothing)
                Case 6
                    sTabEntry = mclstTempTable6.TextMatrix(iRow, i, Nothing)
                Case 7
                    sTabEntry = mclstTempTable7.TextMatrix(iRow, i, Nothing)
                Case 8
                    sTabEntry = mclstTempTable8.TextMatrix(iRow, i, Nothing)
                Case 9
                    sTabEntry = mclstTempTable9.TextMatrix(iRow, i, Nothing)
                Case 10
                    sTabEntry = mclstTempTable10.TextMatrix(iRow, i, Nothing)
                Case 11
                    sTabEntry = mclstTempTable11.TextMatrix(iRow, i, Nothing)
                Case 12
                    sTabEntry = mclstTempTable12.TextMatrix(iRow, i, Nothing)
                Case 13
                    sTabEntry = mclstTempTable13.TextMatrix(iRow, i, Nothing)
                Case 14
                    sTabEntry = mclstTempTable14.TextMatrix(iRow, i, Nothing)
                Case 15
                    sTabEntry = mclstTempTable15.TextMatrix(iRow, i, Nothing)
                Case 16
                    sTabEntry = mclstTempTable16.TextMatrix(iRow, i, Nothing)
                Case 17
                    sTabEntry = mclstTempTable17.TextMatrix(iRow, i, Nothing)
                Case 18
                    sTabEntry = mclstTempTable18.TextMatrix(iRow, i, Nothing)
                Case 19
                    sTabEntry = mclstTempTable19.TextMatrix(iRow, i, Nothing)
                Case 20
                    sTabEntry = mclstTempTable20.TextMatrix(iRow, i, Nothing)
                Case 21
                    sTabEntry = mclstTempTable21.TextMatrix(iRow, i, Nothing)
                Case 22
                    sTabEntry = mclstTempTable22.TextMatrix(iRow, i, Nothing)
                Case 23
                    sTabEntry = mclstTempTable23.TextMatrix(iRow, i, Nothing)
                Case 24
                    sTabEntry = mclstTempTable24.TextMatrix(iRow, i, Nothing)
                Case 25
                    sTabEntry = mclstTempTable25.TextMatrix(iRow, i, Nothing)
                Case 26
                    sTabEntry = mclstTempTable26.TextMatrix(iRow, i, Nothing)
                Case 27
                    sTabEntry = mclstTempTable27.TextMatrix(iRow, i, Nothing)
                Case 28
                    sTabEntry = mclstTempTable28.TextMatrix(iRow, i, Nothing)
                Case 29
                    sTabEntry = mclstTempTable29.TextMatrix(iRow, i, Nothing)
                Case 30
                    sTabEntry = mclstTempTable30.TextMatrix(iRow, i, Nothing)
                Case 31
                    sTabEntry = mclstTempTable31.TextMatrix(iRow, i, Nothing)
                Case 32
                    sTabEntry = mclstTempTable32.TextMatrix(iRow, i, Nothing)
                Case 33
                    sTabEntry = mclstTempTable33.TextMatrix(iRow, i, Nothing)
                Case 34
                    sTabEntry = mclstTempTable34.TextMatrix(iRow, i, Nothing)
                Case 35
                    sTabEntry = mclstTempTable35.TextMatrix(iRow, i, Nothing)
                Case 36
                    sTabEntry = mclstTempTable36.TextMatrix(iRow, i, Nothing)
                Case 37
                    sTabEntry = mclstTempTable37.TextMatrix(iRow, i, Nothing)
            End Select
            ' In VB string comparison Nothing equals an empty string, so leading empty cells
            ' produce no tab. For example, cells "" and "X" give "X" rather than vbTab & "X".
            If sListEntry = Nothing Then
                sListEntry = sTabEntry
            Else
                sListEntry = sListEntry & vbTab & sTabEntry
            End If
        Next i
        MMGetListValue = sListEntry

    End Function
    ''' <summary>
    ''' Returns the text of the single column iKey - 1 of row iRow in the chosen temp-table list, or
    ''' Nothing when iIndex is outside 0 to 37.
    ''' </summary>
    Private Function MMGetListValueText(ByRef iIndex As Short, ByRef iRow As Short, ByRef iKey As Short) As String
        Dim i As Short
        Dim sListEntry As String
        Dim sTabEntry As String
        MMGetListValueText = Nothing
        sListEntry = Nothing
        sTabEntry = Nothing

        ' iKey is 1-based, so iKey 1 reads column 0, the same column MMGetListValue starts from.
        i = iKey - 1
        Select Case iIndex
            Case 0
                sTabEntry = mclstTempTable0.TextMatrix(iRow, i, Nothing)
            Case 1
                sTabEntry = mclstTempTable1.TextMatrix(iRow, i, Nothing)
            Case 2
                sTabEntry = mclstTempTable2.TextMatrix(iRow, i, Nothing)
            Case 3
                sTabEntry = mclstTempTable3.TextMatrix(iRow, i, Nothing)
            Case 4
                sTabEntry = mclstTempTable4.TextMatrix(iRow, i, Nothing)
            Case 5
                sTabEntry = mclstTempTable5.TextMatrix(iRow, i, Nothing)
            Case 6
                sTabEntry = mclstTempTable6.TextMatrix(iRow, i, Nothing)
            Case 7
                sTabEntry = mclstTempTable7.TextMatrix(iRow, i, Nothing)
            Case 8
                sTabEntry = mclstTempTable8.TextMatrix(iRow, i, Nothing)
            Case 9
                sTabEntry = mclstTempTable9.TextMatrix(iRow, i, Nothing)
            Case 10
                sTabEntry = mclstTempTable10.TextMatrix(iRow, i, Nothing)
            Case 11
                sTabEntry = mclstTempTable11.TextMatrix(iRow, i, Nothing)
            Case 12
                sTabEntry = mclstTempTable12.TextMatrix(iRow, i, Nothing)
            Case 13
                sTabEntry = mclstTempTable13.TextMatrix(iRow, i, Nothing)
            Case 14
                sTabEntry = mclstTempTable14.TextMatrix(iRow, i, Nothing)
            Case 15
                sTabEntry = mclstTempTable15.TextMatrix(iRow, i, Nothing)
            Case 16
                sTabEntry = mclstTempTable16.TextMatrix(iRow, i, Nothing)
            Case 17
                sTabEntry = mclstTempTable17.TextMatrix(iRow, i, Nothing)
            Case 18
                sTabEntry = mclstTempTable18.TextMatrix(iRow, i, Nothing)
            Case 19
                sTabEntry = mclstTempTable19.TextMatrix(iRow, i, Nothing)
            Case 20
                sTabEntry = mclstTempTable20.TextMatrix(iRow, i, Nothing)
            Case 21
                sTabEntry = mclstTempTable21.TextMatrix(iRow, i, Nothing)
            Case 22
                sTabEntry = mclstTempTable22.TextMatrix(iRow, i, Nothing)
            Case 23
                sTabEntry = mclstTempTable23.TextMatrix(iRow, i, Nothing)
            Case 24
                sTabEntry = mclstTempTable24.TextMatrix(iRow, i, Nothing)
            Case 25
                sTabEntry = mclstTempTable25.TextMatrix(iRow, i, Nothing)
            Case 26
                sTabEntry = mclstTempTable26.TextMatrix(iRow, i, Nothing)
            Case 27
                sTabEntry = mclstTempTable27.TextMatrix(iRow, i, Nothing)
            Case 28
                sTabEntry = mclstTempTable28.TextMatrix(iRow, i, Nothing)
            Case 29
                sTabEntry = mclstTempTable29.TextMatrix(iRow, i, Nothing)
            Case 30
                sTabEntry = mclstTempTable30.TextMatrix(iRow, i, Nothing)
            Case 31
                sTabEntry = mclstTempTable31.TextMatrix(iRow, i, Nothing)
            Case 32
                sTabEntry = mclstTempTable32.TextMatrix(iRow, i, Nothing)
            Case 33
                sTabEntry = mclstTempTable33.TextMatrix(iRow, i, Nothing)
            Case 34
                sTabEntry = mclstTempTable34.TextMatrix(iRow, i, Nothing)
            Case 35
                sTabEntry = mclstTempTable35.TextMatrix(iRow, i, Nothing)
            Case 36
                sTabEntry = mclstTempTable36.TextMatrix(iRow, i, Nothing)
            Case 37
                sTabEntry = mclstTempTable37.TextMatrix(iRow, i, Nothing)
        End Select
        ' sListEntry is still Nothing here, so the first branch is always taken and the result is
        ' just sTabEntry.
        If sListEntry = Nothing Then
            sListEntry = sTabEntry
        Else
            sListEntry = sListEntry & vbTab & sTabEntry
        End If
        MMGetListValueText = sListEntry

    End Function

#End Region

#End Region

End Class
