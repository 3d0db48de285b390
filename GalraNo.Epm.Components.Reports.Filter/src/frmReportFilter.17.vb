Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

    'These are declared variables used throughout the module

    Private Function MMGetFilterInclude(ByRef iIndex As Short) As Boolean

        'PURPOSE: Determine if filter is going to be used by checking to see if any selections
        '       have been made to the filter.
        'PARAMETERS: iIndex-Index of filter in array of filter fields
        'RETURNS: True if any selections were made by users for this filter
        Dim bIncludeFilter As Boolean
        Dim iCtr As Short
        ' Data types not listed below keep this stored value.
        bIncludeFilter = macFilterFields(iIndex).IncludeFilter
        Select Case macFilterFields(iIndex).DataType 'Check Data type for filter
            Case 1, 18 'Data type
                'Currently built for looking at dates if you build this for all data types then do that handling here
                For iCtr = 0 To miFields - 1
                    ' A label match uses that control row, and Exit Select skips the fallback
                    ' after the loop; the fallback runs only when no label matches.
                    If lblFilterField(iCtr).Text = macFilterFields(iIndex).CaptionInfo Then
                        If mbFilterDates Then 'If Filtered dates = true then check for dates entered
                            ' A date filter is included only when the combo is not the
                            ' selected-range value and both start and end dates are filled in.
                            If mcMisc.MMGetCurrentComboValue(cboFilterDate(iCtr), 1, cboFilterDate(iCtr).ListIndex) = GalraNo.Epm.Components.Misc.DateComboSelections.NGEPMDBDATESELECTEDRANGE Or txtFilterStartDate(iCtr).CtlText = vbNullString Or txtFilterEndDate(iCtr).CtlText = vbNullString Then bIncludeFilter = False Else bIncludeFilter = True
                        Else
                            bIncludeFilter = False
                        End If
                        Exit Select
                    End If
                Next iCtr
                ' Fallback uses control row iIndex - 1, since filter fields start at 1 and control
                ' arrays at 0.
                If mbFilterDates Then 'If Filtered dates = true then check for dates entered
                    If mcMisc.MMGetCurrentComboValue(cboFilterDate(iIndex - 1), 1, cboFilterDate(iIndex - 1).ListIndex) = GalraNo.Epm.Components.Misc.DateComboSelections.NGEPMDBDATESELECTEDRANGE Or txtFilterStartDate(iIndex - 1).CtlText = vbNullString Or txtFilterEndDate(iIndex - 1).CtlText = vbNullString Then bIncludeFilter = False Else bIncludeFilter = True
                Else
                    bIncludeFilter = False
                End If
            Case 9 'Set
                For iCtr = 0 To miFields - 1
                    If lblFilterField(iCtr).Text = macFilterFields(iIndex).CaptionInfo Then 'Make sure filter field is found
                        If mbFilterSingleDates Then 'If single dates then Make sure date was entered
                            If mcMisc.MMGetCurrentComboValue(cboFilterSingleDate(iCtr), 1, cboFilterSingleDate(iCtr).ListIndex) = GalraNo.Epm.Components.Misc.DateComboSelections.NGEPMDBDATESELECTEDRANGE Or txtSingleDate(iCtr).CtlText = vbNullString Then bIncludeFilter = False Else bIncludeFilter = True
                        Else
                            bIncludeFilter = False
                        End If
                        Exit Select
                    End If
                Next iCtr
                If mbFilterSingleDates Then 'If single dates then Make sure date was entered
                    If mcMisc.MMGetCurrentComboValue(cboFilterSingleDate(iIndex - 1), 1, cboFilterSingleDate(iIndex - 1).ListIndex) = GalraNo.Epm.Components.Misc.DateComboSelections.NGEPMDBDATESELECTEDRANGE Or txtSingleDate(iIndex - 1).CtlText = vbNullString Then bIncludeFilter = False Else bIncludeFilter = True
                Else
                    bIncludeFilter = False
                End If
            Case 4 'Bracket
                For iCtr = 0 To miFields - 1
                    If lblFilterField(iCtr).Text = macFilterFields(iIndex).CaptionInfo Then 'Make sure filter field is found
                        ' The default bracket of 0 to mmReportMaxAge means no filter, and any
                        ' change includes it. Always reads spnAge(0) and spnAge(1), not row iCtr.
                        bIncludeFilter = IIf(spnAge(0).CtlText <> 0 Or VB6.Format(spnAge(1).CtlText, "####") <> mcReportFunctions.mmReportMaxAge, True, False)
                        Exit Select
                    End If
                Next iCtr
                bIncludeFilter = IIf(spnAge(0).CtlText <> 0 Or VB6.Format(spnAge(1).CtlText, "####") <> mcReportFunctions.mmReportMaxAge, True, False)
            Case 14 ' User Comments or Name Range
                For iCtr = 0 To miFields - 1
                    If lblFilterField(iCtr).Text = macFilterFields(iIndex).CaptionInfo Then 'Make sure filter field is found
                        ' The default range A to Z, trimmed and case-insensitive, means no filter.
                        bIncludeFilter = IIf(Trim$(UCase$(txtNameRange(0).Text)) <> "A" Or Trim$(UCase$(txtNameRange(1).Text)) <> "Z", True, False)
                        Exit Select
                    End If
                Next iCtr
                bIncludeFilter = IIf(Trim$(UCase$(txtNameRange(0).Text)) <> "A" Or Trim$(UCase$(txtNameRange(1).Text)) <> "Z", True, False)
            Case 36 ' Encounters
                For iCtr = 0 To miFields - 1
                    If lblFilterField(iCtr).Text = macFilterFields(iIndex).CaptionInfo Then 'Make sure filter field is found
                        ' Included only when encounter days were entered. Here the text must also be
                        ' numeric; the fallback below checks only for non-blank.
                        bIncludeFilter = IIf(Trim$(txtEncounterDays.Text) <> vbNullString And IsNumeric(Trim$(txtEncounterDays.Text)), True, False)
                        Exit Select
                    End If
                Next iCtr
                bIncludeFilter = IIf(Trim$(txtEncounterDays.Text) <> vbNullString, True, False)
            Case 38 'HUC / Upin's case
                For iCtr = 0 To miFields - 1
                    If lblFilterField(iCtr).Text = macFilterFields(iIndex).CaptionInfo Then 'Make sure filter field is found
                        ' Included when either number is non-zero.
                        bIncludeFilter = IIf(Trim$(txtNumber(0).Text) <> "0" Or Trim$(txtNumber(1).Text) <> "0", True, False)
                        Exit Select
                    End If
                Next iCtr
                bIncludeFilter = IIf(Trim$(txtNumber(0).Text) <> "0" Or Trim$(txtNumber(1).Text) <> "0", True, False)
        End Select
        Return bIncludeFilter
    End Function
    Private Sub MMProcessFilterOptions()

        'PURPOSE: Loop through filter options that are located on the more option tab of the screen
        'Parameters: None
        'Returns:  Assign all chosen more filter options to variables

        Dim iCtr As Short
        Dim bMoreTabVis As Boolean

        ' Control.Visible reads False whenever a parent is hidden, so the More tab is shown for
        ' the checks below and restored to its prior state at the end.
        bMoreTabVis = vseTab(1).Visible

        'Make more options visible to check for their settings
        If Not bMoreTabVis Then vseTab(1).Visible = True

        'Loop through source options and set flags if Source options is visible
        If pnlSource.Visible Then
            mbEncounters = chkSource(mmEncounter).CheckState = CheckState.Checked
            mbInvoices = chkSource(mmInvoice).CheckState = CheckState.Checked
            mbAccounts = chkSource(mmAccount).CheckState = CheckState.Checked
            mbBudgets = chkSource(mmBudget).CheckState = CheckState.Checked

        End If

        'Check Unposted Trans option
        If pnlUnposted.Visible Then mbUnpostedTrans = optUnposted(0).Checked

        'Check Unapplied Trans option and assign type
        If pnlUnapplied.Visible Then
            ' "N" for the first option, "Y" for the second, "O" when neither is checked.
            If optUnapplied(0).Checked Then
                msUnappliedTrans = "N"
            ElseIf optUnapplied(1).Checked Then
                msUnappliedTrans = "Y"
            Else
                msUnappliedTrans = "O"
            End If
        End If

        'Check Request Status options
        If pnlRqStatus.Visible Then
            mbPending = chkRqStatus(mmPending).CheckState = CheckState.Checked
            mbArchived = chkRqStatus(mmArchived).CheckState = CheckState.Checked
        End If

        'Check Balance Status option
        If pnlCOB.Visible Then
            mbPrimary = chkCOB(mmPrimary).CheckState = CheckState.Checked
            mbSecondary = chkCOB(mmSecondary).CheckState = CheckState.Checked
            mbTertiary = chkCOB(mmTertiary).CheckState = CheckState.Checked
        End If

        'Check Media Type option if visible
        If pnlMediaType.Visible Then
            mbPaper = chkMediaType(mmPaper).CheckState = CheckState.Checked
            mbElectronic = chkMediaType(mmElectronic).CheckState = CheckState.Checked
        End If

        'Hide more options if previously they weren't visible
        If Not bMoreTabVis Then vseTab(1).Visible = False

        'Check to see if total only or count option was marked
        mbTotalsOnly = chkSumOnly.CheckState = CheckState.Checked
        mbSubTotalCount = chkCountRows.CheckState = CheckState.Checked

        'Assign the DB increment for adding all DBs
        miDBIncrement = CShort(spnDB.CtlText)


    End Sub
    Private Sub ProcessNewColumnOrder()

        'Purpose: If The re order has been used to change the column order then assign the
        '         new column order values to the column array.
        'Parameters: None
        'Returns: New Column order

        Dim iCounter As Short
        Dim iSubCounter As Short
        Dim bColumnExists As Boolean
        Dim iColumnOrder As Short
        Dim iColumnCount As Short

        ' Runs only after a reorder; mbReorderedColumns is cleared at the end so a second call
        ' does nothing.
        If Not mbReorderedColumns Then Exit Sub
        iColumnCount = CShort(mclstColumns.ListCount)
        Erase macReorderedColumns
        ' ReDim(n) gives slots 0 to n; slot 0 stays unused to match the 1-based macColumns.
        ReDim macReorderedColumns(iColumnCount)

        With mclstColumns
            For iCounter = 0 To iColumnCount - 1
                ' Column 0 of the list holds the index into macColumns.
                iColumnOrder = CShort(.TextMatrix(iCounter, 0, Nothing))
                macReorderedColumns(iCounter + 1) = New Epm.Components.Reports.Columns.MITAREXReportColumns
                macReorderedColumns(iCounter + 1) = macColumns(iColumnOrder)
            Next iCounter
        End With
        ' Columns with width -1 are not in the list and are appended after the listed ones.
        ' Example: list order 2, 3, 1 fills slots 1 to 3 with columns 2, 3, 1, and a width -1
        ' column 4 goes to slot 4.
        For iCounter = 1 To miColumns
            If macColumns(iCounter).ColumnWidth = -1 Then
                iColumnCount = iColumnCount + 1
                ReDim Preserve macReorderedColumns(iColumnCount)
                macReorderedColumns(iColumnCount) = New Epm.Components.Reports.Columns.MITAREXReportColumns
                macReorderedColumns(iColumnCount) = macColumns(iCounter)
            End If
        Next iCounter
        ' Every macColumns entry is matched by DataColumn; a match is reassigned from macColumns
        ' and a missing one is appended, so no column is left out.
        For iCounter = 1 To miColumns
            bColumnExists = False
            For iSubCounter = 1 To UBound(macReorderedColumns)
                If macReorderedColumns(iSubCounter).DataColumn = macColumns(iCounter).DataColumn Then
                    macReorderedColumns(iSubCounter) = macColumns(iCounter)
                    bColumnExists = True
                    Exit For
                End If
            Next iSubCounter
            If Not bColumnExists Then
                iColumnCount = iColumnCount + 1
                ReDim Preserve macReorderedColumns(iColumnCount)
                macReorderedColumns(iColumnCount) = New Epm.Components.Reports.Columns.MITAREXReportColumns
                macReorderedColumns(iColumnCount) = macColumns(iCounter)
            End If
        Next iCounter
        ' Only the first miColumns slots are copied back, so appended slots beyond that are
        ' dropped.
        For iCounter = 1 To miColumns
            macColumns(iCounter) = macReorderedColumns(iCounter)
        Next iCounter
        MMSetupAvailColumnList()
        mbReorderedColumns = False


    End Sub
    Private Sub MMProcessColumnList()

        'PURPOSE: Process all columns that are saved in the array. First match original column name with current name to
        '         Make sure they match, next determine which columns are being selected for the report
        'Returns: Set column array to the proper values

        Dim iCounter As Short
        Dim iMaxColumns As Short
        Dim iColumnOrder As Short

        With mclstColumns
            iMaxColumns = CShort(.ListCount - 1)
            For iCounter = 0 To iMaxColumns
                iColumnOrder = CShort(.TextMatrix(iCounter, 0))
                'Make sure Original name hasn't changed from the current column name
                'All this code is to check for legacy clients to compare if the original column name for rate columns
                'has changed and modify the name and filter values for the columns
                If .TextMatrix(iCounter, 2) = .TextMatrix(iCounter, 3) Then
                    macColumns(iColumnOrder).OrigColumnName = vbNullString
                Else
                    macColumns(iColumnOrder).OrigColumnName = .TextMatrix(iCounter, 2)
                End If
                ' Grouped columns are forced checked both in the list and in the array.
                If macColumns(iColumnOrder).ColumnGroupBy Then ' If we are grouping by column we must check it as these should always be selected
                    .Checked(iCounter) = True
                    macColumns(iColumnOrder).Checked = True
                End If
                If Not .Checked(iCounter) Then
                    ' Width 0 hides an unchecked column.
                    macColumns(iColumnOrder).ColumnWidth = 0
                    ' An unchecked rate column still gets width 80 when all three conditions hold:
                    ' miPracIndex is above -1, this is not a snapshot, and temp table or not-exist
                    ' is checked or MMGetListCount returns more than one.
                    If macColumns(iColumnOrder).ColumnType = NGEPMReportColumnTypes.NGEPMRRATECOLUMN Then
                        If miPracIndex > -1 AndAlso Not mbIsReportSnapshot Then
                            If chkTempTable(miPracIndex).CheckState = CheckState.Checked Or chkNotExist(miPracIndex).CheckState = CheckState.Checked Or MMGetListCount(miPracIndex) > 1 Then
                                macColumns(iColumnOrder).ColumnWidth = 80
                            End If
                        End If
                    End If
                Else
                    ' A checked column keeps its width, and only a zero width gets the default 80.
                    If macColumns(iColumnOrder).ColumnWidth = 0 Then macColumns(iColumnOrder).ColumnWidth = 80
                End If
                macColumns(iColumnOrder).ColumnName = .TextMatrix(iCounter, 3)
            Next iCounter
        End With

    End Sub
    Private Function MMProcessFilterChoices() As Boolean

        'PURPOSE:  Loop through filter array objects to create filter statements in parameter table.
        'Parameters: None
        'Returns: Populate the Parameter table with values for filters to be processed.

        Dim i As Short
        Dim bRtn As Boolean

        'Loop through filter options selected on filter screen
        MMProcessFilterOptions()

        ' Reset so the text and indicator count do not carry over from a previous run.
        msReportFilters = vbNullString
        miOptIndicatorCnt = 0
        MMUpdateFilterTables()
        If mbFilter Then
            'Update filtered date field values and selected radio values
            If UBound(macFilterFields) > 0 Then
                msReportFilters = msReportFilters & "[Filter 1]: "
                For i = 1 To UBound(macFilterFields)
                    'Update filter data values for each selected filter choice.
                    If Not MMUpdateFilterFieldData(i) Then
                        bRtn = False
                        Return bRtn
                    End If
                    MMUpdateFilterDateType(i)
                    'Get User Entered Filters from Controls
                    MMUpdateFilterInclude(i) 'Check Include Filter Options
                Next i
                ' "[Filter 1]: " is 12 characters, so the header is dropped when nothing followed
                ' it. Example: header alone at position 1 gives Len 12 - InStr 1 = 11, which is
                ' under 12, and Left(..., 0) leaves an empty string; one more character makes 12
                ' and keeps it. Any text before the header is kept.
                If Len(msReportFilters) - InStr(1, msReportFilters, "[Filter 1]: ") < 12 Then msReportFilters = Strings.Left(msReportFilters, InStr(1, msReportFilters, "[Filter 1]: ") - 1)
            End If

            'Check if custom filter is set and if so then process custom filters
            If tabFilter.TabPages(2).Enabled Then
                msReportFilters = msReportFilters & "[Filter 2]: "
                MMUpdateCustomFilterFields()
                ' Same 12-character test as for Filter 1, removing the "[Filter 2]: " header when
                ' no custom filter text was added after it.
                If Len(msReportFilters) - InStr(1, msReportFilters, "[Filter 2]: ") < 12 Then msReportFilters = Strings.Left(msReportFilters, InStr(1, msReportFilters, "[Filter 2]: ") - 1)
            End If
        End If

        'Insert the selected totals to parameter table based on user totals choices.
        If mbTotal Then
            MMUpdateFilterTotals()
        End If

        'Insert the selected sort to parameter table based on user sort choices.
        If mbSort And tabFilter.TabPages(3).Enabled Then
            MMUpdateFilterSort()
        End If

        bRtn = True
        Return bRtn

    End Function
    Private Sub MMUpdateReportProperties()

        'PURPOSE: Update the properties of the report
        'Parameters: None
        'Returns:

        With mcReportProperties
            ' Values come from the last MMProcessFilterOptions call, so this must run after it to
            ' pass the current choices.
            .ReportMultiPractice = mbMultiPrac
            .ReportSelfPay = mbSelfPay
            .ReportAssignedTo = mbAssignedTo
            .ReportEncounters = mbEncounters
            .ReportInvoices = mbInvoices
            .ReportAccounts = mbAccounts
            .ReportBudgets = mbBudgets
            .ReportUnpostedTrans = mbUnpostedTrans
            .ReportUnappliedTransFilter = msUnappliedTrans
            .ReportTotalsOnly = mbTotalsOnly
            .ReportDBIncrement = miDBIncrement
            'Based on user choices on screen
            .SubTotalText = msSubTotal
            .ReportTotalText = msReportTotal
            .ReportPrintLandscape = mbLandscape
            .ReportPrintAlignment = miReportAlign
            .ReportNegNumbersFormat = miNegNumbers
            .ReportNumbersNoCents = mbNumbersNoCents
            .ReportNumbersNoZeros = mbNumbersNoZeros
            .ReportTextWrapping = mbTextWrapping
            .ReportAlwaysPrintHeader = mbAlwaysPrintHdr
            .ReportAlwaysPrintFooter = mbAlwaysPrintFoot
            .SubTotalSum = mbSubTotalSum
            .SubTotalCount = mbSubTotalCount
            .ReportDoubleSpace = mbDoubleSpace
            .ReportUpdateKBMReminders = mbUpdateKBMReminders
        End With

    End Sub
End Class
