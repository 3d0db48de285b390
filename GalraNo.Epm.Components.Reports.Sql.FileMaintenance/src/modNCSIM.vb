' Builds the NC library listing from a temp table. Five gacTransTS statements create the table and
' copy ids and audit fields from nc_sim_lib_mstr. They then take the name and delete flag from
' library_mstr entries of type NC and compose the creator and modifier display names from
' user_mstr. gcTrans then selects five fields from the temp table, and gacColumns lists them in
' the same order, grouped by library name.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables


Module modNCSIM
	
	Sub NGSetupNCSIM()
		Dim iColumn As Short
		Dim iQI As Short
		'setup temp tables
		Dim iTempTables As Short
		Dim sTmpTbl As String
		' A single temp table is set up, and no practice filter table is used in this listing.
		ReDim gacTempTbls(1)
		
		For iTempTables = 1 To UBound(gacTempTbls)
			gacTempTbls(iTempTables) = New BelraVo
		Next iTempTables
		
		sTmpTbl = gcReportMisc.GetRptTempTableName("FI")
		With gacTempTbls(1)
			.TempTblName = sTmpTbl
			' create permanent tabel
			.TempTblType = TT_CREATE_PERM
			.TempTblAll = True
		End With
		
		ReDim gacTransTS(5)
		ReDim gayFilterSQLType(5)
		' Each of the five statements gets an SQL_FILTER flag at the same index.
		For iQI = 1 To UBound(gacTransTS)
			gacTransTS(iQI) = New MITAREXTransTSType
			gayFilterSQLType(iQI) = SQL_FILTER
		Next 
		
		Dim sSQL As String
		' All columns are nullable, since each later statement fills only some of them.
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTmpTbl, Nothing) & "(nc_sim_lib_id uniqueidentifier null, nc_sim_lib_name varchar(255) null, created_by int null, modified_by int null, create_timestamp datetime null, modify_timestamp datetime null, creator varchar(50) null, signature varchar(50) null, delete_ind char(1) null)" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
		gacTransTS(1).Sql = sSQL

		sSQL = "INSERT INTO " & sTmpTbl & "(nc_sim_lib_id, created_by, modified_by, create_timestamp, modify_timestamp) "
		' Only ids and audit fields are copied here, and name, delete_ind, creator and signature
		' stay null until the updates run.
		sSQL = sSQL & "                SELECT nc_sim_lib_id, created_by, modified_by, create_timestamp, modify_timestamp FROM nc_sim_lib_mstr "
		gacTransTS(2).Sql = sSQL

		' Rows with no library_mstr entry of type NC for their id keep a null nc_sim_lib_name and
		' delete_ind.
		sSQL = "UPDATE " & sTmpTbl & " SET nc_sim_lib_name = description, delete_ind = library_mstr.delete_ind " & _
	 "FROM library_mstr WHERE nc_sim_lib_id = library_id and library_type = 'NC'"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, ",")
		gacTransTS(3).Sql = sSQL

		' isnull turns each missing name part into an empty string, so one null does not null the
		' whole concatenation. For example, last name L, first name F and a null mi give 'L, F '
		' with a trailing space. GetDBConcat supplies the concatenation operator, and rows with no
		' matching user keep creator null.
		sSQL = "UPDATE " & sTmpTbl & " SET " & _
			   "creator = isnull(um1.last_name,'') " & _
			   MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & _
			   MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um1.first_name,'') " & _
			   MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & _
			   MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um1.mi,'') " & _
			   "FROM user_mstr um1 WHERE um1.user_id = " & sTmpTbl & ".created_by"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, ",")
		gacTransTS(4).Sql = sSQL

		' Builds the same last, first middle string for the user in modified_by.
		sSQL = "UPDATE " & sTmpTbl & " SET " & _
			   "signature = isnull(um2.last_name,'') " & _
			   MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & _
			   MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um2.first_name,'') " & _
			   MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & _
			   MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um2.mi,'') " & _
			   "FROM user_mstr um2 WHERE um2.user_id = " & sTmpTbl & ".modified_by"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, ",")
		gacTransTS(5).Sql = sSQL

		'Setup Transaction
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = TRANS_SELECT
			.Table = sTmpTbl
			.Columns = "nc_sim_lib_name, create_timestamp, creator, modify_timestamp, signature"
			.OrderBy = "ORDER BY nc_sim_lib_name"
		End With
		
		'setup columns
		ReDim gacColumns(5)
		For iColumn = 1 To UBound(gacColumns)
			gacColumns(iColumn) = New MITAREXReportColumns
			' make all columns searchable
			gacColumns(iColumn).FilterType = OP_FILTER
		Next iColumn
		
		' iColumn is advanced inside each block, so the blocks fill entries 1 to 5 in the order of
		' the Columns list, and moving a block shifts every later column. After the last block,
		' iColumn ends at 6 and is not read.
		iColumn = 1
		
		With gacColumns(iColumn)
			.ColumnName = "Description"
			.ColumnWidth = 240
			.FilterColumn = "nc_sim_lib_name"
			' Report rows are grouped by the library name.
			.ColumnGroupByName = "nc_sim_lib_name"
			.ColumnGroupBy = True
			.SortOrder = GSO_ASC
			.ColumnAlias = 702
			iColumn = iColumn + 1
		End With
		
		With gacColumns(iColumn)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "create_timestamp"
			.FormatCol = COL_DTTM_MDY_HMS_P
			.ColumnAlias = 64
			.FilterType = OP_FILTER_DATE
			iColumn = iColumn + 1
		End With
		
		With gacColumns(iColumn)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			' creator is already a formatted name string, so it needs neither SQLColumn nor
			' COL_FULL_NAME, unlike the direct-join listings.
			.FilterColumn = "creator"
			.ColumnAlias = 65
			iColumn = iColumn + 1
		End With
		
		With gacColumns(iColumn)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "modify_timestamp"
			.FormatCol = COL_DTTM_MDY_HMS_P
			.ColumnAlias = 66
			.FilterType = OP_FILTER_DATE
			iColumn = iColumn + 1
		End With
		
		With gacColumns(iColumn)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "signature"
			.ColumnAlias = 67
			iColumn = iColumn + 1
		End With
	End Sub
End Module
