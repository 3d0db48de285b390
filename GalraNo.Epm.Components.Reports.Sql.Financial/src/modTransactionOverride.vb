' Prepares a transaction report by building SQL statements and layout settings, without running
' any of them. It stores six statements in gacTransTS(1) to gacTransTS(6), a final read in
' gcTrans, and 14 column definitions in gacColumns. The statements create a temp table, fill it
' from the transaction table passed in, then update name, source_nbr and tran_code_desc. The
' UPDATE statements only change rows the INSERT has already added, so they must run after it.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns

Module modTransactionOverride
	
	'Needed additional columns
	Public Sub NGSetupTransactionOverride(ByRef sTransTmpTbl As String)
		
		Dim ixTblIdx As Short
		Dim sTempTblName As String
		Dim sSql As String
		
		'Only need the summarized temp tbl
		ReDim gacTempTbls(1)
		' ReDim x(1) creates elements 0 and 1; the loop starts at 1, so element 0 stays Nothing.
		' The arrays below follow the same 1-based pattern.
		For ixTblIdx = 1 To UBound(gacTempTbls)
			gacTempTbls(ixTblIdx) = New BelraVo
		Next ixTblIdx
		
		'Populate information for Summarized Temp Tbl
		sTempTblName = gcReportMisc.GetRptTempTableName("FI")
		
		With gacTempTbls(1)
			.TempTblName = sTempTblName
			.TempTblType = 1
			.TempTblAll = True
		End With
		
		' Bound 6 gives one slot per statement built below, from 1 to 6, and each statement's
		' filter SQL type is set to 1.
		ReDim gacTransTS(6)
		ReDim gayFilterSQLType(6)
		For ixTblIdx = 1 To UBound(gacTransTS)
			gacTransTS(ixTblIdx) = New MITAREXTransTSType
			gayFilterSQLType(ixTblIdx) = 1
		Next ixTblIdx
		
		'Create Temp Table
		sSql = MITAREXFinancialRptsGlobals.gcODBC.CreateTempTableConversion(sTempTblName, Nothing) & "("
		' The INSERT leaves source_nbr, name and tran_code_desc null; the later UPDATE statements
		' fill them.
		sSql = sSql & "enc_id uniqueidentifier NOT NULL, "
		sSql = sSql & "source_nbr numeric null, "
		sSql = sSql & "charge_id uniqueidentifier NOT NULL, "
		sSql = sSql & "begin_date_of_service char(8) null, "
		sSql = sSql & "chg_closing_date char(8) null, "
		sSql = sSql & "tran_closing_date char(8) null, "
		sSql = sSql & "service_item_id varchar(12) null, "
		sSql = sSql & "batch_date char(8) null, "
		sSql = sSql & "batch_nbr char(4) null, "
		sSql = sSql & "batch_item_nbr numeric null, "
		sSql = sSql & "name varchar(150) null, "
		sSql = sSql & "tran_code_id uniqueidentifier, "
		sSql = sSql & "tran_code_desc varchar(40) null, "
		sSql = sSql & "person_id uniqueidentifier, "
		sSql = sSql & "source_type char(1) null, "
		sSql = sSql & "tran_amt numeric(19,2) null, "
		sSql = sSql & "type char(1) null) "
		sSql = sSql & MITAREXFinancialRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
		
		gacTransTS(1).Sql = sSql
		
		'Insert statement
		sSql = "INSERT INTO " & sTempTblName & " " & _
				"(enc_id, " & _
				"charge_id, " & _
				"begin_date_of_service, " & _
				"chg_closing_date, " & _
				"tran_closing_date, " & _
				"service_item_id, " & _
				"batch_date, " & _
				"batch_nbr, " & _
				"batch_item_nbr, " & _
				"person_id, " & _
				"source_type, " & _
				"tran_amt, " & _
				"type, " & _
				"tran_code_id) "
		' The comma joins with equality conditions act as inner joins. A transaction with no
		' trans_detail row or no matching charge gets no temp row, and it gets one row per
		' matching detail row. c.source_id is stored as enc_id.
		sSql = sSql & "SELECT c.source_id, " & _
				"c.charge_id, " & _
				"c.begin_date_of_service, " & _
				"c.closing_date, " & _
				"t.closing_date, " & _
				"c.service_item_id, " & _
				"tr.batch_date, " & _
				"tr.batch_nbr, " & _
				"tr.batch_item_nbr, " & _
				"c.person_id, " & _
				"c.source_type, " & _
				"tr.tran_amt, " & _
				"tr.type, " & _
				"tr.tran_code_id " & _
				"FROM " & sTransTmpTbl & " t, charges c, transactions tr, trans_detail td " & _
				"WHERE t.trans_id = tr.trans_id and " & _
				"tr.trans_id = td.trans_id and " & _
				"td.charge_id = c.charge_id "
		
		gacTransTS(2).Sql = sSql
		
		'Needed statement for name
		sSql = "UPDATE " & sTempTblName & " " & _
				"SET name = isnull(last_name,'') " & MITAREXFinancialRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFinancialRptsGlobals.gcODBC.GetDBConcat() & " isnull(first_name,'') " & MITAREXFinancialRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFinancialRptsGlobals.gcODBC.GetDBConcat() & " isnull(middle_name,'') " & _
				"FROM person p " & _
				"WHERE " & sTempTblName & ".person_id = p.person_id"
		' Builds "last, first middle". isnull turns missing parts into empty text, so last 'A',
		' first 'B' and a null middle name give 'A, B ' with a trailing space. The "~" passed to
		' the conversion is the same marker the invoice UPDATE puts between its SET assignments.
		sSql = MITAREXFinancialRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql,"~")
		
		gacTransTS(3).Sql = sSql
		
		'Need to update name from invoices
		sSql = "UPDATE " & sTempTblName & " " & _
				"SET name = i.description~ " & _
				"source_nbr = i.invoice_nbr " & _
				"FROM invoices i " & _
				"WHERE " & sTempTblName & ".enc_id = i.invoice_id and " & _
				"i.practice_id = '" & Replace(MITAREXFinancialRptsGlobals.gcMisc.PracticeID, "'", "''") & "' and " & _
				"source_type = 'I' "
		' For source_type 'I' rows, this replaces the person name set by statement 3 with the
		' invoice description and sets source_nbr to the invoice number. Doubling any apostrophe
		' in the practice ID keeps it inside the quoted literal.
		sSql = MITAREXFinancialRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql,"~")
		
		gacTransTS(4).Sql = sSql
		
		'Need to update source_nbr from patient_encounter
		sSql = "UPDATE " & sTempTblName & " " & _
				"SET source_nbr = pe.enc_nbr " & _
				"FROM patient_encounter pe " & _
				"WHERE " & sTempTblName & ".enc_id = pe.enc_id and " & _
				"pe.practice_id = '" & Replace(MITAREXFinancialRptsGlobals.gcMisc.PracticeID, "'", "''") & "' and " & _
				"source_type = 'V' "
		' Only source_type 'V' rows take the encounter number. Rows of any other type that the
		' invoice UPDATE didn't fill keep a null source_nbr.
		sSql = MITAREXFinancialRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql,"~")
		
		gacTransTS(5).Sql = sSql
		
		'Need to update the description
		sSql = "UPDATE " & sTempTblName & " " & _
				"SET tran_code_desc = t.description " & _
				"FROM tran_code_mstr t " & _
				"WHERE " & sTempTblName & ".tran_code_id = t.tran_code_id "
		' Here the alias t is tran_code_mstr, not the transaction temp table that t stands for in
		' the INSERT.
		sSql = MITAREXFinancialRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql,"~")
		
		gacTransTS(6).Sql = sSql
		
		' The final read returns only the listed columns, sorted by batch_item_nbr, so charge_id,
		' person_id and tran_code_id stay out of the result.
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "SELECT"
			.Columns = "source_nbr, batch_date, batch_nbr, batch_item_nbr, service_item_id, begin_date_of_service, name, tran_amt, tran_code_desc, type, chg_closing_date, tran_closing_date, source_type, enc_id "
			.Table = sTempTblName
			.OrderBy = "ORDER BY batch_item_nbr"
		End With
		
		' Bound 14 matches the 14 columns configured below. Adding or removing a column means
		' changing this bound.
		ReDim gacColumns(14)
		For ixTblIdx = 1 To UBound(gacColumns)
			gacColumns(ixTblIdx) = New MITAREXReportColumns
		Next ixTblIdx
		
		' Columns are filled in display order by stepping ixTblIdx; each FilterColumn names a
		' column of the temp table.
		ixTblIdx = 1
		With gacColumns(ixTblIdx)
			.ColumnName = "E/I"
			.ColumnWidth = 69
			.FilterColumn = "source_nbr"
			.SortOrder = 1
			' SQLStatement "5" matches the index of the statement that fills source_nbr; Name uses
			' "3" and Tran Cd uses "6" in the same way.
			.SQLStatement = "5"
			.ColumnAlias = 91
		End With
		ixTblIdx = ixTblIdx + 1
		
		With gacColumns(ixTblIdx)
			.ColumnName = "Bt Dt"
			.ColumnWidth = 58
			.FilterColumn = "batch_date"
			.FormatCol = 13
			.ColumnAlias = 106
		End With
		ixTblIdx = ixTblIdx + 1
		
		With gacColumns(ixTblIdx)
			.ColumnName = "Bt Nbr"
			.ColumnWidth = 33
			.ColumnAlign = 2
			.FilterColumn = "batch_nbr"
			.ColumnAlias = 107
		End With
		ixTblIdx = ixTblIdx + 1
		
		With gacColumns(ixTblIdx)
			.ColumnName = "Bt Itm Nbr"
			.ColumnWidth = 69
			.ColumnAlign = 2
			.FilterColumn = "batch_item_nbr"
			.ColumnAlias = 435
		End With
		ixTblIdx = ixTblIdx + 1
		
		With gacColumns(ixTblIdx)
			.ColumnName = "Sv It"
			.ColumnWidth = 0
			.FilterColumn = "service_item_id"
			.ColumnAlias = 118
		End With
		ixTblIdx = ixTblIdx + 1
		
		With gacColumns(ixTblIdx)
			.ColumnName = "Dt of Svc"
			.ColumnWidth = 0
			.FilterColumn = "begin_date_of_service"
			.FormatCol = 13
			.ColumnAlias = 114
		End With
		ixTblIdx = ixTblIdx + 1
		
		With gacColumns(ixTblIdx)
			.ColumnName = "Name"
			.ColumnWidth = 106
			.FilterColumn = "name"
			.SQLStatement = "3"
			.ColumnAlias = 94
		End With
		ixTblIdx = ixTblIdx + 1
		
		With gacColumns(ixTblIdx)
			.ColumnName = "Amt"
			.ColumnWidth = 66
			.ColumnAlign = 2
			.FilterColumn = "tran_amt"
			.ColumnAlias = 434
		End With
		ixTblIdx = ixTblIdx + 1
		
		With gacColumns(ixTblIdx)
			.ColumnName = "Tran Cd"
			.ColumnWidth = 93
			.FilterColumn = "tran_code_desc"
			.SQLStatement = "6"
			.ColumnAlias = 105
		End With
		ixTblIdx = ixTblIdx + 1
		
		With gacColumns(ixTblIdx)
			.ColumnName = "Type"
			.ColumnWidth = 24
			.FilterColumn = "type"
			.ColumnAlias = 74
		End With
		ixTblIdx = ixTblIdx + 1
		
		With gacColumns(ixTblIdx)
			.ColumnName = "Chg Proc Dt"
			.ColumnWidth = 58
			.FilterColumn = "chg_closing_date"
			.FormatCol = 13
			.ColumnAlias = 549
		End With
		ixTblIdx = ixTblIdx + 1
		
		With gacColumns(ixTblIdx)
			.ColumnName = "Tran Proc Dt"
			.ColumnWidth = 58
			.FilterColumn = "Tran_closing_date"
			.FormatCol = 13
			.ColumnAlias = 550
		End With
		ixTblIdx = ixTblIdx + 1
		
		With gacColumns(ixTblIdx)
			.ColumnName = "Source Type"
			' Source Type and Source ID use width -1, unlike Sv It and Dt of Svc, which use 0.
			.ColumnWidth = -1
			.FilterColumn = "source_type"
			.ColumnType = 2
			.ColumnAlias = 419
		End With
		ixTblIdx = ixTblIdx + 1

		With gacColumns(ixTblIdx)
			.ColumnName = "Source ID (Hidden)"
			.ColumnWidth = -1
			.ColumnType = 6
			.FilterColumn = "enc_id"
			.ColumnAlias = 207
			' enc_id is the drill key. Depending on source_type, it holds an invoice_id or an
			' encounter enc_id, as the invoice and encounter UPDATE statements match it.
			.DrillColumn = True
		End With
		
	End Sub

End Module
