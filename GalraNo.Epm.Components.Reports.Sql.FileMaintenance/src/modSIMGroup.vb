' Prepares a listing of the service item groups in one library. It registers one report temp
' table, queues six SQL statements, defines the final SELECT and sets up thirteen display columns,
' all stored in shared module-level arrays and gcTrans. Statement 1 creates the table and
' statement 2 copies the library's groups and their members into it. Statements 3 to 6 then fill
' in the library name, the creator and modifier names, and the item description and cost from
' master tables. Those updates work on the rows from statement 2, so the statements depend on
' running in index order.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modSIMGroup
	Public Sub NGSetupSIMGroups(ByRef sLibraryID As String)
		
		'****************************************************************************************************************
		' Description: This function sets up for the SIM Groups report.
		'   The sql for this report will collect the data for the report
		'   from the report specific temp tables.  One temp table will be
		'   created for this report and will be populated with the SIM Groups
		'   information, including the group description and name, service item
		'   ID, and sim description.
		'****************************************************************************************************************
		ReDim gacTempTbls(1)
		Dim i As Short
		For i = 1 To UBound(gacTempTbls)
			gacTempTbls(i) = New BelraVo
		Next 
		Dim sTempTblP As String
		sTempTblP = gcReportMisc.GetRptTempTableName("FI")
		With gacTempTbls(1)
			.TempTblName = sTempTblP
			.TempTblType = 1
			.TempTblAll = True
		End With
		' Both arrays need one slot per .Sql assignment below, and each statement gets filter SQL
		' type 1.
		ReDim gacTransTS(6)
		ReDim gayFilterSQLType(6)
		For i = 1 To UBound(gacTransTS)
			gacTransTS(i) = New MITAREXTransTSType
			gayFilterSQLType(i) = 1
		Next 
		Dim sSQL As String
		' The name, description and cost columns are not set by the insert and stay null until the
		' later updates fill them.
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTempTblP, vbNullString) & "(library_id uniqueidentifier null, library_name varchar(50) null, service_item_id char(12) null, service_item_desc varchar(80) null, service_item_group_name char(12) null, group_desc varchar(40) null, seq_nbr integer null, create_timestamp datetime null, created_by int null, creator_name varchar(40) null, modified_by " & "char(20) null, sig_name varchar(40) null, modify_timestamp datetime null, delete_ind char(1) null, cost_to_perform numeric(19,2) null)" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
		gacTransTS(1).Sql = sSQL
		sSQL = "INSERT INTO " & sTempTblP & "(library_id, service_item_id, service_item_group_name, group_desc, seq_nbr, create_timestamp, created_by, modified_by, modify_timestamp, delete_ind) "
		sSQL = sSQL & "SELECT sg.service_item_lib_id, sgm.service_item_id, sg.service_item_group_name, sg.description, seq_nbr, sg.create_timestamp, sg.created_by, sg.modified_by, sg.modify_timestamp, sg.delete_ind "
		sSQL = sSQL & "FROM sim_groups sg "
		' The LEFT JOIN keeps groups that have no members, and those rows get a null
		' service_item_id.
		sSQL = sSQL & "LEFT JOIN sim_group_members sgm "
		sSQL = sSQL & "ON sg.service_item_lib_id = sgm.service_item_lib_id "
		sSQL = sSQL & "AND sg.service_item_group_name = sgm.service_item_group_name "
		' Single quotes in the library ID are doubled so it stays one SQL string literal, e.g. a'b
		' becomes 'a''b'.
		sSQL = sSQL & "WHERE sg.service_item_lib_id = '" & Replace(sLibraryID, "'", "''") & "'"
		gacTransTS(2).Sql = sSQL
		sSQL = "UPDATE " & sTempTblP & " "
		sSQL = sSQL & "SET library_name = lib.description FROM library_mstr lib WHERE " & sTempTblP & ".library_id = lib.library_id and lib.library_type = 'SI'"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(3).Sql = sSQL
		sSQL = "UPDATE " & sTempTblP & " "
		' Builds "last, first mi", with GetDBConcat supplying the database's concatenation
		' operator and isnull turning missing parts into blanks. For example, Smith, Ann and a
		' null mi give "Smith, Ann " with a trailing space. Rows whose created_by matches no user
		' keep a null creator_name.
		sSQL = sSQL & "SET creator_name = isnull(um.last_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um.mi,'') FROM user_mstr um WHERE " & sTempTblP & ".created_by = um.user_id"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(4).Sql = sSQL
		sSQL = "UPDATE " & sTempTblP & " "
		' Uses the same name format as creator_name, joined on modified_by instead.
		sSQL = sSQL & "SET sig_name = isnull(um.last_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um.mi,'') FROM user_mstr um WHERE " & sTempTblP & ".modified_by = um.user_id"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(5).Sql = sSQL
		sSQL = "UPDATE " & sTempTblP & " "
		' The two SET assignments are separated by "~" rather than a comma, the same character
		' passed to OracleUpdateStatementConversion below. Groups without members have a null
		' service_item_id, so they match nothing here and keep a null description and cost.
		sSQL = sSQL & "SET service_item_desc = sim.description~ cost_to_perform = sim.cost_to_perform FROM service_item_mstr sim WHERE " & sTempTblP & ".library_id = sim.service_item_lib_id and " & sTempTblP & ".service_item_id = sim.service_item_id"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(6).Sql = sSQL
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = sTempTblP
			' The columns are listed in the same order as gacColumns 1 to 13. The ORDER BY matches
			' SortOrder 1 to 3 on the first three columns.
			.Columns = "group_desc, service_item_group_name, library_name, service_item_id, " & "service_item_desc, seq_nbr, create_timestamp, creator_name, modify_timestamp, sig_name, " & "delete_ind, library_id, cost_to_perform"
			.OrderBy = "order by group_desc, service_item_group_name, library_name"
		End With
		' Every column starts with FilterType 6, which the two timestamp columns override with 9
		' and the cost column with 5.
		ReDim gacColumns(13)
		For i = 1 To UBound(gacColumns)
			gacColumns(i) = New MITAREXReportColumns
			gacColumns(i).FilterType = 6
		Next 
		With gacColumns(1)
			.ColumnName = "Group Desc"
			.ColumnWidth = 93
			.FilterColumn = "group_desc"
			.SkipLine = True
			.ColumnAlias = 702
			.SortOrder = 1
		End With
		With gacColumns(2)
			.ColumnName = "Group ID"
			.ColumnWidth = 69
			.FilterColumn = "service_item_group_name"
			.SkipLine = True
			.ColumnAlias = 94
			.SortOrder = 2
		End With
		With gacColumns(3)
			.ColumnName = "Lib Name"
			.ColumnWidth = 106
			.FilterColumn = "library_name"
			.SkipLine = True
			.ColumnAlias = 1373
			.SortOrder = 3
			' Each SQLStatement value in this setup is the gacTransTS index of the UPDATE that
			' fills that column: 3 for library_name, 6 for service_item_desc, 4 for creator_name
			' and 5 for sig_name.
			.SQLStatement = "3"
		End With
		With gacColumns(4)
			.ColumnName = "Sv It"
			.ColumnWidth = 36
			.FilterColumn = "service_item_id"
			.ColumnAlias = 118
		End With
		With gacColumns(5)
			.ColumnName = "Sv It Desc"
			.ColumnWidth = 80
			.FilterColumn = "service_item_desc"
			.ColumnAlias = 119
			.SQLStatement = "6"
		End With
		With gacColumns(6)
			.ColumnName = "Seq Nbr"
			.ColumnWidth = 27
			.FilterColumn = "seq_nbr"
			.ColumnAlign = 2
			.ColumnAlias = 1282
		End With
		With gacColumns(7)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "create_timestamp"
			.FormatCol = 39
			.ColumnAlias = 64
			.FilterType = 9
		End With
		With gacColumns(8)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "creator_name"
			.ColumnAlias = 65
			.SQLStatement = "4"
		End With
		With gacColumns(9)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "modify_timestamp"
			.FormatCol = 39
			.ColumnAlias = 66
			.FilterType = 9
		End With
		With gacColumns(10)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "sig_name"
			.ColumnAlias = 67
			.SQLStatement = "5"
		End With
		With gacColumns(11)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "delete_ind"
			.FormatCol = 45
			.ColumnAlias = 492
		End With
		With gacColumns(12)
			.ColumnName = "Library ID"
			.ColumnWidth = -1 ' default to -1 for a DrillColumn that doesn't display but is used for drilling
			.FilterColumn = "library_id"
			.DrillColumn = True
			.ColumnAlias = 1322
		End With
		With gacColumns(13)
			.ColumnName = "Cost to Perform"
			.ColumnWidth = 53
			.ColumnAlign = 2
			' Only statement 6 fills cost_to_perform, so it stays null for groups without members
			' and for items with no service_item_mstr match.
			.FilterType = 5
			.FilterColumn = "cost_to_perform"
			.ColumnAlias = 1803
		End With
	End Sub
End Module
