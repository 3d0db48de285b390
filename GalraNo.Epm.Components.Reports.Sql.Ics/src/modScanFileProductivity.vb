' Sets up a scanned-document productivity report by filling the shared global arrays that drive
' temp tables, SQL steps, filters and output columns. Seven SQL steps run in a fixed order. The
' first creates a document work table and the second fills it from document joined to batch. The
' rest add page counts, creator, modifier and locker names, and practice names. Seven filters
' default to the current month, and three of them join to the practice, created-by and modified-by
' temp tables. Each array is erased and re-dimensioned, and its loops start at 1, so element 0 is
' never filled.
#Region " Imports "

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
#End Region

Friend Module modScanFileProductivity
	Public Sub NGSetupProductivityScannedReport()

#Region " Variable Declaration "
		'---Dimension variables
		Dim iCtr As Short
		Dim sBegDate As String
		Dim sEndDate As String
		Dim sSqlStmts As String
		Dim sFile01TblName As String
		Dim sFile03TblName As String
		Dim sFile04TblName As String
		Dim sFile26TblName As String
#End Region

		' Takes the first six characters (year and month) of the database server's current date
		' and appends "01" to get the first day of the current month.
		sBegDate = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
		' This end date and the begin date make up the default range for both date filters below.
		sEndDate = MMGetReportMonthEnd(sBegDate)

		' The array is resized to 4 and filled from index 1, so slot 0 stays Nothing.
		Erase gacTempTbls
		ReDim gacTempTbls(4)
		For iCtr = 1 To UBound(gacTempTbls)
			gacTempTbls(iCtr) = New BelraVo
		Next iCtr

		sFile01TblName = gcReportMisc.GetRptTempTableName("FA") 'Documents
		sFile03TblName = gcReportMisc.GetRptTempTableName("PR") 'Practice
		sFile04TblName = gcReportMisc.GetRptTempTableName("CR") 'Created By
		sFile26TblName = gcReportMisc.GetRptTempTableName("MO") 'Modified By

		' The type codes 6, 68 and 69 given to tables 2 to 4 reappear as TabType in filter fields
		' 5 to 7, which ties each filter to its table. Only the practice table has TempTblAll set
		' to False.
		With gacTempTbls(1)
			.TempTblName = sFile01TblName
			.TempTblType = 1
			.TempTblAll = True
		End With
		With gacTempTbls(2)
			.TempTblName = sFile03TblName
			.TempTblType = 6
			.TempTblAll = False
		End With
		With gacTempTbls(3)
			.TempTblName = sFile04TblName
			.TempTblType = 68
			.TempTblAll = True
		End With
		With gacTempTbls(4)
			.TempTblName = sFile26TblName
			.TempTblType = 69
			.TempTblAll = True
		End With

		' gacTransTS and gayFilterSQLType must have the same upper bound because one loop fills
		' both, giving every step filter SQL type 1. Index 1 must create the table and index 2
		' must fill it before the updates at indexes 3 to 7 can work.
		Erase gacTransTS
		ReDim gacTransTS(7)
		Erase gayFilterSQLType
		ReDim gayFilterSQLType(7)
		For iCtr = 1 To UBound(gacTransTS)
			gacTransTS(iCtr) = New MITAREXTransTSType
			gayFilterSQLType(iCtr) = 1
		Next iCtr

		' The id columns are NOT NULL. The name, practice_name and page_count columns are left
		' unset by the insert and are filled only by the later update steps. The ODBC object
		' supplies both the create prefix and the suffix that follows the column list.
		sSqlStmts = gcODBC.CreateTempTableConversion(sFile01TblName, Nothing)
		sSqlStmts = sSqlStmts & "(batch_id uniqueidentifier NOT NULL, document_id uniqueidentifier NOT NULL, "
		sSqlStmts = sSqlStmts & "page_count int, doc_number int, bch_description varchar(255) NULL, status varchar(12) NULL, "
		sSqlStmts = sSqlStmts & "doc_create_timestamp datetime NULL, doc_create_timestamp_tz smallint NULL, doc_created_by int NULL, "
		sSqlStmts = sSqlStmts & "doc_modify_timestamp datetime NULL, doc_modify_timestamp_tz smallint NULL, doc_modified_by int NULL, "
		sSqlStmts = sSqlStmts & "cr_last_name varchar(18) null, cr_first_name varchar(18) null, cr_mi char(1) null, "
		sSqlStmts = sSqlStmts & "mo_last_name varchar(18) null, mo_first_name varchar(18) null, mo_mi char(1) null, "
		sSqlStmts = sSqlStmts & "practice_id char(4) NULL, practice_name varchar(40) NULL, station_id varchar(255) NULL, locked char(1) null, "
		sSqlStmts = sSqlStmts & "locked_by varchar(255) NULL, locked_last_name varchar(18) null, locked_first_name varchar(18) null, locked_mi char(1) null)"
		sSqlStmts = sSqlStmts & gcODBC.CreateTempTableOnCommitPreserveRows()
		gacTransTS(1).Sql = sSqlStmts

		' The select has no WHERE clause and uses the aliases d and b, which are the aliases the
		' filter fields' SQLInfo and TempTableSQL refer to.
		sSqlStmts = "INSERT into " & sFile01TblName & "(batch_id, document_id, bch_description, status, practice_id, doc_create_timestamp, doc_create_timestamp_tz, doc_created_by, "
		sSqlStmts = sSqlStmts & "doc_modify_timestamp, doc_modify_timestamp_tz, doc_modified_by, station_id, locked, locked_by, doc_number) "
		sSqlStmts = sSqlStmts & "select d.batch_id, d.document_id, b.description, b.status, d.practice_id, d.create_timestamp, d.create_timestamp_tz, d.created_by, d.modify_timestamp, d.modify_timestamp_tz, "
		sSqlStmts = sSqlStmts & "d.modified_by , b.station_id, b.locked, b.locked_by, d.doc_number "
		sSqlStmts = sSqlStmts & "from document d join batch b on d.batch_id = b.batch_id "
		gacTransTS(2).Sql = sSqlStmts

		' Sets page_count to the sum of image_count over the page rows of each document. A
		' document with no page rows gets NULL, because SUM over no rows returns NULL.
		If gcODBC.DBMS = 1 Then
			sSqlStmts = "UPDATE " & sFile01TblName & " "
			sSqlStmts = sSqlStmts & "SET page_count = (select sum(image_count) FROM page p "
			sSqlStmts = sSqlStmts & "WHERE p.document_id = " & sFile01TblName & ".document_id)"
		Else
			sSqlStmts = "UPDATE " & sFile01TblName & " "
			sSqlStmts = sSqlStmts & "SET page_count = (select sum(image_count) FROM page p "
			sSqlStmts = sSqlStmts & "WHERE p.document_id = " & sFile01TblName & ".document_id)"
		End If
		gacTransTS(3).Sql = sSqlStmts

		' Assignments are separated by "~" rather than commas, and the same "~" is passed to
		' OracleUpdateStatementConversion as its second argument. A creator id with no matching
		' user_mstr row leaves the cr_ columns NULL.
		sSqlStmts = "UPDATE " & sFile01TblName & " "
		sSqlStmts = sSqlStmts & "SET cr_last_name = u.last_name~ cr_first_name = u.first_name~ cr_mi = u.mi FROM user_mstr u "
		sSqlStmts = sSqlStmts & "WHERE " & sFile01TblName & ".doc_created_by = u.user_id"
		sSqlStmts = gcODBC.OracleUpdateStatementConversion(sSqlStmts, "~")
		gacTransTS(4).Sql = sSqlStmts

		sSqlStmts = "UPDATE " & sFile01TblName & " "
		sSqlStmts = sSqlStmts & "SET mo_last_name = u.last_name~ mo_first_name = u.first_name~ mo_mi = u.mi FROM user_mstr u "
		sSqlStmts = sSqlStmts & "WHERE " & sFile01TblName & ".doc_modified_by = u.user_id"
		sSqlStmts = gcODBC.OracleUpdateStatementConversion(sSqlStmts, "~")
		gacTransTS(5).Sql = sSqlStmts

		' The extra condition restricts the lookup to rows whose locked_by is not an empty string.
		sSqlStmts = "UPDATE " & sFile01TblName & " "
		sSqlStmts = sSqlStmts & "SET locked_last_name = u.last_name~ locked_first_name = u.first_name~ locked_mi = u.mi FROM user_mstr u "
		sSqlStmts = sSqlStmts & "WHERE " & sFile01TblName & ".locked_by = u.user_id AND " & sFile01TblName & ".locked_by <> ''"
		sSqlStmts = gcODBC.OracleUpdateStatementConversion(sSqlStmts, "~")
		gacTransTS(6).Sql = sSqlStmts

		' Passed through the same conversion as the other updates even though it has only one
		' assignment and no "~".
		sSqlStmts = "UPDATE " & sFile01TblName & " "
		sSqlStmts = sSqlStmts & "SET practice_name = p.practice_name FROM practice p "
		sSqlStmts = sSqlStmts & "WHERE " & sFile01TblName & ".practice_id = p.practice_id"
		sSqlStmts = gcODBC.OracleUpdateStatementConversion(sSqlStmts, "~")
		gacTransTS(7).Sql = sSqlStmts

		Erase gacFilterFields
		ReDim gacFilterFields(7)
		For iCtr = 1 To UBound(gacFilterFields)
			gacFilterFields(iCtr) = New MITAREXRptFilterFields
		Next iCtr

		' DefaultData is written as "'begin' and 'end'", the two quoted bounds joined by and, with
		' begin and end in YYYYMMDD form.
		With gacFilterFields(1)
			.SQLInfo = " d.create_timestamp "
			.DataType = 1
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & sBegDate & "' and '" & sEndDate & "'"
			.CaptionInfo = "Date Scanned"
			.SQLStatement = 2
			.DateType = 5
		End With

		' This uses the same default range as the scanned date, but IncludeFilter is False, unlike
		' field 1, where it is not set.
		With gacFilterFields(2)
			.SQLInfo = " d.modify_timestamp "
			.DataType = 1
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & sBegDate & "' and '" & sEndDate & "'"
			.CaptionInfo = "Date Posted"
			.SQLStatement = 2
			.DateType = 5
			.IncludeFilter = False
		End With

		' This field has no SQL fragment and only carries the default value "Scanned".
		With gacFilterFields(3)
			.SQLInfo = Nothing
			.DataType = 37
			.FormatString = Nothing
			.DefaultData = "Scanned"
			.CaptionInfo = "Status"
			.SQLStatement = 2
		End With

		' SQLInfo is a partial condition on the batch alias b. It starts with "and" and an open
		' parenthesis.
		With gacFilterFields(4)
			.SQLInfo = " and (b.delete_ind"
			.DataType = 12
			.FormatString = Nothing
			.DefaultData = Nothing
			.CaptionInfo = "Deleted"
			.SQLStatement = 2
		End With

		' Filters 5 to 7 share DataType 21. Each TabType matches a temp table type set above, and
		' each TempTableSQL joins a document column to that table's key.
		With gacFilterFields(5)
			.DataType = 21
			.TabType = CStr(6)
			.SQLStatement = 2
			.TempTableSQL = "AND d.practice_id = " & sFile03TblName & ".practice_id "
			.IncludeFilter = True
		End With

		With gacFilterFields(6)
			.DataType = 21
			.TabType = CStr(68)
			.SQLStatement = 2
			.TempTableSQL = "AND d.created_by = " & sFile04TblName & ".user_id "
			.IncludeFilter = True
		End With

		With gacFilterFields(7)
			.DataType = 21
			.TabType = CStr(69)
			.SQLStatement = 2
			.TempTableSQL = "AND d.modified_by = " & sFile26TblName & ".user_id "
			.IncludeFilter = True
		End With

		' The final SELECT reads the filled work table under the alias fin and has no WHERE. Its
		' ORDER BY on practice_name matches the grouping set on column 1.
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "SELECT"
			.Table = sFile01TblName & " fin "
			.Columns = "practice_name, bch_description, status, cr_last_name, cr_first_name, cr_mi, doc_create_timestamp, doc_create_timestamp_tz,"
			.Columns = .Columns & "mo_last_name, mo_first_name, mo_mi, doc_modify_timestamp, doc_modify_timestamp_tz, station_id, locked, locked_last_name, locked_first_name, locked_mi, "
			.Columns = .Columns & "doc_number , page_count, practice_id, batch_id, document_id "
			.Where = Nothing
			.OrderBy = "ORDER BY practice_name"
		End With

		Erase gacColumns
		ReDim gacColumns(13)
		For iCtr = 1 To UBound(gacColumns)
			gacColumns(iCtr) = New MITAREXReportColumns
		Next iCtr

		' Width 0, group-by and page break all act on practice_name, the same column the SELECT
		' orders by.
		With gacColumns(1)
			.ColumnName = "Prac Name"
			.ColumnWidth = 0
			.FilterColumn = "practice_name"
			.SortOrder = 1
			.ColumnType = 4
			.PageBreak = True
			.ColumnGroupBy = True
			.ColumnAlias = 1240
		End With

		With gacColumns(2)
			.ColumnName = "Bch Name"
			.ColumnWidth = 146
			.FilterColumn = "bch_description"
			.FilterType = 6
			.SortOrder = 1
			.FormatCol = 0
			.ColumnAlias = 1758
		End With

		With gacColumns(3)
			.ColumnName = "Bch Status"
			.ColumnWidth = 73
			.FilterColumn = "status"
			.FormatCol = 0
			.ColumnAlias = 1844
		End With

		' FilterColumn lists last, first, mi while SQLColumn lists first, mi, last. SQLStatement
		' "4" matches gacTransTS(4), the step that fills the cr_ columns.
		With gacColumns(4)
			.ColumnName = "Created By"
			.ColumnWidth = 146
			.FilterColumn = "cr_last_name, cr_first_name, cr_mi"
			.SQLColumn = "cr_first_name, cr_mi, cr_last_name"
			.FormatCol = 16
			.SQLStatement = "4"
			.ColumnAlias = 202
		End With
		' Each date column names the timestamp together with its _tz companion column.
		With gacColumns(5)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 93
			.FilterColumn = "doc_create_timestamp, doc_create_timestamp_tz"
			.ColumnAlias = 64
			.FormatCol = 101
		End With

		' SQLStatement "5" matches gacTransTS(5), which fills the mo_ columns.
		With gacColumns(6)
			.ColumnName = "Modified By"
			.ColumnWidth = 146
			.FilterColumn = "mo_last_name, mo_first_name, mo_mi"
			.SQLColumn = "mo_first_name, mo_mi, mo_last_name"
			.FormatCol = 16
			.ColumnAlias = 204
			.SQLStatement = "5"
		End With

		With gacColumns(7)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 93
			.FilterColumn = "doc_modify_timestamp, doc_modify_timestamp_tz"
			.FormatCol = 101
			.ColumnAlias = 203
		End With

		With gacColumns(8)
			.ColumnName = "Stat Id"
			.ColumnWidth = 146
			.FilterColumn = "station_id"
			.FilterType = 6
			.SortOrder = 1
			.FormatCol = 0
			.ColumnAlias = 1851
		End With

		' SQLStatement "6" matches gacTransTS(6), which fills the locked_ columns.
		With gacColumns(9)
			.ColumnName = "Locked By"
			.ColumnWidth = 146
			.FilterColumn = "locked_last_name, locked_first_name, locked_mi"
			.SQLColumn = "locked_first_name, locked_mi, locked_last_name"
			.FormatCol = 16
			.ColumnAlias = 1849
			.SQLStatement = "6"
		End With

		With gacColumns(10)
			.ColumnName = "Doc Nbr"
			.ColumnWidth = 60
			.ColumnAlign = 2
			.FilterColumn = "doc_number"
			.FilterType = 6
			.SortOrder = 3
			.FormatCol = 54
			.ColumnAlias = 1848
		End With

		' This is the only column with subtotals and a report total, both of type 1, so page
		' counts add up per group and for the whole report.
		With gacColumns(11)
			.ColumnName = "Pages"
			.ColumnWidth = 36
			.ColumnAlign = 2
			.FilterColumn = "page_count"
			.FilterType = 3
			.SortOrder = 3
			.ColumnAlias = 1759
			.ColumnFormat = "##,###,##0"
			.SubTotal = True
			.SubTotalType = 1
			.ReportTotal = True
			.ReportTotalType = 1
			.FormatCol = 67
		End With
		' Width -1 is used for both trailing columns. batch_id is the drill column, and both ids
		' come from the end of the SELECT column list.
		With gacColumns(12)
			.ColumnName = "Batch ID (Hidden)"
			.ColumnWidth = -1
			.ColumnType = 6
			.FilterColumn = "batch_id"
			.DrillColumn = True
			.ColumnAlias = 207
		End With
		With gacColumns(13)
			.ColumnName = "Practice ID"
			.ColumnWidth = -1
			.ColumnType = 1
			.FilterColumn = "practice_id"
			.ColumnAlias = 68
		End With

	End Sub
End Module
