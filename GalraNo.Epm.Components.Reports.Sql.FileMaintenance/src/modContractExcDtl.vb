Option Strict Off
Option Explicit On

Module modContractExcDtl
	
	''' <summary>
	''' Rebuilds the shared report globals for one contract: temp tables, SQL statements, filter
	''' slots, the select and the column layout. sLibraryID is matched against ce.contract_id and is
	''' also the filter value for the exception temp table. It is only read here.
	''' </summary>
	Public Sub NGSetupContractExcDtl(ByRef sLibraryID As String)
		
		Dim iIndex As Short
		Dim sConTempTblName As String
		Dim sCtExcTempTau As String
		Dim sFio As String
		
		
		gacTempTbls = Nothing
		' Only slots 1 and 2 are filled; slot 0 is never used and stays Nothing. The same holds
		' for the other arrays built below.
		ReDim gacTempTbls(2)
		For iIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(iIndex) = New TempTables.BelraVo
		Next 
		
		' FI names the table holding the report rows. EX names the table of chosen exceptions that
		' the filter below joins to.
		sConTempTblName = gcReportMisc.GetRptTempTableName("FI")
		sCtExcTempTau = gcReportMisc.GetRptTempTableName("EX")
        With gacTempTbls(1)
            .TempTblName = sConTempTblName
            .TempTblType = CByte(TAU_TEMP_FIO)
            .TempTblAll = True
        End With
		
        With gacTempTbls(2)
            .TempTblName = sCtExcTempTau
            .TempTblType = TAU_TEMP_CONTRACT_EXC_DTL
            .TempTblAll = True
            ' Only the exception table gets a filter value, so the chosen exceptions are limited
            ' to this contract.
            .TempTblFilterVal = sLibraryID
        End With
		
		gacTransTS = Nothing
		ReDim gacTransTS(2)
		
		gayFilterSQLType = Nothing
		ReDim gayFilterSQLType(2)
		
		For iIndex = 1 To UBound(gacTransTS)
			gacTransTS(iIndex) = New Odbc.MITAREXTransTSType
			' Every statement takes all filter types. Slot 2 is the one the exception filter is
			' appended to.
			gayFilterSQLType(iIndex) = CShort(ALL_FILTERS)
		Next iIndex
		
		' The column order and types here must agree with the INSERT below. Amounts are
		' numeric(19,2) to fit the N19_2 column format. Dates are char(8) to fit D8.
		sFio = gcODBC.CreateTempTableConversion(sConTempTblName, vbNullString) & "(library_id uniqueidentifier not null, " & "lib_description varchar(50) null, " & "contract_exception_id uniqueidentifier not null, " & "con_description varchar(40) null, " & "cpt4_code_id char(13) null, " & "eff_date char(8) null, " & "exp_date char(8) null, " & "allowed_amt_par numeric(19,2) null, " & "reimbursed_amt_par numeric(19,2) null, " & "reimbursed_amt_nonpar numeric(19,2) null, " & "percent_nonpar int null, " & "auth_ind char(1) null, " & "refer_ind char(1) null, " & "copay numeric(19,2) null, " & "ovr_allowed_amt_par numeric(19,2) null, " & "ovr_reimbursed_amt_par numeric(19,2) null, " & "ovr_reimbursed_amt_nonpar numeric(19,2) null, " & "ovr_percent_nonpar int null, " & "ovr_percent_par int null, " & "ovr_auth_ind char(1) null, " & "ovr_refer_ind char(1) null, " & "ovr_copay numeric(19,2) null, " & "create_timestamp datetime null, " & "created_by char(20) null, " & "modify_timestamp datetime null, " & "modified_by char(20) null)" & gcODBC.CreateTempTableOnCommitPreserveRows

		' gacTransTS(1) creates the temp table and gacTransTS(2) fills it, so the two slots must
		' keep this order.
		gacTransTS(1).SQL = sFio
		
		
		'******MODEL INSERT*****
		sFio = "INSERT INTO " & sConTempTblName & "(library_id, lib_description, contract_exception_id, con_description, cpt4_code_id, eff_date, exp_date, allowed_amt_par, reimbursed_amt_par, reimbursed_amt_nonpar, percent_nonpar, auth_ind, refer_ind, copay, ovr_allowed_amt_par, ovr_reimbursed_amt_par, ovr_reimbursed_amt_nonpar, ovr_percent_nonpar, ovr_percent_par, ovr_auth_ind, ovr_refer_ind, ovr_copay, create_timestamp, created_by, modify_timestamp, modified_by)" & "SELECT l.contract_id, l.description, ce.contract_exception_id, ce.description, f.cpt4_code_id, f.eff_date, f.exp_date, f.allowed_amt_par, f.reimbursed_amt_par, f.reimbursed_amt_nonpar, f.percent_nonpar, f.auth_ind, f.refer_ind, f.copay, cid.allowed_amt_par, cid.reimbursed_amt_par, cid.reimbursed_amt_nonpar, cid.percent_nonpar, cid.percent_par, cid.auth_ind, cid.refer_ind, cid.copay, cid.create_timestamp, cid.created_by, cid.modify_timestamp, cid.modified_by " & "FROM contract_exception ce, contract_mstr l, fee_schedules f, contract_exception_detail cid " & "WHERE ce.contract_id = '" & Replace(sLibraryID, "'", "''") & "' and " & "ce.contract_id = l.contract_id and " & "ce.contract_id = cid.contract_id and " & "ce.contract_exception_id = cid.contract_exception_id and " & "cid.contract_id = f.contract_id and " & "cid.contract_exception_detail_id = f.contract_exception_detail_id "

		' Values are inserted by position, so this SELECT list must follow the INSERT column list
		' one for one; the contract's id and description go into library_id and lib_description.
		' Quotes in the id are doubled so it stays one SQL literal: a'b becomes 'a''b'. All four
		' tables are inner-joined, so an exception with no detail row or no matching fee schedule
		' row adds nothing to the report. The trailing space lets filter SQL be appended to this
		' statement.
		gacTransTS(2).SQL = sFio
		
		'***** Now Finally Build the Array for the Filters so we can build the correct SQL
		'About the SQLStatement used in the FilterFields Array
		' With many modules the filters are in the same table as the data selected.  In those
		' cases the filters and select typically rely on a single where clause like
		' 'where client_vendor.client_vendor_id = client.vendor_id AND client_vendor.parent_vendor_id = '99-99999'
		' Now to add a filter would be easy.  The filter value would simply be
		' is appended  to that statement.  Pretty straight forward huh?
		' Some cases we don't have it that easy.  We have filters in tables that are not used
		' in the select statement such as 'where client_vendor.(filter data)....'.  Now we have
		' an issue.  If the filter is the only part of the SQL statement that drives from client_vendor
		' you run the major risk of cross multiplying the file during the SQL statement
		' leaving you with completely a wrong answer.
		'
		' Confused yet?  Let's move on and discuss the appending then.
		' When the array with the filters that will be used is built, the appending of any SQL
		' will only be handled by that object. Example:
		' gacFilterFields(1).SQLStatement = 2, gacFilterFields(1).IncludeFilter = false -
		' The object that process the SQL will look at the filter array element and say I will append
		' that additional SQL portion to the sql statement.
		' What does the Includefilter property mean then.  Going back to the example above, there
		' are some instances that the object that builds the SQL and has access to the filter array
		' will not write out the sql because it always outputs the correct SQL statement, therefore
		' the includefilter will be marked as true so the sql is not added as it is not wanted.  This
		' is an important concept to realize.
		'
		' Good luck and have fun.
		gacFilterFields = Nothing
		ReDim gacFilterFields(1)
		For iIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(iIndex) = New FilterFields.MITAREXRptFilterFields
		Next 
		
        With gacFilterFields(1)
            .DataType = FILTER_TAU
            ' TabType must match the TempTblType given to gacTempTbls(2), since that is the only
            ' link between this filter and the table of chosen exceptions.
            .TabType = CStr(TAU_TEMP_CONTRACT_EXC_DTL)
            .SQLStatement = 2
            ' The condition starts with AND so it can follow the WHERE clause of the insert. It
            ' names alias ce, which only the insert in gacTransTS(2) defines; this is why
            ' SQLStatement is 2.
            .TempTableSQL = "AND ce.contract_exception_id = " & sCtExcTempTau & ".contract_exception_id"
            .IncludeFilter = True
        End With
		
		gcTrans = New Odbc.MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			' The user joins are LEFT JOINs so a row whose created_by or modified_by has no
			' user_mstr match still appears, with an empty name.
			.Table = sConTempTblName & " f " & "LEFT JOIN user_mstr um1 ON (f.created_by = um1.user_id) " & "LEFT JOIN user_mstr um2 ON (f.modified_by = um2.user_id)"
			' The order of this select list matches gacColumns(1) through gacColumns(26) one for
			' one. Adding or moving a column means changing both lists and the size of gacColumns.
			' Each user name is built as "last, first mi". isnull turns a missing part into an
			' empty string so it cannot null the whole name, and GetDBConcat supplies the
			' concatenation operator for the database in use.
			.Columns = "lib_description, con_description, cpt4_code_id, eff_date, exp_date, allowed_amt_par, reimbursed_amt_par, percent_nonpar, reimbursed_amt_nonpar, auth_ind, refer_ind, copay, ovr_allowed_amt_par, ovr_percent_par, ovr_reimbursed_amt_par, ovr_percent_nonpar, ovr_reimbursed_amt_nonpar, ovr_auth_ind, ovr_refer_ind, ovr_copay, f.create_timestamp, isnull(um1.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um1.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um1.mi,''), f.modify_timestamp, isnull(um2.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um2.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um2.mi,''), library_id, contract_exception_id"
			' These sort keys match SortOrder 1 and 2 on the first two columns.
			.OrderBy = "order by lib_description, con_description"
		End With
		
		
		
		gacColumns = Nothing
		' There are 26 entries, one per item in the select list above.
		ReDim gacColumns(26)
		For iIndex = 1 To UBound(gacColumns)
            gacColumns(iIndex) = New Columns.MITAREXReportColumns
			' Every column starts as a code-id filter. Columns that hold values, dates, amounts or
			' integers override this below.
			gacColumns(iIndex).FilterType = Columns.MITAREXReportColumns.TypeColumnCodeId
		Next iIndex
		
        With gacColumns(1)
            .ColumnName = "Lib Name"
            .ColumnWidth = 106
            .FilterColumn = "lib_description"
            .SkipLine = True
            .SortOrder = 1
            .ColumnAlias = C1306_COL_CODE_LIB_DESC
        End With
		
		
        With gacColumns(2)
            .ColumnName = "Name"
            .ColumnWidth = 93
            .FilterColumn = "con_description"
            .SkipLine = True
            .SortOrder = 2
            ' This is the only one of the first three columns whose filter type is changed to a
            ' value filter.
            .FilterType = Columns.MITAREXReportColumns.TypeColumnValue
            .ColumnAlias = 702
        End With
		
        With gacColumns(3)
            .ColumnName = "CPT4"
            .ColumnWidth = 72
            .FilterColumn = "cpt4_code_id"
            .SortOrder = 3
            .ColumnAlias = C1307_COL_CODE_CPT4_MOD_CODE
        End With
		
		
        With gacColumns(4)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 58
            .FilterColumn = "eff_date"
            .FormatCol = D8
            .ColumnAlias = 1308
            .FilterType = Columns.MITAREXReportColumns.TypeColumnDate
        End With
		
        With gacColumns(5)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "exp_date"
            .FormatCol = D8
            .ColumnAlias = C1309_COL_EXP_DATE
            .FilterType = Columns.MITAREXReportColumns.TypeColumnDate
        End With
		
        With gacColumns(6)
            .ColumnName = "Allow"
            .ColumnWidth = 0
            .ColumnFormat = FMT_DLR10_2
            .ColumnAlign = Columns.MITAREXReportColumns.AlignRight
            .FilterColumn = "allowed_amt_par"
            .FormatCol = N19_2
            .ColumnAlias = 1310
            .FilterType = Columns.MITAREXReportColumns.TypeColumnQty
        End With
		
        With gacColumns(7)
            .ColumnName = "Par Rmb"
            .ColumnWidth = 0
            .ColumnFormat = FMT_DLR10_2
            .ColumnAlign = Columns.MITAREXReportColumns.AlignRight
            .FilterColumn = "reimbursed_amt_par"
            .FormatCol = N19_2
            .ColumnAlias = 1311
            .FilterType = Columns.MITAREXReportColumns.TypeColumnQty
        End With
		
        With gacColumns(8)
            .ColumnName = "% NP"
            .ColumnWidth = 0
            .ColumnAlign = Columns.MITAREXReportColumns.AlignRight
            .ColumnFormat = FMT_ZD7
            .FilterColumn = "percent_nonpar"
            .FormatCol = N3
            .ColumnAlias = 1312
            .FilterType = Columns.MITAREXReportColumns.TypeColumnInteger
        End With
		
        With gacColumns(9)
            .ColumnName = "NP Rmb"
            .ColumnWidth = 0
            .ColumnFormat = FMT_DLR10_2
            .ColumnAlign = Columns.MITAREXReportColumns.AlignRight
            .FilterColumn = "reimbursed_amt_nonpar"
            .FormatCol = N19_2
            .ColumnAlias = C1677_COL_REIMBURSE_AMT_NONPAR
            .FilterType = Columns.MITAREXReportColumns.TypeColumnQty
        End With
		
        With gacColumns(10)
            .ColumnName = "Aut"
            .ColumnWidth = 0
            .FilterColumn = "auth_ind"
            .FormatCol = CA1
            .ColumnAlias = C628_COL_CONTRACT_EXCEPTION_AUTH_IND
        End With
		
        With gacColumns(11)
            .ColumnName = "Ref"
            .ColumnWidth = 0
            .FilterColumn = "refer_ind"
            .FormatCol = CA1
            .ColumnAlias = 1313
        End With
		
        With gacColumns(12)
            .ColumnName = "Co-Pay"
            .ColumnWidth = 0
            .ColumnFormat = FMT_DLR10_2
            .ColumnAlign = Columns.MITAREXReportColumns.AlignRight
            .FilterColumn = "copay"
            .FormatCol = N19_2
            .ColumnAlias = C284_COL_COPAY_AMT
            .FilterType = Columns.MITAREXReportColumns.TypeColumnQty
        End With
		
        With gacColumns(13)
            .ColumnName = "Ovr Allow"
            .ColumnWidth = 66
            .ColumnFormat = FMT_DLR10_2
            .ColumnAlign = Columns.MITAREXReportColumns.AlignRight
            .FilterColumn = "ovr_allowed_amt_par"
            .FormatCol = N19_2
            .ColumnAlias = 1314
            .FilterType = Columns.MITAREXReportColumns.TypeColumnQty
        End With
		
        With gacColumns(14)
            .ColumnName = "Ovr % Par"
            .ColumnWidth = 60
            .ColumnAlign = Columns.MITAREXReportColumns.AlignRight
            .ColumnFormat = FMT_ZD7
            .FilterColumn = "ovr_percent_par"
            .FormatCol = N3
            .ColumnAlias = 1315
            .FilterType = Columns.MITAREXReportColumns.TypeColumnInteger
        End With
		
        With gacColumns(15)
            .ColumnName = "Ovr Par Rmb"
            .ColumnWidth = 66
            .ColumnFormat = FMT_DLR10_2
            .ColumnAlign = Columns.MITAREXReportColumns.AlignRight
            .FilterColumn = "ovr_reimbursed_amt_par"
            .FormatCol = N19_2
            .ColumnAlias = 1316
            .FilterType = Columns.MITAREXReportColumns.TypeColumnQty
        End With
		
        With gacColumns(16)
            .ColumnName = "Ovr % NP"
            .ColumnWidth = 60
            .ColumnAlign = Columns.MITAREXReportColumns.AlignRight
            .ColumnFormat = FMT_ZD7
            .FilterColumn = "ovr_percent_nonpar"
            .FormatCol = N3
            .ColumnAlias = 1317
            .FilterType = Columns.MITAREXReportColumns.TypeColumnInteger
        End With
		
        With gacColumns(17)
            .ColumnName = "Ovr NP Rmb"
            .ColumnWidth = 66
            .ColumnFormat = FMT_DLR10_2
            .ColumnAlign = Columns.MITAREXReportColumns.AlignRight
            .FilterColumn = "ovr_reimbursed_amt_nonpar"
            .FormatCol = N19_2
            .ColumnAlias = 1318
            .FilterType = Columns.MITAREXReportColumns.TypeColumnQty
        End With
		
        With gacColumns(18)
            .ColumnName = "Ovr Aut"
            .ColumnWidth = 27
            .FilterColumn = "ovr_auth_ind"
            .FormatCol = CA1
            .ColumnAlias = 1319
        End With
		
        With gacColumns(19)
            .ColumnName = "Ovr Ref"
            .ColumnWidth = 27
            .FilterColumn = "ovr_refer_ind"
            .FormatCol = CA1
            .ColumnAlias = 1320
        End With
		
        With gacColumns(20)
            .ColumnName = "Ovr Co-Pay"
            .ColumnWidth = 66
            .ColumnFormat = FMT_DLR10_2
            .ColumnAlign = Columns.MITAREXReportColumns.AlignRight
            .FilterColumn = "ovr_copay"
            .FormatCol = N19_2
            .ColumnAlias = 1321
            .FilterType = Columns.MITAREXReportColumns.TypeColumnQty
        End With
		
        With gacColumns(21)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            ' The timestamp is qualified with the temp table alias f, as in the select list, so
            ' the filter refers to the same column that is shown.
            .FilterColumn = "f.create_timestamp"
            .FormatCol = DTS
            .ColumnAlias = C64_COL_CREATED_TIMESTAMP
            .FilterType = Columns.MITAREXReportColumns.TypeColumnDateTime
        End With
		
        With gacColumns(22)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' The filter lists the name parts in the same last, first, mi order as the displayed
            ' name.
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = CC
            .ColumnAlias = C65_COL_CREATED_BY
        End With
		
        With gacColumns(23)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "f.modify_timestamp"
            .FormatCol = DTS
            .ColumnAlias = C66_COL_MODIFIED_TIMESTAMP
            .FilterType = Columns.MITAREXReportColumns.TypeColumnDateTime
        End With
		
        With gacColumns(24)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = CC
            .ColumnAlias = C67_COL_MODIFIED_BY
        End With
		
        With gacColumns(25)
            .ColumnName = "Library ID"
            ' The two id columns are hidden but still selected. Library ID is marked as the drill
            ' column, and the exception id carries the contract exception column type.
            .ColumnWidth = HIDE_COLUMN_WIDTH
            .FilterColumn = "library_id"
            .DrillColumn = True
            .ColumnAlias = C1322_COL_LIBRARY_ID
        End With
		
        With gacColumns(26)
            .ColumnName = "Contract ID"
            .ColumnWidth = HIDE_COLUMN_WIDTH
            .FilterColumn = "contract_exception_id"
            .ColumnType = Columns.MITAREXReportColumns.TypeContractException
            .ColumnAlias = C1305_COL_CONTRACT_EXCEPTION_ID
        End With
		
	End Sub
End Module
