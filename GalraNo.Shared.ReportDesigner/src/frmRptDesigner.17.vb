Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support
Imports GalraNo.[Shared].MemClean
Imports GalraNo.[Shared].ReportLibrary
Imports GalraNo.[Shared].ReportSnapshot
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Utilities
Imports GalraNo.[Shared].Licensing.License


Partial Public Class frmRptDesigner
    Inherits GalraNo.Epm.Base.NGEPMBaseForm


#Region "Private Member Variables"

    ' object class variables

    Private Const mmMoneyFormat As String = "$#,##0.00;-$#,##0.00"

    'equalt to (number of elements in list box - 1). The -1 is to exclude the sql column which
    ' for Addendums holds the master element.
    'hold values from vsTotalsCount for display and summary reports (these reports do not display the master element). Select Count(*) returns the number of rows in the join
    ' while the various totals from each column could conceivably return a different row count. This variable is used
    ' by the print preview/print functions.

    'is because the list box holds the master element for addendum reports in the list box while we don't
    'want the master element to be displayed in the report - unless the user chooses the master element as one of
    'the columns. In that case - they will submit a different sql for the master element and
    'we do a join VB. In other cases the master element is also the key to the tables joined

#End Region


    '*************************************************************************************************
    ' Makes adjustments to the data as specified by the selections that have been made for that column
    '
    '  Input Parameters Are: iCol - the column whose data we wish to reformat
    '                        mcRptProps.ReportNegNumbersFormat - flag as to what negative number format is set to
    '                        sFormatData - the actual data to reformat
    '
    ' Return value is the reformatted data
    '
    '  If the column is text, then - if it wraps replace any environmental control characters with spaces
    '    so if the user had entered multiple spaces in say an address line, then only one of the spaces is displayed in
    '    the report(unless he enters actual spaces).
    '  If the column is numeric, and the user wants no filler zeros, and the data equals 0, then sois assigned a null value
    '
    '*************************************************************************************************
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function 'MMFormatReportData' doesn't return a value on all code paths
    ''' <summary>
    ''' Only filter types 3, 7, 5 and 1 are reformatted. Any other type, or type 1 with an empty
    ''' ColumnFormat, comes back exactly as passed in, because the return value starts as the input.
    ''' </summary>
    Private Function MMFormatReportData(ByVal sFormatData As String, ByVal iCol As Short) As String
#Enable Warning BC42105 ' Function 'MMFormatReportData' doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

        ' ******************************************************************************
        ' Purpose: Formats mask for the data to display in the correct format for the type of data for each column.
        ' As Input: sFormatData - String value containing the cell data to be modified
        '           iCol- type short column number that is the column being modified
        ' ******************************************************************************


        'initialize the return variable
        MMFormatReportData = sFormatData

        'does not actually execute in the order it is retrieved from the sql result set because of the dynamic masking done during design time
        '   masking is done once based on the column type, and then other data entry criteria is used to validate what the user enters into the column

        Select Case macColumns(iCol).FilterType

            Case 3
                ' Sheet data columns sit at twice the report column index (iCol * 2), so the
                ' filter type is recorded against that sheet column.
                maiSpreadCols(iCol * 2) = macColumns(iCol).FilterType
                'Numeric and Integer Columns
                If mcRptProps.ReportNumbersNoZeros = True Then
                    ' IsNumeric must come before the comparison with 0 below. Comparing a
                    ' non-numeric string to 0 forces a numeric conversion that would throw, so
                    ' such text is blanked here first.
                    If Not (IsNumeric(sFormatData)) Then
                        MMFormatReportData = vbNullString
                        Exit Function
                    Else
                        If sFormatData = 0 Then
                            MMFormatReportData = vbNullString
                            Exit Function
                        End If
                    End If
                End If

                If macColumns(iCol).ColumnFormat = vbNullString Then
                    ' ReportNegNumbersFormat 1 puts a leading minus, 2 uses parentheses and 3 a
                    ' trailing minus. For example, -1234 becomes "-1,234", "(1,234)" or "1,234-".
                    ' Any other value leaves the data unformatted.
                    Select Case mcRptProps.ReportNegNumbersFormat
                        Case 1
                            MMFormatReportData = VB6.Format(sFormatData, "#,##0;-#,##0")
                        Case 2
                            MMFormatReportData = VB6.Format(sFormatData, "#,##0;(#,##0)")
                        Case 3
                            MMFormatReportData = VB6.Format(sFormatData, "#,##0;#,##0-")
                    End Select
                Else
                    ' A column's own format takes precedence over the report-wide negative number
                    ' choice.
                    MMFormatReportData = VB6.Format(sFormatData, macColumns(iCol).ColumnFormat)
                End If
            Case 7
                maiSpreadCols(iCol * 2) = macColumns(iCol).FilterType
                'Float Data Type General Number
                If mcRptProps.ReportNumbersNoZeros = True Then
                    If Not (IsNumeric(sFormatData)) Then
                        MMFormatReportData = vbNullString
                        Exit Function
                    Else
                        If sFormatData = 0 Then
                            MMFormatReportData = vbNullString
                            Exit Function
                        End If
                    End If
                End If

                ' "#,##0.##" shows up to two decimals. For example, 1234.5 becomes "1,234.5", but
                ' a whole number keeps a bare point: 1234 becomes "1,234." and -1234 under choice
                ' 2 becomes "(1,234.)".
                Select Case mcRptProps.ReportNegNumbersFormat
                    Case 1
                        sFormatData = VB6.Format(sFormatData, "#,##0.##;-#,##0.##")
                    Case 2
                        sFormatData = VB6.Format(sFormatData, "#,##0.##;(#,##0.##)")
                    Case 3
                        sFormatData = VB6.Format(sFormatData, "#,##0.##;#,##0.##-")
                End Select

                'need to remove decimals from data if there are none
                If Strings.Right(sFormatData, 1) = "." Or Strings.Right(sFormatData, 2) = ".)" Or Strings.Right(sFormatData, 2) = ".-" Then
                    ' The mask produces at most one ".", so removing every "." only drops the bare
                    ' point. For example, "(1,234.)" becomes "(1,234)".
                    sFormatData = Replace(sFormatData, ".", vbNullString)
                End If

                MMFormatReportData = sFormatData
            ' Money columns follow the report's negative and cents choices, not a column mask. For
            ' example, -1234.56 becomes "-$1,234.56", "($1,234.56)" or "$1,234.56-", and with no
            ' cents it becomes "-$1,235".
            Case 5
                maiSpreadCols(iCol * 2) = macColumns(iCol).FilterType
                'added new column type of $.##, was previouisly set to currency which required all columns to be a dollar amount which is now not necessarily true
                'Dollar and cents columns
                If mcRptProps.ReportNumbersNoZeros = True Then
                    If Not (IsNumeric(sFormatData)) Then
                        MMFormatReportData = vbNullString
                        Exit Function
                    Else
                        If sFormatData = 0 Then
                            MMFormatReportData = vbNullString
                            Exit Function
                        End If
                    End If
                End If

                Select Case mcRptProps.ReportNegNumbersFormat
                    Case 1
                        If mcRptProps.ReportNumbersNoCents = False Then
                            MMFormatReportData = VB6.Format(sFormatData, mmMoneyFormat)
                        Else
                            MMFormatReportData = VB6.Format(sFormatData, "$#,##0;-$#,##0")
                        End If
                    Case 2
                        If mcRptProps.ReportNumbersNoCents = False Then
                            MMFormatReportData = VB6.Format(sFormatData, "$#,##0.00;($#,##0.00)")
                        Else
                            MMFormatReportData = VB6.Format(sFormatData, "$#,##0;($#,##0)")
                        End If
                    Case 3
                        If mcRptProps.ReportNumbersNoCents = False Then
                            MMFormatReportData = VB6.Format(sFormatData, "$#,##0.00;$#,##0.00-")
                        Else
                            MMFormatReportData = VB6.Format(sFormatData, "$#,##0;$#,##0-")
                        End If
                End Select
            ' Type 1 columns are reformatted only when a ColumnFormat mask is set. Otherwise the
            ' SQL text is shown unchanged.
            Case 1
                maiSpreadCols(iCol * 2) = macColumns(iCol).FilterType
                'FILTERTYPE_SQLGENERATED_STRING_COL = 1
                'Has to been checked here to perform filter checks. If the column is text, then - if it wraps replace any environmental control
                '       characters with spaces so if the user had entered multiple spaces in say an address line,
                '        then only one of the spaces is displayed in the report(unless he enters actual spaces).
                '  If the column is numeric, and the user wants no filler zeros, and the data equals 0, then sois assigned a null value

                If macColumns(iCol).FilterType = 1 And macColumns(iCol).ColumnFormat <> vbNullString Then
                    'format display based on mask instituted during data entry on filter form or while modifying a column
                    'USE MASK ON SQL FORMATED COlUMNS ONLY(THOSE NOT GENERATED BY USER INPUT OTHER DATA CRITERION1
                    'First find if $ , . #, or 0 characters in mask

                    If InStr(1, macColumns(iCol).ColumnFormat, "$") > 0 Then
                        'format as dollar amount
                        Select Case mcRptProps.ReportNegNumbersFormat
                            ' Any mask containing "$" gets the report-wide money format, whatever
                            ' else the mask holds. Zeros are not blanked in this branch even when
                            ' ReportNumbersNoZeros is set, so 0 shows as "$0.00" or "$0".
                            Case 1
                                If mcRptProps.ReportNumbersNoCents = False Then
                                    MMFormatReportData = VB6.Format(sFormatData, mmMoneyFormat)
                                Else
                                    MMFormatReportData = VB6.Format(sFormatData, "$#,##0;-$#,##0")
                                End If
                            Case 2
                                If mcRptProps.ReportNumbersNoCents = False Then
                                    MMFormatReportData = VB6.Format(sFormatData, "$#,##0.00;($#,##0.00)")
                                Else
                                    MMFormatReportData = VB6.Format(sFormatData, "$#,##0;($#,##0)")
                                End If
                            Case 3
                                If mcRptProps.ReportNumbersNoCents = False Then
                                    MMFormatReportData = VB6.Format(sFormatData, "$#,##0.00;$#,##0.00-")
                                Else
                                    MMFormatReportData = VB6.Format(sFormatData, "$#,##0;$#,##0-")
                                End If
                        End Select
                    Else
                        ' As above, the IsNumeric test keeps the zero comparison from seeing
                        ' non-numeric text.
                        If mcRptProps.ReportNumbersNoZeros = True Then
                            If Not (IsNumeric(sFormatData)) Then
                                MMFormatReportData = vbNullString
                                Exit Function
                            Else
                                If sFormatData = 0 Then
                                    MMFormatReportData = vbNullString
                                    Exit Function
                                End If
                            End If
                        End If

                        Select Case mcRptProps.ReportNegNumbersFormat
                            Case 1
                                ' The choice is made from the raw data, not the mask. A "." gives
                                ' two decimals ("1234.5" becomes "1,234.50"), a "," gives whole
                                ' thousands, and anything else falls back to the column mask.
                                If InStr(1, sFormatData, ".") > 0 Then
                                    'user has elected to display number with cents
                                    MMFormatReportData = VB6.Format(sFormatData, "#,##0.00;-#,##0.00")

                                ElseIf InStr(1, sFormatData, ",") > 0 Then
                                    'user has elected to display number with commas for thousandths place
                                    MMFormatReportData = VB6.Format(sFormatData, "#,##0;-#,##0")
                                Else
                                    'report calculations are usually performed as floating point numbers, so they
                                    'could be left alone here.
                                    If macColumns(iCol).ColumnFormat = "#" Then
                                        If IsStringNumeric(sFormatData) Then
                                            MMFormatReportData = VB6.Format(sFormatData, macColumns(iCol).ColumnFormat)
                                        End If
                                    Else
                                        MMFormatReportData = VB6.Format(sFormatData, macColumns(iCol).ColumnFormat)
                                    End If

                                End If
                            ' Same rule as choice 1, with negatives in parentheses.
                            Case 2
                                If InStr(1, sFormatData, ".") > 0 Then
                                    'user has elected to display number with cents
                                    MMFormatReportData = VB6.Format(sFormatData, "#,##0.00;(#,##0.00)")
                                ElseIf InStr(1, sFormatData, ",") > 0 Then
                                    'user has elected to display number with commas for thousandths place
                                    MMFormatReportData = VB6.Format(sFormatData, "#,##0;(#,##0)")
                                Else
                                    'report calculations are usually performed as floating point numbers, so they
                                    'could be left alone here.
                                    MMFormatReportData = VB6.Format(sFormatData, macColumns(iCol).ColumnFormat)
                                End If
                            ' Same rule as choice 1, with a trailing minus.
                            Case 3
                                If InStr(1, sFormatData, ".") > 0 Then
                                    'user has elected to display number with cents
                                    MMFormatReportData = VB6.Format(sFormatData, "#,##0.00;#,##0.00-")
                                ElseIf InStr(1, sFormatData, ",") > 0 Then
                                    'user has elected to display number with commas for thousandths place
                                    MMFormatReportData = VB6.Format(sFormatData, "#,##0;#,##0-")
                                Else
                                    'report calculations are usually performed as floating point numbers, so they
                                    'could be left alone here
                                    MMFormatReportData = VB6.Format(sFormatData, macColumns(iCol).ColumnFormat)
                                End If
                        End Select

                        'If "#,##0.##;-#,##0.##" mask selected, cleaning up trailing decimals if they exist.
                        If macColumns(iCol).ColumnFormat = "#,##0.##;-#,##0.##" AndAlso (Strings.Right(MMFormatReportData, 1) = "." Or Strings.Right(MMFormatReportData, 2) = ".)" Or Strings.Right(MMFormatReportData, 2) = ".-") Then
                            ' Only the "#,##0.##;-#,##0.##" mask can leave a bare point here. For
                            ' example, "1,234." becomes "1,234".
                            MMFormatReportData = Replace(MMFormatReportData, ".", vbNullString)
                        End If
                    End If
                End If
        End Select

    End Function

    ' ****************************************************************
    ' checks whether the report is required and/or a sub-total is required
    ' if either the report total or the sum of one or more columns is required, then a blank line is inserted
    ' after the last line of data and the report total and/or report value is entered on the next row
    ' ****************************************************************
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Returns True only when the two total rows were added to the sheet. Otherwise it keeps the
    ''' Boolean default of False.
    ''' </summary>
    Private Function MMCheckReportTotals() As Boolean
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

        Dim bRptTotalRowNotSet As Boolean
        Dim bRptTotalColsExist As Boolean
        Dim i As Short


        ' In totals-only mode without the detail toggle, the row count is read from the last SQL
        ' column of the first data row. masSQLData is indexed (column, row) and must hold at least
        ' row 1.
        If mcRptProps.ReportTotalsOnly = True And mbAllowToggleDetailAndTotalsOnly = False Then
            'preload the mlFinalTotalCount with the count of rows

            If mlFinalTotalCount = 0 Then
                ' A count already loaded (non-zero) is kept, and a non-numeric value leaves it at
                ' 0.
                If IsNumeric(masSQLData(miNumCols, 1)) Then
                    mlFinalTotalCount = CInt(masSQLData(miNumCols, 1))
                End If
            End If
        End If

        'set boolean to check whether a blank row has been inserted
        bRptTotalRowNotSet = True
        With sprReport
            'check if at least one column has a report total to display
            bRptTotalColsExist = False
            ' Report columns are indexed from 1 to miColumns in macColumns.
            For i = 1 To miColumns
                If macColumns(i).ReportTotal = True Or macColumns(i).ColumnCount = True Or macColumns(i).CalcColumn = True Then
                    ' The two rows are added once, however many columns have totals. Every
                    ' qualifying column then writes into the same last row.
                    If bRptTotalRowNotSet Then
                        'insert a blank row after the last row of data to print the report total
                        .MaxRows = .MaxRows + 2
                        bRptTotalRowNotSet = False
                    End If
                    MMSetupReportTotal(i, .MaxRows)
                    ' Tags the total row in the last sheet column with the report functions'
                    ' total-row marker.
                    .SetText(.MaxCols, .MaxRows, Me.mcReportFunctions.mmRptTotalRow)
                    bRptTotalColsExist = True
                End If
            Next i

            ' With no column totals but a count requested, column 1 is used so the labelled count
            ' row still appears.
            If bRptTotalColsExist = False Then
                If mcRptProps.SubTotalCount = True Then
                    If bRptTotalRowNotSet Then
                        'insert a blank row after the last row of data to print the report total if not yet inserted
                        .MaxRows = .MaxRows + 2
                        bRptTotalRowNotSet = False
                    End If
                    ' Column 1 supplies the label and count here. It gets a column value only if
                    ' its own ReportTotal is set.
                    MMSetupReportTotal(1, .MaxRows)
                    .SetText(.MaxCols, .MaxRows, Me.mcReportFunctions.mmRptTotalRow)
                End If
            End If
        End With

        ' The flag is cleared only when rows were added.
        If bRptTotalRowNotSet = False Then
            MMCheckReportTotals = True
        End If
    End Function

    '*************************************************************************************************
    ' Sets the cell alignment
    '
    '  Input Parameters Are: iCol - the column whose cell alignment we wish to read
    '                        lRow - the row whose cell alignment we wish to read
    '
    ' Return value is None
    '
    '*************************************************************************************************
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' ColumnAlign 1 (right) maps to TypeHAlign 2 and 2 (center) maps to 1, so the values are not
    ''' passed straight through. Any other ColumnAlign leaves the cell's alignment as it was.
    ''' </summary>
    Private Sub MMSetupCellAlignment(ByVal iCol As Short, ByVal lRow As Integer)
        With sprReport
            Select Case macColumns(iCol).ColumnAlign
                Case 0 'left 
                    ' Col and Row must be set before TypeHAlign, because the property applies to
                    ' the current cell.
                    .Col = iCol * 2
                    .Row = lRow
                    .TypeHAlign = 0
                Case 2 'center 
                    .Col = iCol * 2
                    .Row = lRow
                    .TypeHAlign = 1
                Case 1 'right 
                    .Col = iCol * 2
                    .Row = lRow
                    .TypeHAlign = 2
            End Select
        End With
    End Sub
    '****************************************************************************************************************
    ' set up the report total line
    ' writes the title and calculates the sums/counts
    '
    ' inputs are iCol - the column for which the total is to be calculated
    '            lRow - the row on which the report total is to be placed
    '
    ' returns nothing
    '****************************************************************************************************************
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Can be called once for each total column on the same row. Only the first call writes the
    ''' label, while every call bolds the row and writes its own column total.
    ''' </summary>
    Private Sub MMSetupReportTotal(ByVal iCol As Short, ByVal lRow As Integer)
        Dim oVal As Object

        With sprReport
            oVal = Nothing
            .GetText(1, lRow, oVal)
            ' The label goes in column 1 only while that cell is empty, so later columns on the
            ' same row do not overwrite it. The counts and sums in the label come from the first
            ' column that reaches here.
            If oVal = Nothing Then
                ' With both options set, the label reads "text (count, sum )", including the space
                ' before the closing parenthesis.
                If mcRptProps.SubTotalSum = True And mcRptProps.SubTotalCount = True Then
                    'range should be on same row of first numeric column only
                    'so get cell range for this column, column being passed in when print called
                    .SetText(1, lRow, mcRptProps.ReportTotalText & " (" & MMGetReportColumnTotal(iCol, 2, True, 0) & ", " & MMGetReportColumnTotal(iCol, 5, True, 0) & " )")
                Else    'sub-total sum = true
                    If mcRptProps.SubTotalCount = True Then
                        .SetText(1, lRow, mcRptProps.ReportTotalText & " (" & MMGetReportColumnTotal(iCol, 2, True, 0) & ")")
                    Else 'sub total sum = true
                        If mcRptProps.SubTotalSum = True Then
                            .SetText(1, lRow, mcRptProps.ReportTotalText & " (" & MMGetReportColumnTotal(iCol, 5, False, 0) & ")")
                        Else
                            If macColumns(iCol).ColumnCount = True Then
                                .SetText(1, lRow, mcRptProps.ReportTotalText)
                            Else
                                .SetText(1, lRow, mcRptProps.ReportTotalText)
                            End If
                        End If  'sub-total sum = true
                    End If  'sub-total count = true
                End If 'sub-total sum = true and sub-total count = true
            End If
            ' Set the font to bold without underline
            .BlockMode = True
            ' all columns in this row are to be bold
            .Col = -1
            ' With block mode on and Col = -1, the font changes below cover every cell in the row.
            .Row = lRow
            ' Underline is turned off before bold is turned on. Each call returns a new Font built
            ' from the current one.
            .Font = VB6.FontChangeUnderline(.Font, False)
            .Font = VB6.FontChangeBold(.Font, True)
            ' Block mode is switched off before the single-cell calls below, so they address one
            ' cell rather than the whole row.
            .BlockMode = False
            If macColumns(iCol).ReportTotal = True Then
                ' The total is written to the sheet column for iCol, and the row is passed in
                ' along with it.
                .SetText(iCol * 2, lRow, MMGetReportColumnTotal(iCol, 0, False, lRow))
                ' put a line above the column containing the total
                MMWriteColumnLine((iCol * 2), lRow)
                'setup cell alignment for the report total
                MMSetupCellAlignment(iCol, lRow)
            End If  'has report total
            ' Set on every call, even for a column without its own ReportTotal.
            mbRptTotal = True
        End With
    End Sub
    '****************************************************************************************************************
    ' setup the sub total line which may have the count and/or sum calculates
    ' inputs are iCol - the column for which the value/count is to be entered
    '            lRow - the row on which the sub-total is to be entered
    '            sSubItem - the value of the column item for which the sub-total is being calculated
    '            lStartSQLRow - the starting row in the data array for which the sub-total is being calculated
    '            lEndSQLRow - the ending row in the datarray for which the sub-total is being calculated
    ' returns nothing
    '****************************************************************************************************************
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' iTypeCol is the sheet column that receives the label. When bPrintIndentedText is True, no
    ''' label is written and only the bold row and the column sub-total are set.
    ''' </summary>
    Private Sub MMSetupReportSubTotal(ByVal iCol As Short, ByVal lRow As Integer, ByVal sSubItem As String, ByVal lStartSQLRow As Integer, ByVal lEndSQLRow As Integer, ByVal bPrintIndentedText As Boolean, ByVal iTypeCol As Short)
        'if sub-total just being calculated then just modifiy that column

        With sprReport
            If bPrintIndentedText = False Then
                ' This trims and appends one space to the shared property, which stays stable
                ' across repeated calls ("Total" becomes "Total " and stays so). A text that is
                ' empty or all spaces is left untouched.
                If Trim(mcRptProps.SubTotalText) <> vbNullString Then
                    mcRptProps.SubTotalText = Trim(mcRptProps.SubTotalText) & " "
                End If
                ' The label is the sub-total text, then the item value, then the count and/or sum
                ' for the data rows from lStartSQLRow to lEndSQLRow.
                If mcRptProps.SubTotalSum = True And mcRptProps.SubTotalCount = True Then
                    .SetText(iTypeCol, lRow, mcRptProps.SubTotalText & sSubItem & " (" & MMGetSubTotalValue(iCol, lStartSQLRow, lEndSQLRow, 2, True, 0) & ", " & MMGetSubTotalValue(iCol, lStartSQLRow, lEndSQLRow, 5, True, 0) & " )")
                Else
                    If mcRptProps.SubTotalCount = True Then
                        .SetText(iTypeCol, lRow, mcRptProps.SubTotalText & sSubItem & " (" & MMGetSubTotalValue(iCol, lStartSQLRow, lEndSQLRow, 2, True, 0) & ")")
                    Else    '.SubTotalSum
                        If mcRptProps.SubTotalSum = True Then
                            .SetText(iTypeCol, lRow, mcRptProps.SubTotalText & sSubItem & " (" & MMGetSubTotalValue(iCol, lStartSQLRow, lEndSQLRow, 5, False, 0) & ")")
                        Else
                            .SetText(iTypeCol, lRow, mcRptProps.SubTotalText & sSubItem)
                        End If  '.SubTotalSum
                    End If  '.SubTotalCount
                End If
            End If  '.bPrintIndentedText
            ' As for the report total, the whole row is made bold without underline before the
            ' single-cell writes.
            .BlockMode = True
            .Col = -1
            .Row = lRow
            .Font = VB6.FontChangeUnderline(.Font, False)
            .Font = VB6.FontChangeBold(.Font, True)
            .BlockMode = False
            ' Only columns flagged for sub-totals get a value, a line above and alignment. Other
            ' columns on the row are just bolded.
            If macColumns(iCol).SubTotal = True Then
                ' put the sub-total value below the last row of data
                .SetText(iCol * 2, lRow, MMGetSubTotalValue(iCol, lStartSQLRow, lEndSQLRow, 0, False, lRow))
                ' put a line above the column containing the sub-total
                MMWriteColumnLine((iCol * 2), lRow)
                ' setup the justification of the cell
                MMSetupCellAlignment(iCol, lRow)
            End If
            ' Set on every call, even when this column has no sub-total of its own.
            mbSubTotal = True
        End With
    End Sub


End Class
