' Builds the hot key report definition by filling shared globals that later report code reads: one
' temp table in gacTempTbls, seven SQL steps in gacTransTS, the final select in gcTrans and nine
' display columns in gacColumns. The steps depend on index order. Step 1 creates the temp table,
' step 2 copies the cross-reference rows into it, and steps 3 to 7 fill the name, description and
' hidden-flag columns that the copy leaves empty. gcTrans then selects from that same temp table,
' and each global is rebuilt from Nothing on every call.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Misc.GeneralTable
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Misc.LongList
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.App

Friend Module modHotKeys

	''*********************************************************************************************************************
	''*********************************************************************************************************************
	''*********************************************************************************************************************
	Public Sub NGSetupHotKeys()

		Dim iLoop As Short
		Dim sSQLQuery As String
		Dim sTempTableName As String

		'------------------------------------------------------------------------------------------------------------------------
		'Set the num of Temp Tables thaT ARE USED.
		'------------------------------------------------------------------------------------------------------------------------
		gacTempTbls = Nothing
		'1 for Regular report query (main) and 1 for Specific Layer Query
		ReDim gacTempTbls(1)
		' ReDim (1) gives indexes 0 and 1, but the loop starts at 1, so index 0 stays Nothing and
		' only entry 1 is set up below.
		For iLoop = 1 To UBound(gacTempTbls)
			gacTempTbls(iLoop) = New BelraVo
		Next iLoop

		' The name is fetched once and reused in the create, insert, update and select text, so
		' every step addresses the same table.
		sTempTableName = gcReportMisc.GetRptTempTableName("FA")
		With gacTempTbls(1)
			.TempTblName = sTempTableName
			.TempTblType = 1 'These temp tables are deleted after report is run
			.TempTblAll = True 'Only 1 temp for both rowids and collids
		End With

		'------------------------------------------------------------------------------------------------------------------------
		'Get the Trans Types and SQL statments
		'------------------------------------------------------------------------------------------------------------------------
		gacTransTS = Nothing
		' Seven slots, 1 to 7, one for each SQL step set below; index 0 is left empty here as
		' well.
		ReDim gacTransTS(7)
		gayFilterSQLType = Nothing
		ReDim gayFilterSQLType(7)
		' Each step gets a fresh holder and a filter SQL type of 1 at the same index in
		' gayFilterSQLType, so the two arrays stay aligned.
		For iLoop = 1 To UBound(gacTransTS)
			gacTransTS(iLoop) = New MITAREXTransTSType
			gayFilterSQLType(iLoop) = 1
		Next iLoop

		'------------------------------------------------------------------------------------------------------------------------
		'Setup SQL to create temp table
		'------------------------------------------------------------------------------------------------------------------------
		sSQLQuery = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTempTableName, Nothing) & " ("

		' Step 2 fills only the first nine columns. The name and description columns are nullable
		' because they stay empty until the updates in steps 3 to 6 run.
		sSQLQuery = sSQLQuery & "quick_index_hotkey_id uniqueidentifier NOT NULL ,"
		sSQLQuery = sSQLQuery & "doc_field_id uniqueidentifier NOT NULL ,"
		sSQLQuery = sSQLQuery & "index_value varchar(50) NOT NULL ,"
		sSQLQuery = sSQLQuery & "pick_list_id uniqueidentifier NULL ,"
		sSQLQuery = sSQLQuery & "delete_ind char (1) NOT NULL,"
		sSQLQuery = sSQLQuery & "created_by int NOT NULL ,"
		sSQLQuery = sSQLQuery & "modified_by int NOT NULL ,"
		sSQLQuery = sSQLQuery & "create_timestamp datetime NOT NULL,"
		sSQLQuery = sSQLQuery & "modify_timestamp datetime NOT NULL,"
		sSQLQuery = sSQLQuery & "create_last_name varchar(18) null, create_first_name varchar(13) null, "
		sSQLQuery = sSQLQuery & "create_middle_name char(1) null, modify_last_name varchar(18) null, modify_first_name varchar(13) null, "
		sSQLQuery = sSQLQuery & "modify_middle_name char(1) null,field_description varchar(64) null,hotkey_description varchar(64) null "
		' The start and end of the CREATE come from gcODBC, so only the column list and its
		' closing parenthesis are written here.
		sSQLQuery = sSQLQuery & ")" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

		gacTransTS(1).Sql = sSQLQuery

		'------------------------------------------------------------------------------------------------------------------------
		'Setup SQL to insert into temp table
		'------------------------------------------------------------------------------------------------------------------------
		sSQLQuery = "INSERT into " & sTempTableName & "(quick_index_hotkey_id, doc_field_id,index_value,pick_list_id, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) "
		' The SELECT must name the same nine columns, in the same order, as the INSERT list. With
		' no WHERE, every row of quick_index_hk_index_xref is copied, whatever its delete_ind.
		sSQLQuery = sSQLQuery & "SELECT quick_index_hotkey_id, doc_field_id,index_value,pick_list_id, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp "
		sSQLQuery = sSQLQuery & "FROM quick_index_hk_index_xref "
		gacTransTS(2).Sql = sSQLQuery

		'------------------------------------------------------------------------------------------------------------------------
		'Setup SQL to update temp table
		'------------------------------------------------------------------------------------------------------------------------
		sSQLQuery = "UPDATE " & sTempTableName & " "
		' The SET list separates assignments with "~" instead of commas, and "~" is passed to
		' OracleUpdateStatementConversion, so the two must agree. Rows whose created_by has no
		' match in user_mstr keep null creator names.
		sSQLQuery = sSQLQuery & "SET create_last_name = u.last_name~ create_first_name = u.first_name~ create_middle_name = u.mi "
		sSQLQuery = sSQLQuery & "FROM user_mstr u "
		sSQLQuery = sSQLQuery & "WHERE " & sTempTableName & ".created_by = u.user_id "
		sSQLQuery = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQLQuery, "~")
		gacTransTS(3).Sql = sSQLQuery

		'------------------------------------------------------------------------------------------------------------------------
		'Setup SQL to update temp table
		'------------------------------------------------------------------------------------------------------------------------
		sSQLQuery = "UPDATE " & sTempTableName & " "
		' Same pattern as step 3, but joined on modified_by, so a row created and modified by
		' different users gets two different names.
		sSQLQuery = sSQLQuery & "SET modify_last_name = u.last_name~ modify_first_name = u.first_name~ modify_middle_name = u.mi "
		sSQLQuery = sSQLQuery & "FROM user_mstr u "
		sSQLQuery = sSQLQuery & "WHERE " & sTempTableName & ".modified_by = u.user_id "
		sSQLQuery = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQLQuery, "~")
		gacTransTS(4).Sql = sSQLQuery

		'------------------------------------------------------------------------------------------------------------------------
		'Setup SQL to update temp table
		'------------------------------------------------------------------------------------------------------------------------
		sSQLQuery = "UPDATE " & sTempTableName & " "
		' Even a single assignment goes through the conversion, which keeps all five updates in
		' the same UPDATE ... FROM form.
		sSQLQuery = sSQLQuery & "SET field_description = dm.description "
		sSQLQuery = sSQLQuery & "FROM doc_field_mstr dm "
		sSQLQuery = sSQLQuery & "WHERE " & sTempTableName & ".doc_field_id = dm.doc_field_id "
		sSQLQuery = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQLQuery, "~")
		gacTransTS(5).Sql = sSQLQuery

		'------------------------------------------------------------------------------------------------------------------------
		'Setup SQL to update temp table
		'------------------------------------------------------------------------------------------------------------------------
		sSQLQuery = "UPDATE " & sTempTableName & " "
		' Fills hotkey_description, which is the sort key of the final select.
		sSQLQuery = sSQLQuery & "SET hotkey_description = qi.description "
		sSQLQuery = sSQLQuery & "FROM quick_index_hotkey_mstr qi "
		sSQLQuery = sSQLQuery & "WHERE " & sTempTableName & ".quick_index_hotkey_id = qi.quick_index_hotkey_id "
		sSQLQuery = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQLQuery, "~")
		gacTransTS(6).Sql = sSQLQuery

		'------------------------------------------------------------------------------------------------------------------------
		'Setup SQL to update temp table
		'------------------------------------------------------------------------------------------------------------------------
		sSQLQuery = "UPDATE " & sTempTableName & " "
		' Runs last and overwrites the delete_ind copied in step 2 with the hot key master's
		' value. A row with no matching master keeps the cross-reference value, because only
		' joined rows are updated.
		sSQLQuery = sSQLQuery & "SET delete_ind = qi.delete_ind "
		sSQLQuery = sSQLQuery & "FROM quick_index_hotkey_mstr qi "
		sSQLQuery = sSQLQuery & "WHERE " & sTempTableName & ".quick_index_hotkey_id = qi.quick_index_hotkey_id "
		sSQLQuery = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQLQuery, "~")
		gacTransTS(7).Sql = sSQLQuery


		'------------------------------------------------------------------------------------------------------------------------
		'Get all the Schitzy info for this report.
		'------------------------------------------------------------------------------------------------------------------------
		gcTrans = New MITAREXTransType
		' The select reads only the temp table, so it sees data only after steps 1 to 7 have run.
		' Its thirteen columns follow the order of gacColumns: nine report columns, with Created
		' By and Modified By each taking three name fields, give 9 + 2 + 2 = 13.
		With gcTrans
			.Init()

			'Enter Trans
			.Trans = "select"

			'Enter Table Name
			.Table = sTempTableName

			'Enter Column Names
			.Columns = "hotkey_description, field_description,index_value, delete_ind, create_first_name, create_middle_name, create_last_name, create_timestamp, modify_first_name, modify_middle_name, modify_last_name, modify_timestamp,quick_index_hotkey_id"

			'Enter Where Clause
			.Where = Nothing

			'Enter Order By (if any)
			.OrderBy = "order by hotkey_description "

			' These values for indexes 4 to 8 (45, 16, 46, 16, 46) are the same ones set on
			' gacColumns(4) to (8) below, so change them together.
			.FormatCol(4) = CType(45, TransTypeFormat)
			.FormatCol(5) = CType(16, TransTypeFormat)
			.FormatCol(6) = CType(46, TransTypeFormat)
			.FormatCol(7) = CType(16, TransTypeFormat)
			.FormatCol(8) = CType(46, TransTypeFormat)

		End With

		'------------------------------------------------------------------------------------------------------------------------
		'Set the num of columns in the report
		'------------------------------------------------------------------------------------------------------------------------
		gacColumns = Nothing
		' Nine report columns, 1 to 9. Each starts with FilterType 6, and only the two timestamp
		' columns override it.
		ReDim gacColumns(9)
		For iLoop = 1 To UBound(gacColumns)
			gacColumns(iLoop) = New MITAREXReportColumns
			gacColumns(iLoop).FilterType = 6
		Next iLoop

		'------------------------------------------------------------------------------------------------------------------------
		'Stuff the column names, and filter info
		'------------------------------------------------------------------------------------------------------------------------
		'HOt Key Desc
		With gacColumns(1)
			.ColumnName = "Hot Key Desc"
			.ColumnWidth = 93
			.FilterColumn = "hotkey_description"
			' This default sort matches the ORDER BY on hotkey_description set in gcTrans.
			.SortOrder = 1 'Default to sort by code or tasktype/description order
			' SQLStatement holds the gacTransTS index of the step that fills this column: step 6
			' writes hotkey_description. In the same way, Field Desc points to 5, Hidden to 7,
			' Created By to 3 and Modified By to 4.
			.SQLStatement = "6"
			.ColumnAlias = 702
		End With

		'Field
		With gacColumns(2)
			.ColumnName = "Field Desc"
			.ColumnWidth = 93
			.FilterColumn = "field_description"
			.SQLStatement = "5"
			.ColumnAlias = 1342
		End With


		'Index Value
		With gacColumns(3)
			.ColumnName = "Index Value"
			.ColumnWidth = 93
			' There is no SQLStatement here because index_value comes straight from the insert in
			' step 2.
			.FilterColumn = "index_value"
			.ColumnAlias = 1343
		End With

		'Hidden
		With gacColumns(4)
			.ColumnName = "Hidden"
			.ColumnWidth = 60
			.ColumnAlign = 1
			.FilterColumn = "delete_ind"
			.FormatCol = 45
			.ColumnAlias = 492
			.SQLStatement = "7"
		End With

		'Created By
		With gacColumns(5)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			' FilterColumn lists last name first, while SQLColumn keeps the first, middle, last
			' order used in gcTrans.Columns.
			.FilterColumn = "create_last_name, create_first_name, create_middle_name"
			.SQLColumn = "create_first_name, create_middle_name, create_last_name"
			.FormatCol = 16
			.ColumnAlias = 65
			.SQLStatement = "3"
		End With

		'Crt Dt
		With gacColumns(6)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "create_timestamp"
			.FormatCol = 46
			.FilterType = 9
			.ColumnAlias = 64
		End With

		'Modified By
		With gacColumns(7)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "modify_last_name, modify_first_name, modify_middle_name"
			.SQLColumn = "modify_first_name, modify_middle_name, modify_last_name"
			.FormatCol = 16
			.ColumnAlias = 67
			.SQLStatement = "4"
		End With

		'Mod Dt
		With gacColumns(8)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "modify_timestamp"
			.FormatCol = 46
			.FilterType = 9
			.ColumnAlias = 66
		End With

		'Hot Key ID
		With gacColumns(9)
			.ColumnName = "quick_index_hotkey_id (Hidden)"
			' This column maps to quick_index_hotkey_id, the last of the thirteen select columns,
			' and is the report's only drill column.
			.ColumnWidth = -1
			.DrillColumn = True
			.FilterColumn = "quick_index_hotkey_id"
			.ColumnType = 6
			.ColumnAlias = 1344
		End With

	End Sub
End Module
