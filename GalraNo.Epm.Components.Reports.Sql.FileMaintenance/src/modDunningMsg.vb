''' <summary>
''' Prepares the Dunning Msg report through the same shared globals: one temp table, eight SQL
''' statements in gacTransTS, the select in gcTrans and nine display columns. After statement 1
''' creates the table, statements 2 through 6 each copy one of the five aging message columns of
''' dunning_msg_mstr into its own row labelled by bucket, so each dunning record becomes five rows.
''' Statements 7 and 8 then build readable creator and modifier names from user_mstr, and the
''' display columns point back at those two statements through SQLStatement. The updates need the
''' rows the inserts created, so the statements depend on running in index order.
''' </summary>
Module modDunningMsg

	''' <summary>
	''' Replaces the contents of gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and gacColumns,
	''' discarding whatever an earlier report setup stored there.
	''' </summary>
	Public Sub NGSetupDunningMsgMst()
		Dim i As Short
		Dim TempTableName As String
		Dim TransSql As String
		'************************************************************
		'Report setup for sub report Dunning Msg
		'************************************************************
		'
		' Set up the required temp table for this report
		'
		gacTempTbls = Nothing
		ReDim gacTempTbls(1)
		For i = 1 To UBound(gacTempTbls)
			gacTempTbls(i) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo()
		Next i
		'
		' Practice
		'
		TempTableName = gcReportMisc.GetRptTempTableName("FI")
		With gacTempTbls(1)
			.TempTblName = TempTableName
			.TempTblType = 1
			.TempTblAll = True
		End With
		'
		' Now setup transaction processing tables
		'
		gacTransTS = Nothing
		' Index 1 creates the table, 2 to 6 insert and 7 to 8 update; the filter-type array is
		' sized to match.
		ReDim gacTransTS(8)
		gayFilterSQLType = Nothing
		ReDim gayFilterSQLType(8)
		For i = 1 To UBound(gacTransTS)
			gacTransTS(i) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType()
			gayFilterSQLType(i) = 1		'Initialize filter back to old way
		Next i

		'---------------

		'
		' Create temp table
		'
		TransSql = gcODBC.CreateTempTableConversion(TempTableName, vbNullString) & " (practice_id char(4) null, practice_name varchar(40) null, " & _
				   "dunning_mstr_id uniqueidentifier not null, dunning_mstr_name varchar(40) null, " & _
				   "column_name varchar(20) null, msg_desc varchar(120) null, create_timestamp datetime null, " & _
				   "created_by varchar(20) null, creator_name varchar(40) null, modify_timestamp datetime null, " & _
				   "modified_by varchar(20) null, sig_name varchar(40) null, delete_ind char(1) null)" & _
				   gcODBC.CreateTempTableOnCommitPreserveRows()
		' creator_name and sig_name are left out of every INSERT list, so they stay null until
		' statements 7 and 8 fill them.
		gacTransTS(1).Sql = TransSql

		' Statements 2 to 6 differ only in the label literal and the source message column; e.g.
		' one dunning record yields rows labelled '0-30 Msg', '30-60 Msg', '60-90 Msg', '90-120
		' Msg' and 'Over 120 Msg', each with the matching text in msg_desc.
		TransSql = "INSERT INTO " & TempTableName & " (practice_id, practice_name, dunning_mstr_id, " & _
				   "dunning_mstr_name, column_name, msg_desc, create_timestamp, created_by, " & _
				   "modify_timestamp, modified_by, delete_ind) "
		TransSql = TransSql & "Select d.practice_id, practice_name, d.dunning_mstr_id, dunning_mstr_name, " & _
				   "'0-30 Msg', zero_thirty_msg, d.create_timestamp, d.created_by, d.modify_timestamp, " & _
				   "d.modified_by, d.delete_ind "
		TransSql = TransSql & "From dunning_msg_mstr d, practice p "
		' The comma join with this WHERE keeps only dunning records whose practice_id matches a
		' practice row; a record without one produces no rows in any of the five inserts.
		TransSql = TransSql & "Where d.practice_id = p.practice_id"
		gacTransTS(2).Sql = TransSql

		TransSql = "INSERT INTO " & TempTableName & " (practice_id, practice_name, dunning_mstr_id, " & _
				   "dunning_mstr_name, column_name, msg_desc, create_timestamp, created_by, " & _
				   "modify_timestamp, modified_by, delete_ind) "
		TransSql = TransSql & "Select d.practice_id, practice_name, d.dunning_mstr_id, dunning_mstr_name, " & _
				   "'30-60 Msg', thirty_sixty_msg, d.create_timestamp, d.created_by, d.modify_timestamp, " & _
				   "d.modified_by, d.delete_ind "
		TransSql = TransSql & "From dunning_msg_mstr d, practice p "
		TransSql = TransSql & "Where d.practice_id = p.practice_id"
		gacTransTS(3).Sql = TransSql

		TransSql = "INSERT INTO " & TempTableName & " (practice_id, practice_name, dunning_mstr_id, " & _
				   "dunning_mstr_name, column_name, msg_desc, create_timestamp, created_by, " & _
				   "modify_timestamp, modified_by, delete_ind) "
		TransSql = TransSql & "Select d.practice_id, practice_name, d.dunning_mstr_id, dunning_mstr_name, " & _
				   "'60-90 Msg', sixty_ninety_msg, d.create_timestamp, d.created_by, d.modify_timestamp, " & _
				   "d.modified_by, d.delete_ind "
		TransSql = TransSql & "From dunning_msg_mstr d, practice p "
		TransSql = TransSql & "Where d.practice_id = p.practice_id"
		gacTransTS(4).Sql = TransSql

		TransSql = "INSERT INTO " & TempTableName & " (practice_id, practice_name, dunning_mstr_id, " & _
				   "dunning_mstr_name, column_name, msg_desc, create_timestamp, created_by, " & _
				   "modify_timestamp, modified_by, delete_ind) "
		TransSql = TransSql & "Select d.practice_id, practice_name, d.dunning_mstr_id, dunning_mstr_name, " & _
				   "'90-120 Msg', ninety_onetwenty_msg, d.create_timestamp, d.created_by, d.modify_timestamp, " & _
				   "d.modified_by, d.delete_ind "
		TransSql = TransSql & "From dunning_msg_mstr d, practice p "
		TransSql = TransSql & "Where d.practice_id = p.practice_id"
		gacTransTS(5).Sql = TransSql

		TransSql = "INSERT INTO " & TempTableName & " (practice_id, practice_name, dunning_mstr_id, " & _
				   "dunning_mstr_name, column_name, msg_desc, create_timestamp, created_by, " & _
				   "modify_timestamp, modified_by, delete_ind) "
		TransSql = TransSql & "Select d.practice_id, practice_name, d.dunning_mstr_id, dunning_mstr_name, " & _
				   "'Over 120 Msg', over_onetwenty_msg, d.create_timestamp, d.created_by, d.modify_timestamp, " & _
				   "d.modified_by, d.delete_ind "
		TransSql = TransSql & "From dunning_msg_mstr d, practice p "
		TransSql = TransSql & "Where d.practice_id = p.practice_id"
		gacTransTS(6).Sql = TransSql

		TransSql = "UPDATE " & TempTableName & " "
		' Builds 'last, first mi', with GetDBConcat placed between each part as the concatenation
		' operator and isnull turning missing parts into empty strings; e.g. last 'L', first 'F',
		' mi null gives 'L, F ' with a trailing space. Rows whose created_by matches no user keep
		' a null creator_name.
		TransSql = TransSql & "SET creator_name = isnull(um.last_name,'') " & _
				   gcODBC.GetDBConcat() & _
				   " ', ' " & _
				   gcODBC.GetDBConcat() & _
				   " isnull(um.first_name,'') " & _
				   gcODBC.GetDBConcat() & _
				   " ' ' " & _
				   gcODBC.GetDBConcat() & _
				   " isnull(um.mi,'') FROM user_mstr um WHERE " & TempTableName & ".created_by = um.user_id"
		TransSql = gcODBC.OracleUpdateStatementConversion(TransSql, "~")
		gacTransTS(7).Sql = TransSql

		TransSql = "UPDATE " & TempTableName & " "
		' Same name format as statement 7, but joined on modified_by and written to sig_name,
		' which the Modified By column displays.
		TransSql = TransSql & "SET sig_name = isnull(um.last_name,'') " & _
				   gcODBC.GetDBConcat() & _
				   " ', ' " & _
				   gcODBC.GetDBConcat() & _
				   " isnull(um.first_name,'') " & _
				   gcODBC.GetDBConcat() & _
				   " ' ' " & _
				   gcODBC.GetDBConcat() & _
				   " isnull(um.mi,'') FROM user_mstr um WHERE " & TempTableName & ".modified_by = um.user_id"
		TransSql = gcODBC.OracleUpdateStatementConversion(TransSql, "~")
		gacTransTS(8).Sql = TransSql


		'
		' Build column objects for Dunning Msg
		'
		gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = TempTableName
			' FormatCol below counts positions in this list from 1: create_timestamp is 4,
			' modify_timestamp 6 and delete_ind 8, matching the FormatCol values on display
			' columns 4, 6 and 8.
			.Columns = "dunning_mstr_name, column_name, msg_desc, create_timestamp, " & _
					   "creator_name, modify_timestamp, sig_name, delete_ind, dunning_mstr_id"
			' Sorting is by master name only, so this clause sets no order among the five bucket
			' rows of one dunning record.
			.OrderBy = "order by dunning_mstr_name"
			.FormatCol(4) = CType(39, GalraNo.Epm.Components.Odbc.TransTypeFormat)
			.FormatCol(6) = CType(39, GalraNo.Epm.Components.Odbc.TransTypeFormat)
			.FormatCol(8) = CType(45, GalraNo.Epm.Components.Odbc.TransTypeFormat)
		End With
		'
		' Define Columns
		'
		gacColumns = Nothing
		' Nine columns, one per name in gcTrans.Columns and in the same order.
		ReDim gacColumns(9)
		For i = 1 To UBound(gacColumns)
			gacColumns(i) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns()
			gacColumns(i).FilterType = 6
		Next i
		gacColumns(1).ColumnName = "Dunning Msg"
		gacColumns(1).ColumnWidth = 106
		gacColumns(1).FilterColumn = "dunning_mstr_name"
		gacColumns(1).SortOrder = 1
		gacColumns(1).ColumnAlias = 1338

		gacColumns(2).ColumnName = "Msg Name"
		gacColumns(2).ColumnWidth = 93
		gacColumns(2).FilterColumn = "column_name"
		' RepeatColumn is set only on columns 2 and 3, the bucket label and text that change
		' across the five rows of one record.
		gacColumns(2).RepeatColumn = True
		gacColumns(2).ColumnAlias = 1339

		gacColumns(3).ColumnName = "Msg Desc"
		gacColumns(3).ColumnWidth = 240
		gacColumns(3).FilterColumn = "msg_desc"
		gacColumns(3).RepeatColumn = True
		gacColumns(3).ColumnAlias = 1340

		gacColumns(4).ColumnName = "Crt Dt"
		gacColumns(4).ColumnWidth = 0
		gacColumns(4).FilterColumn = "create_timestamp"
		gacColumns(4).FormatCol = 39
		gacColumns(4).FilterType = 9
		gacColumns(4).ColumnAlias = 64

		gacColumns(5).ColumnName = "Created By"
		gacColumns(5).ColumnWidth = 0
		gacColumns(5).FilterColumn = "creator_name"
		' Points at statement 7, which fills creator_name; column 7 likewise points at statement 8
		' for sig_name.
		gacColumns(5).SQLStatement = "7"
		gacColumns(5).ColumnAlias = 65

		gacColumns(6).ColumnName = "Mod Dt"
		gacColumns(6).ColumnWidth = 0
		gacColumns(6).FilterColumn = "modify_timestamp"
		gacColumns(6).FormatCol = 39
		gacColumns(6).FilterType = 9
		gacColumns(6).ColumnAlias = 66

		gacColumns(7).ColumnName = "Modified By"
		gacColumns(7).ColumnWidth = 0
		gacColumns(7).FilterColumn = "sig_name"
		gacColumns(7).SQLStatement = "8"
		gacColumns(7).ColumnAlias = 67

		gacColumns(8).ColumnName = "Hid"
		gacColumns(8).ColumnWidth = 24
		gacColumns(8).ColumnAlign = 1
		gacColumns(8).FilterColumn = "delete_ind"
		' This column overrides the default filter type 6 with 4, unlike the timestamp columns,
		' which use 9.
		gacColumns(8).FilterType = 4
		gacColumns(8).FormatCol = 45
		gacColumns(8).ColumnAlias = 492

		gacColumns(9).ColumnName = "dunning_id"
		' Width -1 is used only on this column, which is also the drill column carrying
		' dunning_mstr_id.
		gacColumns(9).ColumnWidth = -1
		gacColumns(9).FilterColumn = "dunning_mstr_id"
		gacColumns(9).DrillColumn = True
		gacColumns(9).ColumnAlias = 1322
	End Sub

End Module
