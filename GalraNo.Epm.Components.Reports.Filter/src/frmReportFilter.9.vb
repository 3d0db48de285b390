' Builds the "[Totals]" part of the report filter text from the totals list, and fills the column
' list from the report's column array. The totals pass reads check marks from mclstColumns at the
' same row index. It therefore relies on the column list already holding rows in the same order as
' the totals list.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Components.ListBox

Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm
	
	Private Sub MMBuildTotalsString()
		Dim lRow As Short
		Dim lTotalsSumString As String = Nothing
		Dim lTotalsCntString As String = Nothing
		With mclstTotals
			For lRow = CShort(0) To .ListCount-1 Step 1
				' A row counts as an average when its column 3 cell holds a picture other than the
				' null image. Column 4 is tested only otherwise, so a row joins at most one group.
				If TypeOf .CellPicture(lRow, 3) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage = False Then
					If (.TextMatrix(lRow, 1) <> Nothing) And mclstColumns.Checked(lRow) Then
						' The label is added once, on the first match, and each name keeps a
						' trailing ", ". For example, Cost and Hours give "(Avg): Cost, Hours, ".
						If lTotalsSumString = Nothing Then lTotalsSumString = "(Avg): "
						lTotalsSumString = lTotalsSumString & .TextMatrix(lRow, 1) & ", "
					End If
				ElseIf TypeOf .CellPicture(lRow, 4) Is GalraNo.Epm.Components.ListBox.MITAREXListBox.MITAREXNullImage = False Then 
					If (.TextMatrix(lRow, 1) <> Nothing) And mclstColumns.Checked(lRow) Then
						If lTotalsCntString = Nothing Then lTotalsCntString = "(Count): "
						lTotalsCntString = lTotalsCntString & .TextMatrix(lRow, 1) & ", "
					End If
				End If
			Next lRow
		End With
		' Comparing a string to Nothing also matches an empty string, so the totals text is
		' appended only when at least one group found a row.
		If (lTotalsSumString <> Nothing) Or (lTotalsCntString <> Nothing) Then
			msReportFilters = msReportFilters & "[Totals]: " & lTotalsSumString & lTotalsCntString
		End If
	End Sub
	
	Private Sub MMSetupAvailColumnList()
		On Error GoTo ERROR_TRAP
		
		Dim lCol As Short
		Dim lsReportName As String
		
		' The original report name is used when it is set.
		If mcReportProperties.ReportOrigName = Nothing Then
			lsReportName = mcReportProperties.ReportName
		Else
			lsReportName = mcReportProperties.ReportOrigName
		End If
		
		mclstColumns = lstColumns
		With mclstColumns
			.MMMisc = mcMisc
			.MMODBC = mcODBC
			.Clear()
			' The five columns match the AddItem fields: array index, check box, original name,
			' shown name and description. Zero widths hide the index and original name.
			.Columns = 5
			.ColumnWidth(0) = 0
			.ColumnWidth(1) = CShort(mcMisc.mmListBoxPictureWidth)
			.ColumnWidth(2) = 0
			.ColumnWidth(3) = 120
			.ColumnText(3) = "Column Name"
			.ColumnWidth(4) = 80
			.ColumnText(4) = "Description"
			
			.ColumnStyle(0) = 256 'Open StyleNorm Access Type=L
			.ColumnStyle(1) = 256 'Open StyleNorm Access Type=L
			.ColumnStyle(2) = 256
			
			.UseCheckBox(1)
			.SetHeader()
			.RecalcHorizontalExtent()
			.AutoRespond = False
		End With
		
		For lCol = 1 To miColumns Step 1 'first column was blank/empty; can't figure out what it was used for so I'm starting with columnIndex 1 instead of 0
			' A column with a negative width or no name is left out of the list.
			If (macColumns(lCol).ColumnWidth >= 0) And (macColumns(lCol).ColumnName <> Nothing) Then
				If macColumns(lCol).ColumnDescription = Nothing Then
					MMGetColumnDescription(lCol)
				End If
				With mclstColumns
					' The first field stores the array index, because skipped columns can make
					' list positions differ from array indexes.
					.AddItem((lCol & vbTab & Nothing & vbTab & IIf(macColumns(lCol).OrigColumnName = Nothing, macColumns(lCol).ColumnName, macColumns(lCol).OrigColumnName) & vbTab & macColumns(lCol).ColumnName & vbTab & macColumns(lCol).ColumnDescription), -333)
					' A column is checked when it has a positive width or is grouped on.
					.Checked(.ListCount - 1) = (macColumns(lCol).ColumnWidth > 0) Or (macColumns(lCol).ColumnGroupBy)
				End With
			End If
		Next lCol
		lstColumns.TabIndex = 0
		' These reports hide the reorder buttons.
		If (InStr(lsReportName, "Statistical Analysis") > 0) Or (InStr(lsReportName, "Task Analysis") > 0) Then
			cmdPromoteColsTop.Visible = False
			cmdPromoteCols.Visible = False
			cmdDemoteCols.Visible = False
			cmdDemoteColsBottom.Visible = False
		End If
		
EXIT_SUB: 
		Exit Sub
		
ERROR_TRAP: 
		mcMisc.MMErrorMsg(Err, TypeName(Me), "MMSetupAvailColumnList")
		GoTo EXIT_SUB
	End Sub
End Class
