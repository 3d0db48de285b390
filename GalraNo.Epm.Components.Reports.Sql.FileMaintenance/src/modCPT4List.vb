' Builds the select for a CPT4 code listing and describes its seven report columns in the shared
' gcTrans and gacColumns, replacing whatever an earlier setup left there. The query left-joins
' code_tables on the type_serv code type, so a code with no matching type of service is still
' listed, with an empty type description.
#Region "Imports"

Imports GalraNo.Epm.Components.Reports.TempTables

#End Region

Module modCPT4List
	
	Public Sub NGSetupCPT4(ByRef sSortByDesc As String)
	'PURPOSE: This function sets up the transaction and columns for the
	'   report SQLCPT4List
	'************************************************************************
	
	Dim iCols As Short, iLastCol As Short
	
    ' A fresh transaction object is created and Init is called before any field is set; Trans,
    ' Table, Columns and OrderBy together form the select.
    gcTrans = New Epm.Components.Odbc.MITAREXTransType
	With gcTrans
        .Init()
		.Trans = "select"
		.Table = "cpt4_code_mstr c LEFT JOIN code_tables ct ON (c.type_of_service = ct.code and ct.code_type = 'type_serv')"
		.Columns = "c.delete_ind, cpt4_code_id, c.description, ct.description, cpt4_reimburs_code, cpt4_profile_ind, upin_ind "
		.OrderBy = "order by cpt4_code_id"
	End With
	
	
	'REDIM COLUMNS
	ReDim gacColumns(0)
	ReDim gacColumns(7)
	' Only slots 1 through 7 get column objects, so slot 0 stays unfilled; every column starts
	' with FilterType 6.
	For iCols = 1 To UBound(gacColumns)
		gacColumns(iCols) = New Epm.Components.Reports.Columns.MITAREXReportColumns
		gacColumns(iCols).FilterType = 6
	Next iCols
	
	'SET UP COLUMNS
	iLastCol = 1
	With gacColumns(iLastCol)
		.ColumnName = "Hid"
		.ColumnWidth = 24
		.ColumnAlign = 1
		.FilterColumn = "c.delete_ind"
		.FormatCol = 45
		' The With target is fixed when the block begins, so advancing iLastCol here still leaves
		' ColumnAlias on this column.
		iLastCol = iLastCol + 1
		.ColumnAlias = 492
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "CPT4"
		.ColumnWidth = 36
		.FilterColumn = "cpt4_code_id"
		' SortOrder 1 matches the order by cpt4_code_id clause.
		.SortOrder = 1
		.DrillColumn = True
		iLastCol = iLastCol + 1
		.ColumnAlias = 116
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "Description"
		.ColumnWidth = 80
		.FilterColumn = "c.description"
		iLastCol = iLastCol + 1
		.ColumnAlias = 117
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "Type Of Svc"
		.ColumnWidth = 80
		.FilterColumn = "ct.description"
		iLastCol = iLastCol + 1
		.ColumnAlias = 252
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "Reim"
		.ColumnWidth = 33
		.FilterColumn = "cpt4_reimburs_code"
		iLastCol = iLastCol + 1
		.ColumnAlias = 1213
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "Prof"
		.ColumnWidth = 33
		.ColumnAlign = 1
		.FilterColumn = "cpt4_profile_ind"
		.FormatCol = 45
		iLastCol = iLastCol + 1
		.ColumnAlias = 1214
	End With
	
	
	With gacColumns(iLastCol)
		.ColumnName = "Upin"
		.ColumnWidth = 33
		.ColumnAlign = 1
		.FilterColumn = "upin_ind"
		.FormatCol = 45
		iLastCol = iLastCol + 1
		.ColumnAlias = 1215
	End With
	End Sub
End Module
