' Prepares a document-field report that works through a temporary table instead of a single direct
' query. The setup fills several shared globals: one temp-table descriptor, eight numbered SQL
' statements in gacTransTS with a filter type for each, twelve report columns, and the final
' select in gcTrans. Statement 1 creates the table and statement 2 loads each field with its
' pick-list entries. Statements 3 to 8 then fill names and descriptions into the loaded rows, so
' they depend on that order. Report columns point back through SQLStatement to the statements that
' fill their fields.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Module modDocumentFields
	
	Public Sub NGSetupDocumentFields()
		
		Dim A As Short
		Dim sTempTblName As String
		Dim sSQL As String
		
		Call PopulateLibMstr()
		
		'Set the temp table
		Erase gacTempTbls
		ReDim gacTempTbls(1)
		For A = 1 To UBound(gacTempTbls)
			gacTempTbls(A) = New BelraVo
		Next A
		' The name comes from the report helper with the "FA" argument. Every statement below and
		' the final select reuse this name, so they all address the same table.
		sTempTblName = gcReportMisc.GetRptTempTableName("FA")
		With gacTempTbls(1)
			.TempTblName = sTempTblName
			.TempTblType = 1
			.TempTblAll = True
		End With
		
		'Set the transacts
		Erase gacTransTS
		' gacTransTS and gayFilterSQLType are both sized to 8 and share indexes, and the loop
		' gives each statement filter type 1.
		ReDim gacTransTS(8)
		Erase gayFilterSQLType
		ReDim gayFilterSQLType(8)
		For A = 1 To UBound(gacTransTS)
			gacTransTS(A) = New MITAREXTransTSType
			gayFilterSQLType(A) = 1
		Next A
		
		'-- Temp table ------------------------------------------------------------------------
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTempTblName, Nothing) & " "
		' Columns that the INSERT does not load, such as the user names, type_desc,
		' fld_format_desc and index_type_desc, are nullable, so each row starts with them empty
		' until statements 3 to 8 fill them.
		sSQL = sSQL & "(" & "doc_field_id uniqueidentifier, description varchar(64) null, " & "index_type_id uniqueidentifier, index_type char(1) null, " & "type_desc varchar(15) null, " & "fld_format int null, " & "fld_format_desc varchar(200) null, " & "delete_ind char(1) null, " & "created_by int null, " & "create_timestamp datetime null, " & "modified_by int null, " & "modify_timestamp datetime null, " & "create_last_name varchar(18) null, " & "create_first_name varchar(13) null, " & "create_middle_name char(1) null, " & "modify_last_name varchar(18) null, " & "modify_first_name varchar(13) null, " & "modify_middle_name char(1) null, " & "pick_list_id uniqueidentifier, seq_nbr int null, " & "pick_description varchar(64) null, " & "index_type_desc varchar(50) null" & ")"
		sSQL = sSQL & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows
		gacTransTS(1).Sql = sSQL
		
		sSQL = "INSERT into " & sTempTblName & "(doc_field_id, description, index_type_id, index_type, fld_format, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp, pick_list_id, seq_nbr, pick_description) "
		' The {oj ...} ODBC outer-join escape keeps a field with no pick list as one row with null
		' pick columns. A field with three pick entries produces three rows that repeat the
		' field's own values.
		sSQL = sSQL & "SELECT df.doc_field_id, df.description, df.index_type_id, df.index_type, df.fld_format, df.delete_ind, df.created_by, df.create_timestamp, df.modified_by, df.modify_timestamp, p.pick_list_id, p.seq_nbr, p.description " & "FROM {oj doc_field_mstr df LEFT OUTER JOIN pick_list_mstr p ON df.doc_field_id = p.doc_field_id} "
		gacTransTS(2).Sql = sSQL
		
		sSQL = "UPDATE " & sTempTblName & " "
		' The ~ stands in place of the comma between SET assignments and is passed to the
		' conversion helper as the separator. A creator with no matching user_mstr row keeps null
		' name columns.
		sSQL = sSQL & "SET create_last_name = u.last_name~ create_first_name = u.first_name~ create_middle_name = u.mi " & "FROM user_mstr u "
		sSQL = sSQL & "WHERE " & sTempTblName & ".created_by = u.user_id "
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(3).Sql = sSQL
		
		sSQL = "UPDATE " & sTempTblName & " "
		sSQL = sSQL & "SET modify_last_name = u.last_name~ modify_first_name = u.first_name~ modify_middle_name = u.mi " & "FROM user_mstr u "
		' Same shape as statement 3, but keyed on modified_by, so created and modified names can
		' come from different users.
		sSQL = sSQL & "WHERE " & sTempTblName & ".modified_by = u.user_id "
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(4).Sql = sSQL
		
		sSQL = "UPDATE " & sTempTblName & " "
		' This statement has only one assignment and therefore no ~, but it still goes through the
		' conversion because it uses UPDATE ... FROM.
		sSQL = sSQL & "SET index_type_desc = i.description " & "FROM index_type i "
		sSQL = sSQL & "WHERE " & sTempTblName & ".index_type_id = i.index_type_id "
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(5).Sql = sSQL
		
		sSQL = "UPDATE " & sTempTblName & " "
		' Statements 6 and 7 have no FROM and are stored without conversion. An index_type other
		' than '1' or '0' leaves type_desc null.
		sSQL = sSQL & "SET type_desc = 'User-Defined' "
		sSQL = sSQL & "WHERE " & sTempTblName & ".index_type = '1' "
		gacTransTS(6).Sql = sSQL
		
		sSQL = "UPDATE " & sTempTblName & " "
		sSQL = sSQL & "SET type_desc = 'System' "
		sSQL = sSQL & "WHERE " & sTempTblName & ".index_type = '0' "
		gacTransTS(7).Sql = sSQL
		
		sSQL = "UPDATE " & sTempTblName & " "
		sSQL = sSQL & "SET fld_format_desc = ct.description " & "FROM code_tables ct "
		' The match uses both code and code_type, so only entries of the ics_field_formats type
		' supply the description.
		sSQL = sSQL & "WHERE " & sTempTblName & ".fld_format = ct.code and ct.code_type = 'ics_field_formats' "
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(8).Sql = sSQL
		
		'-- Trans -----------------------------------------------------------------------------
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = sTempTblName
			' The final select reads only the temp table after all eight statements have run.
			' doc_field_id is the 16th and last entry in the list.
			.Columns = "description, index_type_desc, type_desc, fld_format_desc, delete_ind, create_first_name, create_middle_name, create_last_name, create_timestamp, modify_first_name, modify_middle_name, modify_last_name, modify_timestamp, pick_description, seq_nbr, doc_field_id "
			.Where = vbNullString
			.OrderBy = "order by description, seq_nbr "
			' These indexes follow report column numbers, not positions in Columns. Indexes 6 and
			' 8 get 16 and indexes 7 and 9 get 46, the same values set on gacColumns 6 to 9,
			' whereas select position 7 is create_middle_name.
			.FormatCol(5) = 45
			.FormatCol(6) = 16
			.FormatCol(7) = 46
			.FormatCol(8) = 16
			.FormatCol(9) = 46
		End With
		
		'-- Columns ---------------------------------------------------------------------------
		Erase gacColumns
		ReDim gacColumns(12)
		For A = 1 To UBound(gacColumns)
			gacColumns(A) = New MITAREXReportColumns
			gacColumns(A).FilterType = 6
		Next A
		With gacColumns(1)
			.ColumnName = "Doc Field"
			.ColumnWidth = 93
			.FilterColumn = "description"
			' SortOrder 1 here and SortOrder 2 on Seq match the order by description, seq_nbr.
			.SortOrder = 1
			.ColumnAlias = 702
		End With
		With gacColumns(2)
			.ColumnName = "Data Type/Name"
			.ColumnWidth = 80
			.FilterColumn = "index_type_desc"
			' SQLStatement names the gacTransTS index that fills this column's field: statement 5
			' writes index_type_desc. Type lists "6,7" because either of those statements can set
			' type_desc.
			.SQLStatement = "5"
			.ColumnAlias = 1221
		End With
		With gacColumns(3)
			.ColumnName = "Type"
			.ColumnWidth = 53
			.FilterColumn = "type_desc"
			.SQLStatement = "6,7"
			.ColumnAlias = 598
		End With
		With gacColumns(4)
			.ColumnName = "Fld Fmt"
			.ColumnWidth = 60
			.FilterColumn = "fld_format_desc"
			.SQLStatement = "8"
			.ColumnAlias = 1222
		End With
		With gacColumns(5)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "delete_ind"
			.FormatCol = 45
			.ColumnAlias = 492
		End With
		With gacColumns(6)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "create_last_name, create_first_name, create_middle_name"
			' FilterColumn orders the name parts last, first, middle, while SQLColumn lists them
			' first, middle, last.
			.SQLColumn = "create_first_name, create_middle_name, create_last_name"
			.FormatCol = 16
			.SQLStatement = "3"
			.ColumnAlias = 65
		End With
		With gacColumns(7)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "create_timestamp"
			.FormatCol = 46
			' FilterType 9 replaces the default 6 from the setup loop, and only the two timestamp
			' columns get it.
			.FilterType = 9
			.ColumnAlias = 64
		End With
		With gacColumns(8)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "modify_last_name, modify_first_name, modify_middle_name"
			.SQLColumn = "modify_first_name, modify_middle_name, modify_last_name"
			.FormatCol = 16
			.SQLStatement = "4"
			.ColumnAlias = 67
		End With
		With gacColumns(9)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "modify_timestamp"
			.FormatCol = 46
			.FilterType = 9
			.ColumnAlias = 66
		End With
		With gacColumns(10)
			.ColumnName = "Pick List"
			.ColumnWidth = 93
			.FilterColumn = "pick_description"
			' Pick List and Seq are the two columns that come from pick_list_mstr, the only ones
			' that change between the rows of a single field.
			.RepeatColumn = True
			.ColumnAlias = 1281
		End With
		With gacColumns(11)
			.ColumnName = "Seq"
			.ColumnWidth = 27
			.ColumnAlign = 2
			.FilterColumn = "seq_nbr"
			.SortOrder = 2
			.RepeatColumn = True
			.ColumnAlias = 1282
		End With
		With gacColumns(12)
			.ColumnName = "doc_field_id (Hidden)"
			' Width -1 goes with the name marked hidden. This column carries doc_field_id, the key
			' loaded from doc_field_mstr, and is the drill column.
			.ColumnWidth = -1
			.DrillColumn = True
			.FilterColumn = "doc_field_id"
			.ColumnType = 6
			.ColumnAlias = 1283
		End With
		
	End Sub
End Module
