' Builds the definition of a report on documents that have no index values by filling shared
' global arrays that later code reads. The arrays hold temp table descriptors, a numbered list of
' SQL statements, filter fields, the final SELECT and column layouts. The statements in gacTransTS
' must run in index order. Entry 1 creates the working temp table, entry 2 inserts the documents,
' and entries 3 to 7 add page counts, batch details, user names and practice names to the inserted
' rows. The final SELECT in gcTrans then reads that temp table, and the column definitions refer
' to its column names.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.Misc.NGQueryMisc
Module modUnFiledDocumentsRpt

#Region "Declarations"

#End Region

#Region "Setup for UnFiledDocumentsReport"
	''' <summary>
	''' Rebuilds every shared report array from scratch on each call. Any values left from an
	''' earlier report are dropped before new ones are assigned.
	''' </summary>
	Public Sub NGSetupUnFiledDocumentsReport()
		Dim i As Short
		Dim sSqlWhereHold As String = String.Empty
		Dim sSql As String
		Dim dBeginDate As String
		Dim dEndDate As String
		Dim sFileTempTableName As String
		Dim sPracticeTempTableName As String
		Dim sCreatedByTempTableName As String
		Dim sModifiedByTempTableName As String
		Dim aFields As String(,) = Nothing
		Dim cTrans As MITAREXTransType
		cTrans = New MITAREXTransType

		' Default date range is the current month, taken from the database clock rather than the
		' client. A YYYYMMDD value keeps its first six characters (year and month) and gets day
		' "01". The month end is then derived from that first day.
		dBeginDate = gcODBC.DBGetDateTime("YYYYMMDD")
		dBeginDate = Microsoft.VisualBasic.Left(dBeginDate, 6) & "01"
		dEndDate = MMGetReportMonthEnd(dBeginDate)

		' CREATE TEMP TABLE:
		gacTempTbls = Nothing
		' ReDim to 4 yields indexes 0 to 4. Only 1 to 4 are filled, so this module treats every
		' array as 1-based.
		ReDim gacTempTbls(4)
		For i = 1 To UBound(gacTempTbls)
			gacTempTbls(i) = New BelraVo
		Next i
		sFileTempTableName = gcReportMisc.GetRptTempTableName("FA")
		sPracticeTempTableName = gcReportMisc.GetRptTempTableName("PR")
		sCreatedByTempTableName = gcReportMisc.GetRptTempTableName("CR")
		sModifiedByTempTableName = gcReportMisc.GetRptTempTableName("MO")
		' The file table is the report's own working table. The other three descriptors carry type
		' numbers 6, 68 and 69, which filter fields 4 to 6 repeat as TabType.
		With gacTempTbls(1)
			.TempTblName = sFileTempTableName
			.TempTblType = 1
			.TempTblAll = True
		End With
		With gacTempTbls(2)
			.TempTblName = sPracticeTempTableName
			.TempTblType = 6
			.TempTblAll = False
		End With
		With gacTempTbls(3)
			.TempTblName = sCreatedByTempTableName
			.TempTblType = 68
			.TempTblAll = True
		End With
		With gacTempTbls(4)
			.TempTblName = sModifiedByTempTableName
			.TempTblType = 69
			.TempTblAll = True
		End With

		gacTransTS = Nothing
		' Both arrays are sized to 7 so that each SQL statement has a matching filter SQL type
		' entry. The loop sets that entry to 1 for all seven.
		ReDim gacTransTS(7)

		gayFilterSQLType = Nothing
		ReDim gayFilterSQLType(7)
		For i = 1 To UBound(gacTransTS)
			gacTransTS(i) = New MITAREXTransTSType
			gayFilterSQLType(i) = 1
		Next i
		' The database-specific create prefix and on-commit-preserve-rows suffix wrap a column
		' list. Most columns are nullable because the later UPDATE steps fill them.
		sSql = gcODBC.CreateTempTableConversion(sFileTempTableName, Nothing)
		sSql = sSql & "(batch_id uniqueidentifier NOT NULL, document_id uniqueidentifier NOT NULL, practice_id char(4) NULL, doc_number int, "
		sSql = sSql & "description varchar(255) NULL, status varchar(12) NULL, "
		sSql = sSql & "doc_create_timestamp datetime NULL, doc_create_timestamp_tz smallint NULL, doc_created_by int, "
		sSql = sSql & "doc_modify_timestamp datetime NULL, doc_modify_timestamp_tz smallint NULL, doc_modified_by int, "
		sSql = sSql & "cr_last_name varchar(18) null, cr_first_name varchar(18) null, cr_mi char(1) null, "
		sSql = sSql & "mo_last_name varchar(18) null, mo_first_name varchar(18) null, mo_mi char(1) null, "
		sSql = sSql & "page_count int, practice_name varchar(40) NULL, delete_ind char(1) null)"
		sSql = sSql & gcODBC.CreateTempTableOnCommitPreserveRows()
		gacTransTS(1).Sql = sSql

		' Finds batches that are Closed and contain at least one undeleted document. It then takes
		' every document in those batches that has no row in index_value. The outer query does not
		' itself test delete_ind, so delete_ind is copied into the table.
		sSql = "INSERT into " & sFileTempTableName & "(batch_id, document_id, practice_id, doc_number, "
		sSql = sSql & "delete_ind, doc_create_timestamp, doc_create_timestamp_tz, doc_created_by, doc_modify_timestamp, doc_modify_timestamp_tz, doc_modified_by) "
		sSql = sSql & "Select d.batch_id, d.document_id, d.practice_id, d.doc_number, d.delete_ind, "
		sSql = sSql & "d.create_timestamp, d.create_timestamp_tz, d.created_by, d.modify_timestamp, d.modify_timestamp_tz, d.modified_by "
		sSql = sSql & "from document d where d.batch_id in "
		sSql = sSql & "(Select distinct b.batch_id from document d join batch b on b.batch_id = d.batch_id "
		sSql = sSql & "where b.status ='Closed' and d.delete_ind = 'N' ) "
		sSql = sSql & "and d.document_id not in (select distinct document_id from index_value) "
		gacTransTS(2).Sql = sSql

		' DBMS 1 takes an UPDATE ... FROM form with the aggregate in SET. Other engines use a
		' correlated subquery instead. Documents with no page rows get a NULL page_count from the
		' subquery form.
		If gcODBC.DBMS = 1 Then
			sSql = "UPDATE " & sFileTempTableName & " "
			sSql = sSql & "SET page_count = sum(image_count) "
			sSql = sSql & "FROM page p "
			sSql = sSql & "WHERE document_id = " & sFileTempTableName & ".document_id"
		Else
			sSql = "UPDATE " & sFileTempTableName & " "
			sSql = sSql & "SET page_count = (select sum(image_count) "
			sSql = sSql & "FROM page p "
			sSql = sSql & "WHERE document_id = " & sFileTempTableName & ".document_id) "
		End If
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(3).Sql = sSql

		sSql = "UPDATE " & sFileTempTableName & " "
		' The tilde stands where commas would separate SET assignments. It is the same delimiter
		' passed to OracleUpdateStatementConversion.
		sSql = sSql & "SET description = b.description~ status = b.status "
		sSql = sSql & "FROM batch b "
		sSql = sSql & "WHERE " & sFileTempTableName & ".batch_id = b.batch_id "
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(4).Sql = sSql

		' Creator names are joined on user_id. Rows whose created_by matches no user keep NULL
		' name fields.
		sSql = "UPDATE " & sFileTempTableName & " "
		sSql = sSql & "SET cr_last_name = u.last_name~ cr_first_name = u.first_name~ cr_mi = u.mi "
		sSql = sSql & "FROM user_mstr u "
		sSql = sSql & "WHERE " & sFileTempTableName & ".doc_created_by = u.user_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(5).Sql = sSql

		sSql = "UPDATE " & sFileTempTableName & " "
		sSql = sSql & "SET mo_last_name = u.last_name~ mo_first_name = u.first_name~ mo_mi = u.mi "
		sSql = sSql & "FROM user_mstr u "
		sSql = sSql & "WHERE " & sFileTempTableName & ".doc_modified_by = u.user_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(6).Sql = sSql

		' Practice names are filled last. The final SELECT orders by practice_name and the first
		' column groups on it.
		sSql = "UPDATE " & sFileTempTableName & " "
		sSql = sSql & "SET practice_name = p.practice_name "
		sSql = sSql & "FROM practice p "
		sSql = sSql & "WHERE " & sFileTempTableName & ".practice_id = p.practice_id"
		sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
		gacTransTS(7).Sql = sSql

		' SETUP FF ARRAY
		gacFilterFields = Nothing
		' Filter fields refer to the alias d (document), not to the temp table. So they shape the
		' source query rather than the final SELECT.
		ReDim gacFilterFields(7)
		For i = 1 To UBound(gacFilterFields)
			gacFilterFields(i) = New MITAREXRptFilterFields
		Next i

		' Default range is quoted begin and end dates joined by "and", ready to follow a BETWEEN.
		' Date Scanned is included by default, while Date Posted (field 2) has the same default
		' but IncludeFilter is False.
		With gacFilterFields(1)
			.SQLInfo = " d.create_timestamp "
			.DataType = 1
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & dBeginDate & "' and '" & dEndDate & "'"
			.CaptionInfo = "Date Scanned"
			.SQLStatement = 2
			.DateType = 5
			.IncludeFilter = True
		End With
		With gacFilterFields(2)
			.SQLInfo = " d.modify_timestamp "
			.DataType = 1
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & dBeginDate & "' and '" & dEndDate & "'"
			.CaptionInfo = "Date Posted"
			.SQLStatement = 2
			.DateType = 5
			.IncludeFilter = False
		End With

		With gacFilterFields(3)
			' This fragment leaves a parenthesis open after d.delete_ind. Whatever text follows it
			' in the built SQL has to close it.
			.SQLInfo = " and (d.delete_ind"
			.DataType = 12
			.FormatString = Nothing
			.DefaultData = Nothing
			.CaptionInfo = "Deleted"
			.SQLStatement = 2
			.IncludeFilter = True
		End With
		' Fields 4 to 6 restrict rows by joining to the practice, creator and modifier temp
		' tables. Each TabType matches the TempTblType given to that table above.
		With gacFilterFields(4)
			.DataType = 21
			.TabType = CStr(6)
			.SQLStatement = 2
			.TempTableSQL = "AND d.practice_id = " & sPracticeTempTableName & ".practice_id "
			.IncludeFilter = True
		End With
		With gacFilterFields(5)
			.DataType = 21
			.TabType = CStr(68)
			.SQLStatement = 2
			.TempTableSQL = "AND d.created_by = " & sCreatedByTempTableName & ".user_id"
			.IncludeFilter = True
		End With
		With gacFilterFields(6)
			.DataType = 21
			.TabType = CStr(69)
			.SQLStatement = 2
			.TempTableSQL = "AND d.modified_by = " & sModifiedByTempTableName & ".user_id"
			.IncludeFilter = True
		End With
		With gacFilterFields(7)
			' Document number defaults to the range 0 to 999999. It is inclusive because BETWEEN
			' is used.
			.SQLInfo = " AND doc_number between "
			.DataType = 4
			.FormatString = Nothing
			.DefaultData = " 0 and 999999"
			.CaptionInfo = "Document Number"
			.SQLStatement = 2
			.IncludeFilter = True
		End With


		' Set up gcTrans. (contains Columns, Tables, and Where clause info)
		gcTrans = New MITAREXTransType
		' The final query reads only the temp table, aliased fin. Every FilterColumn and SQLColumn
		' name below must appear in this column list.
		With gcTrans
			.Init()
			.Trans = "SELECT"
			.Table = sFileTempTableName & " fin "
			.Columns = "description, status, doc_number, page_count, doc_create_timestamp, doc_create_timestamp_tz, cr_last_name, cr_first_name, cr_mi, doc_modify_timestamp, doc_modify_timestamp_tz, mo_last_name, mo_first_name, mo_mi, practice_id, practice_name, document_id "
			.Where = Nothing
			.OrderBy = "ORDER BY practice_name"
		End With

		gacColumns = Nothing
		ReDim gacColumns(11)
		For i = 1 To UBound(gacColumns)
			gacColumns(i) = New MITAREXReportColumns
		Next i

		'Setup Columns info
		With gacColumns(1)
			' Practice name gets zero width because it drives grouping and a page break per
			' practice. This matches the ORDER BY on practice_name.
			.ColumnName = "Prac Name" ' Practice Name
			.ColumnWidth = 0
			.FilterColumn = "practice_name"
			.SortOrder = 1
			.ColumnType = 4
			.PageBreak = True
			.ColumnGroupBy = True
			.ColumnAlias = 1240
		End With
		With gacColumns(2)
			.ColumnName = "Bch Name" ' Batch Name
			.ColumnWidth = 146
			.FilterColumn = "description"
			.FilterType = 6
			.SortOrder = 1
			.FormatCol = 0
			.ColumnAlias = 1758
		End With
		With gacColumns(3)
			.ColumnName = "Bch Status" ' Batch Status
			.ColumnWidth = 73
			.FilterColumn = "status"
			.FormatCol = 0
			.ColumnAlias = 1844
		End With
		With gacColumns(4)
			.ColumnName = "Doc Nbr" ' Document Number
			.ColumnWidth = 76
			.ColumnAlign = 2
			.FilterColumn = "doc_number"
			.FilterType = 6
			.SortOrder = 3
			.FormatCol = 0
			' Document number and the hidden document_id column are both marked DrillColumn.
			' Drill-through therefore has both the visible number and the key.
			.DrillColumn = True
			.ColumnAlias = 1848
		End With
		With gacColumns(5)
			.ColumnName = "Pages" ' Page Count
			.ColumnWidth = 36
			.ColumnAlign = 2
			.FilterColumn = "page_count"
			.FilterType = 3
			.SortOrder = 3
			.FormatCol = 9
			.ColumnAlias = 1759
		End With
		With gacColumns(6)
			.ColumnName = "Crt Dt" ' Create Date
			.ColumnWidth = 0
			' Date columns name the timestamp together with its _tz companion. Format 101 is
			' applied to that pair.
			.FilterColumn = "doc_create_timestamp, doc_create_timestamp_tz"
			.ColumnAlias = 64
			.FormatCol = 101
		End With
		With gacColumns(7)
			.ColumnName = "Created By" ' Create By
			.ColumnWidth = 146
			.FilterColumn = "cr_last_name, cr_first_name, cr_mi"
			' SQLColumn lists first, middle initial and last name. FilterColumn keeps
			' last-name-first order.
			.SQLColumn = "cr_first_name, cr_mi, cr_last_name"
			.FormatCol = 16
			.ColumnAlias = 202
		End With
		With gacColumns(8)
			.ColumnName = "Mod Dt" ' Modify Date
			.ColumnWidth = 0
			.FilterColumn = "doc_modify_timestamp, doc_modify_timestamp_tz"
			.FormatCol = 101
			.ColumnAlias = 203
		End With
		With gacColumns(9)
			.ColumnName = "Modified By" ' Modify By
			.ColumnWidth = 146
			.FilterColumn = "mo_last_name, mo_first_name, mo_mi"
			.SQLColumn = "mo_first_name, mo_mi, mo_last_name"
			.FormatCol = 16
			.ColumnAlias = 204
		End With
		With gacColumns(10)
			.ColumnName = "Practice ID"
			' A width of -1 marks columns carried in the data but not laid out like the others,
			' here practice_id and document_id.
			.ColumnWidth = -1
			.ColumnType = 1
			.FilterColumn = "practice_id"
			.ColumnAlias = 68
		End With
		With gacColumns(11)
			.ColumnName = "Document ID (Hidden)"
			.ColumnWidth = -1
			.ColumnType = 6
			.FilterColumn = "document_id"
			.DrillColumn = True
			.ColumnAlias = 207
		End With
	End Sub
#End Region

#Region "Setup Filter criteria for UnFiledDocumentsReport"
#End Region

#Region "Setup data for UnFiledDocumentsReport"

#End Region

End Module
