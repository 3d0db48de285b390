''' <summary>
''' Prepares the Document Types report by filling shared globals that other report code consumes:
''' one temp table descriptor, nine SQL statements in gacTransTS, the final select in gcTrans and
''' eighteen display columns in gacColumns. The statements depend on index order: the first creates
''' the temp table, the second loads one row per document type and linked field, and the rest fill
''' descriptive columns on those rows by joining to lookup tables. The select reads the finished
''' table. Each display column's SQLStatement names the gacTransTS indexes that populate it, so
''' renumbering the statements means changing those strings too.
''' </summary>
Module modDocumentTypes


	''' <summary>
	''' Replaces the contents of gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and gacColumns,
	''' discarding whatever an earlier report setup stored there.
	''' </summary>
	Public Sub NGSetupDocumentTypes()
		Dim i As Short
		Dim TempTableName As String
		Dim TransSql As String
		'************************************************************
		'Report setup for sub report Document Types
		'************************************************************
		'
		' Set up the required temp table for this report
		'
		gacTempTbls = Nothing
		' ReDim(1) gives slots 0 and 1, but the loop starts at 1, so only slot 1 gets an object
		' and slot 0 stays Nothing; every array below follows the same 1-based pattern.
		ReDim gacTempTbls(1)
		For i = 1 To UBound(gacTempTbls)
			gacTempTbls(i) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo()
		Next i
		'
		' Doc_type_mstr
		'
		TempTableName = gcReportMisc.GetRptTempTableName("FA")
		With gacTempTbls(1)
			.TempTblName = TempTableName
			.TempTblType = 1
			.TempTblAll = True
		End With
		'
		' Now setup transaction processing tables
		'
		gacTransTS = Nothing
		' Nine statements: index 1 creates the table, 2 loads it and 3 through 9 update it;
		' gayFilterSQLType is sized the same so each statement has a filter-type entry.
		ReDim gacTransTS(9)
		gayFilterSQLType = Nothing
		ReDim gayFilterSQLType(9)
		For i = 1 To UBound(gacTransTS)
			gacTransTS(i) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType()
			gayFilterSQLType(i) = 1		'Initialize filter back to old way
		Next i

		'---------------

		'
		' Create temp table
		'
		TransSql = gcODBC.CreateTempTableConversion(TempTableName, vbNullString) & " (doc_type_id uniqueidentifier, description varchar(64) null, sig_reqd_ind " & _
				   "char(1) null, workflow_ind char(1) null, doc_type_nbr int null, delete_ind char(1) null, " & _
				   "doc_field_id uniqueidentifier, required_ind char(1) null, auto_search_ind " & _
				   "char(1) null, visible_ind char(1) null, sequence_nbr int null, created_by int null, " & _
				   "create_timestamp datetime null, modified_by int null, modify_timestamp datetime null," & _
				   " create_last_name varchar(18) null, create_first_name varchar(13) null, " & _
				   "create_middle_name char(1) null, modify_last_name varchar(18) null, " & _
				   "modify_first_name varchar(13) null, modify_middle_name char(1) null, field_description varchar(64) null, index_type_id uniqueidentifier, index_type char(1) null, fld_format int null, fld_format_desc varchar(200) null, type_desc varchar(15) null," & _
				   " index_type_desc varchar(50) null)" & _
				   gcODBC.CreateTempTableOnCommitPreserveRows()
		' The column list must cover every column named by the later INSERT and UPDATE statements
		' and by gcTrans.Columns; the lookup columns start null and are filled only by statements
		' 3 to 9.
		gacTransTS(1).Sql = TransSql

		TransSql = "INSERT into " & TempTableName & "(doc_type_id, description, sig_reqd_ind, workflow_ind, doc_type_nbr, delete_ind, doc_field_id, required_ind, auto_search_ind, visible_ind, sequence_nbr, created_by, create_timestamp, " & _
				   "modified_by, modify_timestamp) "
		TransSql = TransSql & "SELECT d.doc_type_id, d.description, d.sig_reqd_ind, d.workflow_ind, d.doc_type_nbr, d.delete_ind, " & _
				   "dfx.doc_field_id, dfx.required_ind, dfx.auto_search_ind, dfx.visible_ind, dfx.sequence_nbr, d.created_by, " & _
				   "d.create_timestamp, d.modified_by, d.modify_timestamp "
		' The left outer join gives one row per document type and linked field, e.g. a type with
		' three fields yields three rows, while a type with no fields still yields one row whose
		' field columns are null, and the later joins on doc_field_id leave that row's field
		' lookups empty.
		TransSql = TransSql & "FROM doc_type_mstr d LEFT OUTER JOIN doc_type_field_xref dfx ON d.doc_type_id = dfx.doc_type_id "
		gacTransTS(2).Sql = TransSql

		TransSql = "UPDATE " & TempTableName & " "
		' Assignments are separated by '~' instead of commas, and the same character is passed to
		' OracleUpdateStatementConversion below, so the separator in the text and the argument
		' must stay in step.
		TransSql &= "SET field_description = df.description~ index_type_id = df.index_type_id~ index_type = df.index_type~ fld_format = df.fld_format "
		TransSql = TransSql & "FROM doc_field_mstr df "
		TransSql = TransSql & "WHERE " & TempTableName
		TransSql = TransSql & ".doc_field_id = df.doc_field_id "
		TransSql = gcODBC.OracleUpdateStatementConversion(TransSql, "~")
		gacTransTS(3).Sql = TransSql


		TransSql = "UPDATE " & TempTableName & " "
		' Rows whose created_by matches no user_mstr row keep null creator name columns; statement
		' 5 does the same for modified_by.
		TransSql &= "SET create_last_name = u.last_name~ create_first_name = u.first_name~ create_middle_name = u.mi "
		TransSql = TransSql & "FROM user_mstr u "
		TransSql = TransSql & "WHERE " & TempTableName
		TransSql = TransSql & ".created_by = u.user_id "
		TransSql = gcODBC.OracleUpdateStatementConversion(TransSql, "~")
		gacTransTS(4).Sql = TransSql

		TransSql = "UPDATE " & TempTableName & " "
		TransSql &= "SET modify_last_name = u.last_name~ modify_first_name = u.first_name~ modify_middle_name = u.mi "
		TransSql = TransSql & "FROM user_mstr u "
		TransSql = TransSql & "WHERE " & TempTableName
		TransSql = TransSql & ".modified_by = u.user_id "
		TransSql = gcODBC.OracleUpdateStatementConversion(TransSql, "~")
		gacTransTS(5).Sql = TransSql

		TransSql = "UPDATE " & TempTableName & " "
		' index_type_id only exists after statement 3 copies it in, so this update must run after
		' statement 3; rows with no linked field keep a null description.
		TransSql &= "SET index_type_desc = i.description "
		TransSql = TransSql & "FROM index_type i "
		TransSql = TransSql & "WHERE " & TempTableName
		TransSql = TransSql & ".index_type_id = i.index_type_id "
		TransSql = gcODBC.OracleUpdateStatementConversion(TransSql, "~")
		gacTransTS(6).Sql = TransSql

		' Statements 7 and 8 map the one-character index_type copied by statement 3: '1' gives
		' 'User-Defined', '0' gives 'System', and any other value or null leaves type_desc null.
		' They have no FROM clause and are stored without the Oracle conversion.
		TransSql = "UPDATE " & TempTableName & " "
		TransSql = TransSql & "SET type_desc = 'User-Defined' "
		TransSql = TransSql & "WHERE " & TempTableName
		TransSql = TransSql & ".index_type = '1' "
		gacTransTS(7).Sql = TransSql

		TransSql = "UPDATE " & TempTableName & " "
		TransSql = TransSql & "SET type_desc = 'System' "
		TransSql = TransSql & "WHERE " & TempTableName
		TransSql = TransSql & ".index_type = '0' "
		gacTransTS(8).Sql = TransSql
		TransSql = "UPDATE " & TempTableName & " "
		TransSql = TransSql & "SET fld_format_desc = ct.description "
		TransSql = TransSql & "FROM code_tables ct "
		TransSql = TransSql & "WHERE " & TempTableName
		' fld_format, also copied by statement 3, is matched only against code_tables rows of the
		' 'ics_field_formats' code type, so equal codes under other code types are not picked up.
		TransSql = TransSql & ".fld_format = ct.code and ct.code_type = 'ics_field_formats' "
		TransSql = gcODBC.OracleUpdateStatementConversion(TransSql, "~")
		gacTransTS(9).Sql = TransSql


		'
		' Build column objects for Document Types Rpt
		'
		gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = TempTableName
			' The list has 22 names for 18 display columns because the creator and modifier names
			' are each read as three parts (first, middle, last) that columns 6 and 8 present as
			' one; doc_type_id comes last, matching column 18.
			.Columns = "description, sig_reqd_ind, workflow_ind, doc_type_nbr, delete_ind, " & _
					   "create_first_name, create_middle_name, create_last_name, " & _
					   "create_timestamp, modify_first_name, modify_middle_name, " & _
					   "modify_last_name, modify_timestamp, field_description, required_ind, auto_search_ind, visible_ind, sequence_nbr, " & _
					   "index_type_desc, type_desc, fld_format_desc, doc_type_id "
			.Where = vbNullString
			' Sorted by document type, then by field sequence, matching the SortOrder 1 and 2 set
			' on columns 1 and 14.
			.OrderBy = "order by description, sequence_nbr "
		End With
		'
		' Define Columns
		'
		gacColumns = Nothing
		ReDim gacColumns(18)
		For i = 1 To UBound(gacColumns)
			gacColumns(i) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns()
			' Every column starts with filter type 6; only the timestamp columns 7 and 9 override
			' it with 9.
			gacColumns(i).FilterType = 6
		Next i
		gacColumns(1).ColumnName = "Doc Type"
		gacColumns(1).ColumnWidth = 93
		gacColumns(1).FilterColumn = "description"
		gacColumns(1).SortOrder = 1
		gacColumns(1).ColumnAlias = 702

		gacColumns(2).ColumnName = "Sig"
		gacColumns(2).ColumnWidth = 24
		gacColumns(2).ColumnAlign = 1
		gacColumns(2).FilterColumn = "sig_reqd_ind"
		gacColumns(2).FormatCol = 45
		gacColumns(2).ColumnAlias = 1223

		gacColumns(3).ColumnName = "Wrkfl"
		gacColumns(3).ColumnWidth = 24
		gacColumns(3).ColumnAlign = 1
		gacColumns(3).FilterColumn = "workflow_ind"
		gacColumns(3).FormatCol = 45
		gacColumns(3).ColumnAlias = 1224

		gacColumns(4).ColumnName = "Doc Nbr"
		gacColumns(4).ColumnWidth = 60
		gacColumns(4).FilterColumn = "doc_type_nbr"
		gacColumns(4).ColumnAlias = 1225

		gacColumns(5).ColumnName = "Hid"
		gacColumns(5).ColumnWidth = 24
		gacColumns(5).ColumnAlign = 1
		gacColumns(5).FilterColumn = "delete_ind"
		gacColumns(5).FormatCol = 45
		gacColumns(5).ColumnAlias = 492

		gacColumns(6).ColumnName = "Created By"
		gacColumns(6).ColumnWidth = 93
		' FilterColumn lists the name parts last-first-middle while SQLColumn lists them
		' first-middle-last, the order they appear in gcTrans.Columns; SQLStatement "4" points at
		' the gacTransTS entry that fills these parts.
		gacColumns(6).FilterColumn = "create_last_name, create_first_name, create_middle_name"
		gacColumns(6).SQLColumn = "create_first_name, create_middle_name, create_last_name"
		gacColumns(6).FormatCol = 16
		gacColumns(6).SQLStatement = "4"					'Create name
		gacColumns(6).ColumnAlias = 65

		gacColumns(7).ColumnName = "Crt Dt"
		gacColumns(7).ColumnWidth = 58
		gacColumns(7).FilterColumn = "create_timestamp"
		gacColumns(7).FormatCol = 46
		gacColumns(7).FilterType = 9
		gacColumns(7).ColumnAlias = 64

		gacColumns(8).ColumnName = "Modified By"
		gacColumns(8).ColumnWidth = 93
		gacColumns(8).FilterColumn = "modify_last_name, modify_first_name, modify_middle_name"
		gacColumns(8).SQLColumn = "modify_first_name, modify_middle_name, modify_last_name"
		gacColumns(8).FormatCol = 16
		gacColumns(8).SQLStatement = "5"	'Modify name
		gacColumns(8).ColumnAlias = 67

		gacColumns(9).ColumnName = "Mod Dt"
		gacColumns(9).ColumnWidth = 58
		gacColumns(9).FilterColumn = "modify_timestamp"
		gacColumns(9).FormatCol = 46
		gacColumns(9).FilterType = 9
		gacColumns(9).ColumnAlias = 66

		gacColumns(10).ColumnName = "Doc Field"
		gacColumns(10).ColumnWidth = 93
		gacColumns(10).FilterColumn = "field_description"
		' RepeatColumn is set only on columns 10 through 17, the per-field values that come from
		' the linked field rows, while columns 1 through 9 hold document-type values that are the
		' same on each of those rows.
		gacColumns(10).RepeatColumn = True
		gacColumns(10).ColumnAlias = 1226

		gacColumns(11).ColumnName = "Req"
		gacColumns(11).ColumnWidth = 24
		gacColumns(11).ColumnAlign = 1
		gacColumns(11).FilterColumn = "required_ind"
		gacColumns(11).FormatCol = 45
		gacColumns(11).RepeatColumn = True
		gacColumns(11).ColumnAlias = 1284

		gacColumns(12).ColumnName = "Auto"
		gacColumns(12).ColumnWidth = 24
		gacColumns(12).ColumnAlign = 1
		gacColumns(12).FilterColumn = "auto_search_ind"
		gacColumns(12).FormatCol = 45
		gacColumns(12).RepeatColumn = True
		gacColumns(12).ColumnAlias = 1227

		gacColumns(13).ColumnName = "Vis"
		gacColumns(13).ColumnWidth = 24
		gacColumns(13).ColumnAlign = 1
		gacColumns(13).FilterColumn = "visible_ind"
		gacColumns(13).FormatCol = 45
		gacColumns(13).RepeatColumn = True
		gacColumns(13).ColumnAlias = 1228

		gacColumns(14).ColumnName = "Seq"
		gacColumns(14).ColumnWidth = 24
		gacColumns(14).ColumnAlign = 2
		gacColumns(14).FilterColumn = "sequence_nbr"
		gacColumns(14).SortOrder = 2
		gacColumns(14).RepeatColumn = True
		gacColumns(14).ColumnAlias = 266

		gacColumns(15).ColumnName = "Data Type/Name"
		gacColumns(15).ColumnWidth = 80
		gacColumns(15).FilterColumn = "index_type_desc"
		gacColumns(15).SQLStatement = "6"
		gacColumns(15).RepeatColumn = True
		gacColumns(15).ColumnAlias = 1221

		gacColumns(16).ColumnName = "Type"
		gacColumns(16).ColumnWidth = 53
		gacColumns(16).FilterColumn = "type_desc"
		' Statements 7 and 8 both write type_desc, so both indexes are listed, separated by a
		' comma.
		gacColumns(16).SQLStatement = "7,8"
		gacColumns(16).RepeatColumn = True
		gacColumns(16).ColumnAlias = 598

		gacColumns(17).ColumnName = "Fld Fmt"
		gacColumns(17).ColumnWidth = 80
		gacColumns(17).FilterColumn = "fld_format_desc"
		gacColumns(17).SQLStatement = "9"
		gacColumns(17).RepeatColumn = True
		gacColumns(17).ColumnAlias = 1222

		gacColumns(18).ColumnName = "doc_type_id (Hidden)"
		' Width -1 appears only on this column, which is also the drill column and carries
		' doc_type_id, the last name in the select list.
		gacColumns(18).ColumnWidth = -1
		gacColumns(18).DrillColumn = True
		gacColumns(18).FilterColumn = "doc_type_id"
		gacColumns(18).ColumnType = 6
		gacColumns(18).ColumnAlias = 1220
	End Sub

End Module
