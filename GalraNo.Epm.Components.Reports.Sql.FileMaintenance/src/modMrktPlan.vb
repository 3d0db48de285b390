' Builds the marketing plan listing from a report temp table rather than from a direct join. Five
' gacTransTS statements create the table, copy marketing_mstr rows into it, and then fill the
' practice name, the mapped plan description and the plan type description through separate
' updates. gcTrans then selects from that table, and gacColumns describes its six output columns.
' A second temp table holds the practice selection, and the single filter field ties it to the
' copy step through the mm alias.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables


Module modMrktPlan
	
	Sub NGSetupMarketPlan()
		Dim iTT As Short
		'setup temp tables
		Dim strRptTempTableName As String
		Dim strPrxyTempTableName As String
		
		' Index 1 is the report table built below, and index 2 is the practice table that the
		' filter field refers to.
		ReDim gacTempTbls(2)
		
		For iTT = 1 To UBound(gacTempTbls)
			gacTempTbls(iTT) = New BelraVo
		Next 
		
		strRptTempTableName = gcReportMisc.GetRptTempTableName("FA")
		strPrxyTempTableName = gcReportMisc.GetRptTempTableName("PR")
		
		With gacTempTbls(1)
			.TempTblName = strRptTempTableName
			' create permanent tabel
			.TempTblType = TT_CREATE_PERM
			.TempTblAll = True
		End With
		
		With gacTempTbls(2)
			.TempTblName = strPrxyTempTableName
			.TempTblType = TT_COPY
			.TempTblAll = False
		End With
		
		ReDim gacTransTS(5)
		ReDim gayFilterSQLType(5)
		' gacTransTS and gayFilterSQLType are sized together, with one SQL_FILTER flag per
		' statement. Adding a statement means resizing both arrays.
		For iTT = 1 To UBound(gacTransTS)
			gacTransTS(iTT) = New MITAREXTransTSType
			gayFilterSQLType(iTT) = SQL_FILTER
		Next iTT
		
		Dim sSQL As String
		' Every column is nullable, because the INSERT leaves practice_name, mrkt_plan_desc and
		' plan_type_desc empty for the later updates to fill.
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(strRptTempTableName, Nothing) & " (practice_id char(4) null, practice_name varchar(100) null, plan_id uniqueidentifier null, mrkt_plan uniqueidentifier null, mrkt_plan_desc varchar(100) null, description varchar(100) null, plan_type char(2) null, plan_type_desc varchar(100) null, delete_ind char(1) null)" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
		gacTransTS(1).Sql = sSQL

		sSQL = "INSERT into " & strRptTempTableName & "(practice_id, plan_id, mrkt_plan, description, plan_type, delete_ind) "
		' plan_type is converted to char(2) through gcODBC, so it matches the temp column in that
		' driver's syntax.
		sSQL = sSQL & "SELECT mm.practice_id, plan_id, mrkt_plan, description, " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConvert("plan_type", "char(2)", Nothing)
		sSQL = sSQL & ", delete_ind "
		' The practice filter's TempTableSQL refers to the mm alias used here.
		sSQL = sSQL & "FROM marketing_mstr mm "
		gacTransTS(2).Sql = sSQL

		' Rows whose practice_id has no match in practice keep a null practice_name, and the next
		' two updates leave their own columns null in the same way.
		sSQL = "UPDATE " & strRptTempTableName & " "
		sSQL = sSQL & "SET practice_name = pr.practice_name "
		sSQL = sSQL & "FROM practice pr "
		sSQL = sSQL & "WHERE " & strRptTempTableName & ".practice_id = pr.practice_id"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(3).Sql = sSQL

		sSQL = "UPDATE " & strRptTempTableName & " "
		sSQL = sSQL & "SET mrkt_plan_desc = ml.mstr_list_item_desc "
		sSQL = sSQL & "FROM mstr_lists ml "
		' Only mstr_lists items of type mrkt_plan are matched, so an id listed under another type
		' leaves mrkt_plan_desc null.
		sSQL = sSQL & "WHERE " & strRptTempTableName & ".mrkt_plan = ml.mstr_list_item_id and ml.mstr_list_type = 'mrkt_plan'"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(4).Sql = sSQL

		sSQL = "UPDATE " & strRptTempTableName & " "
		sSQL = sSQL & "SET plan_type_desc = ct.description "
		sSQL = sSQL & "FROM code_tables ct "
		sSQL = sSQL & "WHERE " & strRptTempTableName & ".plan_type = ct.code and code_type = 'sys_udf_map'"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(5).Sql = sSQL

		'setup filter fields
		ReDim gacFilterFields(1)
		Dim iFF As Short
		For iFF = 1 To UBound(gacFilterFields)
			gacFilterFields(iFF) = New MITAREXRptFilterFields
		Next iFF
		
		' Limits the copied marketing rows by practice, using an EXISTS test against the practice
		' temp table on mm.practice_id.
		With gacFilterFields(1)
			.DataType = DT_PRACTICE
			.TabType = FK_PRACTICE_ALIAS
			.SQLStatement = SQL_WHERE_EXISTS
			.TempTableSQL = "WHERE mm.practice_id = " & strPrxyTempTableName & ".practice_id"
			.IncludeFilter = True
		End With
		
		'Setup Transaction
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = TRANS_SELECT
			.Table = strRptTempTableName
			.Columns = "practice_name, description, mrkt_plan_desc, plan_type_desc, delete_ind, plan_id"
			.Where = Nothing
			.OrderBy = "order by practice_name, description"
			' Index 5 is delete_ind, the fifth field in Columns, which is formatted as a boolean.
			.FormatCol(5) = COL_BOOLEAN
		End With
		
		'setup columns
		ReDim gacColumns(6)
		Dim iCol As Short
		For iCol = 1 To UBound(gacColumns)
			gacColumns(iCol) = New MITAREXReportColumns
			' make all columns searchable
			gacColumns(iCol).FilterType = OP_FILTER
		Next iCol
		
		With gacColumns(1)
			.ColumnName = "Prac Name"
			.ColumnWidth = 93
			.FilterColumn = "practice_name"
			.ColumnAlias = 1
			' The practice name is filtered by a single selection instead of free text.
			.FilterType = OP_FILTER_SELECTION_SINGLE
			.SortOrder = GSO_ASC
		End With
		With gacColumns(2)
			.ColumnName = "Mrkt Plan Name"
			.ColumnWidth = 93
			.FilterColumn = "description"
			.ColumnAlias = 702
			.SortOrder = 2
		End With
		With gacColumns(3)
			.ColumnName = "Map to Plan"
			.ColumnWidth = 80
			.FilterColumn = "mrkt_plan_desc"
			.ColumnAlias = 1428
			' The values 4 and 5 equal the gacTransTS indices of the updates that fill
			' mrkt_plan_desc and plan_type_desc, so keep them in step if those statements are
			' renumbered.
			.SQLStatement = "4"
		End With
		With gacColumns(4)
			.ColumnName = "Plan Type"
			.ColumnWidth = 80
			.FilterColumn = "plan_type_desc"
			.ColumnAlias = 1427
			.SQLStatement = "5"
		End With
		With gacColumns(5)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = GAL_CENTER
			' Unlike the other listings, this Hid column keeps the default OP_FILTER instead of a
			' check box filter.
			.FilterColumn = "delete_ind"
			.FormatCol = COL_BOOLEAN
			.ColumnAlias = 492
		End With
		
		' Hidden drill column carrying plan_id.
		With gacColumns(6)
			.ColumnName = "Plan ID"
			.ColumnWidth = CO_HIDDEN_COL
			.FilterColumn = "plan_id"
			.DrillColumn = True
			.ColumnAlias = 1426
		End With
		
	End Sub
End Module
