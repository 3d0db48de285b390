Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

    Private Function MMSetupSigEventsMsgSearch(ByRef sTable As String) As String
        Dim cSigEvents As GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents
        Dim cTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim cTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Dim sCreateTable As String
        Dim iEvent As Short
        Dim iRow As Integer
        Dim iRows As Integer
        Dim iRowCount As Short
        Dim sKey As String
        Dim i As Short
        Dim iStart As Short
        Dim sArray(,) As String = Nothing
        'Setup the Database Significant Events description object
        cSigEvents = New GalraNo.Epm.Components.SignificantEvents.MITAREXSigEvents
        ' Slot 1 holds the CREATE statement and the inserts start at slot 2, one per event
        ' message. With 5 messages the array runs 0 to 6.
        ReDim cTransTS(1 + cSigEvents.EventMessages.Count)
        InitArray(cTransTS) 'Initialize the transaction array
        'Create temp table
        sKey = "#" & mcODBC.DBGetKey2("SM")
        sCreateTable = mcODBC.CreateTempTableConversion(sKey, Nothing)
        sCreateTable = sCreateTable & " (sig_id char(4) null, sig_msg varchar(255) null)"
        sCreateTable = sCreateTable & mcODBC.CreateTempTableOnCommitPreserveRows
        cTransTS(1).Sql = sCreateTable
        'Initialize the DB select object
        cTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        With cTrans
            .Init()
            .Trans = "select" 'Select records from the specified table
            .Table = sTable
            .Columns = "sig_id"
        End With
        'Grab the name/value list
        iRowCount = mcODBC.DBLoadArray(cTrans, sArray, iStart, iRows)
        'Now build insert statements
        i = 1
        For iRow = 1 To iRows
            For iEvent = 0 To cSigEvents.EventMessages.Count - 1
                ' A row becomes an insert only when its sig_id equals an event index from 0 to
                ' Count-1. Any other sig_id adds nothing.
                If sArray(1, iRow) = CStr(iEvent) Then
                    ' i is raised before it is used, so the first insert goes to slot 2 and never
                    ' overwrites the CREATE in slot 1.
                    i = i + 1
                    sCreateTable = "INSERT into " & sKey & " (sig_id, sig_msg) VALUES ("
                    ' The message text is placed inside a quoted literal, so its single quotes
                    ' must be handled first or the statement breaks.
                    sCreateTable = sCreateTable & "'" & CStr(iEvent) & "', '" & mcODBC.DBCheckSingleQuotes(CStr(cSigEvents.EventMessages(CStr(iEvent)))) & "')"
                    cTransTS(i).Sql = sCreateTable
                End If
            Next
        Next
        ' All statements run as one batch. The CREATE sits in the lowest used slot so the table
        ' exists before any insert.
        iRowCount = mcMisc.Process(mcODBC.DBExecManyTS(cTransTS, False, False))
        'Cleanup
        cSigEvents = Nothing
        cTrans = Nothing
        cTransTS = Nothing
        ' The caller receives the table name, not a row count.
        MMSetupSigEventsMsgSearch = sKey
    End Function

    Public Sub ReportFilterFields(ByRef cColumns() As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields)
        '**********************************************************************
        'Description: Returns the filter column headings
        'Parameters: Columns object
        'Returns:
        'Assumptions:
        'Revisions:
        '**********************************************************************
        Dim i As Short

        macFilterFields = Nothing
        ' Element 0 is never filled. The array is used from 1 to UBound, the same as cColumns.
        ReDim macFilterFields(UBound(cColumns))
        For i = 1 To UBound(cColumns)
            macFilterFields(i) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
            macFilterFields(i) = cColumns(i)
        Next
    End Sub

    Private Sub MMSetTabOrder(ByRef iTab As Short)
        '**********************************************************************
        'Description: Sets the tab order based on the tab selected
        'Parameters: iTab - the selected tab
        'Returns:
        'Assumptions:
        'Revisions:
        '**********************************************************************
        Dim iTabStart As Short

        ' VB cases do not fall through. Tabs 1, 2 and 5 to 10 set nothing, so iTabStart stays 0
        ' and the shared buttons start at tab index 1.
        Select Case iTab
            Case 0
                lstColumns.TabIndex = 0
                iTabStart = 0
            Case 1
            Case 2
            Case 3
                lstSort.TabIndex = 0
                iTabStart = 0
            Case 4
                lstTotals.TabIndex = 0
                txtTotalCaption.TabIndex = 1
                txtSubTotalPrefix.TabIndex = 2
                chkSumOnly.TabIndex = 3
                chkCountRows.TabIndex = 4
                spnDB.TabIndex = 5
                ' The five tab-4 controls take indexes 0 to 5, so the buttons follow from 6 on.
                ' For example, cmdOptions gets 6 and CmdFindNextSorting gets 16.
                iTabStart = 5
            Case 5
            Case 6
            Case 7
            Case 8
            Case 9
            Case 10
        End Select

        cmdOptions.TabIndex = iTabStart + 1
        cmdHeader.TabIndex = iTabStart + 2
        cmdSave.TabIndex = iTabStart + 3
        cmdOK.TabIndex = iTabStart + 4
        cmdCancel.TabIndex = iTabStart + 5
        cmdFindColumns.TabIndex = iTabStart + 6

        cmdFindNext.TabIndex = iTabStart + 7
        CmdFilter2Findtext.TabIndex = iTabStart + 8
        CmdFilter2FindNexttext.TabIndex = iTabStart + 9

        CmdFindSorting.TabIndex = iTabStart + 10
        CmdFindNextSorting.TabIndex = iTabStart + 11
        SetToTopTabIndex(lstTabs)

    End Sub

    Private Sub MMToggleReportFilterDates(ByRef bEnable As Boolean)
        '**********************************************************************
        'Description: Toggles whether the report filter dates are enabled
        '   Used for batch transactions
        'Parameters: NA
        'Returns:
        'Assumptions:
        'Revisions:
        '**********************************************************************
        Dim bTransDate As Boolean
        Dim i As Short

        ' For report type 6 nothing is toggled and mbFilterDates keeps its value.
        If mcReportProperties.ReportType = 6 Then Exit Sub

        bTransDate = False

        ' Any error in a row skips only that step, and the loop goes on to the next row.
        On Error Resume Next
        For i = 0 To cboFilterDate.UBound
            ' Rows whose label contains "Tran Date" are never cleared or locked. InStr matches a
            ' substring, so a longer label counts too.
            If InStr(1, lblFilterField.Item(i).Text, "Tran Date") > 0 Then
                'If Filtering isn't on Trans Date, then toggle it
                ' there is a separate check, down in the import portion of the process to disable batches to disable the
                'filtering ability, ran into a problem with the fact that there are multiple filter rows, but only one controlling type,
                'So it is difficult to disable filtering on "trans date" and still have the date def be disabled properly
                'When a researcher goes in and disables the date def the filter criteria gets cleared so this doesn't cause
                'a problem.
                bTransDate = True
            Else
                ' Dates are cleared and locked only when disabling. Enabling unlocks the fields
                ' and the combo but does not restore earlier dates.
                If Not bEnable Then
                    'Clear the report filters
                    MMClearDateTextBox(txtFilterStartDate.Item(i), "DATE")
                    MMClearDateTextBox(txtFilterEndDate.Item(i), "DATE")
                    'Set the locked flag
                    MMFormatTextBox(txtFilterStartDate.Item(i), bEnable)
                    MMFormatTextBox(txtFilterEndDate.Item(i), bEnable)
                End If
                MMFormatCombo(cboFilterDate.Item(i), bEnable)
            End If
        Next
        On Error GoTo 0

        ' If any row is a Tran Date row, mbFilterDates keeps its earlier value.
        If Not bTransDate Then
            mbFilterDates = bEnable
        End If

    End Sub

    Private Sub MMToggleProcessFilterDates(ByRef bEnable As Boolean)
        '**********************************************************************
        'Description:
        'Parameters:
        'Returns:
        'Assumptions:
        'Revisions:
        '**********************************************************************
        Dim bProcessDate As Boolean
        Dim i As Short

        bProcessDate = False

        On Error Resume Next
        For i = 0 To cboFilterDate.UBound
            ' This is the reverse of MMToggleReportFilterDates: only rows labelled "Process Date"
            ' are changed. There is no report type check here.
            If InStr(1, lblFilterField.Item(i).Text, "Process Date") > 0 Then
                If Not bEnable Then
                    'Clear the report filter dates
                    MMClearDateTextBox(txtFilterStartDate.Item(i), "DATE")
                    MMClearDateTextBox(txtFilterEndDate.Item(i), "DATE")
                    'Set the locked flag
                    MMFormatTextBox(txtFilterStartDate.Item(i), bEnable)
                    MMFormatTextBox(txtFilterEndDate.Item(i), bEnable)
                End If
                MMFormatCombo(cboFilterDate.Item(i), bEnable)
            End If
        Next

        For i = 0 To cboFilterSingleDate.UBound
            ' Single-date row i is matched by lblFilterField(i), the same label array used for the
            ' date-range rows.
            If InStr(1, lblFilterField.Item(i).Text, "Process Date") > 0 Then
                If Not bEnable Then
                    'Clear the report filter date
                    MMClearDateTextBox(txtSingleDate.Item(i), "DATE")
                    'Set the locked flag
                    MMFormatTextBox(txtSingleDate.Item(i), bEnable)
                End If
                MMFormatCombo(cboFilterSingleDate.Item(i), bEnable)
            End If
        Next

        On Error GoTo 0

    End Sub

    Private Sub MMCheckNumSortItems(ByRef iRow As Short, ByRef iCol As Short)
        '**********************************************************************
        'Description: makes sure not too many sorts have been added
        'Parameters:
        'Returns:
        'Assumptions:
        'Revisions:
        '**********************************************************************
        Dim iSort, iCounter As Short

        'only allow a max of 12 sorts in any direction
        With mclstSort
            ' A list of 12 or fewer rows cannot go over the limit, so counting is skipped.
            If .ListCount <= 12 Then Exit Sub
            iCounter = 0
            For iSort = 0 To .ListCount - 1
                ' A row counts once whether one or both of the sort columns 2 and 3 hold a
                ' picture.
                If Not TypeOf .CellPicture(iSort, 2) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Or
             Not TypeOf .CellPicture(iSort, 3) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
                    iCounter = iCounter + 1
                End If
            Next iSort
            If iCounter > 12 Then
                ' Only the cell just changed at (iRow, iCol) is cleared. Earlier sorts are kept.
                .CellPicture(iRow, iCol) = Nothing
                mcMisc.ShowMessageBox(mmMsgNoSort, MsgBoxStyle.Information, "")
            End If
        End With

    End Sub
    Private Sub MMSetupTotalsList()
        '**********************************************************************
        'Description:
        'Parameters:
        'Returns:
        'Assumptions:
        'Revisions:
        '**********************************************************************
        Dim iCol, iRow As Short
        Dim sRptOrigName As String

        ' Any error is reported and the routine stops. The list may be left partly filled, and the
        ' captions and the total-lines check box are then not set.
        On Error GoTo TerminateError

        ' Name matching below uses the original report name when one is set, so renamed copies are
        ' treated the same way.
        If mcReportProperties.ReportOrigName = vbNullString Then
            sRptOrigName = mcReportProperties.ReportName
        Else
            sRptOrigName = mcReportProperties.ReportOrigName
        End If

        mclstTotals = lstTotals

        With mclstTotals
            .MMMisc = mcMisc
            .MMODBC = mcODBC
            'Setup the list box
            .Clear()
            .Columns = 6
            ' Width 0 hides the column that stores the column number.
            .ColumnWidth(0) = 0
            .ColumnWidth(1) = 145
            .ColumnWidth(2) = 43
            .ColumnWidth(3) = 50
            .ColumnWidth(4) = 43
            .ColumnWidth(5) = 7
            .ColumnText(0) = vbNullString
            .ColumnText(1) = "Column"
            .ColumnText(2) = "Sum"
            .ColumnText(3) = "Average"
            .ColumnText(4) = "Count"
            .ColumnText(5) = "Totals"
            .ColumnStyle(2) = 32768
            .ColumnStyle(3) = 32768
            .ColumnStyle(4) = 32768
            .ColumnStyle(5) = 32768
            .SetHeader()
            .RecalcHorizontalExtent()
            .AutoRespond = False
            .SelectStyle = GalraNo.Epm.Components.ListBox.ListboxSelectStyle.lsHighlightCellText

            'Set the list box data
            iRow = 0
            For iCol = 1 To miColumns
                ' Columns with a negative width or no name get no row, so they cannot be totaled
                ' here.
                If macColumns(iCol).ColumnWidth >= 0 And macColumns(iCol).ColumnName <> vbNullString Then
                    ' The column number goes in hidden column 0 so MMUpdateFilterTotals can map
                    ' each row back to macColumns.
                    .AddItem(iCol & vbTab & macColumns(iCol).ColumnName & vbTab & Nothing & vbTab & Nothing & vbTab & Nothing)
                    iRow = .ListCount - 1
                    .CellPicture(iRow, 2) = Nothing
                    .CellPicture(iRow, 3) = Nothing
                    .CellPicture(iRow, 4) = Nothing
                    .CellPicture(iRow, 5) = Nothing
                    If macColumns(iCol).SubTotal And Not macColumns(iCol).ColumnGroupBy Then
                        ' Sum goes in cell 2 for type 1, Average in cell 3 for type 3, and Count
                        ' in cell 4 for type 2. MMUpdateFilterTotals reads the cells back with the
                        ' same mapping, so change both together.
                        Select Case macColumns(iCol).SubTotalType
                            Case 1
                                .CellPicture(iRow, 2) = pCheck
                                .CellPictureAlign(iRow, 2) = GalraNo.Epm.Components.ListBox.PictureHAlignments.lsHACenter
                            Case 3
                                .CellPicture(iRow, 3) = pCheck
                                .CellPictureAlign(iRow, 3) = GalraNo.Epm.Components.ListBox.PictureHAlignments.lsHACenter
                            Case 2
                                .CellPicture(iRow, 4) = pCheck
                                .CellPictureAlign(iRow, 4) = GalraNo.Epm.Components.ListBox.PictureHAlignments.lsHACenter
                        End Select
                    End If

                    ' Group-by columns cannot be totaled, so all four total cells are blocked.
                    If macColumns(iCol).ColumnGroupBy Then
                        .CellText(iRow, 2) = mmNoTotal
                        .CellText(iRow, 3) = mmNoTotal
                        .CellText(iRow, 4) = mmNoTotal
                        .CellText(iRow, 5) = mmNoTotal
                    End If

                    ' This does not check ColumnGroupBy, so a group-by column can still show a
                    ' Count check.
                    If macColumns(iCol).ColumnCount Then
                        .CellPicture(iRow, 4) = pCheck
                        .CellPictureAlign(iRow, 4) = GalraNo.Epm.Components.ListBox.PictureHAlignments.lsHACenter
                    End If

                    If macColumns(iCol).CalcColumn And Not macColumns(iCol).ColumnGroupBy Then
                        .CellPicture(iRow, 5) = pCheck
                        .CellPictureAlign(iRow, 5) = GalraNo.Epm.Components.ListBox.PictureHAlignments.lsHACenter
                    End If

                    Select Case macColumns(iCol).FilterType
                        Case 2, 4, 6, 9
                            'disable the totals selections if the column has a format override...
                            'But the exception is the CPT Code - it's ok to total this field
                            If macColumns(iCol).FilterColumn <> "cpt4_code_id" Then
                                If TypeOf .CellPicture(iRow, 2) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then .CellText(iRow, 2) = mmNoTotal
                                If TypeOf .CellPicture(iRow, 3) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then .CellText(iRow, 3) = mmNoTotal
                                If TypeOf .CellPicture(iRow, 5) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then .CellText(iRow, 5) = mmNoTotal
                            End If
                        Case 1
                            ' This runs after the group-by marking. When a format override is
                            ' present, cells 2, 3 and 5 with no check are set back to empty text,
                            ' except on a group-by column, which stays blocked.
                            If macColumns(iCol).ColumnFormat = vbNullString Then
                                'disable the totals selections if the column has a NO format override...
                                If TypeOf .CellPicture(iRow, 2) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then .CellText(iRow, 2) = mmNoTotal
                                If TypeOf .CellPicture(iRow, 3) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then .CellText(iRow, 3) = mmNoTotal
                                If TypeOf .CellPicture(iRow, 5) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then .CellText(iRow, 5) = mmNoTotal
                            ElseIf Not macColumns(iCol).ColumnGroupBy Then
                                'Check to see if the columns should be totaled if there is a special format
                                '1. If the only totaled column is the 1st one 
                                '2. the only totaled column is the last one
                                '3. If the sum check exists for the field, then it's only used as an indication of the column being selected
                                '4. if the average check exists for the field, then it's only used as an indication of the column being selected
                                'Enable the totals selections if a special format is specified in case the user needs the following:
                                '1. The first column to have the subtotal value as well (#1)
                                '2. The last column to have the total value as well (#2)
                                '3. The column header representing a sum of the values for the column to the left (#3)
                                '4. The column header representing an average of the values for the column to the left (#4)
                                'Note: # 3 and 4 above must be in conjunction with the 1st Column case (#1)
                                If TypeOf .CellPicture(iRow, 2) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then .CellText(iRow, 2) = vbNullString
                                If TypeOf .CellPicture(iRow, 3) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then .CellText(iRow, 3) = vbNullString
                                If TypeOf .CellPicture(iRow, 5) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then .CellText(iRow, 5) = vbNullString
                            End If
                        Case Else
                    End Select
                End If

                If (macColumns(iCol).ColumnWidth >= 0 AndAlso InStr(sRptOrigName, "Statistical Analysis") > 0 AndAlso
                ((macColumns(iCol).ColumnName = "Nbr Kept") Or (macColumns(iCol).ColumnName = "Nbr Canc") Or
                (macColumns(iCol).ColumnName = "Nbr NS") Or (macColumns(iCol).ColumnName = "Nbr Exp") Or
                (macColumns(iCol).ColumnName = "Nbr Pnd") Or (macColumns(iCol).ColumnName = "Nbr Sched"))) Then
                    .CellText(iRow, 3) = mmNoTotal
                    .CellText(iRow, 5) = mmNoTotal
                End If

                If (macColumns(iCol).ColumnWidth >= 0 AndAlso InStr(sRptOrigName, "Insurance Aging Analysis - Age Responsible Balances Only") > 0 AndAlso
                              ((macColumns(iCol).ColumnName = "Enc Bal") Or (macColumns(iCol).ColumnName = "Ln Itm Amt") Or
                              (macColumns(iCol).ColumnName = "Chg Amt"))) Then
                    .CellText(iRow, 2) = mmNoTotal
                    .CellText(iRow, 3) = mmNoTotal
                    .CellText(iRow, 5) = mmNoTotal
                End If

            Next
            If mbSubTotalCount Then
                chkCountRows.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkCountRows.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End With

        txtTotalCaption.Text = mcReportProperties.ReportTotalText
        txtSubTotalPrefix.Text = mcReportProperties.SubTotalText

        EnableDisableTotalLinesOnlyCheckBox()
        Exit Sub

TerminateError:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMSetupTotalsList")
        Exit Sub
    End Sub

    Private Sub MMUpdateFilterTotals()
        '**********************************************************************
        'Description: Sets the sub-total properties in the columns
        '   object.
        'Parameters:
        'Returns:
        'Assumptions:
        'Revisions: 5/16/05 use the first column as the group by
        '   column rather than using the 1st column flag, that flag is
        '   used to display a sequential number in the 1st column
        '**********************************************************************
        Dim bGroupBy As Boolean
        Dim bSubTotal As Boolean
        Dim iTotalRow As Short
        Dim iCol As Short
        Dim iValue As Short

        With mclstTotals
            '#43640 - 3/31/05 - FIELDS CANNOT BE GROUPED AND TOTALED
            '	in the same report part
            'Note a change has taken place to the original design of the program.
            'Because of the interconnected nature of the program if the data is not read and the data is re-written exactly as it is,
            'other parts of the filter process will be impacted unless all of the interconnecting parts are also modified in the same manner.
            'Because of this issue, the program requires that row 1 of the customized report be the one selected so as to allow
            'any modifications to take place prior to saving the report.
            bGroupBy = macColumns(1).ColumnGroupBy
            bSubTotal = False
            For iTotalRow = 0 To .ListCount - 1

                'The total column is maintained as a hidden column to hold the column number of the row
                iValue = CShort(.TextMatrix(iTotalRow, 0, Nothing))

                ' All six flags are reset before the checks are read, so a check the user removed
                ' is saved as False. Columns with no row in the list keep their earlier flags.
                macColumns(iValue).SubTotal = False
                macColumns(iValue).SubTotalType = 0
                macColumns(iValue).ReportTotal = False
                macColumns(iValue).ReportTotalType = 0
                macColumns(iValue).CalcColumn = False
                macColumns(iValue).ColumnCount = False

                ' Sum, Average and Count are an If/ElseIf chain, so only one type is kept, in that
                ' order of priority. With both Sum and Count checked, the type is 1 and
                ' ColumnCount stays False. Average maps to type 3 and Count to type 2, matching
                ' MMSetupTotalsList.
                If Not TypeOf .CellPicture(iTotalRow, 2) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
                    macColumns(iValue).SubTotal = True
                    macColumns(iValue).SubTotalType = 1
                    macColumns(iValue).ReportTotal = True
                    macColumns(iValue).ReportTotalType = 1
                ElseIf Not TypeOf .CellPicture(iTotalRow, 3) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
                    macColumns(iValue).SubTotal = True
                    macColumns(iValue).SubTotalType = 3
                    macColumns(iValue).ReportTotal = True
                    macColumns(iValue).ReportTotalType = 3
                ElseIf Not TypeOf .CellPicture(iTotalRow, 4) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
                    macColumns(iValue).SubTotal = True
                    macColumns(iValue).SubTotalType = 2
                    macColumns(iValue).ReportTotal = True
                    macColumns(iValue).ReportTotalType = 2
                    macColumns(iValue).ColumnCount = True
                End If

                If Not TypeOf .CellPicture(iTotalRow, 5) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage Then
                    macColumns(iValue).CalcColumn = True
                    bSubTotal = True
                End If
            Next iTotalRow
        End With

        If txtSubTotalPrefix.Text = vbNullString Then
            msSubTotal = vbNullString
        Else
            ' The prefix always ends with exactly one added space when one is missing. "Sub"
            ' becomes "Sub " and "Sub " stays as it is. An empty prefix stays empty.
            If Microsoft.VisualBasic.Right(txtSubTotalPrefix.Text, 1) = " " Then
                msSubTotal = txtSubTotalPrefix.Text & vbNullString
            Else
                msSubTotal = txtSubTotalPrefix.Text & " "
            End If
        End If

        ' This is True only when some row has the Totals column (5) checked. Sum checks alone
        ' leave it False.
        mbSubTotalSum = bSubTotal
        msReportTotal = txtTotalCaption.Text
    End Sub

End Class
