Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Alerts
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.Printer
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Excel
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.Sql.Claims
Imports GalraNo.Epm.Components.Reports.Sql.Financial
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.Sql.Ics
Imports GalraNo.Epm.Components.Reports.Sql.Scheduling
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.SystemForms
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.CommonDialog
Imports GalraNo.Epm.Components.ActiveStations
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.Reports.Header
Imports GalraNo.Epm.Components.Reports.Footer
Imports GalraNo.Shared.PersonLookup
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Shared.MemClean

Partial Public Class frmRptDesigner
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Attributes"

    'MM-11448

    Private iColumn As Short

#End Region

#Region "Methods"
    ' --------------------------------------------------------------------------------
    ' This routine formats the Report Total.
    ' INPUT: dData - Report Total
    '		 yFilter - Column filter type
    ' OUTPUT: Formatted total
    ' --------------------------------------------------------------------------------
    Private Function MMFormatReportTotal(ByVal dData As Double, ByVal yFilter As Byte, ByVal sFormat As String,
                                         ByVal iCol As Short) As String

        Dim sTot As String
        'UPGRADE_WARNING: Couldn't resolve default property of object dData. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        sTot = VB6.Format(dData, sFormat)
        Select Case yFilter
            Case 1 'money
                'UPGRADE_WARNING: Couldn't resolve default property of object dData. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'MM-6700
                If macColumns(iCol).FilterType = 1 And Not (macColumns(iCol).ColumnFormat = vbNullString) Then
                    'MM-6700
                    'UPGRADE_WARNING: Couldn't resolve default property of object dData. ***
                    'MM-11448
                    If InStr(1, macColumns(iCol).ColumnFormat, "$") > 0 Then
                        Select Case mcRptProps.ReportNegNumbersFormat
                            'MM-11440
                            Case 1 'eg. $4.00, -$6.00
                                If Not mcRptProps.ReportNumbersNoCents Then
                                    sTot = VB6.Format(dData, mmMoneyFormat)
                                Else
                                    sTot = VB6.Format(dData, "$#,##0;-$#,##0")
                                End If
                            Case 2 'eg ($4.00)
                                If Not mcRptProps.ReportNumbersNoCents Then
                                    sTot = VB6.Format(dData, "$#,##0.00;($#,##0.00)")
                                Else
                                    sTot = VB6.Format(dData, "$#,##0;($#,##0)")
                                End If
                            Case 3 'eg. $4.00-
                                If Not mcRptProps.ReportNumbersNoCents Then
                                    sTot = VB6.Format(dData, "$#,##0.00;$#,##0.00-")
                                Else
                                    sTot = VB6.Format(dData, "$#,##0;$#,##0-")
                                End If
                        End Select

                    Else

                        Select Case mcRptProps.ReportNegNumbersFormat
                            'MM-11440
                            Case 1 'eg. 4.00, -6.00
                                ' dData is turned into text with the current culture here. A whole
                                ' number like 12 has no "." and falls to the comma test or the
                                ' column's own format, while 12.5 gets two decimals.
                                If InStr(1, CStr(dData), ".") > 0 Then
                                    'Note: the format command has a ZERO, not a letter "O"!!!!!!
                                    sTot = VB6.Format(dData, "#,##0.00;-#,##0.00")
                                ElseIf InStr(1, CStr(dData), ",") > 0 Then
                                    sTot = VB6.Format(dData, "#,##0;-#,##0")
                                Else
                                    sTot = VB6.Format(dData, macColumns(iCol).ColumnFormat)
                                End If
                            Case 2 'eg (4.00)
                                If InStr(1, CStr(dData), ".") > 0 Then
                                    'Note: the format command has a ZERO, not a letter "O"!!!!!!
                                    sTot = VB6.Format(dData, "#,##0.00;(#,##0.00)")
                                ElseIf InStr(1, CStr(dData), ",") > 0 Then
                                    sTot = VB6.Format(dData, "#,##0;(#,##0)")
                                Else
                                    sTot = VB6.Format(dData, macColumns(iCol).ColumnFormat)
                                End If
                            Case 3 'eg. 4.00-
                                If InStr(1, CStr(dData), ".") > 0 Then
                                    'Note: the format command has a ZERO, not a letter "O"!!!!!!
                                    sTot = VB6.Format(dData, "#,##0.00;#,##0.00-")
                                ElseIf InStr(1, CStr(dData), ",") > 0 Then
                                    sTot = VB6.Format(dData, "#,##0;#,##0-")
                                Else
                                    sTot = VB6.Format(dData, macColumns(iCol).ColumnFormat)
                                End If
                        End Select
                    End If
                End If


            ' Filter type 5 always uses dollar formats, whatever the column format says.
            Case 5 'Special Format
                Select Case mcRptProps.ReportNegNumbersFormat
                     'MM-11440
                    Case 1 'eg. 4.00, -6.00
                        If Not mcRptProps.ReportNumbersNoCents Then
                            'MM-11448
                            sTot = VB6.Format(dData, mmMoneyFormat)
                        Else
                            sTot = VB6.Format(dData, "$#,##0;-$#,##0")
                        End If
                    Case 2 'eg (4.00)
                        If Not mcRptProps.ReportNumbersNoCents Then
                            sTot = VB6.Format(dData, "$#,##0.00;($#,##0.00)")
                        Else
                            sTot = VB6.Format(dData, "$#,##0;($#,##0)")
                        End If
                    Case 3 'eg. 4.00-
                        If Not mcRptProps.ReportNumbersNoCents Then
                            sTot = VB6.Format(dData, "$#,##0.00;$#,##0.00-")
                        Else
                            sTot = VB6.Format(dData, "$#,##0;$#,##0-")
                        End If
                End Select

            Case 3 'integer
                Select Case mcRptProps.ReportNegNumbersFormat
                     'MM-11440
                    Case 1 'eg. 4.00, -6.00
                        'Note: the format command has a ZERO, not a letter "O"!!!!!!
                        sTot = VB6.Format(dData, "#,##0;-#,##0")
                    Case 2 'eg (4.00)
                        sTot = VB6.Format(dData, "#,##0;(#,##0)")
                    Case 3 'eg. 4.00-
                        sTot = VB6.Format(dData, "#,##0;#,##0-")
                End Select
            Case 7 'decimal
                Select Case mcRptProps.ReportNegNumbersFormat
                    Case 1 'eg. 4.00, -6.00
                        'Note: the format command has a ZERO, not a letter "O"!!!!!!
                        sTot = VB6.Format(dData, "#,##0.##;-#,##0.##")
                    Case 2 'eg (4.00)
                        sTot = VB6.Format(dData, "#,##0.##;(#,##0.##)")
                    Case 3 'eg. 4.00-
                        sTot = VB6.Format(dData, "#,##0.##;#,##0.##-")
                End Select
                'Don't want decimals with 00 in decimal place
                'It is highly unlikely a total would have than many
                'digits to the right of the decimal.
                If Strings.Right(sTot, 1) = "." Or Strings.Right(sTot, 2) = ".)" Or Strings.Right(sTot, 2) = ".-" Then
                    sTot = Replace(sTot, ".", vbNullString)
                End If
        End Select
        MMFormatReportTotal = sTot
    End Function


    ' --------------------------------------------------------------------------------
    ' This routine returns the value for the SubTotal or Report Total.
    ' INPUT: iColumn - Column number
    '        yTotalType - If a totaltype is passed, then it overrides the Report 
    '                     total type defined with column properties
    '                     (used by alt row color)
    '        bRowCount - Indicates whether Count total should count the number 
    '                     of rows or not
    '        lRow - If a row (other than 0) is passed, then don't get the total for 
    '                     the passed total type for that row  (used by alt row color)
    ' RETURN: Final total as a string for the Subtotal or Report total
    ' --------------------------------------------------------------------------------
    Private Function MMGetReportColumnTotal(ByVal iColumn As Short,
                                            Optional ByVal yTotalType As Byte = 0,
                                            Optional ByVal bRowCount As Boolean = False,
                                            Optional ByVal lRow As Integer = 0) As String
        '- Added ability to specify a specific column total
        '  type.  This function contains a lot of form-level information not available to other
        '  procedures.
        ' add lRow parameter to calculate report total
        Dim sTotal As String
        Dim lCount As Integer
        Dim iCol As Short
        Dim dRTotal As Double
        Dim i As Integer
        Dim bRows As Boolean
        Dim lValue As Integer
        Dim yTotalTypeC As Byte
        Dim sReportNameLocal As String

        ' 7998 - fix calculation of the Report Total with Statistical Analysis
        ' MM-1229
        sTotal = String.Empty
        sReportNameLocal = String.Empty
        If mcRptProps.ReportOrigName = vbNullString Then
            sReportNameLocal = mcRptProps.ReportName
        Else
            sReportNameLocal = mcRptProps.ReportOrigName
        End If
        lValue = 0
        dRTotal = 0
        If yTotalType = MITAREXReportColumnCalcTypes.NO_TOTAL Then
            yTotalTypeC = macColumns(iColumn).ReportTotalType
        Else
            yTotalTypeC = yTotalType
        End If
        bRows = bRowCount
        iCol = 0
        ' iCol becomes the position of iColumn among the columns that have a subtotal, a report total,
        ' a count or a calculation, e.g. if only columns 2 and 5 qualify, column 5 maps to 2. That
        ' position is the first index into masCalcData below.
        For i = 1 To miColumns
            If macColumns(i).SubTotal = True Or macColumns(i).ReportTotal = True Or macColumns(i).ColumnCount = True Or macColumns(i).CalcColumn Then
                iCol = iCol + 1
            End If
            If i = iColumn Then
                Exit For
            End If
        Next i

        For lCount = 1 To mlFinalSQLCount
            Select Case yTotalTypeC
                Case MITAREXReportColumnCalcTypes.SUM
                    '- We're performing a SUM, but the data may not be numeric. This
                    '  serves two purposes: it catches conversion errors (happened
                    '  quite a bit) and it ensures that only numeric data is tallied.
                    If Not IsNumeric(masCalcData(iCol, lCount)) Then
                        'MM-4704 MM-6406
                        masCalcData(iCol, lCount) = ConvertNonNumericSubTotal(masCalcData(iCol, lCount))
                    End If

                    '- Assign the total REGARDLESS of a value. Otherwise, if it's
                    '  null, you'll get a conversion error after assignment.
                    sTotal = masCalcData(iCol, lCount)
                    ' A non-numeric value was converted and written back into masCalcData, so
                    ' later reads of the same cell see the converted text.
                    If sTotal <> vbNullString Then
                        '- If the SUM total has a value, then add it to our accumulator
                        dRTotal = dRTotal + CDbl(sTotal)
                    End If
                Case MITAREXReportColumnCalcTypes.COUNT
                    ' In totals-only mode without the toggle, the total is a single value and the
                    ' loop is left on its first row. That value is mlFinalTotalCount, or the row
                    ' value when both counts are zero.
                    If mcRptProps.ReportTotalsOnly And mbAllowToggleDetailAndTotalsOnly = False Then
                        If mlFinalSQLCount = 0 And mlFinalTotalCount = 0 Then
                            'MM-255
                            dRTotal = CDbl(masCalcData(iCol, lCount)) 'set it to the selected row value
                        Else
                            'MM-255
                            dRTotal = mlFinalTotalCount 'set it to the non selected row count
                        End If
                        GoTo L_Done
                    Else
                        '- We're performing a COUNT, but we have two options:  whether to
                        '  count the number of rows or the number of non-blank fields.
                        If bRows Then
                            '- We're counting the number of rows
                            dRTotal = dRTotal + 1
                        Else
                            '- We're counting the number of non-blank fields
                            sTotal = masCalcData(iCol, lCount)
                            If sTotal <> vbNullString Then
                                '- If the column is non-blank, then bump our counter
                                dRTotal = dRTotal + 1
                            End If
                        End If
                    End If
                Case MITAREXReportColumnCalcTypes.AVERAGE
                    'MM-488,MM-500
                    If InStr(1, sReportNameLocal, "Statistical Analysis") > 0 Or InStr(1, sReportNameLocal, "Task Analysis") > 0 Then
                        ' Statistical and task analysis reports take their figures from
                        ' MMGetPercentageCalcValues. "Stat" marks sTotal so the average below is
                        ' scaled to a percentage.
                        MMGetPercentageCalcValues(iColumn, lValue, dRTotal, lRow)
                        sTotal = "Stat"
                        GoTo L_Done
                    Else
                        sTotal = masCalcData(iCol, lCount)
                        If sTotal <> vbNullString Then
                            '- The AVERAGE is the sum of all values divided by the number of values.
                            '- If we find a value, then increment our counter as well as our
                            '  numerator
                            lValue = lValue + 1
                            dRTotal = dRTotal + CDbl(sTotal)
                        End If
                    End If
                Case MITAREXReportColumnCalcTypes.CONCATENATE
                    '- When calculating report totals consisting of their CONCATENATION,
                    '  an empty string flags the "Conglomeration of Detail Values" entry
                    '  on the ReportTotal options.
                    iCol = 0
                    For i = 1 To miColumns
                        If macColumns(i).SubTotal = True Or macColumns(i).ReportTotal = True _
                                 Or macColumns(i).ColumnCount = True Or macColumns(i).CalcColumn Then
                            iCol = iCol + 1
                            If macColumns(i).CalcColumn Then
                                'MM-4704
                                sTotal = masCalcData(iCol, lCount)
                                If sTotal <> vbNullString Then
                                    dRTotal = dRTotal + CDbl(sTotal)
                                End If
                            End If
                        End If
                    Next i
                Case MITAREXReportColumnCalcTypes.NONE
                    '- None = No total
                    dRTotal = -1
                    GoTo L_Done
                Case Else
                    dRTotal = -1
                    GoTo L_Done
            End Select
        Next lCount
L_Done:
        '- If the total type requires a final calculation (AVERAGE in this case),
        '  then finish the calc here.
        'MM-1229
        If yTotalTypeC = MITAREXReportColumnCalcTypes.AVERAGE Then
            ' When no values were found, lValue stays 0 and the division is skipped, so the total
            ' stays the plain sum, which is 0 for an empty column.
            If lValue <> 0 Then
                If sTotal = "Stat" Then
                    ' A percentage average, e.g. dRTotal 3 over lValue 4 gives 75.
                    dRTotal = (dRTotal / lValue) * 100
                Else
                    dRTotal = dRTotal / lValue
                End If
            End If
        End If
        'MM-7278
        'MM-226


        If yTotalTypeC = MITAREXReportColumnCalcTypes.CONCATENATE Then
            ' A combined total on a column whose format is exactly mmMoneyFormat is sent as filter
            ' type 5, i.e. dollar formatting in the report's negative style.
            If macColumns(iColumn).ColumnFormat = mmMoneyFormat Then
                sTotal = MMFormatReportTotal(dRTotal, 5, mmMoneyFormat, iColumn)
                'MM-11448
            Else
                sTotal = MMFormatReportTotal(dRTotal, macColumns(iColumn).FilterType, macColumns(iColumn).ColumnFormat,
                                             iColumn)
            End If
        Else
            ' COUNT totals and columns without a format use the general number format, e.g. 12
            ' rather than 12.00.
            If macColumns(iColumn).ColumnFormat <> vbNullString And yTotalTypeC <> MITAREXReportColumnCalcTypes.COUNT Then
                sTotal = MMFormatReportTotal(dRTotal, macColumns(iColumn).FilterType, macColumns(iColumn).ColumnFormat,
                                             iColumn)
            Else
                sTotal = VB6.Format(dRTotal, "")
            End If
        End If
        MMGetReportColumnTotal = sTotal 'MM-7690
    End Function

    Private Sub MMPrepCalcArray()
        ' -------------------------------------------------------------------
        ' This routine builds the calc data array for Subtotals calculation.
        ' -------------------------------------------------------------------
        Dim iColCount As Short
        Dim i As Short

        '- Initialize the Calc data array for other totals
        Erase masCalcData
        ' A 0-by-0 array rather than Nothing is left behind, so the bounds of masCalcData can
        ' still be read when no totals are built.
        ReDim masCalcData(0, 0)
        If mlNumRows < 1 Or miNumCols < 1 Then Exit Sub
        For i = 1 To miColumns
            ' Subtotal columns are counted here, as well as report total, count and calculated
            ' columns.
            If macColumns(i).SubTotal Or macColumns(i).ReportTotal Or macColumns(i).ColumnCount _
                     Or macColumns(i).CalcColumn = True Then
                iColCount = iColCount + 1
            End If
        Next i
        If iColCount = 0 Then
            '- No totals for columns, so don't total array
            Exit Sub
        End If
        '+++ F0237
        If mlPreSQLCount > 0 Then 'it will be empty if its an after row color
            ReDim masCalcData(iColCount, mlPreSQLCount)
        Else
            ReDim masCalcData(iColCount, mlNumRows)
        End If
    End Sub
    ' --------------------------------------------------------------------------------
    ' this routine adds the passed temp table table to the Sql statement
    '
    ' --------------------------------------------------------------------------------
    Private Sub MMAddTableName(ByVal iQuery As Short, ByVal iTempTable As Short)
        Dim sTName As String
        Dim iFrom As Short
        Dim sSqlA As String
        Dim sSqlB As String

        ' Filter-type temp tables are left out of the FROM list. Only the other types are
        ' inserted.
        If macTempTbls(iTempTable).TempTblType = BelraVo.TT_FILTER _
                 Or macTempTbls(iTempTable).TempTblType = BelraVo.TT_FILTER_SUB1 _
                 Or macTempTbls(iTempTable).TempTblType = BelraVo.TT_FILTER_SUB2 _
                 Or macTempTbls(iTempTable).TempTblType = BelraVo.TT_FILTER_SUB3 _
                 Or macTempTbls(iTempTable).TempTblType = BelraVo.TT_FILTER_MBR _
                 Or macTempTbls(iTempTable).TempTblType = BelraVo.TT_FILTER_BILLING _
                 Or macTempTbls(iTempTable).TempTblType = BelraVo.TT_ADDENDUMS_FILTER Then
            Exit Sub
        End If
        sTName = macTempTbls(iTempTable).TempTblName

        ' A query index of -1 means the main transaction, whose table list is a comma-separated
        ' string, so the name is appended at its end.
        If iQuery = -1 Then
            mcTrans.Table = mcTrans.Table + ", " + sTName
            Exit Sub
        End If

        ' table name is placed just after the "FROM" clause or first comma, if user has also added a table
        If macTransRptTS(iQuery).Sql = vbNullString Then Exit Sub
        sSqlA = vbNullString
        sSqlB = vbNullString
        ' The statement must contain " FROM " (any case). When it is absent, iFrom is 0 and Mid$
        ' with a start of 0 raises an error.
        iFrom = InStr(1, macTransRptTS(iQuery).Sql, " FROM ", CompareMethod.Text)

        ' iFrom points at the space before FROM, so both halves keep that space; e.g. "SELECT a
        ' FROM t1" splits into "SELECT a " and " FROM t1", and the result is "SELECT a  FROM  tmp,
        ' t1". The doubled spaces do not change the SQL.
        sSqlA = Mid$(macTransRptTS(iQuery).Sql, 1, iFrom) ' first part of sql statement through FROM
        sSqlB = Mid$(macTransRptTS(iQuery).Sql, iFrom) '  second part, "FROM", tables, etc.

        'UPGRADE_WARNING: Couldn't resolve default property of object sSqlB. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        sSqlB = Mid$(sSqlB, 1, 6) + " " + sTName + ", " + Mid$(sSqlB, 7)
        macTransRptTS(iQuery).Sql = sSqlA + sSqlB
    End Sub

    ''' <summary>
    ''' This routine returns the number of records from the TempTable.
    ''' </summary>
    ''' <param name="iTempTable">Temp table number</param>
    ''' <param name="asSQLData">An optional data array if you want to return
    ''' the TT contents. </param>
    ''' <returns>The number of retrieved records.</returns>
    Private Function MMNumberOfRecords(ByVal iTempTable As Short,
                                       Optional ByRef asSQLData(,) As String = Nothing) As Integer
        '- Used to use a ReDim Preserve, which destroyed efficiency.
        '  Added an Indexed array for performance enhancements.
        Dim tr As New MITAREXTransType
        Dim iRet As Short
        Dim iCols As Short
        Dim lNumRows As Integer
        With tr
            Select Case macTempTbls(iTempTable).TempTblType
                ' Service item and reason code tables load only their key columns, and every other
                ' type loads all columns. This choice sets which fields end up in asSQLData.
                Case BelraVo.TT_SERVICE_ITEMS, BelraVo.TT_SERVICE_ITEMS_SUB2
                    'MM-4476
                    With tr
                        .Init()
                        .Trans = "select"
                        .Table = macTempTbls(iTempTable).TempTblName
                        .Columns = "service_item_id "
                        .Where = vbNullString
                    End With
                Case BelraVo.TT_REASON_CODES, BelraVo.TT_LANGUAGE_LIBRARY
                    '---------------------------------
                    'MM-7910 
                    With tr
                        .Init()
                        .Trans = "select"
                        .Table = macTempTbls(iTempTable).TempTblName
                        .Columns = "reason_code_id, library_id"
                        .Where = vbNullString
                    End With
                Case Else
                    '---------------------------------
                    'MM-7910

                    With tr
                        .Init()
                        .Trans = "select"
                        .Table = macTempTbls(iTempTable).TempTblName
                        .Columns = "*"
                        .Where = vbNullString
                    End With
            End Select
            ' Only lNumRows is returned. The data itself reaches the caller through asSQLData.
            iRet = mcMisc.Process(mcODBC.DBLoadArray(tr, asSQLData, iCols, lNumRows))
            MMNumberOfRecords = lNumRows
            tr = Nothing

        End With
    End Function

    ' --------------------------------------------------------------------------------
    ' Generic routine to add filter criteria to a SQL string for a temp table
    '   For temp tables with only two fields
    ' INPUT: asSQLData - Temp table data array
    '        iFilter - Report filter number
    '        iTempTable - Temp table number in report
    ' --------------------------------------------------------------------------------
    Private Sub MMAddFilterCriteriaTwoFields(ByRef asSQLData(,) As String, ByVal iFilter As Integer, ByVal iTempTable As Integer)
        Dim iPos1 As Short
        Dim iPos2 As Short
        Dim iCount As Short
        Dim sWhere As String
        Dim sTempString As String
        Dim sReturnString As String
        Dim sBuffer As String
        Dim sNullField As String

        sTempString = String.Empty
        sReturnString = String.Empty
        sBuffer = macFilterFields(iFilter).TempTableSQL
        sNullField = vbNullString

        iPos2 = 1
        ' Positions are held in Shorts, so a TempTableSQL longer than 32767 characters raises an
        ' overflow in CShort.
        iPos1 = CShort(InStr(iPos2, macFilterFields(iFilter).TempTableSQL, "="))
        iCount = 0

        Do While iPos1 > 0
            iCount = iCount + 1
            ' With iPos2 at 1, this takes everything up to and including the "=", e.g. "AND t.a =
            ' AND t.b =" first yields "AND t.a =".
            sTempString = Trim$(Mid$(sBuffer, iPos2, iPos1))
            '- If the filter fields indicate NOT EXISTS, then handle NULLs
            If macTempTbls(iTempTable).TempTblFilterNotExist Then
                '- Trim trailing "="
                sTempString = Mid$(sTempString, 1, Len(sTempString) - 1)
                '- Temporarily store for later use
                sNullField = sTempString
                '- If we're preceded by AND, WHERE, or nothing, handle accordingly
                If UCase$(Strings.Left(Trim$(sTempString), 3)) = "AND" Then
                    sTempString = Mid$(sTempString, 1, 3) + " (" + Mid$(sTempString, 4)
                ElseIf UCase$(Strings.Left(Trim$(sTempString), 5)) = "WHERE" Then
                    sTempString = Mid$(sTempString, 1, 5) + " (" + Mid$(sTempString, 6)
                Else
                    sTempString = "(" + sTempString
                End If

                '- Add NOT EXISTS and clear sBuffer for later detection
                sTempString = sTempString + " <>"
                '- Clear sNullField for later use
                If UCase$(Strings.Left(Trim$(sNullField), 3)) = "AND" Then
                    sNullField = Mid$(sNullField, 4)
                ElseIf UCase$(Strings.Left(Trim$(sNullField), 5)) = "WHERE" Then
                    sNullField = Mid$(sNullField, 6)
                Else
                    sNullField = ")"
                End If
            End If
            ' The nth "=" takes the nth field of the first row of asSQLData, so the array needs at
            ' least as many fields as the SQL has "=". Single quotes in the value are doubled for
            ' SQL.
            sTempString = sTempString + " '" + Replace(CStr(asSQLData(iCount, 1)), "'", "''") + "'"
            '- If we've added the NOT EXISTS logic, then add the IS NULL statement
            If macTempTbls(iTempTable).TempTblFilterNotExist Then
                ' Example: "AND t.a =" with value X becomes "AND ( t.a <> 'X' or  t.a is null) ",
                ' so rows whose field is null also pass.
                sTempString = sTempString + " or " + sNullField + " is null) "
            End If
            ' The next segment starts at the next uppercase "AND" after this "=", and the search
            ' is case-sensitive. Without one, the buffer is emptied, which ends the loop and drops
            ' any text after the last "=".
            iPos2 = CShort(InStr(iPos1, sBuffer, "AND"))
            If iPos2 = 0 Then
                sBuffer = vbNullString
            Else
                sBuffer = Trim$(Mid$(sBuffer, iPos2))
            End If
            sReturnString = sReturnString + " " + sTempString
            iPos2 = 1
            iPos1 = CShort(InStr(iPos2, sBuffer, "="))
        Loop
        sWhere = " " + sReturnString + " "
        ' The built text replaces any earlier WHERE text for this filter.
        masFilterWhere(iFilter) = sWhere
    End Sub
    
    ' --------------------------------------------------------------------------------
    ' Generic routine to add filter criteria to a SQL string for a temp table
    '   For temp tables with only one field
    ' INPUT: asSQLData - Temp table data array
    '        iFilter - Report filter number
    '        sOperator - Should be "=" unless an "IN" is necessary
    '        iTempTable - Temp table number in report
    '        bFirstValOnly - Whether or not to add all Preselected Values in the list
    ' --------------------------------------------------------------------------------
    Private Sub MMAddFilterCriteriaOneField(ByRef asSQLData(,) As String, ByVal iFilter As Short, ByVal sOperator As String, ByVal iTempTable As Integer, Optional ByVal bFirstValOnly As Boolean = False)
        Dim iPos1 As Short
        Dim iPos2 As Short
        Dim sWhere As String
        Dim sTempString As String
        Dim sReturnString As String
        Dim sBuffer As String
        Dim sNullField As String
        Dim sPracticeIDs As String

        sTempString = String.Empty
        sReturnString = String.Empty
        sNullField = String.Empty
        sPracticeIDs = String.Empty

        ' Errors are reported by MMErrorMsg and then leave through PROC_EXIT, the same way as a
        ' normal exit.
        On Error GoTo PROC_ERR

        sBuffer = macFilterFields(iFilter).TempTableSQL
        sWhere = vbNullString
        '+++ View as Text        
        iPos2 = 1
        iPos1 = CShort(InStr(iPos2, macFilterFields(iFilter).TempTableSQL, "="))
        Do While iPos1 > 0
            sTempString = Trim$(Mid$(sBuffer, iPos2, iPos1))
            '- If the filter fields indicate NOT EXISTS, then handle NULLs
            If macTempTbls(iTempTable).TempTblFilterNotExist Then
                '- Security Code - Get the practice listed based on the practice security. 
                If macTempTbls(iTempTable).TempTblType = BelraVo.TT_PRACTCD Then
                    ' For practice code tables in NOT EXISTS mode, the secured practice list is
                    ' quoted and bracketed, e.g. "1, 2" becomes "('1', '2')".
                    ' MMAddNotExistsFilterCriteria then builds the filter, and masFilterWhere is
                    ' not set by this routine.
                    sPracticeIDs = gcSecurity.GetPracticesByOperation(PracticeSecOps.sect_Report, gcMisc.User)

                    sPracticeIDs = "'" & Replace(sPracticeIDs, ", ", "', '") & "'"
                    Call GetUserPractices(asSQLData, iTempTable)
                    DeleteSelectedRecords(asSQLData, sPracticeIDs)
                    sPracticeIDs = "(" & sPracticeIDs & ")"

                    Call MMAddNotExistsFilterCriteria(sPracticeIDs, iFilter, iTempTable)
                    GoTo PROC_EXIT
                Else
                    '- Trim trailing "="
                    sTempString = Mid$(sTempString, 1, Len(sTempString) - 1)
                    '- Temporarily store for later use
                    sNullField = sTempString
                    '- If we're preceded by AND, WHERE, or nothing, handle accordingly
                    If UCase$(Strings.Left(Trim$(sTempString), 3)) = "AND" Then
                        sTempString = Mid$(sTempString, 1, 3) & " (" & Mid$(sTempString, 4)
                    ElseIf UCase$(Strings.Left(Trim$(sTempString), 5)) = "WHERE" Then
                        sTempString = Mid$(sTempString, 1, 5) & " (" & Mid$(sTempString, 6)
                    Else
                        sTempString = "(" & sTempString
                    End If

                    '- Add NOT EXISTS and clear sBuffer for later detection
                    sTempString = sTempString & " <>"
                    '- Clear sNullField for later use
                    If UCase$(Strings.Left(Trim$(sNullField), 3)) = "AND" Then
                        sNullField = Mid$(sNullField, 4)
                    ElseIf UCase$(Strings.Left(Trim$(sNullField), 5)) = "WHERE" Then
                        sNullField = Mid$(sNullField, 6)
                    Else
                        sNullField = ")"
                    End If
                End If

                ' Every "=" receives the same value, the first field of the first row.
                sTempString = sTempString & " '" & Replace(asSQLData(1, 1), "'", "''") & "'"

                '- If we've added the NOT EXISTS logic, then add the IS NULL statement
                sTempString = sTempString & " or " & sNullField & " is null) "

                ' The remainder restarts at the next sOperator found from this "=" onward. Only
                ' the searched copy is upper-cased, so sOperator has to be passed in upper case to
                ' match.
                iPos2 = CShort(InStr(iPos1, UCase$(sBuffer), sOperator))
                '- Added to prevent endless loop
                If iPos2 = 0 Then
                    sBuffer = vbNullString
                Else
                    sBuffer = Trim$(Mid$(sBuffer, iPos2))
                End If

            Else
                sTempString = sTempString & " '" & Replace(asSQLData(1, 1), "'", "''") & "'"

                iPos2 = CShort(InStr(iPos1, UCase$(sBuffer), sOperator))
                '- Added to prevent endless loop
                If iPos2 = 0 Then
                    sBuffer = vbNullString
                Else
                    sBuffer = Trim$(Mid$(sBuffer, iPos2))
                End If
            End If

            sReturnString = sReturnString & " " & sTempString
            iPos2 = 1

            ' With bFirstValOnly, only the first "=" is filled and the rest of the original
            ' criteria is appended unchanged.
            If Not bFirstValOnly Then
                iPos1 = CShort(InStr(iPos2, sBuffer, "="))
            Else
                sReturnString = sReturnString & " " & sBuffer
                sBuffer = vbNullString
                iPos1 = 0
            End If

        Loop

        'Add in portions of original SQL criteria ignored
        '  by the loop above.
        sReturnString = sReturnString + " " + sBuffer

        '+++ V6.13
        'Determine if an != clause for NOT EXISTS is necessary
        If InStr(sReturnString, "(") > 0 And InStr(sReturnString, ")") = 0 Then
            sWhere = " " + sReturnString + ") "
        Else
            sWhere = " " + sReturnString + " "
        End If

        masFilterWhere(iFilter) = sWhere

PROC_EXIT:

        mcMisc.ReRaiseError()

        Exit Sub


PROC_ERR:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMAddFilterCriteriaOneField")
        GoTo PROC_EXIT
    End Sub


#End Region

End Class
