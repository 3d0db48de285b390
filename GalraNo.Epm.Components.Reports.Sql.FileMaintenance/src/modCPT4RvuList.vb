' Builds the select for a list of CPT4 RVU values and describes its twelve report columns in the
' shared gcTrans and gacColumns, overwriting any earlier setup. Inner joins drop any RVU row whose
' code or library has no match. Rows are ordered by library description and then code, and the
' report groups on the library column. The twelve report columns follow the same order as the
' twelve selected expressions.
#Region "Imports"

Imports GalraNo.Epm.Components.Reports.TempTables

#End Region

Module modCPT4RVUList
	
	Public Sub NGSetupCPT4RVU()
	'REDIM COLUMNS
	Dim iCols As Short, iLastCol As Short

    gcTrans = New Epm.Components.Odbc.MITAREXTransType()
	With gcTrans
        .Init()
		.Trans = "select"
		.Table = "cpt4_rvu_mstr crm inner join cpt4_code_mstr ccm ON (ccm.cpt4_code_id = crm.cpt4_code_id) INNER JOIN library_mstr lm ON (lm.library_id = crm.cpt4_rvu_lib_id)"
		.Columns = "lm.description, lm.delete_ind, crm.cpt4_code_id, ccm.description, crm.rvu1, crm.rvu2, crm.rvu3, crm.rvu4, crm.rvu5, crm.rvu6, crm.rvu7, crm.rvu8 "
		.OrderBy = "order by lm.description, crm.cpt4_code_id "
	End With
	
	' Slot 0 is never filled; the loop fills slots 1 through 12 with FilterType 6, which the eight
	' RVU columns later change to 7.
	ReDim gacColumns(0)
	ReDim gacColumns(12)
	For iCols = 1 To UBound(gacColumns)
		gacColumns(iCols) = New Epm.Components.Reports.Columns.MITAREXReportColumns
		gacColumns(iCols).FilterType = 6
	Next iCols
	
	'SET UP COLUMNS
	iLastCol = 1
	With gacColumns(iLastCol)
		.ColumnName = "Library Description"
		.ColumnWidth = 106
		.FilterColumn = "lm.description"
		.FilterType = 6
		' SortOrder 1 here and 2 on CPT4 mirror the order by lm.description, crm.cpt4_code_id
		' clause, so rows of one library arrive together for the group on this column.
		.SortOrder = 1
		.SkipLine = True
		iLastCol = iLastCol + 1
		.ColumnAlias = 259
		.ColumnGroupBy = True 'True = Group by this Column
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "Hid"
		' Width 0 here, where the plain CPT4 list gives this column 24.
		.ColumnWidth = 0
		.ColumnAlign = 1
		.FilterColumn = "lm.delete_ind"
		.FilterType = 4
		.FilterType = 6
		.FormatCol = 45
		.SkipLine = True
		iLastCol = iLastCol + 1
		.ColumnAlias = 492
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "CPT4"
		.ColumnWidth = 72
		.FilterColumn = "crm.cpt4_code_id"
		.FilterType = 6
		.SortOrder = 2
		iLastCol = iLastCol + 1
		.ColumnAlias = 116
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "Description"
		.ColumnWidth = 106
		.FilterColumn = "ccm.description"
		.FilterType = 6
		iLastCol = iLastCol + 1
		.ColumnAlias = 117
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "RVU 1"
		.ColumnWidth = 33
		.FilterColumn = "crm.rvu1"
		' Each RVU value uses the format ##0.00, so 1.5 prints as 1.50 and 123.456 as 123.46.
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 129
		.FilterType = 7
		' These blocks set ColumnAlias before iLastCol is advanced; either order targets the same
		' column, since the With reference is fixed when the block starts.
		iLastCol = iLastCol + 1
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "RVU 2"
		.ColumnWidth = 33
		.FilterColumn = "crm.rvu2"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 131
		.FilterType = 7
		iLastCol = iLastCol + 1
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "RVU 3"
		.ColumnWidth = 33
		.FilterColumn = "crm.rvu3"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 133
		.FilterType = 7
		iLastCol = iLastCol + 1
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "RVU 4"
		.ColumnWidth = 33
		.FilterColumn = "crm.rvu4"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 135
		.FilterType = 7
		iLastCol = iLastCol + 1
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "RVU 5"
		.ColumnWidth = 33
		.FilterColumn = "crm.rvu5"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 1795
		.FilterType = 7
		iLastCol = iLastCol + 1
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "RVU 6"
		.ColumnWidth = 33
		.FilterColumn = "crm.rvu6"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 1797
		.FilterType = 7
		iLastCol = iLastCol + 1
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "RVU 7"
		.ColumnWidth = 33
		.FilterColumn = "crm.rvu7"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 1799
		.FilterType = 7
		iLastCol = iLastCol + 1
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "RVU 8"
		.ColumnWidth = 33
		.FilterColumn = "crm.rvu8"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 1801
		.FilterType = 7
		iLastCol = iLastCol + 1
	End With
	End Sub
End Module
