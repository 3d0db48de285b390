' Reconciles this report filter form's three column arrays (gacColumns, macReorderedColumns and
' macColumns) and clears its dynamically loaded filter controls. ReorderOldColumns and
' SyncTemplateColumns match entries on TabName joined to a trimmed column name, carry filter
' settings from one array to another, and rebuild arrays through CopyColumns. CopyColumns and
' CopyColumn do the element copying. Every array walk starts at index 1, so element 0 is never
' read or renumbered. Errors are sent to WriteErrorLog and are not raised to the caller, except in
' ClearUnloadFilterControls and CopyColumn, which have no handler.
Option Strict Off
Option Explicit On

Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	''' <summary>
	''' Puts gacColumns into the order of macReorderedColumns, keeping each column's filter settings
	''' from gacColumns. Entries with a blank TabName, OrigColumnName or ColumnName never match. The
	''' branch taken afterwards depends on how the two upper bounds compare once unmatched entries
	''' are dropped.
	''' </summary>
	Private Sub ReorderOldColumns()
		'Used to reorder macColumns with gacColumns, gacColumns(X) should equal macColumns(X)
		'**********************************************************
		On Error GoTo Err_Handler
		
		Dim ltemp() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
		
        Dim intColumnMax As Short
        Dim intColumnReorderedMax As Short

		Dim Y As Short 'macColumns index
		Dim X As Short 'gacColumns index
		Dim blnFound As Boolean
		
		'Get the uppper bounds
		intColumnMax = UBound(gacColumns)
		' A Nothing reordered array counts as empty, so the next test leaves every array
		' untouched.
		If macReorderedColumns Is Nothing Then
			intColumnReorderedMax = -1
		Else
			intColumnReorderedMax = UBound(macReorderedColumns)
		End If
		If intColumnMax < 0 Or intColumnReorderedMax < 0 Then
			Exit Sub
		End If
		
		' When gacColumns has two or more elements more than the reordered list, the reordered
		' array is rebuilt from gacColumns. The loop bound below still uses the reordered bound
		' read before this copy.
		If intColumnMax - intColumnReorderedMax > 1 Then
			Call CopyColumns(gacColumns, macReorderedColumns)
		End If
		
		' ltemp gathers matched reordered entries without gaps. intTempCount counts the unmatched
		' Y values seen so far, so entry Y lands at Y - intTempCount. For example, with three
		' entries and entry 2 unmatched, entries 1 and 3 go to ltemp(1) and ltemp(2).
		ReDim ltemp(1)
		
		Dim intCount, intTempCount As Short
		intCount = 0
		intTempCount = 0
		For Y = 1 To intColumnReorderedMax 'gacColumns upperbound
			blnFound = False
			For X = 1 To intColumnMax 'macReorderedColumns upperbound
				If macReorderedColumns(Y) Is Nothing = False Then
					If macReorderedColumns(Y).TabName = "" Then GoTo NextLoop1
					If macReorderedColumns(Y).OrigColumnName = "" Then GoTo NextLoop1
					If macReorderedColumns(Y).ColumnName = "" Then GoTo NextLoop1
					If macReorderedColumns(Y).TabName & macReorderedColumns(Y).OrigColumnName.Trim = gacColumns(X).TabName & gacColumns(X).OrigColumnName.Trim Then
						intCount = intCount + 1
						ReDim Preserve ltemp(intCount)
						blnFound = True
						
						' The entry's layout comes from the reordered list. The four filter fields
						' come from the matching gacColumns entry. A second match for the same Y
						' writes to the same slot, so the later gacColumns values win.
						ltemp(Y - intTempCount) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
						ltemp(Y - intTempCount) = mobjUtility.CopyObject(macReorderedColumns(Y))
						ltemp(Y - intTempCount).FilterColumn = gacColumns(X).FilterColumn
						ltemp(Y - intTempCount).FilterData = gacColumns(X).FilterData
						ltemp(Y - intTempCount).FilterExp = gacColumns(X).FilterExp
						ltemp(Y - intTempCount).FilterType = gacColumns(X).FilterType
						
					End If
				End If
NextLoop1: 
			Next X
			If blnFound = False Then
				intTempCount = intTempCount + 1
			End If
		Next Y
		
		' If nothing matched, ltemp keeps its initial bound of 1 with slot 1 still Nothing.
		intColumnReorderedMax = UBound(ltemp)
		
		ReDim macReorderedColumns(intColumnReorderedMax)
		
		Call CopyColumns(ltemp, macReorderedColumns)
		
		' With equal bounds, intTempCount can never grow, because its guard needs gacColumns to be
		' longer. Each match is therefore stored at the reordered index Y, and gacColumns takes
		' the reordered order.
		If intColumnMax = intColumnReorderedMax Then
			ReDim macColumns(intColumnMax)
			intTempCount = 0
			For X = 1 To intColumnMax
				blnFound = False
				For Y = 1 To intColumnReorderedMax
					If macReorderedColumns(Y) Is Nothing = False Then
						If macReorderedColumns(Y).TabName = "" Then GoTo NextLoop2
						If macReorderedColumns(Y).OrigColumnName = "" Then GoTo NextLoop2
						If macReorderedColumns(Y).ColumnName = "" Then GoTo NextLoop2
						If macReorderedColumns(Y).TabName & macReorderedColumns(Y).OrigColumnName.Trim = gacColumns(X).TabName & gacColumns(X).OrigColumnName.Trim Then
							
							blnFound = True
							macColumns(Y + intTempCount) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
							macColumns(Y + intTempCount) = mobjUtility.CopyObject(macReorderedColumns(Y))
							macColumns(Y + intTempCount).FilterColumn = gacColumns(X).FilterColumn
							macColumns(Y + intTempCount).FilterData = gacColumns(X).FilterData
							macColumns(Y + intTempCount).FilterExp = gacColumns(X).FilterExp
							macColumns(Y + intTempCount).FilterType = gacColumns(X).FilterType
							
						End If
					End If
NextLoop2: 
				Next Y
				If blnFound = False Then
					If intColumnMax > intColumnReorderedMax Then
						intTempCount = intTempCount + 1
					End If
				End If
			Next X
			Call CopyColumns(macColumns, gacColumns)
		ElseIf intColumnMax > intColumnReorderedMax Then 'gacColumns is greater than macColumns
			' Matched gacColumns entries take their reordered slot Y. Each unmatched one is
			' appended after them in the order it is met.
			ReDim macColumns(intColumnMax)
			ReDim ltemp(0)
			intTempCount = 0
			For X = 1 To intColumnMax
				blnFound = False
				For Y = 1 To intColumnReorderedMax
					If macReorderedColumns(Y) Is Nothing = False Then
						If macReorderedColumns(Y).TabName = "" Then GoTo NextLoop3
						If macReorderedColumns(Y).OrigColumnName = "" Then GoTo NextLoop3
						If macReorderedColumns(Y).ColumnName = "" Then GoTo NextLoop3
						If macReorderedColumns(Y).TabName & macReorderedColumns(Y).OrigColumnName.Trim = gacColumns(X).TabName & gacColumns(X).OrigColumnName.Trim Then
							
							blnFound = True
							macColumns(Y) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
							macColumns(Y) = mobjUtility.CopyObject(macReorderedColumns(Y))
							macColumns(Y).FilterColumn = gacColumns(X).FilterColumn
							macColumns(Y).FilterData = gacColumns(X).FilterData
							macColumns(Y).FilterExp = gacColumns(X).FilterExp
							macColumns(Y).FilterType = gacColumns(X).FilterType
						End If
					End If
NextLoop3: 
				Next Y
				If blnFound = False Then
					' After the inner For completes, Y equals intColumnReorderedMax + 1, so
					' appends start there. For example, with gac bound 5, reordered bound 3 and
					' gac columns 4 and 5 unmatched, they fill slots 4 and 5.
					macColumns(Y + intTempCount) = mobjUtility.CopyObject(gacColumns(X))
					' Only appended columns with a width above -1 are also added to the reordered
					' list, at the same index. That list is first grown to the gacColumns bound.
					If gacColumns(X).ColumnWidth > -1 Then
						ReDim Preserve macReorderedColumns(intColumnMax)
						macReorderedColumns(Y + intTempCount) = mobjUtility.CopyObject(gacColumns(X))
					End If
					intTempCount = intTempCount + 1
				End If
			Next X
			ReDim gacColumns(intColumnMax)
			Call CopyColumns(macColumns, gacColumns)
		ElseIf intColumnMax < intColumnReorderedMax Then 'macColumns is greater than gacColumns
			' Here the reordered list is longer, so the walk is over its entries. Each unmatched
			' entry lowers intTempCount, which shifts later matches down one slot. For example,
			' with reordered bound 4, gac bound 3 and entry 2 unmatched, entries 1, 3 and 4 go to
			' slots 1, 2 and 3.
			ReDim macColumns(intColumnMax)
			intTempCount = 0
			For X = 1 To intColumnReorderedMax
				blnFound = False
				For Y = 1 To intColumnMax
					If macReorderedColumns(X) Is Nothing = False Then
						If macReorderedColumns(X).TabName = "" Then GoTo NextLoop4
						If macReorderedColumns(X).OrigColumnName = "" Then GoTo NextLoop4
						If macReorderedColumns(X).ColumnName = "" Then GoTo NextLoop4
						If macReorderedColumns(X).TabName & macReorderedColumns(X).OrigColumnName.Trim = gacColumns(Y).TabName & gacColumns(Y).OrigColumnName.Trim Then
							
							blnFound = True
							macColumns(X + intTempCount) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
							macColumns(X + intTempCount) = mobjUtility.CopyObject(macReorderedColumns(X))
							macColumns(X + intTempCount).FilterColumn = gacColumns(Y).FilterColumn
							macColumns(X + intTempCount).FilterData = gacColumns(Y).FilterData
							macColumns(X + intTempCount).FilterExp = gacColumns(Y).FilterExp
							macColumns(X + intTempCount).FilterType = gacColumns(Y).FilterType
						End If
					End If
NextLoop4: 
				Next Y
				If blnFound = False Then
					If intColumnMax < intColumnReorderedMax Then
						intTempCount = intTempCount - 1
					End If
				End If
			Next X
			ReDim macReorderedColumns(intColumnMax)
			ReDim gacColumns(intColumnMax)
			' Both arrays are replaced by the compacted macColumns, which leaves all three arrays
			' with the gacColumns bound.
			Call CopyColumns(macColumns, macReorderedColumns)
			Call CopyColumns(macColumns, gacColumns)
		End If
		
		'Turn off checkmark for columns not found in ODBC
		For X = 1 To intColumnMax
			blnFound = False
			For Y = 1 To intColumnReorderedMax
				If macReorderedColumns(Y) Is Nothing = False Then
					If macReorderedColumns(Y).TabName = "" Then GoTo NextLoop5
					If macReorderedColumns(Y).OrigColumnName = "" Then GoTo NextLoop5
					If macReorderedColumns(Y).ColumnName = "" Then GoTo NextLoop5
					If macReorderedColumns(Y).TabName & macReorderedColumns(Y).OrigColumnName.Trim = gacColumns(X).TabName & gacColumns(X).OrigColumnName.Trim Then
						blnFound = True
					End If
				End If
NextLoop5: 
			Next Y
			' A gacColumns column with no match in the reordered list is unchecked, given zero
			' width and stripped of filter data, but only if its macColumns width is above -1.
			' ANDOR is reset on gacColumns alone.
			If blnFound = False And macColumns(X).ColumnWidth > -1 Then
				macColumns(X).Checked = False
				macColumns(X).ColumnWidth = 0
				macColumns(X).FilterData = ""
				macColumns(X).FilterExp = 0
				gacColumns(X).Checked = False
				gacColumns(X).ColumnWidth = 0
				gacColumns(X).FilterData = ""
				gacColumns(X).FilterExp = 0
				gacColumns(X).ANDOR = GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.SQL_ANDOR.SQL_AND
			End If
		Next X
		
' Normal flow falls into this label, and the error handler resumes here too. DataColumn is
' therefore renumbered to each element's index even after a failure.
ErrHandler: 
		'Set datacolumn numbers
		For X = 1 To mobjUtility.GetUpper(gacColumns)
			If Not gacColumns(X) Is Nothing Then gacColumns(X).DataColumn = X
		Next X
		
		For X = 1 To mobjUtility.GetUpper(macReorderedColumns)
			If Not macReorderedColumns(X) Is Nothing Then macReorderedColumns(X).DataColumn = X
		Next X
		
		For X = 1 To mobjUtility.GetUpper(macColumns)
			If Not macColumns(X) Is Nothing Then macColumns(X).DataColumn = X
		Next X
		
		Exit Sub
		
Err_Handler: 
		Err.Source = "frmReportFilter.ReorderOldColumns"
		Call WriteErrorLog(Err, "")
		
		' Resume lets the renumbering below run after the error is logged.
		Resume ErrHandler
	End Sub
	
	''' <summary>
	''' Copies the name in column 2 of the grid's current row into ColumnName wherever macColumns
	''' has that OrigColumnName. It writes macReorderedColumns at the same index, so the two arrays
	''' must line up index for index.
	''' </summary>
	Private Sub ResetColumnName()
		'Used to ensure macColumns(x).ColumnName is not null
		'*****************************************************************
		On Error GoTo Err_Handler
		
		Dim X As Short
		
		For X = 1 To mobjUtility.GetUpper(macColumns)
			If macColumns(X).OrigColumnName = mclstColumns.TextMatrix(mclstColumns.ListIndex, 2) Then
				macColumns(X).ColumnName = mclstColumns.TextMatrix(mclstColumns.ListIndex, 2)
				macReorderedColumns(X).ColumnName = mclstColumns.TextMatrix(mclstColumns.ListIndex, 2)
			End If
		Next X
		
ErrHandler: 
		Exit Sub
		
Err_Handler: 
		Err.Source = "frmReportFilter.ResetColumnName"
		Call WriteErrorLog(Err, "")
		
		Resume ErrHandler
	End Sub
	
	''' <summary>
	''' Unloads every filter control array element from index 1 up, then hides element 0 and resets
	''' its value. Element 0 stays loaded. With no error handler, a failure passes to the caller.
	''' </summary>
	Private Sub ClearUnloadFilterControls()
		Dim X As Short
		
		For X = 1 To lblCustomField.UBound
			lblCustomField.Unload(X)
		Next X
		lblCustomField(0).Visible = False
		lblCustomField(0).Text = ""
		
		For X = 1 To cboCustomFilterExp.UBound
			cboCustomFilterExp.Unload(X)
		Next X
		cboCustomFilterExp(0).Visible = False
		cboCustomFilterExp(0).ListIndex = 0
		
		For X = 1 To cboANDOR.UBound
			cboANDOR.Unload(X)
		Next X
		cboANDOR(0).Visible = False
		
		For X = 1 To txtCustomDate.UBound
			txtCustomDate.Unload(X)
		Next X
		txtCustomDate(0).Visible = False
		txtCustomDate(0).CtlText = ""
		
		For X = 1 To txtCustomDateFrom.UBound
			txtCustomDateFrom.Unload(X)
		Next X
		txtCustomDateFrom(0).Visible = False
		txtCustomDateFrom(0).Text = ""
		
		For X = 1 To txtCustomDateTo.UBound
			txtCustomDateTo.Unload(X)
		Next X
		txtCustomDateTo(0).Visible = False
		txtCustomDateTo(0).Text = ""
		
		For X = 1 To txtCustomInt.UBound
			txtCustomInt.Unload(X)
		Next X
		txtCustomInt(0).Visible = False
		txtCustomInt(0).Text = ""
		
		For X = 1 To txtCustomChar.UBound
			txtCustomChar.Unload(X)
		Next X
		txtCustomChar(0).Visible = False
		txtCustomChar(0).Text = ""
		
		For X = 1 To txtCustomBool.UBound
			txtCustomBool.Unload(X)
		Next X
		txtCustomBool(0).Visible = False
		txtCustomBool(0).Text = ""
		
		For X = 1 To txtCustomDecimal.UBound
			txtCustomDecimal.Unload(X)
		Next X
		txtCustomDecimal(0).Visible = False
		txtCustomDecimal(0).Text = ""
		
		' The add-item buttons hide element 0 before unloading the rest. No text is reset on them.
		cmdAddSqlInItem(0).Visible = False
		For X = 1 To cmdAddSqlInItem.UBound
			cmdAddSqlInItem.Unload(X)
		Next X
		
		cmdAddSqlInItemN(0).Visible = False
		For X = 1 To cmdAddSqlInItemN.UBound
			cmdAddSqlInItemN.Unload(X)
		Next X
		
		cmdAddSqlInItemD(0).Visible = False
		For X = 1 To cmdAddSqlInItemD.UBound
			cmdAddSqlInItemD.Unload(X)
		Next X
		
	End Sub
	
	''' <summary>
	''' Each Template-tab column of gacColumns becomes the matching macColumns entry. Every other
	''' tab has its filter data, expression and AND/OR cleared, and only its ColumnName is refreshed
	''' from a matching macColumns entry.
	''' </summary>
	Private Sub SyncTemplateColumns()
		'*****************************************************************
		'Used to synchronized macColumns to gacColumns for this particular
		'tab only (Template)
		'*****************************************************************
		On Error GoTo Err_Handler
		
		Dim intColumnMax As Short
		Dim intColumnTemplateMax As Short
		Dim X As Short, Y As Short
		
		intColumnMax = mobjUtility.GetUpper(gacColumns)
		intColumnTemplateMax = mobjUtility.GetUpper(macColumns)
		
		' A negative upper bound from either array means there is nothing to synchronise.
		If intColumnMax < 0 Or intColumnTemplateMax < 0 Then Exit Sub
		
        For X = 1 To intColumnMax
			For Y = 1 To intColumnTemplateMax
				
				' This clearing sits inside the Y loop and repeats for every template entry. The
				' result is the same as doing it once.
				If gacColumns(X).TabName <> "Template" Then
					gacColumns(X).FilterData = ""
					gacColumns(X).FilterExp = 0
					gacColumns(X).ANDOR = GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.SQL_ANDOR.SQL_AND
				End If
				
				' A Template column matches on either ColumnName or OrigColumnName, each joined to
				' TabName.
				If gacColumns(X).TabName = "Template" And (macColumns(Y).TabName & macColumns(Y).ColumnName.Trim = gacColumns(X).TabName & gacColumns(X).ColumnName.Trim Or macColumns(Y).TabName & macColumns(Y).OrigColumnName.Trim = gacColumns(X).TabName & gacColumns(X).OrigColumnName.Trim) Then
					macColumns(Y).OrigColumnName = gacColumns(X).OrigColumnName
					' The New object is replaced at once. gacColumns(X) then refers to the same
					' object as macColumns(Y), so the DataColumn set below also changes
					' macColumns(Y).
					gacColumns(X) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
					gacColumns(X) = macColumns(Y)
					gacColumns(X).DataColumn = Y
				ElseIf macColumns(Y).TabName & macColumns(Y).OrigColumnName.Trim = gacColumns(X).TabName & gacColumns(X).OrigColumnName.Trim Then 
					gacColumns(X).ColumnName = macColumns(Y).ColumnName
				End If
			Next Y
		Next X
		
ErrHandler: 
		Exit Sub
		
Err_Handler: 
		Err.Source = "frmReportFilter.SyncTemplateColumns"
		Call WriteErrorLog(Err, "")
		
		Resume ErrHandler
	End Sub
	
	''' <summary>
	''' Replaces cToColumns with a new array sized to the source's upper bound. Slots 1 and up are
	''' filled from mobjUtility.CopyObject of each source element, and slot 0 is left Nothing.
	''' </summary>
	Public Sub CopyColumns(ByRef cFromColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByRef cToColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns)
		'**********************************************************
		'Copies values from MITAREXReportColumn to local cColumn
		'**********************************************************
		On Error GoTo ErrHandler
		
		Dim intColumnMax As Short
		Dim X As Short
		
		intColumnMax = mobjUtility.GetUpper(cFromColumns)
		' A source whose upper bound is 0 or less leaves the target array exactly as it was.
		If intColumnMax <= 0 Then Exit Sub
		
		ReDim cToColumns(intColumnMax)
		
		For X = 1 To intColumnMax
			cToColumns(X) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
			cToColumns(X) = mobjUtility.CopyObject(cFromColumns(X))
		Next X
		
		Exit Sub
		
' The error is only logged, so the target may come back partly filled.
ErrHandler: 
		Err.Source = "frmReportFilter.CopyColumns"
		Call WriteErrorLog(Err, "")
	End Sub
	
	''' <summary>
	''' Assigns each listed property onto the existing cToColumn object. Unlike CopyColumns, it does
	''' not replace the reference, so the caller must pass a created object.
	''' </summary>
	Public Sub CopyColumn(ByRef cFromColumn As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByRef cToColumn As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns)
		With cToColumn
			
			.AggregateCountColumn = cFromColumn.AggregateCountColumn
			.ANDOR = cFromColumn.ANDOR
			.CalcColumn = cFromColumn.CalcColumn
			.Checked = cFromColumn.Checked
			.ColumnAlias = cFromColumn.ColumnAlias
			.ColumnAlign = cFromColumn.ColumnAlign
			.ColumnCount = cFromColumn.ColumnCount
			.ColumnDateType = cFromColumn.ColumnDateType
			.ColumnDescription = cFromColumn.ColumnDescription
			.ColumnDetailGroupByName = cFromColumn.ColumnDetailGroupByName
			.ColumnFormat = cFromColumn.ColumnFormat
			.ColumnGroupBy = cFromColumn.ColumnGroupBy
			.ColumnGroupByName = cFromColumn.ColumnGroupByName
			.ColumnName = cFromColumn.ColumnName
			.ColumnTempTblType = cFromColumn.ColumnTempTblType
			.ColumnType = cFromColumn.ColumnType
			.ColumnWidth = cFromColumn.ColumnWidth
			.DataColumn = cFromColumn.DataColumn
			.DayAgo = cFromColumn.DayAgo
			.DayEntries = cFromColumn.DayEntries
			.DrillColumn = cFromColumn.DrillColumn
			.EmptyText = cFromColumn.EmptyText
			.EntryFilter = cFromColumn.EntryFilter
			.EntryFilterData = cFromColumn.EntryFilterData
			.FilterColumn = cFromColumn.FilterColumn
			.FilterData = cFromColumn.FilterData
			.FilterExp = cFromColumn.FilterExp
			.FilterType = cFromColumn.FilterType
			.FormatCol = cFromColumn.FormatCol
			.MonthAgo = cFromColumn.MonthAgo
			.MonthEntries = cFromColumn.MonthEntries
			.NumberEntries = cFromColumn.NumberEntries
			.OrigColumnName = cFromColumn.OrigColumnName
			.PageBreak = cFromColumn.PageBreak
			.RepeatColumn = cFromColumn.RepeatColumn
			.ReportColumnName = cFromColumn.ReportColumnName
			.ReportTotal = cFromColumn.ReportTotal
			.ReportTotalType = cFromColumn.ReportTotalType
			.SelectedEntry = cFromColumn.SelectedEntry
			.SequenceNumber = cFromColumn.SequenceNumber
			.SkipLine = cFromColumn.SkipLine
			.SortAsc = cFromColumn.SortAsc
			.SortColumn = cFromColumn.SortColumn
			.SortOrder = cFromColumn.SortOrder
			.SQLColumn = cFromColumn.SQLColumn
			.SubTotal = cFromColumn.SubTotal
			.SubTotalType = cFromColumn.SubTotalType
			.TableName = cFromColumn.TableName
			.TabName = cFromColumn.TabName
			.YearAgo = cFromColumn.YearAgo
			.YearEntries = cFromColumn.YearEntries
			
		End With
	End Sub
End Class
