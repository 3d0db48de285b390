Imports GalraNo.Shared.ReportLibrary
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Base.My.Resources
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Reports.TempTables
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class frmRptDesigner
    Inherits NGEPMBaseForm

#Region "Member variables"

    'arrays to Hold sql columns, columns data
    Private mlLastTotalsOnlyRowCount As Integer

#End Region

#Region " Spreadsheet Methods "


    Private Function MMGetSubTotalValue(ByVal iCol As Short, ByVal lReportStart As Integer, ByVal lReportEnd As Integer, Optional ByVal yTotalType As Byte = 0, Optional ByVal bRowCount As Boolean = False, Optional ByVal lRow As Integer = 0) As String
        Dim sData As String = String.Empty
        Dim dValue As Double
        Dim lCount As Integer
        Dim i, j As Short
        Dim lLoop As Integer
        Dim sTotal As String
        Dim iTotalType As Byte

        Dim reportName As String = String.Empty
        ' ReportOrigName takes precedence whenever it is set, so the report-name checks below
        ' match on it.
        If mcRptProps.ReportOrigName = vbNullString Then
            reportName = mcRptProps.ReportName
        Else
            reportName = mcRptProps.ReportOrigName
        End If
        sTotal = vbNullString

        Dim iCalcTotalCol As Short = 0

        ' The row index into masCalcData is the number of SubTotal, ReportTotal, ColumnCount or
        ' CalcColumn columns up to and including iCol. For example, if only columns 1 and 3 qualify
        ' and iCol is 3, the index is 2.
        For i = 1 To miColumns
            If ((macColumns(i).SubTotal Or macColumns(i).ReportTotal Or macColumns(i).ColumnCount) Or macColumns(i).CalcColumn) Then
                iCalcTotalCol += 1
            End If
            If i = iCol Then
                Exit For
            End If
        Next i
        '*********************************************************************
        'sum values from start to stop
        lCount = 0
        dValue = 0
        ' A yTotalType of 0 means the column's own SubTotalType is used; any other value overrides
        ' it.
        If (yTotalType = 0) Then
            iTotalType = macColumns(iCol).SubTotalType
        Else
            iTotalType = yTotalType
        End If
        ' With bRowCount set, COUNT adds one for every row in the range, whether or not the cell
        ' is empty.
        Dim bOK As Boolean = bRowCount
        lLoop = lReportStart
        ' A start of 0 is read from row 1, because the row loop over masCalcData begins at 1.
        If lLoop = 0 Then lLoop = 1
        For lLoop = lLoop To lReportEnd
            Select Case iTotalType
                Case 1
                    'SUM
                    If IsNumeric(masCalcData(iCalcTotalCol, lLoop)) = 0 Then
                        masCalcData(iCalcTotalCol, lLoop) = ConvertNonNumericSubTotal(masCalcData(iCalcTotalCol, lLoop))
                    End If
                    sData = masCalcData(iCalcTotalCol, lLoop)
                    If sData <> vbNullString Then dValue += CDbl(sData)
                Case 2
                    'COUNT
                    If mcRptProps.ReportTotalsOnly And Not mbAllowToggleDetailAndTotalsOnly Then
                        ' -1 marks the end of the report. The pending count at miGroupbyCol + 1 is
                        ' returned, folded into the level at miGroupbyCol, and its slot is reset
                        ' to 0.
                        If mlTotalsOnlyRowCount = -1 Then
                            'end of report
                            dValue = masTotalsOnlyCounts(miGroupbyCol + 1)
                            masTotalsOnlyCounts(miGroupbyCol) = CStr(Val(masTotalsOnlyCounts(miGroupbyCol)) + Val(masTotalsOnlyCounts(miGroupbyCol + 1)))
                            masTotalsOnlyCounts(miGroupbyCol + 1) = CStr(0)
                            Exit For
                        ElseIf mlTotalsOnlyRowCount = -2 Then
                            'end of report/breaking back down the report
                            If UBound(masTotalsOnlyCounts) = 1 Then
                                dValue = masTotalsOnlyCounts(miGroupbyCol)
                            Else
                                dValue = masTotalsOnlyCounts(miGroupbyCol + 1)
                                masTotalsOnlyCounts(miGroupbyCol) = CStr(Val(masTotalsOnlyCounts(miGroupbyCol)) + Val(masTotalsOnlyCounts(miGroupbyCol + 1)))
                            End If
                            Exit For
                        ElseIf (mlTotalsOnlyRowCount <> mlLastTotalsOnlyRowCount) And Not mbIsReportSnapshot Then
                            'group change
                            dValue = masSQLData(miNumCols, mlTotalsOnlyRowCount - 1)
                            masTotalsOnlyCounts(UBound(masTotalsOnlyCounts)) = CStr(Val(masTotalsOnlyCounts(UBound(masTotalsOnlyCounts))) + dValue)
                            mlFinalTotalCount += dValue
                            ' Recording the row means a later call on the same group row does not
                            ' add its count a second time.
                            mlLastTotalsOnlyRowCount = mlTotalsOnlyRowCount
                            Exit For
                        End If
                    End If
                    ' Each of these totals-only branches ends the loop after one pass, so only one
                    ' value is taken per call.
                    If bOK Then
                        dValue += 1
                    Else
                        sData = masCalcData(iCalcTotalCol, lLoop)
                        If sData <> vbNullString Then
                            dValue += 1
                        End If
                    End If
                Case 3
                    'AVERAGE
                    If InStr(reportName, "Statistical Analysis") > 0 Or InStr(reportName, "Task Analysis") > 0 Then
                        MMGetPercentageCalcValues(iCol, lCount, dValue, lRow)
                        sData = "Stat"
                        Exit For
                    Else
                        sData = masCalcData(iCalcTotalCol, lLoop)
                        If sData <> vbNullString Then
                            lCount += 1
                            ' The cell text is converted to Double by implicit conversion.
                            dValue += sData
                        End If
                    End If
                Case 5
                    'Calc column implementation
                    iCalcTotalCol = 0
                    For j = 1 To miColumns
                        If ((macColumns(j).SubTotal Or macColumns(j).ReportTotal) Or macColumns(j).ColumnCount) Or macColumns(j).CalcColumn Then
                            iCalcTotalCol += 1
                        Else
                            Continue For
                        End If

                        If macColumns(j).CalcColumn Then
                            sData = masCalcData(iCalcTotalCol, lLoop)
                            If sData <> vbNullString Then dValue += CDbl(sData)
                        End If
                    Next

                Case 4
                    'Sum total
                    Dim k As Short
                    k = 0
                    ' k counts every column that has a masCalcData row, and k is used as the
                    ' masCalcData row; only totalled calc columns with a positive width are summed.
                    For j = 1 To miColumns
                        If ((macColumns(j).SubTotal Or macColumns(j).ReportTotal) Or macColumns(j).ColumnCount) Or macColumns(j).CalcColumn Then
                            k += 1
                        End If
                        If ((macColumns(j).SubTotal Or macColumns(j).ReportTotal) Or
                            macColumns(j).ColumnCount) AndAlso
                           (macColumns(j).CalcColumn And macColumns(j).ColumnWidth > 0) Then
                            sData = masCalcData(k, lLoop)
                            If sData <> vbNullString Then dValue += CDbl(sData)
                        End If
                    Next j
                Case Else
                    ' An unknown total type returns -1 and reads no rows.
                    dValue = -1
                    Exit For
            End Select
        Next lLoop
        'Adding the values
        If mbLargeRptBypass And mlPreSQLCount >= miLargeRptFloor Then
            If InStr(reportName, "Statistical Analysis") > 0 Then
                AddStatisticalAnalysisRowData(macColumns(iCol).ColumnName, dValue)
            ElseIf InStr(reportName, "Task Analysis") > 0 Then
                AddTaskAnalysisRowData(macColumns(iCol).ColumnName, dValue)
            End If
        End If
        'End of adding calculated values
        If iTotalType = 3 Then
            ' A count of 0 skips the division, so the sum is kept as is (0 for an empty range).
            If lCount Then
                If sData = "Stat" Then
                    ' Example: a total of 10 over a count of 40 gives 25.
                    dValue = dValue / lCount * 100
                Else
                    dValue = dValue / lCount
                End If
            End If
        End If

        If iTotalType = 5 Then
            'On a calc column, didn't have a filter type of Money, and was not formatted as Money
            'so we need to help out the column filter type identification.
            If macColumns(iCol).ColumnFormat = mmMoneyFormat Then
                sTotal = MMFormatReportTotal(dValue, ReportFilterType.mmReportMoneyType, mmMoneyFormat, iCol)
            Else
                sTotal = MMFormatReportTotal(dValue, macColumns(iCol).FilterType, macColumns(iCol).ColumnFormat, iCol)
            End If
        ElseIf macColumns(iCol).ColumnFormat <> vbNullString And iTotalType <> 2 Then
            sTotal = MMFormatReportTotal(dValue, macColumns(iCol).FilterType, macColumns(iCol).ColumnFormat, iCol)
        Else
            sTotal = VB6.Format(dValue)
        End If
        MMGetSubTotalValue = sTotal
    End Function
    ''' <summary>
    ''' This is a mapping function to the PercColumnSourceColumns array, 
    ''' iPercColumnAlias is the ColumnAlias value for the percent column 
    ''' (for example, 1003 is for "Billed Power"). Each percent column needs
    ''' specific data along the sheet to calculate the percent. This is 
    ''' not clear from the columns's definition, so this routine together
    ''' with GetCountColumnAlias, GetTotalColumnAlias and GetPercColumnSourceColumns
    ''' was designed to collect the data needed.
    ''' </summary>
    ''' <param name="iPercColumnAlias"></param>
    ''' <returns> Index to the PercColumnSourceColumns array</returns>
    ''' <remarks>
    ''' Returns LBound(maudtPercentColumnSourceColumns) if iPercColumnAlias is
    ''' one of the PERCENT column related Column Aliases. Otherwise, returns
    ''' UBound(maudtPercentColumnSourceColumns) + 1
    ''' </remarks>
    ''' <history>
    ''' 02/16/2010 - Ensured that all public routines in modReportNP which are
    '''              not reporting programs are prefixed with "MM". 
    '''              
    ''' 01/12/2011- Fix to TFS4038 - Removed Aliases for "Billed G/S Charge" 
    ''' and "Billed G/S Usage"
    ''' </history>
    Private Function MapPercColumnAliasToArrayIndex(ByVal iPercColumnAlias As Integer) As Integer

        ' Each percent alias owns a fixed slot from LBound to LBound + 13, so the array needs at
        ' least 14 slots.
        Select Case iPercColumnAlias
            Case 1003
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns)
            Case 1005
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns) + 1
            Case 1007
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns) + 2
            Case 1009
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns) + 3
            Case 1011
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns) + 4

                'Added calculated percents
            Case 2228
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns) + 5
            Case 2226
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns) + 6
            Case 2227
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns) + 7
            Case 2233
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns) + 8

                'Added calculated percents  [TFS:6665]
            Case 763
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns) + 9
            Case 765
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns) + 10
            Case 767
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns) + 11
            Case 769
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns) + 12
            Case 771
                MapPercColumnAliasToArrayIndex = LBound(maudtPercentColumnSourceColumns) + 13

            Case Else 'Overflow bug fix
                ' An unknown alias gets one past the last slot, so it never collides with a known
                ' alias's slot.
                MapPercColumnAliasToArrayIndex = UBound(maudtPercentColumnSourceColumns) + 1
        End Select
    End Function

    Private Function GetCountColumnAlias(ByVal percColumnAlias As Integer) As Integer

        Select Case percColumnAlias
            Case 1003, _
                 1005, _
                 1007, _
                 1009, _
                 1011, _
                 2226, _
                 2227, _
                 2233
                GetCountColumnAlias = 1001
            Case 763, _
                 765, _
                 767, _
                 769, _
                 771
                GetCountColumnAlias = 45
            Case 2228
                ' 2228 takes its count from 2233, which is itself a percent alias.
                GetCountColumnAlias = 2233
            Case Else
                ' -1 is returned for unknown aliases; the column search in
                ' GetPercColumnSourceColumns checks every column against it.
                GetCountColumnAlias = -1
        End Select
    End Function

    Private Function GetTotalColumnAlias(ByVal percColumnAlias As Integer) As Integer

        Select Case percColumnAlias
            Case 1003
                GetTotalColumnAlias = 1002
            Case 1005
                GetTotalColumnAlias = 1004
            Case 1007
                GetTotalColumnAlias = 1006
            Case 1009
                GetTotalColumnAlias = 1008
            Case 1011
                GetTotalColumnAlias = 1010

                'Added percents
            Case 2228
                GetTotalColumnAlias = 2226
            Case 2226
                GetTotalColumnAlias = 2226
            Case 2227
                GetTotalColumnAlias = 2227
            Case 2233
                GetTotalColumnAlias = 2233

                'Added percents
            Case 763
                GetTotalColumnAlias = 762
            Case 765
                GetTotalColumnAlias = 764
            Case 767
                GetTotalColumnAlias = 766
            Case 769
                GetTotalColumnAlias = 768
            Case 771
                GetTotalColumnAlias = 770

            Case Else
                GetTotalColumnAlias = -1
        End Select

    End Function

    Private Function GetPercColumnSourceColumns(ByVal percColumnAlias As Integer) As PercentColumnSourceColumns
        Dim percColumnSourceColumns As PercentColumnSourceColumns
        Dim iTotalColumnAlias As Integer
        Dim iCountColumnAlias As Integer
        Dim iColumn As Integer

        iTotalColumnAlias = GetTotalColumnAlias(percColumnAlias)
        iCountColumnAlias = GetCountColumnAlias(percColumnAlias)

        ' An index stays -1 when no column carries the alias.
        percColumnSourceColumns.iTotalColumnIndex = -1
        percColumnSourceColumns.iCountColumnIndex = -1

        For iColumn = 1 To UBound(macColumns)
            ' When several columns share an alias, the last one wins. When the total and count
            ' aliases are the same, only the total index is set.
            If macColumns(iColumn).ColumnAlias = iTotalColumnAlias Then
                percColumnSourceColumns.iTotalColumnIndex = iColumn
            ElseIf macColumns(iColumn).ColumnAlias = iCountColumnAlias Then
                percColumnSourceColumns.iCountColumnIndex = iColumn
            End If
        Next

        GetPercColumnSourceColumns = percColumnSourceColumns
    End Function
    ''' <summary>
    ''' Creates the print view of the "Per" Percentage values used by
    ''' Statistical Analysis Reports
    ''' 
    ''' </summary>
    ''' <param name="iCol">
    ''' Column Number
    ''' </param>
    ''' <param name="lCount">
    ''' number of instances with percents
    ''' </param>
    ''' <param name="dTotal">
    ''' grand total of the percentages
    ''' </param>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' 
    ''' [TFS:6665] History was not kept
    ''' </history>
    Private Sub MMGetPercentageCalcValues(ByVal iCol As Short, ByRef lCount As Integer, ByRef dTotal As Double, ByVal lRow As Integer)
        Dim lCountCol As Short
        Dim lTotalCol As Short
        Dim iColumnAlias As Integer
        Dim udtPercColumnSourceColumns As PercentColumnSourceColumns

        Dim iArrayIndex As Integer

        Dim reportName As String = String.Empty
        If mcRptProps.ReportOrigName = vbNullString Then
            reportName = mcRptProps.ReportName
        Else
            reportName = mcRptProps.ReportOrigName
        End If
        ' lCount and dTotal keep cInvalid when no source value is found.
        lCount = cInvalid
        dTotal = cInvalid

        lCountCol = 0
        lTotalCol = 0

        iColumnAlias = macColumns(iCol).ColumnAlias
        Dim lngPercentValue As Object = Nothing
        Dim lngCountVlaue As Object = Nothing
        ' Large reports read from dtReportAverage instead of the sheet. The row is currentRow - 1
        ' because currentRow starts at 1, and each alias constant minus 1 gives its ItemArray
        ' position.
        If mbLargeRptBypass And mlPreSQLCount >= miLargeRptFloor Then

            If InStr(reportName, "Statistical Analysis") > 0 Then
                Dim colName As String = macColumns(iCol).ColumnName
                Select Case colName
                    Case "Per Kept"
                        lngPercentValue = dtReportAverage.Rows(currentRow - 1).ItemArray(0)
                        lngCountVlaue = dtReportAverage.Rows(currentRow - 1).ItemArray(1)
                    Case "Per Canc"
                        lngPercentValue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasOAANoShow - 1)
                        lngCountVlaue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasOAACanceled - 1)
                    Case "Per NS"
                        lngPercentValue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasOANoShowRate - 1)
                        lngCountVlaue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasOANoShow - 1)
                    Case "Per Exp"
                        lngPercentValue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasNumberApptsBooked - 1)
                        lngCountVlaue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasOAAExpired - 1)
                    Case "Per Pnd"
                        lngPercentValue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasOANoShowRate - 1)
                        lngCountVlaue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasOAAPending - 1)
                    Case "Util Pct"
                        lngCountVlaue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasOpenSlots - 1)
                        lngPercentValue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasOAATotalKeptActions - 1)

                End Select
            ElseIf InStr(reportName, "Task Analysis") > 0 Then
                Dim colName As String = macColumns(iCol).ColumnName
                Select Case colName
                    Case "Per Opn"
                        lngPercentValue = dtReportAverage.Rows(currentRow - 1).ItemArray(0)
                        lngCountVlaue = dtReportAverage.Rows(currentRow - 1).ItemArray(1)
                    Case "Per Cmp"
                        lngPercentValue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasTASCompleted - 1)
                        lngCountVlaue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasTASOpen - 1)
                    Case "Per Ovr"
                        lngPercentValue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasTASOverdue - 1)
                        lngCountVlaue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasTASCompleted - 1)
                    Case "Per Not St"
                        lngPercentValue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasTASCompleted - 1)
                        lngCountVlaue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasTASNotStarted - 1)
                    Case "Per In Prg"
                        lngPercentValue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasTASCompleted - 1)
                        lngCountVlaue = dtReportAverage.Rows(currentRow - 1).ItemArray(cColumnAliasTASInProgress - 1)
                End Select
            End If
        Else
            If InStr(reportName, "Statistical Analysis") > 0 _
               Or InStr(reportName, "Task Analysis") > 0 Then

                ' The source columns for an alias are looked up once and cached in its slot.
                iArrayIndex = MapPercColumnAliasToArrayIndex(iColumnAlias)
                If iArrayIndex <= UBound(maudtPercentColumnSourceColumns) Then
                    udtPercColumnSourceColumns = maudtPercentColumnSourceColumns(iArrayIndex)
                    ' A slot whose iPercentColumnAlias is below 1 has not been filled yet.
                    If udtPercColumnSourceColumns.iPercentColumnAlias < 1 Then 'Have not fetch info on this alias
                        udtPercColumnSourceColumns = GetPercColumnSourceColumns(iColumnAlias)
                        udtPercColumnSourceColumns.iPercentColumnAlias = iColumnAlias
                        maudtPercentColumnSourceColumns(iArrayIndex) = udtPercColumnSourceColumns
                    End If

                    'This is the difference between the VB6 and .NET code, that  in VB6 it
                    ' was possible to retrieve object values from the sheet without carring
                    ' about object types, but in .NET, this is not possible. So, here we
                    ' need to convert and using the Variant trick was of big help
                    lCountCol = udtPercColumnSourceColumns.iCountColumnIndex * 2
                    lTotalCol = udtPercColumnSourceColumns.iTotalColumnIndex * 2

                    ' Get values from sheet
                    '   Note The call to GetText provides a warning in VS2012+ and has to be
                    '   suppressed as follows. The Object type must be preserved as it does
                    '   hold different: DataTypes including a DBNull Type value 
                    ' <Warning!!! 'GetText' calls may cause type conversion and array bounds checking errors.>
                    ' <Warning!!! Dimensions of new Object may be incorrect>

                    Dim gettextflag As Boolean = sprReport.GetText(lCountCol, lRow, lngPercentValue)
                    gettextflag = sprReport.GetText(lTotalCol, lRow, lngCountVlaue)
                End If


            End If
        End If


        If mbLargeRptBypass And mlPreSQLCount >= miLargeRptFloor Then
            ' DBNull cells leave the cInvalid value in place instead of failing conversion.
            If lngPercentValue IsNot DBNull.Value Then lCount = CType(lngPercentValue, Integer)
            If lngCountVlaue IsNot DBNull.Value Then dTotal = CType(lngCountVlaue, Double)
        Else
            ' Sheet values are used only when a count column was found; otherwise both outputs
            ' stay cInvalid.
            If lCountCol > 0 Then
                lCount = CType(lngPercentValue, Integer)
                dTotal = CType(lngCountVlaue, Double)
            End If
        End If
    End Sub

#End Region '** Spreadsheet Methods **

End Class
