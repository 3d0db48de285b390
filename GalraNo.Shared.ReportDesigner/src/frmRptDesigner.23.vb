Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Properties
Imports VB = Microsoft.VisualBasic

Partial Public Class frmRptDesigner
    Inherits NGEPMBaseForm

#Region " Global Variables "

#End Region

#Region "Private Functions"

    '''*********************************************************************** 
    ''' Modules:    frmRptDesigner 
    ''' 
    ''' Description:    Outlines all of the code functions used within the report writer module. 
    '''    Also contains the general variable declaration and data structures used by the module. 
    '''*********************************************************************** 


    '****************************************************************
    'Description:	Check to see if a any columns on the report use the specified
    '				Sql Statement and if such column does then checks to see if
    '				a filter has been applied to the column.
    '				If a filter has been applied on the column then True is 
    '				returned
    '				Otherwise False is returned
    'Parameters:	iSQLStatement - Integer - SQL Statement code
    'Returns:		Boolean
    '****************************************************************
    Private Function MMCheckToRunQuery(ByVal iSQLStatement As Short) As Boolean
        Const INT_ALL As Short = 13
        Dim lCount As Short
        Dim iPos As Short
        Dim tmp_lSQLPos As Short
        Dim sTempSQL As String

        MMCheckToRunQuery = True

        ' Slot 0 of the column arrays is never used, so the loop starts at 1. With no filter
        ' columns the loop does not run and True is returned.
        For lCount = 1 To UBound(macFilterColumns)
            ' SQLStatement is a comma-separated list of statement codes, and each token is
            ' compared to the code as exact text. For "3,12" the tokens are "3" and then "12". A
            ' space after the comma would become part of the token and stop it from matching.
            iPos = InStr(1, macFilterColumns(lCount).SQLStatement, ",")
            tmp_lSQLPos = 1

            If iPos > 0 Then
                sTempSQL = Mid(macFilterColumns(lCount).SQLStatement, tmp_lSQLPos, iPos - 1)
            Else
                sTempSQL = macFilterColumns(lCount).SQLStatement
            End If

            While Len(sTempSQL) > 0
                If CStr(iSQLStatement) = sTempSQL Then
                    ' These tests cover part of the keep rule in MMReduceReportColumns. Type 13 is
                    ' the value that code labels as a one-to-many rollup.
                    If macFilterColumns(lCount).ColumnWidth > 0 Or macFilterColumns(lCount).ColumnType = INT_ALL Or Val(macFilterColumns(lCount).FilterExp) <> 0 _
                       Or (macFilterColumns(lCount).ColumnWidth = -1 And (macFilterColumns(lCount).ColumnType <> 0 Or macFilterColumns(lCount).DrillColumn)) Then
                        MMCheckToRunQuery = True
                        Exit Function
                    Else
                        If ColumnTempTblFilterUsed(macFilterColumns(lCount).ColumnTempTblType) Then
                            MMCheckToRunQuery = True
                            Exit Function
                        Else
                            ' A column that needs nothing only sets False and the search goes on.
                            ' Any later column using the same statement can still return True, so
                            ' False means every column using it was idle.
                            MMCheckToRunQuery = False
                        End If
                    End If
                End If

                If iPos > 0 Then
                    tmp_lSQLPos = iPos + 1
                    iPos = InStr(tmp_lSQLPos, macFilterColumns(lCount).SQLStatement, ",")
                    If iPos = 0 Then
                        sTempSQL = Mid(macFilterColumns(lCount).SQLStatement, tmp_lSQLPos)
                    Else
                        sTempSQL = Mid(macFilterColumns(lCount).SQLStatement, tmp_lSQLPos, iPos - tmp_lSQLPos)
                    End If
                Else
                    ' Ending the token here stops the While loop after the last token. An empty
                    ' SQLStatement never enters it.
                    sTempSQL = vbNullString
                End If

            End While

        Next lCount
    End Function

	'****************************************************************
	'Description:	Form the Select Columns clause for each SQL statement.
	'				This is the first underlying SQL statement.
	'				This is required in order for a Temp Table to be created.
	'				When calling this funciton in the Print code, it is necessary to
	'				get the Sort Columns and the Filter Columns first!
	'Parameters:
	'Returns:
	'****************************************************************
	Private Sub MMDynamicColumns()

        Dim iColumn As Short
        Dim columnCount As Short
        Dim sColumnList As String
        Dim sRptName As String
        ' An empty original name means the report was not renamed, so the current name is used.
        ' The checks below are substring matches, so any name containing these words is skipped.
        If mcRptProps.ReportOrigName = vbNullString Then
            sRptName = mcRptProps.ReportName
        Else
            sRptName = mcRptProps.ReportOrigName
        End If

        If InStr(sRptName, "Statistical Analysis") > 0 Or InStr(sRptName, "Task Analysis") > 0 Or InStr(sRptName, "Practice Summary") > 0 Then
            ' These reports leave mcTrans.Columns untouched.
            Exit Sub
        End If

        columnCount = UBound(macColumns, 1)
        sColumnList = vbNullString
        For iColumn = 1 To columnCount
            ' One entry is written per column in array order, so the select list positions stay
            ' aligned with the column indexes. A column with nothing to select still gets a NULL
            ' placeholder to keep later columns in place.
            If macColumns(iColumn).SQLColumn <> vbNullString Then '28286
                sColumnList = sColumnList & macColumns(iColumn).SQLColumn & ", "
            ElseIf macColumns(iColumn).FilterColumn = vbNullString Then                                               '28286 moved code based on current report designer mode.
                sColumnList &= "NULL, "
            ElseIf meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR _
                                    Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                                    Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportBBP _
                                    Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRXML _
                                    Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer _
                                    Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer Then
                ' The names are compared with their leading space. In the EMR modes, an unchecked
                ' Patient Status or Practice Name column is sent as NULL instead of its filter
                ' column.
                If macColumns(iColumn).Checked = False And (macColumns(iColumn).OrigColumnName = " Patient Status" Or macColumns(iColumn).OrigColumnName = " Practice Name") Then
                    sColumnList = sColumnList & "NULL, "
                Else
                    sColumnList = sColumnList & macColumns(iColumn).FilterColumn & ", "
                End If
            Else
                sColumnList = sColumnList & macColumns(iColumn).FilterColumn & ", "
            End If
        Next iColumn

        ' This drops the trailing ", ". At least one column is required: with none, the list is
        ' empty and Left is given a negative length, which throws.
        sColumnList = VB.Left(sColumnList, (Len(sColumnList) - 2))
        mcTrans.Columns = sColumnList

    End Sub


	'************************************************************************************************
	'Description:  This procedure sets up the macFilterColumns array so that only filter columns that aren't
	'               Returned in the print statement will be returned
	'Parameters:
	'Returns:
	'2/9/2016   10.1.0.2     BUG#38400 - Added support for snapshots.
	'************************************************************************************************
	Private Sub MMReduceReportColumns()
        Dim lColumn As Short
        Dim miColumnsNew, iTempColumn As Short
        Dim sRptName As String
        'Pick up the Report name, It has to exists because we already created temp table with it

        'THIS CALL WILL BYPASS RECORD REDUCTION IF EMR IS IN PLAY IN ANY SHAPE OR FORM
        'NOTE: WE CAN NOT REDUCT RECORDS WHEN EMR BONUS ROWS ARE REQUIRED
        If meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReportEMR _
                                  Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMR _
                                  Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowEMRReportFromEPMServer _
                                  Or meRDMode = SydeNia.ReportDesignerMode.ngReportDesignerShowMemorizedEMRFromEPMServer _
                                  Or mbIsReportSnapshot Then Exit Sub

        If mcRptProps.ReportOrigName = vbNullString Then
            sRptName = mcRptProps.ReportName
        Else
            sRptName = mcRptProps.ReportOrigName
        End If

        'Skip Statistical Analysis, Task Analysis and Practice Summary
        '---  6744 These report have been changed to stored procedures, so they do not have temp tables to delete.
        If InStr(sRptName, "Statistical Analysis") > 0 Or InStr(sRptName, "Task Analysis") > 0 Or InStr(sRptName, "Practice Summary") > 0 Then
            Exit Sub
        End If
        'Create the new columns array based on which columns will be retunred in the Print command

        'Determine how many columns to put in the array
        Dim totalColumnCount As Short = UBound(macFilterColumns, 1)
        For lColumn = 1 To totalColumnCount
            ' A column is kept if it is shown (width above 0), drilled, a type 13 rollup, grouped,
            ' filtered by a non-zero value, or the Practice Name while it is on the report. A
            ' width of -1 only counts for drill columns or columns with a type.
            If (macFilterColumns(lColumn).ColumnWidth < 0 And (macFilterColumns(lColumn).ColumnType <> 0 Or macFilterColumns(lColumn).DrillColumn)) Or  'drill columns columns <---columns on a table drill 
                macFilterColumns(lColumn).ColumnWidth > 0 Or   'normal columns
                macFilterColumns(lColumn).ColumnType = 13 Or  'Type 13 columns Rollup 1-M
                macFilterColumns(lColumn).ColumnGroupBy = True Or    'Grouped columns
                Val(macFilterColumns(lColumn).FilterExp) <> 0 Or   'Columns with a value in the filter expression
                (macFilterColumns(lColumn).ColumnType = 4 And mbPracNameExistsOnReport) Or    'Practice Name
                (macFilterColumns(lColumn).ColumnWidth = 0 And macFilterColumns(lColumn).DrillColumn) Then    'width of zero and are drill columns
                iTempColumn = iTempColumn + 1
            End If
        Next lColumn

        'Assign the desired columns to the new array
        miColumnsNew = 1
        ' ReDim gives slots 0 to iTempColumn, and only 1 onward is filled.
        ReDim macColumns(iTempColumn)

        For lColumn = 1 To totalColumnCount
            ' This test must stay identical to the one in the counting loop above. The array is
            ' sized from that count, so a column kept here but not counted overflows macColumns,
            ' and one counted but not kept leaves an empty slot at the end.
            If (macFilterColumns(lColumn).ColumnWidth < 0 And (macFilterColumns(lColumn).ColumnType <> 0 Or macFilterColumns(lColumn).DrillColumn)) Or  'drill columns <---columns on a table drill 
                macFilterColumns(lColumn).ColumnWidth > 0 Or   'normal columns
                macFilterColumns(lColumn).ColumnType = 13 Or  'Type 13 columns Rollup 1-M
                macFilterColumns(lColumn).ColumnGroupBy = True Or    'Grouped columns
                Val(macFilterColumns(lColumn).FilterExp) <> 0 Or   'Columns with a value in the filter expression
                (macFilterColumns(lColumn).ColumnType = 4 And mbPracNameExistsOnReport) Or    'Practice Name
                (macFilterColumns(lColumn).ColumnWidth = 0 And macFilterColumns(lColumn).DrillColumn) Then    'width of zero and are drill columns

                ' Each kept column becomes a new object, so later edits to macColumns do not reach
                ' macFilterColumns. Any property added to MITAREXReportColumns has to be added to
                ' this copy and to both copy routines below, or it is lost on the round trip.
                macColumns(miColumnsNew) = New MITAREXReportColumns
                macColumns(miColumnsNew).AggregateCountColumn = macFilterColumns(lColumn).AggregateCountColumn
                macColumns(miColumnsNew).CalcColumn = macFilterColumns(lColumn).CalcColumn
                macColumns(miColumnsNew).ColumnAlign = macFilterColumns(lColumn).ColumnAlign
                macColumns(miColumnsNew).ColumnCount = macFilterColumns(lColumn).ColumnCount
                macColumns(miColumnsNew).ColumnFormat = macFilterColumns(lColumn).ColumnFormat
                macColumns(miColumnsNew).ColumnGroupBy = macFilterColumns(lColumn).ColumnGroupBy
                macColumns(miColumnsNew).ColumnGroupByName = macFilterColumns(lColumn).ColumnGroupByName
                macColumns(miColumnsNew).ColumnDetailGroupByName = macFilterColumns(lColumn).ColumnDetailGroupByName
                macColumns(miColumnsNew).ColumnName = macFilterColumns(lColumn).ColumnName
                macColumns(miColumnsNew).ColumnType = macFilterColumns(lColumn).ColumnType
                macColumns(miColumnsNew).ColumnWidth = macFilterColumns(lColumn).ColumnWidth
                ' DataColumn is renumbered to the column's position in the reduced set, not
                ' copied. The rollup code indexes the data array by it, so it must match the order
                ' the columns are written out in.
                macColumns(miColumnsNew).DataColumn = miColumnsNew
                macColumns(miColumnsNew).DrillColumn = macFilterColumns(lColumn).DrillColumn

                If macFilterColumns(lColumn).DrillColumn Then
                    ' With several drill columns, the last one kept wins, and it is stored by its
                    ' new position.
                    mcRptProps.DrillColumn = miColumnsNew
                End If

                macColumns(miColumnsNew).EmptyText = macFilterColumns(lColumn).EmptyText
                macColumns(miColumnsNew).FilterColumn = macFilterColumns(lColumn).FilterColumn
                macColumns(miColumnsNew).SortColumn = macFilterColumns(lColumn).SortColumn
                macColumns(miColumnsNew).FilterData = macFilterColumns(lColumn).FilterData
                macColumns(miColumnsNew).FilterExp = macFilterColumns(lColumn).FilterExp
                macColumns(miColumnsNew).FilterType = macFilterColumns(lColumn).FilterType

                macColumns(miColumnsNew).FormatCol = macFilterColumns(lColumn).FormatCol
                macColumns(miColumnsNew).OrigColumnName = macFilterColumns(lColumn).OrigColumnName
                macColumns(miColumnsNew).PageBreak = macFilterColumns(lColumn).PageBreak
                macColumns(miColumnsNew).RepeatColumn = macFilterColumns(lColumn).RepeatColumn
                macColumns(miColumnsNew).ReportTotal = macFilterColumns(lColumn).ReportTotal
                macColumns(miColumnsNew).ReportTotalType = macFilterColumns(lColumn).ReportTotalType
                macColumns(miColumnsNew).SequenceNumber = macFilterColumns(lColumn).SequenceNumber
                macColumns(miColumnsNew).SkipLine = macFilterColumns(lColumn).SkipLine
                macColumns(miColumnsNew).SortAsc = macFilterColumns(lColumn).SortAsc
                macColumns(miColumnsNew).SortOrder = macFilterColumns(lColumn).SortOrder
                macColumns(miColumnsNew).SQLStatement = macFilterColumns(lColumn).SQLStatement
                macColumns(miColumnsNew).SubTotal = macFilterColumns(lColumn).SubTotal
                macColumns(miColumnsNew).SubTotalType = macFilterColumns(lColumn).SubTotalType
                macColumns(miColumnsNew).SQLColumn = macFilterColumns(lColumn).SQLColumn
                macColumns(miColumnsNew).ColumnAlias = macFilterColumns(lColumn).ColumnAlias
                macColumns(miColumnsNew).ColumnTempTblType = macFilterColumns(lColumn).ColumnTempTblType
                macColumns(miColumnsNew).ANDOR = macFilterColumns(lColumn).ANDOR
                macColumns(miColumnsNew).Checked = macFilterColumns(lColumn).Checked
                macColumns(miColumnsNew).ColumnDateType = macFilterColumns(lColumn).ColumnDateType
                macColumns(miColumnsNew).ColumnDescription = macFilterColumns(lColumn).ColumnDescription
                macColumns(miColumnsNew).DayAgo = macFilterColumns(lColumn).DayAgo
                macColumns(miColumnsNew).EntryFilter = macFilterColumns(lColumn).EntryFilter
                macColumns(miColumnsNew).EntryFilterData = macFilterColumns(lColumn).EntryFilterData
                macColumns(miColumnsNew).MonthAgo = macFilterColumns(lColumn).MonthAgo
                macColumns(miColumnsNew).NumberEntries = macFilterColumns(lColumn).NumberEntries
                macColumns(miColumnsNew).ReportColumnName = macFilterColumns(lColumn).ReportColumnName
                macColumns(miColumnsNew).SelectedEntry = macFilterColumns(lColumn).SelectedEntry
                macColumns(miColumnsNew).TableName = macFilterColumns(lColumn).TableName
                macColumns(miColumnsNew).TabName = macFilterColumns(lColumn).TabName
                macColumns(miColumnsNew).YearAgo = macFilterColumns(lColumn).YearAgo
                miColumnsNew = miColumnsNew + 1
            End If
        Next lColumn

        ' miColumns is only set on this path. The EMR, snapshot and stored-procedure exits above
        ' leave it as it was.
        miColumns = iTempColumn

    End Sub
	''' <summary>
	''' This restores the full column set saved in macFilterColumns. DataColumn is copied as stored,
	''' which puts the original positions back and undoes the renumbering done by
	''' MMReduceReportColumns.
	''' </summary>
	Private Sub MMCopyReportColumnsBack()
        Dim lColumn As Short
        Dim totalColumnCount As Short = UBound(macFilterColumns, 1)

        ReDim macColumns(totalColumnCount)

        For lColumn = 1 To totalColumnCount
            macColumns(lColumn) = New MITAREXReportColumns
            macColumns(lColumn).AggregateCountColumn = macFilterColumns(lColumn).AggregateCountColumn
            macColumns(lColumn).CalcColumn = macFilterColumns(lColumn).CalcColumn
            macColumns(lColumn).ColumnAlign = macFilterColumns(lColumn).ColumnAlign
            macColumns(lColumn).ColumnCount = macFilterColumns(lColumn).ColumnCount
            macColumns(lColumn).ColumnFormat = macFilterColumns(lColumn).ColumnFormat
            macColumns(lColumn).ColumnGroupBy = macFilterColumns(lColumn).ColumnGroupBy
            macColumns(lColumn).ColumnGroupByName = macFilterColumns(lColumn).ColumnGroupByName
            macColumns(lColumn).ColumnDetailGroupByName = macFilterColumns(lColumn).ColumnDetailGroupByName
            macColumns(lColumn).ColumnName = macFilterColumns(lColumn).ColumnName
            macColumns(lColumn).ColumnType = macFilterColumns(lColumn).ColumnType
            macColumns(lColumn).ColumnWidth = macFilterColumns(lColumn).ColumnWidth
            macColumns(lColumn).DataColumn = macFilterColumns(lColumn).DataColumn
            macColumns(lColumn).DrillColumn = macFilterColumns(lColumn).DrillColumn
            macColumns(lColumn).EmptyText = macFilterColumns(lColumn).EmptyText
            macColumns(lColumn).FilterColumn = macFilterColumns(lColumn).FilterColumn
            macColumns(lColumn).SortColumn = macFilterColumns(lColumn).SortColumn
            macColumns(lColumn).FilterData = macFilterColumns(lColumn).FilterData
            macColumns(lColumn).FilterExp = macFilterColumns(lColumn).FilterExp
            macColumns(lColumn).FilterType = macFilterColumns(lColumn).FilterType
            macColumns(lColumn).FormatCol = macFilterColumns(lColumn).FormatCol
            macColumns(lColumn).OrigColumnName = macFilterColumns(lColumn).OrigColumnName
            macColumns(lColumn).PageBreak = macFilterColumns(lColumn).PageBreak
            macColumns(lColumn).RepeatColumn = macFilterColumns(lColumn).RepeatColumn
            macColumns(lColumn).ReportTotal = macFilterColumns(lColumn).ReportTotal
            macColumns(lColumn).ReportTotalType = macFilterColumns(lColumn).ReportTotalType
            macColumns(lColumn).SequenceNumber = macFilterColumns(lColumn).SequenceNumber
            macColumns(lColumn).SkipLine = macFilterColumns(lColumn).SkipLine
            macColumns(lColumn).SortAsc = macFilterColumns(lColumn).SortAsc
            macColumns(lColumn).SortOrder = macFilterColumns(lColumn).SortOrder
            macColumns(lColumn).SQLStatement = macFilterColumns(lColumn).SQLStatement
            macColumns(lColumn).SubTotal = macFilterColumns(lColumn).SubTotal
            macColumns(lColumn).SubTotalType = macFilterColumns(lColumn).SubTotalType
            macColumns(lColumn).SQLColumn = macFilterColumns(lColumn).SQLColumn
            macColumns(lColumn).ColumnAlias = macFilterColumns(lColumn).ColumnAlias
            macColumns(lColumn).ColumnTempTblType = macFilterColumns(lColumn).ColumnTempTblType
            macColumns(lColumn).ANDOR = macFilterColumns(lColumn).ANDOR
            macColumns(lColumn).Checked = macFilterColumns(lColumn).Checked
            macColumns(lColumn).ColumnDateType = macFilterColumns(lColumn).ColumnDateType
            macColumns(lColumn).ColumnDescription = macFilterColumns(lColumn).ColumnDescription
            macColumns(lColumn).DayAgo = macFilterColumns(lColumn).DayAgo
            macColumns(lColumn).EntryFilter = macFilterColumns(lColumn).EntryFilter
            macColumns(lColumn).EntryFilterData = macFilterColumns(lColumn).EntryFilterData
            macColumns(lColumn).MonthAgo = macFilterColumns(lColumn).MonthAgo
            macColumns(lColumn).NumberEntries = macFilterColumns(lColumn).NumberEntries
            macColumns(lColumn).ReportColumnName = macFilterColumns(lColumn).ReportColumnName
            macColumns(lColumn).SelectedEntry = macFilterColumns(lColumn).SelectedEntry
            macColumns(lColumn).TableName = macFilterColumns(lColumn).TableName
            macColumns(lColumn).TabName = macFilterColumns(lColumn).TabName
            macColumns(lColumn).YearAgo = macFilterColumns(lColumn).YearAgo
        Next lColumn
    End Sub

	''' <summary>
	''' This saves the current columns into macFilterColumns. MMReduceReportColumns rebuilds
	''' macColumns from that array, so this copy must be current before it runs.
	''' </summary>
	Private Sub MMCopyReportColumns()
        Dim lColumn As Short
        Dim totalColumnCount As Short = UBound(macColumns, 1)

        ReDim macFilterColumns(totalColumnCount)

        For lColumn = 1 To totalColumnCount
            macFilterColumns(lColumn) = New MITAREXReportColumns
            macFilterColumns(lColumn).AggregateCountColumn = macColumns(lColumn).AggregateCountColumn
            macFilterColumns(lColumn).CalcColumn = macColumns(lColumn).CalcColumn
            macFilterColumns(lColumn).ColumnAlign = macColumns(lColumn).ColumnAlign
            macFilterColumns(lColumn).ColumnCount = macColumns(lColumn).ColumnCount
            macFilterColumns(lColumn).ColumnFormat = macColumns(lColumn).ColumnFormat
            macFilterColumns(lColumn).ColumnGroupBy = macColumns(lColumn).ColumnGroupBy
            macFilterColumns(lColumn).ColumnGroupByName = macColumns(lColumn).ColumnGroupByName
            macFilterColumns(lColumn).ColumnDetailGroupByName = macColumns(lColumn).ColumnDetailGroupByName
            macFilterColumns(lColumn).ColumnName = macColumns(lColumn).ColumnName
            macFilterColumns(lColumn).ColumnType = macColumns(lColumn).ColumnType
            macFilterColumns(lColumn).ColumnWidth = macColumns(lColumn).ColumnWidth
            macFilterColumns(lColumn).DataColumn = macColumns(lColumn).DataColumn
            macFilterColumns(lColumn).DrillColumn = macColumns(lColumn).DrillColumn
            macFilterColumns(lColumn).EmptyText = macColumns(lColumn).EmptyText
            macFilterColumns(lColumn).FilterColumn = macColumns(lColumn).FilterColumn
            macFilterColumns(lColumn).SortColumn = macColumns(lColumn).SortColumn
            macFilterColumns(lColumn).FilterData = macColumns(lColumn).FilterData
            macFilterColumns(lColumn).FilterExp = macColumns(lColumn).FilterExp
            macFilterColumns(lColumn).FilterType = macColumns(lColumn).FilterType
            macFilterColumns(lColumn).FormatCol = macColumns(lColumn).FormatCol
            macFilterColumns(lColumn).OrigColumnName = macColumns(lColumn).OrigColumnName
            macFilterColumns(lColumn).PageBreak = macColumns(lColumn).PageBreak
            macFilterColumns(lColumn).RepeatColumn = macColumns(lColumn).RepeatColumn
            macFilterColumns(lColumn).ReportTotal = macColumns(lColumn).ReportTotal
            macFilterColumns(lColumn).ReportTotalType = macColumns(lColumn).ReportTotalType
            macFilterColumns(lColumn).SequenceNumber = macColumns(lColumn).SequenceNumber
            macFilterColumns(lColumn).SkipLine = macColumns(lColumn).SkipLine
            macFilterColumns(lColumn).SortAsc = macColumns(lColumn).SortAsc
            macFilterColumns(lColumn).SortOrder = macColumns(lColumn).SortOrder
            macFilterColumns(lColumn).SQLStatement = macColumns(lColumn).SQLStatement
            macFilterColumns(lColumn).SubTotal = macColumns(lColumn).SubTotal
            macFilterColumns(lColumn).SubTotalType = macColumns(lColumn).SubTotalType
            macFilterColumns(lColumn).SQLColumn = macColumns(lColumn).SQLColumn
            macFilterColumns(lColumn).ColumnAlias = macColumns(lColumn).ColumnAlias
            macFilterColumns(lColumn).ColumnTempTblType = macColumns(lColumn).ColumnTempTblType
            macFilterColumns(lColumn).ANDOR = macColumns(lColumn).ANDOR
            macFilterColumns(lColumn).Checked = macColumns(lColumn).Checked
            macFilterColumns(lColumn).ColumnDateType = macColumns(lColumn).ColumnDateType
            macFilterColumns(lColumn).ColumnDescription = macColumns(lColumn).ColumnDescription
            macFilterColumns(lColumn).DayAgo = macColumns(lColumn).DayAgo
            macFilterColumns(lColumn).EntryFilter = macColumns(lColumn).EntryFilter
            macFilterColumns(lColumn).EntryFilterData = macColumns(lColumn).EntryFilterData
            macFilterColumns(lColumn).MonthAgo = macColumns(lColumn).MonthAgo
            macFilterColumns(lColumn).NumberEntries = macColumns(lColumn).NumberEntries
            macFilterColumns(lColumn).ReportColumnName = macColumns(lColumn).ReportColumnName
            macFilterColumns(lColumn).SelectedEntry = macColumns(lColumn).SelectedEntry
            macFilterColumns(lColumn).TableName = macColumns(lColumn).TableName
            macFilterColumns(lColumn).TabName = macColumns(lColumn).TabName
            macFilterColumns(lColumn).YearAgo = macColumns(lColumn).YearAgo
        Next lColumn
    End Sub

    '****************************************************************
    'Description:   Sort the SQL data based on the information contained 
    '               in the reordered columns array.
    'Parameters:
    'Returns:
    'Modified:      01/20/99
    '****************************************************************
    Private Sub ReorderReportColumns()
        ' Resume Next lets any failure below pass silently. This includes a reorder array shorter
        ' than macColumns, where the loop simply goes on to the next index.
        On Error Resume Next

        ' An empty reorder array, or one holding only slot 0, leaves macColumns in its current
        ' order.
        If UBound(macReorderedColumns, 1) <= 0 Then Exit Sub
        If Err.Number = 9 Then Exit Sub

		Dim totalColumnCount As Short = UBound(macColumns, 1)
        For i = 1 To totalColumnCount
            ' Entries are replaced by position from the reorder array and are not copied, so both
            ' arrays then hold the same entries.
            macColumns(i) = macReorderedColumns(i)
        Next
    End Sub

    '*************************************************************************************************
    'Description:   Rollup the information in the 1 to many column in the SQL table.
    'Parameters:    asSQLData() - Array containing the results of the MMRunSQLStatement procedure.
    'Returns:       -1 if successful, 0 if the report has been set up incorrectly.
    'Created:       1/20/99
    '*************************************************************************************************
    Private Function MMProcessRollupOneToManyColumn(Optional ByRef asSQLData(,) As String = Nothing) As Short

        Dim iColumn As Short
        Dim lRow As Integer
        Dim sRollupData As String
        Dim lLastRow As Integer         '28286 Changed from long to integer
        Dim sLastID1 As String
        Dim sRollupName As String
        Dim ReportKeyColumn As Short = -1
        Dim ReportNameColumn As Short = -1
        Dim ReportIDColumn As Short = -1

        ' The first type 13 column is the key column and any later type 13 column is the name
        ' column. If more than two exist, the last one is used. The last type 14 column is the ID.
        ' All three hold DataColumn positions, not array indexes.
        For lRow = 1 To miColumns
            If macColumns(lRow).ColumnType = 13 Then
                If ReportKeyColumn = -1 Then
                    ReportKeyColumn = macColumns(lRow).DataColumn
                Else
                    ReportNameColumn = macColumns(lRow).DataColumn
                End If
            End If
            If macColumns(lRow).ColumnType = 14 Then
                ReportIDColumn = macColumns(lRow).DataColumn
            End If
        Next

        If ReportKeyColumn = -1 Or ReportIDColumn = -1 Then
            mcMisc.ShowMessageBox("This report has been setup incorrectly.  Please contact technical support.", vbOKOnly + vbExclamation, "")
            ' False converts to 0 here, while success returns -1. That matches the two values the
            ' header gives.
            MMProcessRollupOneToManyColumn = False
            Exit Function
        End If

        ' The output can never have more rows than the input, because lLastRow only advances when
        ' lRow does. Sizing it to mlNumRows is therefore enough, and it is shrunk at the end.
        ReDim masSQLData(miColumns, mlNumRows)

        sLastID1 = vbNullString
        sRollupData = vbNullString
        sRollupName = vbNullString
        lLastRow = 0

        For lRow = 1 To mlNumRows
            'Encounter a different Report ID
            If sLastID1 <> asSQLData(ReportIDColumn, lRow) Then

                'Write out the latest data than has been rolled up. ie: The first set of ICD 9 codes.
                If lLastRow > 0 And (Len(sRollupData) > 0 Or Len(sRollupName) > 0) Then
                    ' The trailing ";" is cut off. For example, rows for one ID with keys "401",
                    ' "250", "401" give "401;250".
                    If Len(sRollupData) > 0 Then
                        masSQLData(ReportKeyColumn, lLastRow) = VB.Left(sRollupData, Len(sRollupData) - 1)
                    End If

                    If ReportNameColumn <> -1 And Not sRollupName = vbNullString Then
                        masSQLData(ReportNameColumn, lLastRow) = VB.Left(sRollupName, Len(sRollupName) - 1)
                    End If

                    sRollupData = vbNullString
                    sRollupName = vbNullString
                End If

                'Record the new Report ID
                lLastRow = lLastRow + 1
                For iColumn = 1 To miColumns
                    ' Every column of the group's first row is carried over as is. Only the key
                    ' and name columns are replaced by the rolled-up lists.
                    masSQLData(iColumn, lLastRow) = asSQLData(iColumn, lRow)
                Next iColumn
                sLastID1 = asSQLData(ReportIDColumn, lRow)
            End If

            'Rollup the other data.  (This is the code the rollsup the ICD 9 codes and other types of data.)
            If Len(Trim(asSQLData(ReportKeyColumn, lRow))) > 0 Then
                ' Values are de-duplicated by exact match against the entries already collected.
                ' For example, after "250.01;" the value "250" is still added.
                If InStr(1, ";" & sRollupData, ";" & asSQLData(ReportKeyColumn, lRow) & ";") = 0 Then
                    sRollupData = sRollupData & asSQLData(ReportKeyColumn, lRow) & ";"
                End If
            End If
            If ReportNameColumn <> -1 Then
                If Len(Trim(asSQLData(ReportNameColumn, lRow))) > 0 Then
                    If InStr(1, ";" & sRollupName, ";" & asSQLData(ReportNameColumn, lRow) & ";") = 0 Then
                        sRollupName = sRollupName & asSQLData(ReportNameColumn, lRow) & ";"
                    End If
                End If
            End If
        Next lRow

        'Record the last rolled up data.  (ie: The last set of ICD9 codes that have been rolled up.)
        If mlNumRows > 0 And Len(sRollupData) > 0 Then
            masSQLData(ReportKeyColumn, lLastRow) = VB.Left(sRollupData, Len(sRollupData) - 1)
        End If
        If mlNumRows > 0 And Len(sRollupName) > 0 Then
            masSQLData(ReportNameColumn, lLastRow) = VB.Left(sRollupName, Len(sRollupName) - 1)
        End If

        ' Only the last dimension changes, which is the only one ReDim Preserve may resize. With
        ' no input rows this leaves a single empty row 0 and mlNumRows becomes 0.
        ReDim Preserve masSQLData(miColumns, lLastRow)
        mlNumRows = lLastRow
        mcTrans.PreCountRows = lLastRow
        MMProcessRollupOneToManyColumn = -1
    End Function

    '****************************************************************
    'Description:   Rollup names to have all the ordered data all together.
    'Parameters:
    'Returns:
    'Created:       May, 2002
    '****************************************************************
    Private Function MMRollupOneToManyColumn() As Boolean


        Dim bGrouped As Boolean
        Dim bRollupData, bExists As Boolean

        Dim iNameColumn As Short
        Dim iColumn As Short

        MMRollupOneToManyColumn = False
        bRollupData = False
        bExists = False
        bGrouped = False

        For iColumn = 1 To miColumns
            If macColumns(iColumn).ColumnType = 13 Then
                ' A SortOrder above -1 counts as sorted. Once any type 13 column is grouped or
                ' sorted, rollup stays off for all later type 13 columns too.
                If macColumns(iColumn).ColumnGroupBy Or macColumns(iColumn).SortOrder > -1 Then
                    bRollupData = False
                    bGrouped = True
                Else
                    If bGrouped = False Then
                        bRollupData = True
                    End If
                End If
            End If
            If macColumns(iColumn).ColumnType = 14 Then
                iNameColumn = iColumn
                bExists = True
            End If
        Next iColumn

        ' Rollup needs an ungrouped, unsorted type 13 column and a type 14 column. When both are
        ' found, the sort is extended by the type 14 column so that rows of one ID come back
        ' together. They are adjacent only where the earlier sort keys also match.
        If bRollupData And bExists Then
            MMRollupOneToManyColumn = True
            MMOrderByControlBreakColumn(iNameColumn)
        End If

    End Function

    '*********************************************************************** 
    ''' Modules:    frmRptDesigner.MMOrderByControlBreakColumn 
    ''' 
    ''' Description:    Add in the NAME column for the JR to sort by with the other selected columns to sort by. 
    '''                 This allows the data to be grouped by the jr name and adds a control break or new header line 
    '''                 for each junior resident.  (ie: allows data to be rolled up under the jr's name.) 
    ''' 
    ''' Parameters:    iColumn (Integer)- Column containing the Name information. 
    '''*********************************************************************** 
    Private Sub MMOrderByControlBreakColumn(ByVal iColumn As Short)

        Dim lOrderByPos As Short
        Dim sBuffer As String

        lOrderByPos = InStr(1, mcTrans.OrderBy, "ORDER BY")

        ' The match is case-insensitive. For example, "ORDER BY a" becomes "ORDER BY a, x", while
        ' an empty OrderBy becomes "ORDER BY x".
        If InStr(1, mcTrans.OrderBy, "ORDER BY", CompareMethod.Text) > 0 Then
            sBuffer = Mid$(mcTrans.OrderBy, 9)
            mcTrans.OrderBy = mcTrans.OrderBy & ", " & macColumns(iColumn).FilterColumn
        Else
            mcTrans.OrderBy = "ORDER BY " & macColumns(iColumn).FilterColumn
        End If

    End Sub

#End Region

End Class
